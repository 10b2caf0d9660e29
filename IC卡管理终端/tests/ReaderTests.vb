' The reader rules the card jobs rest on (M1Comm against the reader stand-in: block mapping, card
' keys, no card, no reader) and the TEST form.
Public Class ReaderTests

    ' Every data block b of a card holding b in each byte, as hex.
    Private Shared Function Filled(blocks As IEnumerable(Of Integer)) As String
        ' Each block b becomes 16 bytes of b written as two hex digits, so 32 characters per
        ' block. Block 5 gives "05" sixteen times and block 48 gives "30" sixteen times.
        Return String.Concat(blocks.Select(Function(b) String.Concat(Enumerable.Repeat(b.ToString("X2"), 16))))
    End Function

    ''' <summary>
    ''' Blocks 1 to 62, leaving out every b with b Mod 4 = 3, which are the blocks the key test
    ''' reads keys from (s * 4 + 3). That gives 47 blocks in all.
    ''' </summary>
    Private Shared ReadOnly DataBlocks As Integer() = Enumerable.Range(1, 62).Where(Function(b) b Mod 4 <> 3).ToArray()

    Private Shared Sub Connect()
        Assert.IsTrue(M1Comm.GetConnectionWithCardReader())
        Assert.AreEqual(8, M1Comm.GetICCardNumber().Length)
    End Sub

    <Test>
    Public Sub UserAndSetCardsUseTheirBlocksOnly()
        For Each c In {(UserBlocks, 62), (SetBlocks, 61)}
            ' Every data block is filled with its own number, so a read shows which blocks its
            ' data came from.
            PlaceCard(Filled(DataBlocks), DataBlocks)
            Connect()
            Dim user = c.Item2 = 62
            Assert.AreEqual(Filled(c.Item1), If(user, M1Comm.ReadUserCardInfo(48, 62), M1Comm.ReadSetCardInfo(48, 61)))
            ' Adding 64 gives values from 65 to 126. These still fit in two hex digits and never
            ' equal any block's own number, so each written block can be told apart from an
            ' untouched one.
            Dim data = Filled(c.Item1.Select(Function(b) b + 64))
            Assert.IsTrue(If(user, M1Comm.WriteToUserCardInfo(data, 48, 62), M1Comm.WriteToSetCardInfo(data, 48, 61)))
            For Each b In DataBlocks
                ' Every data block outside the card kind's own set must still hold its own number.
                Assert.AreEqual(Filled({If(c.Item1.Contains(b), b + 64, b)}), Block(b), "block " & b)
            Next
        Next
    End Sub

    <Test>
    Public Sub AFactoryCardOpensWithFFFFFFFFFFFFOnceAndWith010F0A050409After()
        ' An empty card file gives a card that still has its factory keys.
        File.WriteAllBytes(Fixture.CardFile, {})
        Connect()
        Dim keys = M1Comm.ReadKey("FFFFFFFFFFFF")
        Assert.AreEqual(String.Concat(Enumerable.Repeat("FFFFFFFFFFFFFF078069FFFFFFFFFFFF", 16)), keys)
        Assert.AreEqual("", M1Comm.ReadKey("010F0A050409"))
        ' Changing keys needs the keys already read under the old key, so passing "" fails.
        Assert.IsFalse(M1Comm.WriteNewKey("FFFFFFFFFFFF", "010F0A050409", ""))
        Assert.IsTrue(M1Comm.WriteNewKey("FFFFFFFFFFFF", "010F0A050409", keys))
        Assert.AreEqual("", M1Comm.ReadKey("FFFFFFFFFFFF"))
        M1Comm.GetICCardNumber()
        Assert.AreEqual(String.Concat(Enumerable.Repeat("FFFFFFFFFFFFFF078069010F0A050409", 16)), M1Comm.ReadKey("010F0A050409"))
        Assert.IsTrue(Enumerable.Range(0, 16).All(Function(s) Block(s * 4 + 3) = "FFFFFFFFFFFFFF078069010F0A050409"))
        ' After rekeying, the user blocks read back as 160 zeros.
        Assert.AreEqual(New String("0"c, 160), M1Comm.ReadUserCardInfo(48, 62))
    End Sub

    <Test>
    Public Sub AWrongKeyReadsAndWritesNothing()
        File.WriteAllBytes(Fixture.CardFile, {})
        Connect()
        ' Comparing the file byte for byte after all the failed reads and writes shows that
        ' nothing was written.
        Dim before = File.ReadAllBytes(Fixture.CardFile)
        Assert.AreEqual("", M1Comm.ReadUserCardInfo(48, 62))
        Assert.AreEqual("", M1Comm.ReadSetCardInfo(48, 61))
        Assert.IsFalse(M1Comm.WriteToUserCardInfo(New String("1"c, 160), 48, 62))
        Assert.IsFalse(M1Comm.WriteToSetCardInfo(New String("1"c, 256), 48, 61))
        ' The card still has its factory keys, so WriteNewKey given any other old key fails.
        Assert.IsFalse(M1Comm.WriteNewKey("010F0A050409", "112233445566", M1Comm.ReadKey("FFFFFFFFFFFF")))
        Assert.AreEqual(before, File.ReadAllBytes(Fixture.CardFile))
    End Sub

    <Test>
    Public Sub NoCardOrNoReaderGivesNothing()
        PlaceCard("")
        Connect()
        ' Deleting the card file after connecting takes the card away while the reader stays
        ' connected.
        File.Delete(Fixture.CardFile)
        Assert.AreEqual("", M1Comm.GetICCardNumber())
        Assert.AreEqual("", M1Comm.ReadUserCardInfo(48, 62))
        Assert.IsFalse(M1Comm.WriteToUserCardInfo(New String("0"c, 160), 48, 62))
        ' Clearing HFRDAPI_CARD takes the reader away too. The Finally block restores it.
        Environment.SetEnvironmentVariable("HFRDAPI_CARD", Nothing)
        Try
            Assert.IsFalse(M1Comm.GetConnectionWithCardReader())
            Assert.AreEqual({"读卡器未连接！"}, Click(TestForm, "btn"))
        Finally
            Environment.SetEnvironmentVariable("HFRDAPI_CARD", Fixture.CardFile)
        End Try
    End Sub

    ' The TEST form, as `IC.exe TEST` opens it; hidden after each test, never closed: closing it
    ' ends the program.
    Private Shared Function TestForm() As TEST
        ' This is the project's default TEST instance, so every call gets the same form.
        Dim f = IC卡管理终端.My.MyProject.Forms.TEST
        f.Show()
        Return f
    End Function

    <TearDown>
    Public Sub HideTestForm()
        IC卡管理终端.My.MyProject.Forms.TEST.Hide()
    End Sub

    <Test>
    Public Sub TestFormWritesTestCardsAndReadsThemBack()
        Type(TestForm, "TxtWell", "7")
        Type(TestForm, "MONEY", "5")
        For Each b In {"Button1", "Button2", "Button3", "Button4"}
            ' Each button writes onto a fresh blank card.
            PlaceCard("")
            Click(TestForm, b)
            ' Buttons 1 to 3 differ only in one hex digit, which is their own number; Button2, for
            ' example, gives "01000200D007".
            Dim kind = If(b = "Button4", "0200010050C3", "01000" & b.Last & "00D007")
            Assert.AreEqual("053455AA" & kind & "715A8B022F00", Block(48), b)
            Assert.AreEqual("AAAA000007000000E307000000000000", Block(53), b)
            StringAssert.StartsWith(If(b = "Button4", "00000000", "F4010000"), Block(60), b)
        Next
        Click(TestForm, "btn")
        ' Reading the card back shows the card UID in number and the user blocks, concatenated, in
        ' txt.
        Assert.AreEqual(Uid(), Read(TestForm, "number"))
        Assert.AreEqual("9000", Read(TestForm, "ext"))
        Assert.AreEqual(String.Concat(UserBlocks.Select(AddressOf Block)), Read(TestForm, "txt"))
    End Sub
End Class
