' Shared helpers for the card terminal, in four groups. The first builds and parses fixed-width
' card strings: 160 characters for a user card and 256 for a set card, where each Break function
' reads back what the matching Get function wrote, provided every field already has its slot
' width. The second converts between decimal, hex and binary strings, with DecToHex and HexToDec
' writing and reading hex low byte first through StrSwap. The third produces an MD5 hex digest.
' The fourth fills DataGridViews from JSON arrays and records in the ModDefinition flags whether a
' user or terminal list was loaded.
Imports Newtonsoft.Json.Linq

Module ModFunction
    ''' <summary>
    ''' Blocks the calling thread by polling Environment.TickCount until at least ms milliseconds
    ''' have passed since entry.
    ''' </summary>
    Public Sub Delay(ByVal ms As Long)
        Dim sTime As Integer = Environment.TickCount()
        Dim cTime As Integer = Environment.TickCount()
        Do
            cTime = Environment.TickCount()
        Loop Until cTime - sTime >= ms
    End Sub
    ''' <summary>
    ''' Joins the user-card fields in slot order, with no separators or padding. The result only
    ''' lines up with the offsets in BreakUserCardInfo when each field already holds exactly its
    ''' slot width, 160 characters in total.
    ''' </summary>
    Public Function GetUserCardString(ByVal Info As ModDefinition.UserCardInfo) As String
        Dim Str As String = ""
        Str += Info.Mark
        Str += Info.Style
        Str += Info.ID
        Str += Info.Terminal
        Str += Info.Icbh
        Str += Info.IcMbh
        Str += Info.hold1
        Str += Info.Status
        Str += Info.Well
        Str += Info.Year
        Str += Info.WaterUpper
        Str += Info.DianUpper
        Str += Info.Land
        Str += Info.Overage
        Str += Info.UsedWater
        Str += Info.UsedElectricity
        Str += Info.UsedTime
        Str += Info.LastOverage
        Str += Info.LastUsedWater
        Str += Info.LastUsedElectricity
        Str += Info.LastUsedTime
        Debug.Print(Str.Length)
        Return Str
    End Function

    ''' <summary>
    ''' Joins the set-card fields in slot order, with no separators or padding. Each field must
    ''' already have the width that BreakSetCardInfo reads back, so the total is 256 characters.
    ''' </summary>
    Public Function GetSetCardString(ByVal Info As ModDefinition.SetCardInfo) As String
        Dim Str As String = ""
        Str += Info.Mark
        Str += Info.Style
        Str += Info.Pump
        Str += Info.Time
        Str += Info.Count
        Str += Info.VolLower
        Str += Info.Method
        Str += Info.PressRange
        Str += Info.YeweiRange
        Str += Info.WaterUpper
        Str += Info.ElectricityUpper
        Str += Info.WaterLadder1
        Str += Info.WaterLadder2
        Str += Info.WaterLadder3
        Str += Info.WaterLadder4
        Str += Info.WaterPrice1
        Str += Info.WaterPrice2
        Str += Info.WaterPrice3
        Str += Info.WaterPrice4
        Str += Info.ElectricityLadder1
        Str += Info.ElectricityLadder2
        Str += Info.ElectricityLadder3
        Str += Info.ElectricityLadder4
        Str += Info.ElectricityPrice1
        Str += Info.ElectricityPrice2
        Str += Info.ElectricityPrice3
        Str += Info.ElectricityPrice4
        Str += Info.Selected
        Str += Info.Hold2
        Str += Info.address
        Str += Info.Hold4
        Str += Info.VillageId
        Str += Info.DianYaUpper
        Str += Info.DianBiaoXiShu
        Str += Info.Hold3
        Debug.Print("设置卡：" + Str)
        Return Str
    End Function

    ''' <summary>
    ''' Splits a user-card string into fields by fixed 1-based offsets. Slots run contiguously from
    ''' position 1 to 160.
    ''' </summary>
    Public Function BreakUserCardInfo(ByVal Info As String) As ModDefinition.UserCardInfo
        Dim t As New ModDefinition.UserCardInfo
        ' Empty input shows a message and returns a structure with no fields set.
        If Info = "" Then
            MessageBox.Show("用户卡信息字符串为空，请重新读取！")
            Return t
        End If
        Try
            ' Mid returns an empty string once the start passes the end of Info. A short string
            ' therefore leaves its trailing fields empty instead of failing, and a 100-character
            ' string fills the fields only up to Overage.
            t.Mark = Mid(Info, 1, 8)
            t.Style = Mid(Info, 9, 4)
            t.ID = Mid(Info, 13, 8)
            t.Terminal = Mid(Info, 21, 12)
            t.Icbh = Mid(Info, 33, 8)
            t.IcMbh = Mid(Info, 41, 8)
            t.hold1 = Mid(Info, 49, 16)
            t.Status = Mid(Info, 65, 4)
            t.Well = Mid(Info, 69, 8)
            t.Year = Mid(Info, 77, 4)
            t.WaterUpper = Mid(Info, 81, 4)
            t.DianUpper = Mid(Info, 85, 4)

            t.Land = Mid(Info, 89, 8)
            t.Overage = Mid(Info, 97, 8)
            t.UsedWater = Mid(Info, 105, 8)
            t.UsedElectricity = Mid(Info, 113, 8)
            t.UsedTime = Mid(Info, 121, 8)
            t.LastOverage = Mid(Info, 129, 8)
            t.LastUsedWater = Mid(Info, 137, 8)
            t.LastUsedElectricity = Mid(Info, 145, 8)
            t.LastUsedTime = Mid(Info, 153, 8)
        Catch ex As Exception
            MessageBox.Show("用户卡信息解析失败，请重新读取！")
        End Try
        Return t
    End Function

    ''' <summary>
    ''' Splits a set-card string into fields by fixed 1-based offsets from 1 to 256, the same order
    ''' in which GetSetCardString writes them.
    ''' </summary>
    Public Function BreakSetCardInfo(ByVal Info As String) As ModDefinition.SetCardInfo
        Dim t As New ModDefinition.SetCardInfo
        ' Empty input shows a message and returns a structure with no fields set.
        If Info = "" Then
            MessageBox.Show("设置卡信息字符串为空，不能解析！")
            Return t
        End If
        Try
            ' The first 32 characters are 4-wide slots, apart from Mark, which is 8 wide. The
            ' ladder and price groups that follow are 8 wide each.
            t.Mark = Mid(Info, 1, 8)
            t.Style = Mid(Info, 9, 4)
            t.Pump = Mid(Info, 13, 4)
            t.Time = Mid(Info, 17, 4)
            t.Count = Mid(Info, 21, 4)
            t.VolLower = Mid(Info, 25, 4)
            t.Method = Mid(Info, 29, 4)

            t.PressRange = Mid(Info, 33, 8)
            t.YeweiRange = Mid(Info, 41, 8)
            t.WaterUpper = Mid(Info, 49, 8)
            t.ElectricityUpper = Mid(Info, 57, 8)

            t.WaterLadder1 = Mid(Info, 65, 8)
            t.WaterLadder2 = Mid(Info, 73, 8)
            t.WaterLadder3 = Mid(Info, 81, 8)
            t.WaterLadder4 = Mid(Info, 89, 8)

            t.WaterPrice1 = Mid(Info, 97, 8)
            t.WaterPrice2 = Mid(Info, 105, 8)
            t.WaterPrice3 = Mid(Info, 113, 8)
            t.WaterPrice4 = Mid(Info, 121, 8)


            t.ElectricityLadder1 = Mid(Info, 129, 8)
            t.ElectricityLadder2 = Mid(Info, 137, 8)
            t.ElectricityLadder3 = Mid(Info, 145, 8)
            t.ElectricityLadder4 = Mid(Info, 153, 8)


            t.ElectricityPrice1 = Mid(Info, 161, 8)
            t.ElectricityPrice2 = Mid(Info, 169, 8)
            t.ElectricityPrice3 = Mid(Info, 177, 8)
            t.ElectricityPrice4 = Mid(Info, 185, 8)

            ' The tail slots have uneven widths: 10, 22, 10, 2, 8, 4, 4 and 4. Together they fill
            ' positions 193 to 256.
            t.Selected = Mid(Info, 193, 10)
            t.Hold2 = Mid(Info, 203, 22)
            t.address = Mid(Info, 225, 10)
            t.Hold4 = Mid(Info, 235, 2)
            t.VillageId = Mid(Info, 237, 8)
            t.DianYaUpper = Mid(Info, 245, 4)
            t.DianBiaoXiShu = Mid(Info, 249, 4)
            t.Hold3 = Mid(Info, 253, 4)
        Catch ex As Exception
            MessageBox.Show("设置卡信息解析失败，请重新读取！")
        End Try

        Return t
    End Function
    ''' <summary>
    ''' Scales a decimal string by count, rounds it to a whole number, converts it to hex, left-pads it with zeros to int
    ''' characters and then reverses the byte order. Example: "12.34", 8, 100 gives 1234 = 4D2,
    ''' padded to "000004D2", returned as "D2040000".
    ''' </summary>
    Public Function DecToHex(ByVal str As String, ByVal int As Integer, ByVal count As Single) As String
        Dim hex As String = ""
        ' Math.Round rounds halves to even by default, so "0.125" with count 100 gives 12.5 and
        ' then 12.
        str = Math.Round(CDbl(str) * count)
        ' A value that rounds to zero skips the loop, and the padding below then yields int zeros.
        While CDbl(str) > 0
            ' The remainder is kept as a string so that "10" to "15" can be swapped for letters,
            ' while "0" to "9" pass through as they are.
            Dim temp As String = CDbl(str) Mod 16
            Select Case temp
                Case "10"
                    temp = "A"
                Case "11"
                    temp = "B"
                Case "12"
                    temp = "C"
                Case "13"
                    temp = "D"
                Case "14"
                    temp = "E"
                Case "15"
                    temp = "F"
            End Select
            hex = temp + hex
            ' Integer division drops the digit just emitted. For 1234 the remainders are 2, D and
            ' 4, built right to left into "4D2".
            str = CLng(str) \ 16
        End While
        ' Padding only lengthens the string. A value whose hex is longer than int keeps all its
        ' digits.
        If hex.Length < int Then
            Do
                hex = "0" + hex
            Loop Until hex.Length >= int
        End If
        ' Reorders the hex low byte first, which is the order HexToDec undoes.
        hex = StrSwap(hex)
        Return hex
    End Function

    ''' <summary>
    ''' Inverse of DecToHex. It reverses the byte order, sums each hex digit times its power of 16,
    ''' and divides by int. For example, "D2040000" with 100 becomes "000004D2", which is 1234,
    ''' giving 12.34.
    ''' </summary>
    Public Function HexToDec(ByVal str As String, ByVal int As Integer) As Double
        Dim dec As Double
        ' Empty input returns 0 before the swap.
        If str = "" Then Return 0
        str = StrSwap(str)
        ' Only uppercase hex digits add to the sum. Any other character adds nothing, but it still
        ' takes a position, so it shifts the powers of the digits to its left.
        For i As Integer = 1 To str.Length
            Select Case Mid(str, i, 1)
                Case "0"
                    dec += Math.Pow(16, str.Length - i) * 0
                Case "1"
                    dec += Math.Pow(16, str.Length - i) * 1
                Case "2"
                    dec += Math.Pow(16, str.Length - i) * 2
                Case "3"
                    dec += Math.Pow(16, str.Length - i) * 3
                Case "4"
                    dec += Math.Pow(16, str.Length - i) * 4
                Case "5"
                    dec += Math.Pow(16, str.Length - i) * 5
                Case "6"
                    dec += Math.Pow(16, str.Length - i) * 6
                Case "7"
                    dec += Math.Pow(16, str.Length - i) * 7
                Case "8"
                    dec += Math.Pow(16, str.Length - i) * 8
                Case "9"
                    dec += Math.Pow(16, str.Length - i) * 9
                Case "A"
                    dec += Math.Pow(16, str.Length - i) * 10
                Case "B"
                    dec += Math.Pow(16, str.Length - i) * 11
                Case "C"
                    dec += Math.Pow(16, str.Length - i) * 12
                Case "D"
                    dec += Math.Pow(16, str.Length - i) * 13
                Case "E"
                    dec += Math.Pow(16, str.Length - i) * 14
                Case "F"
                    dec += Math.Pow(16, str.Length - i) * 15
            End Select
        Next
        ' int is the same scale factor that DecToHex multiplied by as count.
        dec /= int
        Return dec
    End Function

    ''' <summary>
    ''' Expands each uppercase hex digit into four bits, so "D2" gives "11010010". Any other
    ''' character is dropped without output.
    ''' </summary>
    Public Function HexToBin(ByVal hex As String) As String
        Dim bin As String = ""
        If hex = "" Then Return ""
        For i As Integer = 1 To hex.Length
            Select Case Mid(hex, i, 1)
                Case "0"
                    bin += "0000"
                Case "1"
                    bin += "0001"
                Case "2"
                    bin += "0010"
                Case "3"
                    bin += "0011"
                Case "4"
                    bin += "0100"
                Case "5"
                    bin += "0101"
                Case "6"
                    bin += "0110"
                Case "7"
                    bin += "0111"
                Case "8"
                    bin += "1000"
                Case "9"
                    bin += "1001"
                Case "A"
                    bin += "1010"
                Case "B"
                    bin += "1011"
                Case "C"
                    bin += "1100"
                Case "D"
                    bin += "1101"
                Case "E"
                    bin += "1110"
                Case "F"
                    bin += "1111"
            End Select
        Next
        Return bin
    End Function

    ''' <summary>
    ''' Reads the bits in groups of four from the left and maps each group to a hex digit, so
    ''' "11010010" gives "D2". A group that is not exactly four 0/1 characters adds nothing.
    ''' </summary>
    Public Function BinToHex(ByVal bin As String) As String
        Dim hex As String = ""
        If bin = "" Then Return ""
        ' Length / 4 is a Double, which is converted to an Integer bound for the loop. Lengths
        ' that are multiples of four map every bit.
        For i As Integer = 1 To bin.Length / 4
            Select Case Mid(bin, (i - 1) * 4 + 1, 4)
                Case "0000"
                    hex += "0"
                Case "0001"
                    hex += "1"
                Case "0010"
                    hex += "2"
                Case "0011"
                    hex += "3"
                Case "0100"
                    hex += "4"
                Case "0101"
                    hex += "5"
                Case "0110"
                    hex += "6"
                Case "0111"
                    hex += "7"
                Case "1000"
                    hex += "8"
                Case "1001"
                    hex += "9"
                Case "1010"
                    hex += "A"
                Case "1011"
                    hex += "B"
                Case "1100"
                    hex += "C"
                Case "1101"
                    hex += "D"
                Case "1110"
                    hex += "E"
                Case "1111"
                    hex += "F"
            End Select
        Next
        Return hex
    End Function

    ''' <summary>
    ''' Builds the binary form by repeated division, prepending each remainder, so 6 gives "110".
    ''' Zero and negative values give an empty string, and no leading zeros are added.
    ''' </summary>
    Public Function DecToBin(ByVal dec As Integer) As String
        Dim bin As String = ""
        While dec > 0
            bin = (dec Mod 2) & bin
            dec = dec \ 2
        End While
        Return bin
    End Function

    ''' <summary>
    ''' Scans from the rightmost character. Each "1" adds 2 to the current power, and each "0" or
    ''' "1" moves to the next power. Other characters are skipped without advancing the power, so
    ''' "1a01" gives 1 + 4 = 5.
    ''' </summary>
    Public Function BinToDec(ByVal bin As String) As Long
        Dim dec As Long
        Dim p As Long
        If bin = "" Then Return 0
        For i As Integer = 0 To Len(bin) - 1
            If Mid(bin, Len(bin) - i, 1) = "1" Then
                dec += 2 ^ p
                p += 1
            ElseIf Mid(bin, Len(bin) - i, 1) = "0" Then
                p += 1
            End If
        Next
        Return dec
    End Function

    ''' <summary>
    ''' Returns the MD5 digest of str as 32 lowercase hex characters.
    ''' </summary>
    Public Function MD5(ByVal str As String) As String
        Dim buffer() As Byte
        Dim temp As New System.Text.ASCIIEncoding
        Dim MsgDigest As System.Security.Cryptography.HashAlgorithm = CType(System.Security.Cryptography.CryptoConfig.CreateFromName("MD5"), System.Security.Cryptography.HashAlgorithm)
        Dim enbuffer() As Byte
        ' ASCIIEncoding turns each non-ASCII character into "?" before hashing, so text with other
        ' characters hashes the same as its "?" form.
        buffer = temp.GetBytes(str)
        enbuffer = MsgDigest.ComputeHash(buffer)
        Dim r As String = ""
        For i As Integer = 0 To 15
            ' Hex() gives uppercase with no leading zero, so each byte is padded to two characters
            ' and lowercased. For example, 10 becomes "0a".
            r += Hex(enbuffer(i)).PadLeft(2, "0").ToLower
        Next
        Return r
    End Function

    ''' <summary>
    ''' Loads user rows into the grid and names into the combo box, then sets
    ''' ModDefinition.IsUserList to True. Returns False only for an empty array.
    ''' </summary>
    Public Function UserListAddValue(ByVal DGV As DataGridView, ByVal data As JArray, ByVal cmb1 As ComboBox) As Boolean
        Dim ret As Boolean
        ret = True
        ' With no data, the grid and combo box keep their previous contents and only the flag is
        ' cleared.
        If data.Count = 0 Then
            ModDefinition.IsUserList = False
            Return False
        End If
        ModDefinition.IsUserList = True
        ' The grid is cleared and then grown to exactly data.Count rows, so row u can be addressed
        ' directly in the loop.
        DGV.Rows.Clear()
        cmb1.Items.Clear()
        While DGV.Rows.Count < data.Count
            DGV.Rows.Add()
        End While
        ' If an element lacks a key, SelectToken returns Nothing and ToString throws. The rows
        ' filled before that point remain.
        For u As Integer = 0 To data.Count - 1
            DGV.Rows(u).Cells(0).Value = data(u).SelectToken("id").ToString
            DGV.Rows(u).Cells(1).Value = data(u).SelectToken("icuName").ToString
            ' Names are added in row order, so combo index u matches grid row u.
            cmb1.Items.Add(data(u).SelectToken("icuName").ToString)
            DGV.Rows(u).Cells(2).Value = data(u).SelectToken("icuCordId").ToString
            DGV.Rows(u).Cells(3).Value = data(u).SelectToken("icuTel").ToString
            DGV.Rows(u).Cells(4).Value = data(u).SelectToken("icuAdress").ToString
            DGV.Rows(u).Cells(5).Value = data(u).SelectToken("icuNum").ToString
            DGV.Rows(u).Cells(6).Value = data(u).SelectToken("createDate").ToString

            ' Column 7 is not written, so it stays empty on the freshly added rows.
            DGV.Rows(u).Cells(8).Value = data(u).SelectToken("icuStatus").ToString
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Same layout as UserListAddValue, but with no combo box and no ModDefinition flag.
    ''' </summary>
    Public Function CheckListAddValue(ByVal DGV As DataGridView, ByVal data As JArray) As Boolean
        Dim ret As Boolean
        ret = True
        ' Unlike the other loaders, an empty result shows a message, and the grid keeps its rows.
        If data.Count = 0 Then
            MessageBox.Show("未能查询到该用户！！")
            Return False
        End If
        DGV.Rows.Clear()
        While DGV.Rows.Count < data.Count
            DGV.Rows.Add()
        End While
        For u As Integer = 0 To data.Count - 1
            DGV.Rows(u).Cells(0).Value = data(u).SelectToken("id").ToString
            DGV.Rows(u).Cells(1).Value = data(u).SelectToken("icuName").ToString
            DGV.Rows(u).Cells(2).Value = data(u).SelectToken("icuCordId").ToString
            DGV.Rows(u).Cells(3).Value = data(u).SelectToken("icuTel").ToString
            DGV.Rows(u).Cells(4).Value = data(u).SelectToken("icuAdress").ToString
            DGV.Rows(u).Cells(5).Value = data(u).SelectToken("icuNum").ToString
            DGV.Rows(u).Cells(6).Value = data(u).SelectToken("createDate").ToString
            DGV.Rows(u).Cells(8).Value = data(u).SelectToken("icuStatus").ToString

        Next
        Return ret
    End Function

    ''' <summary>
    ''' Loads terminal rows and adds each wellBh to the combo box in row order. It sets
    ''' ModDefinition.IsTerminalList, and an empty array leaves the grid and combo unchanged.
    ''' </summary>
    Public Function TerminalListAddValue(ByVal DGV As DataGridView, ByVal data As JArray, ByVal cmb As ComboBox) As Boolean
        Dim ret As Boolean
        ret = True
        If data.Count = 0 Then
            ModDefinition.IsTerminalList = False
            Return False
        End If
        ModDefinition.IsTerminalList = True
        DGV.Rows.Clear()
        cmb.Items.Clear()
        While DGV.Rows.Count < data.Count
            DGV.Rows.Add()
        End While
        For u As Integer = 0 To data.Count - 1
            DGV.Rows(u).Cells(0).Value = data(u).SelectToken("devBh").ToString
            DGV.Rows(u).Cells(1).Value = data(u).SelectToken("wellBh").ToString
            cmb.Items.Add(data(u).SelectToken("wellBh").ToString)
            DGV.Rows(u).Cells(2).Value = data(u).SelectToken("devAdr").ToString
            DGV.Rows(u).Cells(3).Value = data(u).SelectToken("createDate").ToString
            ' Columns 4 to 7 pass through DataCheck, which truncates each to two decimal places.
            DGV.Rows(u).Cells(4).Value = DataCheck(data(u).SelectToken("jjzs").ToString, 2)
            DGV.Rows(u).Cells(5).Value = DataCheck(data(u).SelectToken("jjzd").ToString, 2)
            DGV.Rows(u).Cells(6).Value = DataCheck(data(u).SelectToken("jjzt").ToString, 2)
            DGV.Rows(u).Cells(7).Value = DataCheck(data(u).SelectToken("jjzm").ToString, 2)
            DGV.Rows(u).Cells(8).Value = data(u).SelectToken("devLatitude").ToString
            DGV.Rows(u).Cells(9).Value = data(u).SelectToken("devLongitude").ToString
            DGV.Rows(u).Cells(10).Value = data(u).SelectToken("devRegion").ToString
        Next
        Return ret
    End Function
    'mbh|类型|时间|金额
    Public Function RechargeRecardAddValue(ByVal DGV As DataGridView, ByVal data As JArray, ByVal mbh As String) As Boolean
        Dim ret As Boolean
        ret = True
        If data.Count = 0 Then
            ' An empty array returns False and leaves the grid rows as they were.
            ModDefinition.IsTerminalList = False
            Return False
        End If
        ModDefinition.IsTerminalList = True
        DGV.Rows.Clear()
        While DGV.Rows.Count < data.Count
            DGV.Rows.Add()
        End While
        For u As Integer = 0 To data.Count - 1
            DGV.Rows(u).Cells(0).Value = mbh
            ' Type codes 10, 12, 11 and 14 each get a fixed label. Any other code leaves column 1
            ' empty.
            If data(u).SelectToken("type").ToString = "10" Then
                DGV.Rows(u).Cells(1).Value = "充值"
            ElseIf data(u).SelectToken("type").ToString = "12" Then
                DGV.Rows(u).Cells(1).Value = "开卡"
            ElseIf data(u).SelectToken("type").ToString = "11" Then
                DGV.Rows(u).Cells(1).Value = "消费"
            ElseIf data(u).SelectToken("type").ToString = "14" Then
                DGV.Rows(u).Cells(1).Value = "刷卡器同步"
            End If
            DGV.Rows(u).Cells(2).Value = data(u).SelectToken("createDate").ToString
            ' An empty moneys value shows "0". Otherwise the amount is cut to two decimals.
            If data(u).SelectToken("moneys").ToString <> "" Then
                DGV.Rows(u).Cells(3).Value = DataCheck(data(u).SelectToken("moneys").ToString, 2)
            Else
                DGV.Rows(u).Cells(3).Value = "0"
            End If

        Next
        Return ret
    End Function
    ''' <summary>
    ''' Fills usage rows for one card, with mbh in column 0. It sets ModDefinition.IsTerminalList in
    ''' the same way as the other record loaders.
    ''' </summary>
    Public Function UsedRecardAddValue(ByVal DGV As DataGridView, ByVal data As JArray, ByVal mbh As String) As Boolean
        Dim ret As Boolean
        ret = True
        If data.Count = 0 Then
            ModDefinition.IsTerminalList = False
            Return False
        End If
        ModDefinition.IsTerminalList = True
        DGV.Rows.Clear()
        While DGV.Rows.Count < data.Count
            DGV.Rows.Add()
        End While
        For u As Integer = 0 To data.Count - 1
            DGV.Rows(u).Cells(0).Value = mbh
            DGV.Rows(u).Cells(1).Value = data(u).SelectToken("devBh").ToString
            DGV.Rows(u).Cells(2).Value = data(u).SelectToken("devRegion").ToString
            DGV.Rows(u).Cells(3).Value = data(u).SelectToken("icOpenTime").ToString

            ' Open-type codes 1, 4, 5 and 6 map to labels. Unlisted codes leave the cell empty.
            Select Case data(u).SelectToken("icOpenType").ToString
                Case "1"
                    DGV.Rows(u).Cells(4).Value = "平台"
                Case "4"
                    DGV.Rows(u).Cells(4).Value = "刷卡"
                Case "5"
                    DGV.Rows(u).Cells(4).Value = "外部"
                Case "6"
                    DGV.Rows(u).Cells(4).Value = "自动"

            End Select
            DGV.Rows(u).Cells(5).Value = data(u).SelectToken("icCloseTime").ToString
            ' Close-type codes use the same labels as the open types for 1 to 6, plus extra labels
            ' for 7 to 12 and 17 to 20. Unlisted codes leave column 6 empty.
            Select Case data(u).SelectToken("icCloseType").ToString
                Case "1"
                    DGV.Rows(u).Cells(6).Value = "平台"
                Case "4"
                    DGV.Rows(u).Cells(6).Value = "刷卡"
                Case "5"
                    DGV.Rows(u).Cells(6).Value = "外部"
                Case "6"
                    DGV.Rows(u).Cells(6).Value = "自动"
                Case "7"
                    DGV.Rows(u).Cells(6).Value = "余额不足"
                Case "8"
                    DGV.Rows(u).Cells(6).Value = "掉电"
                Case "9"
                    DGV.Rows(u).Cells(6).Value = "缺相"
                Case "10"
                    DGV.Rows(u).Cells(6).Value = "过流"
                Case "11"
                    DGV.Rows(u).Cells(6).Value = "过压"
                Case "12"
                    DGV.Rows(u).Cells(6).Value = "失压"
                Case "17"
                    DGV.Rows(u).Cells(6).Value = "计量总量"
                Case "18"
                    DGV.Rows(u).Cells(6).Value = "设备禁止"
                Case "19"
                    DGV.Rows(u).Cells(6).Value = "账户挂起"
                Case "20"
                    DGV.Rows(u).Cells(6).Value = "状态断线"
            End Select
            Select Case data(u).SelectToken("icInfoType").ToString
                Case "0"
                    DGV.Rows(u).Cells(7).Value = "启停"
                Case "1"
                    DGV.Rows(u).Cells(7).Value = "调试"
                Case "2"
                    DGV.Rows(u).Cells(7).Value = "计费"
            End Select
            ' Columns 8 to 19 are copied as raw strings, without DataCheck truncation.
            DGV.Rows(u).Cells(8).Value = data(u).SelectToken("ydl").ToString
            DGV.Rows(u).Cells(9).Value = data(u).SelectToken("ysl").ToString
            DGV.Rows(u).Cells(10).Value = data(u).SelectToken("ytimel").ToString
            DGV.Rows(u).Cells(11).Value = data(u).SelectToken("yql").ToString
            DGV.Rows(u).Cells(12).Value = data(u).SelectToken("qdsbl").ToString
            DGV.Rows(u).Cells(13).Value = data(u).SelectToken("dqsbl").ToString
            DGV.Rows(u).Cells(14).Value = data(u).SelectToken("qddbl").ToString
            DGV.Rows(u).Cells(15).Value = data(u).SelectToken("dqdbl").ToString
            DGV.Rows(u).Cells(16).Value = data(u).SelectToken("z_ydl").ToString
            DGV.Rows(u).Cells(17).Value = data(u).SelectToken("z_ysl").ToString
            DGV.Rows(u).Cells(18).Value = data(u).SelectToken("z_ytimel").ToString
            DGV.Rows(u).Cells(19).Value = data(u).SelectToken("z_yql").ToString

        Next
        Return ret
    End Function
    'devRegion|devBh|wellBh|icMBH|createDate|icBh
    Public Function AlarmRecardAddValue(ByVal DGV As DataGridView, ByVal data As JArray) As Boolean
        Dim ret As Boolean
        ret = True
        If data.Count = 0 Then
            ModDefinition.IsTerminalList = False
            Return False
        End If
        ModDefinition.IsTerminalList = True
        DGV.Rows.Clear()
        While DGV.Rows.Count < data.Count
            DGV.Rows.Add()
        End While
        For u As Integer = 0 To data.Count - 1
            DGV.Rows(u).Cells(0).Value = data(u).SelectToken("devRegion").ToString
            DGV.Rows(u).Cells(1).Value = data(u).SelectToken("devBh").ToString
            DGV.Rows(u).Cells(2).Value = data(u).SelectToken("wellBh").ToString
            DGV.Rows(u).Cells(3).Value = data(u).SelectToken("icMBH").ToString
            DGV.Rows(u).Cells(4).Value = data(u).SelectToken("createDate").ToString
            DGV.Rows(u).Cells(5).Value = data(u).SelectToken("icBh").ToString



        Next
        Return ret
    End Function
    ''' <summary>
    ''' Has no empty check. An empty array clears the grid and still returns True, and no
    ''' ModDefinition flag is touched.
    ''' </summary>
    Public Function CardListAddValue(ByVal DGV As DataGridView, ByVal data As JArray) As Boolean
        Dim ret As Boolean = True
        DGV.Rows.Clear()
        DGV.Rows.Clear()
        While DGV.Rows.Count < data.Count
            DGV.Rows.Add()
        End While
        For u As Integer = 0 To data.Count - 1
            DGV.Rows(u).Cells(0).Value = data(u).SelectToken("devMBh").ToString
            DGV.Rows(u).Cells(1).Value = data(u).SelectToken("icType").ToString
            DGV.Rows(u).Cells(2).Value = data(u).SelectToken("devBh").ToString
            DGV.Rows(u).Cells(3).Value = DataCheck(data(u).SelectToken("icBalance").ToString, 2)
            DGV.Rows(u).Cells(4).Value = DataCheck(data(u).SelectToken("icSpw").ToString, 2)
            DGV.Rows(u).Cells(5).Value = DataCheck(data(u).SelectToken("icSpeq").ToString, 2)
            DGV.Rows(u).Cells(6).Value = DataCheck(data(u).SelectToken("icDates").ToString, 2) '次数
            DGV.Rows(u).Cells(7).Value = DataCheck(data(u).SelectToken("icMoney").ToString, 2)
            DGV.Rows(u).Cells(8).Value = data(u).SelectToken("icStatus").ToString
            ' Columns 9 and 12 come from the nested icPerson object. If icPerson is missing,
            ' SelectToken returns Nothing and the call throws.
            DGV.Rows(u).Cells(9).Value = data(u).SelectToken("icPerson").SelectToken("id").ToString
            DGV.Rows(u).Cells(10).Value = DataCheck(data(u).SelectToken("icMu").ToString, 2) '面积
            DGV.Rows(u).Cells(11).Value = data(u).SelectToken("icBh").ToString

            DGV.Rows(u).Cells(12).Value = data(u).SelectToken("icPerson").SelectToken("icuName").ToString

        Next
        Return ret
    End Function

    ''' <summary>
    ''' Checks the Status slot, characters 65 to 68. "1111" returns the Well slot, the 8 characters
    ''' from position 69; "AAAA", any other flag, or empty input returns "".
    ''' </summary>
    Public Function IsUsed(ByVal info As String) As String
        Dim mbh As String = ""
        If info = "" Then Return ""

        ' These offsets match the Status and Well slots that BreakUserCardInfo reads.
        If Mid(info, 65, 4) = "1111" Then
            mbh = Mid(info, 69, 8)

        ElseIf Mid(info, 65, 4) = "AAAA" Then
            mbh = ""
        End If
        Return mbh
    End Function
    ''' <summary>
    ''' Reverses the order of two-character pairs while keeping each pair intact, so "000004D2"
    ''' becomes "D2040000". Empty input returns "".
    ''' </summary>
    Public Function StrSwap(ByVal str As String) As String
        Dim hex As String = ""
        If str = "" Then Return ""
        ' The bound is Length / 2 converted to an Integer. Even-length input keeps every
        ' character.
        For i As Integer = 1 To str.Length / 2
            hex = Mid(str, 2 * (i - 1) + 1, 2) + hex
        Next
        Return hex
    End Function
    ''' <summary>
    ''' Copies characters up to the first ".", then appends the dot and at most length following
    ''' characters. Digits are truncated, not rounded.
    ''' </summary>
    Public Function DataCheck(ByVal str As String, ByVal length As Integer) As String
        Dim result As String = ""
        For i As Integer = 1 To str.Length
            If Mid(str, i, 1) <> "." Then
                result += Mid(str, i, 1)
            Else
                ' Mid stops at the end of the string, so "12.3456" with 2 gives "12.34" and "12.3"
                ' stays "12.3". Input with no dot is returned unchanged.
                result += Mid(str, i, length + 1)
                Exit For
            End If
        Next

        Return result
    End Function
End Module
