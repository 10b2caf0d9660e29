' The card-string rules the card jobs rest on: the user card (160 characters) and setting card
' (256) layouts, the hex conversions, DataCheck and the in-use flag.
Public Class CardStringTests

    ''' <summary>
    ''' Each slot is its width repeated in one hex digit, with the digit taken from the slot index
    ''' mod 16, so Slots(8, 4) gives "00000000" and "1111". After 16 slots the digits repeat, but
    ''' neighbouring slots still differ.
    ''' </summary>
    Private Shared Function Slots(ByVal ParamArray widths() As Integer) As String()
        ' Distinct hex digits for each slot, so a shifted slice shows up.
        Return widths.Select(Function(w, i) New String("0123456789ABCDEF"(i Mod 16), w)).ToArray()
    End Function

    <Test>
    Public Sub UserCardStringSplitsBackIntoItsFields()
        ' These widths follow the field order below and add up to 160, so slot k must come back as
        ' the k-th field.
        Dim v = Slots(8, 4, 8, 12, 8, 8, 16, 4, 8, 4, 4, 4, 8, 8, 8, 8, 8, 8, 8, 8, 8)
        Dim c As New ModDefinition.UserCardInfo With {.Mark = v(0), .Style = v(1), .ID = v(2), .Terminal = v(3), .Icbh = v(4),
            .IcMbh = v(5), .hold1 = v(6), .Status = v(7), .Well = v(8), .Year = v(9), .WaterUpper = v(10), .DianUpper = v(11),
            .Land = v(12), .Overage = v(13), .UsedWater = v(14), .UsedElectricity = v(15), .UsedTime = v(16),
            .LastOverage = v(17), .LastUsedWater = v(18), .LastUsedElectricity = v(19), .LastUsedTime = v(20)}
        ' The round trip only passes if every field is cut at its own offset and width; a single
        ' width off by one shifts every later slot to the wrong digit.
        Dim s = GetUserCardString(c)
        Assert.AreEqual(160, s.Length)
        Assert.AreEqual(c, BreakUserCardInfo(s))
    End Sub

    <Test>
    Public Sub SetCardStringSplitsBackIntoItsFields()
        ' These 35 widths add up to 256, and the setting card is checked the same way as the user
        ' card.
        Dim v = Slots(8, 4, 4, 4, 4, 4, 4, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 8, 10, 22, 10, 2, 8, 4, 4, 4)
        Dim c As New ModDefinition.SetCardInfo With {.Mark = v(0), .Style = v(1), .Pump = v(2), .Time = v(3), .Count = v(4),
            .VolLower = v(5), .Method = v(6), .PressRange = v(7), .YeweiRange = v(8), .WaterUpper = v(9), .ElectricityUpper = v(10),
            .WaterLadder1 = v(11), .WaterLadder2 = v(12), .WaterLadder3 = v(13), .WaterLadder4 = v(14),
            .WaterPrice1 = v(15), .WaterPrice2 = v(16), .WaterPrice3 = v(17), .WaterPrice4 = v(18),
            .ElectricityLadder1 = v(19), .ElectricityLadder2 = v(20), .ElectricityLadder3 = v(21), .ElectricityLadder4 = v(22),
            .ElectricityPrice1 = v(23), .ElectricityPrice2 = v(24), .ElectricityPrice3 = v(25), .ElectricityPrice4 = v(26),
            .Selected = v(27), .Hold2 = v(28), .address = v(29), .Hold4 = v(30), .VillageId = v(31), .DianYaUpper = v(32),
            .DianBiaoXiShu = v(33), .Hold3 = v(34)}
        Dim s = GetSetCardString(c)
        Assert.AreEqual(256, s.Length)
        Assert.AreEqual(c, BreakSetCardInfo(s))
    End Sub

    <Test>
    Public Sub HexConversionsFollowTheirExamples()
        ' 12.34 times 100 is 1234, which is 0x04D2, written low byte first and padded to 8 digits.
        Assert.AreEqual("D2040000", DecToHex("12.34", 8, 100))
        Assert.AreEqual("00000000", DecToHex("0", 8, 100))
        ' 1.235 times 100 is 123.5, which becomes 124, that is 0x7C.
        Assert.AreEqual("7C000000", DecToHex("1.235", 8, 100))
        Assert.AreEqual(12.34, HexToDec("D2040000", 100), 0.000001)
        ' An empty hex string reads as 0 rather than failing.
        Assert.AreEqual(0, HexToDec("", 100))
    End Sub

    <Test>
    Public Sub DataCheckCutsDigitsWithoutRounding()
        ' Extra decimals are cut off, so 12.3456 keeps 12.34, and values that are already short
        ' pass through unchanged.
        Assert.AreEqual("12.34", DataCheck("12.3456", 2))
        Assert.AreEqual("12.3", DataCheck("12.3", 2))
        Assert.AreEqual("12", DataCheck("12", 2))
    End Sub

    <Test>
    Public Sub IsUsedReadsTheStatusAndWellSlots()
        ' Mark, Style, ID, Terminal, Icbh, IcMbh and hold1 fill 64 chars, so the status is at
        ' chars 64 to 68 and the well at 68 to 76; status 1111 returns the well.
        Dim card = New String("0"c, 64) & "1111" & "07000000" & New String("0"c, 84)
        Assert.AreEqual("07000000", IsUsed(card))
        ' With status AAAA the card is not in use, and the result is empty.
        Assert.AreEqual("", IsUsed(card.Replace("1111", "AAAA")))
        ' Here 1111 sits at offset 32, outside the status slot, so it is ignored: IsUsed reads
        ' fixed positions and does not search the string.
        Assert.AreEqual("", IsUsed(New String("0"c, 32) & "1111" & New String("0"c, 124)))
    End Sub
End Class
