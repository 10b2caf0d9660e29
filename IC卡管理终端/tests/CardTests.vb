' Runs the main window's card jobs end to end, clicked the way an operator would click them, and
' checks each result three ways: the message boxes and text the window shows, the raw hex blocks
' of the card file, and the records the server returns through Api. The CardTests helpers (Open,
' ReadCard, Reissue, Search, OpenSetCard) drive the jobs, and the Cards module builds and inspects
' the card file. State is shared across tests: the holder M creates once, the Seq counter behind
' Unique, ServerPort, Login and Ui.Answers. Answers must be queued before the click whose boxes
' they answer, and the card must be in place (PlaceCard, SetBlock or an empty file) before the
' click that uses it.
Imports System.Reflection
Imports Newtonsoft.Json.Linq

' The card jobs of the main window, run as the operator runs them against
' the reader stand-in: every card is the file Fixture.CardFile, checked after each job.
Public Class CardTests

    ''' <summary>
    ''' Set on the first call to M and kept for the whole run, so every card opened in any test
    ''' belongs to this one holder.
    ''' </summary>
    Private Shared HolderName As String

    ' The card numbered number as the server has it.
    Private Shared Function ServerCard(number As String) As JToken
        ' Last picks the final matching record in the server's data array.
        Return Api("icCard/list", "areaId=5&icMBh=" & number)("data").Last
    End Function

    ' The main window once the reader is connected and 用户开卡 enabled, with a water user to hold
    ' the cards (added on the server, the list reloaded by 所有用水户).
    Private Shared Function M() As FrmMain
        ' Main returns the main window when it is already visible and logs in otherwise, so the
        ' helpers can call M as often as they like.
        Dim f = Main()
        ' The holder is added and both lists are reloaded only once; later calls go straight to
        ' the wait.
        If HolderName Is Nothing Then
            HolderName = "持卡" & Unique()
            ' Unique supplies both the name tail and the last eight digits of an 18-character ID
            ' number, for example 3701021990 followed by 10010001.
            Api("icPerson/add", $"areaId=5&icuName={HolderName}&icuCordId=3701021990{Unique()}")
            Click(f, "BtnAllWaterUser")
            Click(f, "BtnAllTerminal")
        End If
        ' Until pumps events and polls for up to 8 seconds, so if this fails the button never came
        ' on and no card job was tried.
        Assert.IsTrue(Until(Function() Ctl(Of Button)(f, "BtnAddNewUserCard").Enabled))
        Return f
    End Function

    ' 用户开卡, on a new blank card unless told: well 2 (terminal 100002), 3.5 mu; the boxes shown.
    Private Shared Function Open(number As String, Optional style As String = "普通卡", Optional blank As Boolean = True) As List(Of String)
        Dim f = M()
        ' An empty card file is what the jobs treat as a blank card; with blank False, whatever
        ' card is already in the file is used instead.
        If blank Then File.WriteAllBytes(Fixture.CardFile, {})
        Click(f, "BtnAddNewUserCard")
        Type(f, "TxtNewUserCardNumber", number)
        Type(f, "CmbUserCardStyle", style)
        Type(f, "CmbNewUserCardTerminal", "2")
        Type(f, "CmbNewUserCardUser", HolderName)
        Type(f, "TxtCardLand", "3.5")
        ' A successful opening shows no box; its result goes to LblAddNewCardOperateResult
        ' instead.
        Return Click(f, "BtnCreadNewUserCard")
    End Function

    ' 用户卡管理, then 读取: the message boxes shown.
    Private Shared Function ReadCard() As List(Of String)
        Click(M, "btnCardOperate")
        Return Click(M, "BtnReadCardInformation")
    End Function

    ' The card numbered number chosen in the card list, then 补卡 with the answers given.
    Private Shared Function Reissue(number As String, ParamArray answers() As DialogResult) As List(Of String)
        ' BtnCheck filters the card list by the number in TxtDevMbh, and the first row of that
        ' list is then made current so the menu item acts on that card.
        Type(M, "TxtDevMbh", number)
        Click(M, "BtnCheck")
        Type(M, "TxtDevMbh", "")
        Dim g = Ctl(Of DataGridView)(M, "DgvUserCard")
        g.CurrentCell = g.Rows(0).Cells(0)
        ' The answers are queued before the click because the boxes open during it; the answerer
        ' takes them in order and gives OK once the queue is empty.
        Array.ForEach(answers, AddressOf Ui.Answers.Enqueue)
        Return Click(M, "补卡ToolStripMenuItem")
    End Function

    <Test>
    Public Sub OpeningAUserCardRekeysItWritesItAndRegistersIt()
        Dim n = Unique()
        Assert.AreEqual({}, Open(n))
        Assert.AreEqual("开卡成功！", Read(M, "LblAddNewCardOperateResult"))
        Dim id = Uid()
        ' Block 51 is the trailer of the sector holding blocks 48 to 50, and after opening it
        ' carries the program's keys.
        Assert.AreEqual("FFFFFFFFFFFFFF078069010F0A050409", Block(51))
        Assert.AreEqual("053455AA010005000000A28601000000", Block(48))
        ' Block 60 starts with status AAAA, well 02000000 and the year as two bytes, low byte
        ' first; for 2020, that is 0x07E4, the year is written E407.
        Assert.AreEqual("AAAA02000000" & ThisYear & "E803D0075E010000", Block(60))
        Dim c = ServerCard(n)
        ' icBh on the server is the card's UID, the first four bytes of block 0.
        Assert.AreEqual({id, "1", "100002", "0"}, {c("icBh"), c("icType"), c("devBh"), c("icStatus")}.Select(Function(x) x.ToString()))
        ' The card is no longer blank: a second opening is refused and nothing is registered.
        Assert.AreEqual({"非空白卡片,不能操作！"}, Open(Unique(), , False))
        ' Counting the holder's cards with this UID shows the refused second opening registered
        ' nothing new.
        Assert.AreEqual(1, Api("icCard/list", "areaId=5&icPersonId=" & c("icPerson")("id").ToString)("data").Count(Function(x) x("icBh").ToString = id))
    End Sub

    <Test>
    Public Sub ReadingAUserCardShowsItsFields()
        Open(Unique())
        Dim id = Uid()
        ReadCard()
        Assert.AreEqual({id, "普通卡", "100002", "2", "AAAA", Now.Year.ToString, "3.5", "0"},
            {"TxtUserCardNumber", "TxtUserCardStyle", "TxtUserCardTerminalNumber", "TxtUserCardWellNumber", "TxtUserCardStatus",
             "TxtUserCardYears", "TxtUserCardLand", "TxtUserCardOverage"}.Select(Function(x) Read(M, x)))
        Assert.AreEqual("读取卡片信息成功！", Read(M, "LblUserCardResult"))
        Assert.IsTrue(Ctl(Of Button)(M, "BtnCardRecharge").Enabled And Ctl(Of Button)(M, "BtnCardLogout").Enabled)
        Assert.IsFalse(Ctl(Of Button)(M, "BtnRefresh").Enabled)
    End Sub

    <Test>
    Public Sub ReadingRefusesNoCardABlankCardAndForeignOtherAreaOrSettingCards()
        M()
        ' Each refusal must also leave recharge disabled and the style box empty; the read's first
        ' box is dropped, so only the refusal that follows is compared.
        Dim refused = Function() As List(Of String)
                          Dim shown = ReadCard()
                          Assert.IsFalse(Ctl(Of Button)(M, "BtnCardRecharge").Enabled)
                          Assert.AreEqual("", Read(M, "TxtUserCardStyle"))
                          Return shown.Skip(1).ToList()
                      End Function
        ' No file at all means no card on the reader, while an empty file means a blank card.
        File.Delete(Fixture.CardFile)
        Assert.AreEqual({"未能获取卡片编号，请重试！"}, refused())
        File.WriteAllBytes(Fixture.CardFile, {})
        Assert.AreEqual(1, refused().Count)
        ' Only block 48 is placed here. Changing the leading mark gives the illegal-card refusal,
        ' changing 0500 to 0600 gives the other-area refusal, and changing style 0100 to 0300
        ' gives the not-a-user-card refusal.
        PlaceCard("12345678010005000000A28601000000")
        Assert.AreEqual({"非法卡片，请使用正确卡片!"}, refused())
        PlaceCard("053455AA010006000000A28601000000")
        Assert.AreEqual({"非本区用户卡，无法进行任何操作！"}, refused())
        PlaceCard("053455AA030005000000A28601000000")
        Assert.AreEqual({"非用户卡，无法读取，请放置用户卡，再点击读取按钮！"}, refused())
    End Sub

    <Test>
    Public Sub ReadingAnAdvancedCardSendsItsFiguresToTheServer()
        Dim n = Unique()
        Open(n, "高级卡")
        ' Block 61 starts with the overage slot: D2040000 is 1234, so 12.34 after dividing by 100.
        ' F4010000 is 500, so 5, and C8000000 at chars 24 to 32 is 200, so 2. Reading the card
        ' must send all three to the server.
        SetBlock(61, "D2040000F401000000000000C8000000")
        ReadCard()
        Assert.AreEqual("高级卡", Read(M, "TxtUserCardStyle"))
        Dim c = ServerCard(n)
        Assert.AreEqual({"12.34", "5", "2"}, {c("icBalance"), c("icSpw"), c("icDates")}.Select(Function(x) x.ToString()))
    End Sub

    <Test>
    Public Sub RechargeSetsTheNewBalanceOnTheServerAndTheCard()
        Dim n = Unique()
        Open(n)
        ReadCard()
        Click(M, "BtnCardRecharge")
        Type(M, "TxtUserCardRecharge", "")
        Assert.AreEqual({"请输入充值金额，然后再点击充值按钮！"}, Click(M, "BtnUserCardRecharge"))
        Type(M, "TxtUserCardRecharge", "20")
        ' Port 1 on the loopback address refuses the connection, which gives the no-connection
        ' box. ServerPort is shared by every later call, so Finally restores it before the real
        ' recharge.
        ServerPort = "1"
        Try
            Assert.AreEqual({"卡片充值：未能连接服务器，请联系管理员！"}, Click(M, "BtnUserCardRecharge"))
        Finally
            ServerPort = Environment.GetEnvironmentVariable("IC_SERVER_PORT")
        End Try
        Click(M, "BtnUserCardRecharge")
        Assert.AreEqual("充值成功！请取走卡片！", Read(M, "LblUserCardResult"))
        ' D0070000 is 2000, the recharged 20 times 100, written into the overage slot.
        StringAssert.StartsWith("D0070000", Block(61))
        Assert.AreEqual("20", ServerCard(n)("icBalance").ToString)
    End Sub

    <Test>
    Public Sub CancellingZeroesTheCardAndClosesItOnTheServer()
        Dim n = Unique()
        Open(n)
        ReadCard()
        Assert.AreEqual({"卡片即将注销，请确定已将余额退还给用户，确保卡片放置在读卡器上，然后点击是按钮！"}, Click(M, "BtnCardLogout"))
        Assert.AreEqual("卡片注销成功！请取走卡片！", Read(M, "LblUserCardResult"))
        ' Cancelling zeroes every user block, not only the figures.
        Assert.IsTrue(UserBlocks.All(Function(b) Block(b) = New String("0"c, 32)))
        Assert.AreEqual("1", ServerCard(n)("icStatus").ToString)
    End Sub

    <Test>
    Public Sub CancelRefusedOrUnansweredByTheServerWritesTheOldDataBack()
        M()
        ' Three blocks (48, 53 and 60) of a card the server does not know, so the cancel is
        ' refused and the old data must be written back.
        PlaceCard("053455AA010005000000A2860100000000000000000000000000000000000000AAAA02000000E307E803D0075E010000")
        ReadCard()
        Dim shown = Click(M, "BtnCardLogout")
        Assert.AreEqual("卡片注销:卡片不存在", shown.Last)
        Assert.AreEqual("注销失败！请重新注销卡片！", Read(M, "LblUserCardResult"))
        Assert.AreEqual("053455AA010005000000A28601000000", Block(48))
        Assert.AreEqual("AAAA02000000E307E803D0075E010000", Block(60))
        ' The same cancel with no server reachable must also leave block 60 as it was.
        ServerPort = "1"
        Try
            Assert.AreEqual("卡片注销：未能连接服务器，请联系管理员！", Click(M, "BtnCardLogout").Last)
        Finally
            ServerPort = Environment.GetEnvironmentVariable("IC_SERVER_PORT")
        End Try
        Assert.AreEqual("AAAA02000000E307E803D0075E010000", Block(60))
    End Sub

    <Test>
    Public Sub ACardInUseShowsItsWellAndUnlockingWritesAAAA()
        Open(Unique())
        ' SetBlock replaces only the first two bytes, so the status becomes 1111 while the well
        ' and year after it stay put; well keeps that tail for the check after unlocking.
        SetBlock(60, "1111")
        Dim well = Block(60).Substring(4)
        Assert.Contains("您的卡片正在2号机井使用，不能进行任何操作！", ReadCard())
        Assert.IsFalse(Ctl(Of Button)(M, "BtnCardRecharge").Enabled)
        Ui.Answers.Enqueue(DialogResult.Yes)
        Click(M, "BtnUnLocked")
        Assert.AreEqual("解锁成功！请取走卡片！", Read(M, "LblUserCardResult"))
        Assert.AreEqual("AAAA" & well, Block(60))
    End Sub

    <Test>
    Public Sub RefreshWritesThisYearOntoTheCard()
        Open(Unique())
        ' E407 is 0x07E4, that is 2020, written into the year slot at chars 12 to 16.
        SetBlock(60, "AAAA02000000E407")
        ReadCard()
        Assert.AreEqual("2020", Read(M, "TxtUserCardYears"))
        Click(M, "BtnRefresh")
        Assert.AreEqual("用户卡刷新成功！", Read(M, "LblAddNewCardOperateResult"))
        Assert.AreEqual(ThisYear, Block(60).Substring(12, 4))
    End Sub

    <Test>
    Public Sub ReissueWritesTheOldCardsFiguresOntoANewCardAndClosesTheOld()
        Dim old = Unique(), n = Unique()
        Open(old)
        Dim oldUid = Uid()
        ' The server's figures for the old card, 15 and 4, are what the new card must carry.
        Api("icCard/updateInfo", $"icBh={oldUid}&icBalance=15&icSpw=4")
        ReadCard() ' the operator has been on 用户卡管理 before
        Reissue(old, DialogResult.Yes, DialogResult.No)
        Assert.IsTrue(Ctl(Of Button)(M, "BtnBuKa").Enabled, "补卡 cannot be clicked")
        Type(M, "TxtMbh", n)
        ' a card that opens with neither key is not registered
        PlaceCard("")
        ' Every fourth block from 3 to 63 is a sector trailer, and all sixteen get a key the
        ' program does not use.
        For b = 3 To 63 Step 4
            SetBlock(b, "FFFFFFFFFFFFFF078069A1A2A3A4A5A6")
        Next
        Array.ForEach({DialogResult.OK, DialogResult.Yes}, AddressOf Ui.Answers.Enqueue)
        Assert.Contains("卡片密码不正确，请咨询厂家！", Click(M, "BtnBuKa"))
        ' The refused card left no registration under the new number.
        Assert.AreEqual(0, Api("icCard/list", "areaId=5&icMBh=" & n)("data").Count)
        File.WriteAllBytes(Fixture.CardFile, {})
        Array.ForEach({DialogResult.OK, DialogResult.Yes}, AddressOf Ui.Answers.Enqueue)
        Assert.Contains("补卡完成，请取走卡片!", Click(M, "BtnBuKa"))
        ' DC050000 is 1500 and 90010000 is 400, the old card's 15 and 4 times 100.
        StringAssert.StartsWith("DC05000090010000", Block(61))
        Assert.AreEqual(Uid(), ServerCard(n)("icBh").ToString)
        ' The old card ends closed with status 1 and a balance of 0 on the server.
        Assert.AreEqual({"1", "0"}, {ServerCard(old)("icStatus"), ServerCard(old)("icBalance")}.Select(Function(x) x.ToString()))
    End Sub

    <Test>
    Public Sub AnUnsettledCardIsReissuedThroughASettlementCard()
        Dim old = Unique(), n = Unique()
        Open(old)
        Dim oldUid = Uid()
        ' Status 2 on the server makes this reissue produce a settlement card first.
        Api("icCard/editStatus", $"icBh={oldUid}&icStatus=2")
        File.WriteAllBytes(Fixture.CardFile, {})
        Assert.Contains("结算卡开卡成功，请带着结算卡前往终端读取未结算数据，数据取回后进入用户卡操作界面进行补卡！", Reissue(old, DialogResult.Yes, DialogResult.Yes))
        ' Chars 8 to 12 of block 48 are the style slot: 0400 on the settlement card, and 0100
        ' again once the reissue finishes.
        Assert.AreEqual("0400", Block(48).Substring(8, 4))
        ' Block 53 begins with the Icbh and IcMbh slots, which here hold the old card's UID and
        ' its number.
        Assert.AreEqual(oldUid & old, Block(53).Substring(0, 16))
        Assert.Contains("该卡片为结算卡，未结算卡片编号为：" & old & "，如需补卡，请点击补卡按钮", ReadCard())
        Assert.IsTrue(Ctl(Of Button)(M, "BtnBuKa").Enabled)
        Assert.IsTrue(Ctl(Of TextBox)(M, "TxtMbh").Visible, "the new card's number cannot be typed")
        Type(M, "TxtMbh", n)
        Array.ForEach({DialogResult.OK, DialogResult.No}, AddressOf Ui.Answers.Enqueue)
        Assert.Contains("补卡完成，请取走卡片!", Click(M, "BtnBuKa"))
        Assert.AreEqual("0100", Block(48).Substring(8, 4))
        Assert.AreEqual(Uid(), ServerCard(n)("icBh").ToString)
        Assert.AreEqual("1", ServerCard(old)("icStatus").ToString)
    End Sub

    ' A terminal log line: 20 fields, field 3 "0000" and the card's UID, 4 the pump-off time, 11 the balance.
    Private Shared Function LogLine(uid As String, time As String, balance As String) As String
        Dim f = Enumerable.Repeat("0", 20).ToArray()
        f(3) = "0000" & uid : f(4) = time : f(11) = balance
        Return String.Join(",", f)
    End Function

    ' BtnOpen with the log file chosen in the file dialog: the dialog opens at the file (Mono
    ' lists its folder, kept free of images: thumbnailing them can deadlock Mono's dialog), its
    ' path is typed in and 打开 clicked.
    Private Shared Function Search(log As String, ParamArray answers() As DialogResult) As List(Of String)
        ' Each search gets a new folder holding only the log file, and Finally deletes it even
        ' when the click fails.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ic-tests-" & Guid.NewGuid().ToString("N"))).FullName
        Dim name = Path.Combine(dir, "terminal.log")
        File.WriteAllText(name, log)
        Dim d = Ctl(Of FileDialog)(M, "OFDCheck")
        d.FileName = name
        ' Reads a non-public FileDialog field by name; if the runtime's dialog has no such field,
        ' GetField returns Nothing and the tick throws.
        Dim part = Function(field As String) GetType(FileDialog).GetField(field, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing inside the modal loop
        ' BtnOpen starts; until the dialog's form is visible, each tick does nothing.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If Not CType(part("form"), Form).Visible Then Return
                               CType(part("fileNameComboBox"), ComboBox).Text = name
                               CType(part("openSaveButton"), Button).PerformClick()
                           End Sub
        t.Start()
        Array.ForEach(answers, AddressOf Ui.Answers.Enqueue)
        Try
            Return Click(M, "BtnOpen")
        Finally
            ' Disposing stops the timer, so it cannot act on a later dialog.
            t.Dispose()
            Directory.Delete(dir, True)
        End Try
    End Function

    ' A card opened and read, then 补卡 with its final data to be checked: the UID the log
    ' search looks for.
    Private Shared Function CardToCheck() As String
        Dim n = Unique()
        Open(n)
        Dim id = Uid()
        ReadCard()
        ' The UID this returns is what LogLine must put in field 3 for the search to match.
        Reissue(n, DialogResult.Yes, DialogResult.Yes)
        Return id
    End Function

    <Test>
    Public Sub TerminalLogSearchFindsTheCardsLastRecord()
        Dim id = CardToCheck()
        ' Two lines for this card and one for another card. The reported record is the card's
        ' 05-02 line with 7.25, and the trailing empty string makes the text end in CRLF.
        Dim log = {LogLine(id, "2024-05-01 08:00", "12.5"), LogLine("00000000", "2024-05-03 08:00", "1"),
                   LogLine(id, "2024-05-02 09:00", "7.25"), ""}
        Search(String.Join(vbCrLf, log), DialogResult.Yes)
        Assert.AreEqual("发现数据记录：关泵时间：2024-05-02 09:00；卡内余额：7.25", Read(M, "LblCheck"))
        Assert.AreEqual("7.25", Read(M, "TxtUserCardOverage"))
        Assert.IsTrue(Ctl(Of Button)(M, "BtnBuKa").Visible)
    End Sub

    <Test>
    Public Sub TerminalLogSearchWantsCRLFLinesOfTheCard()
        Dim id = CardToCheck()
        Dim missing = {"未查找到数据记录，请重新选择文件进行记录查找！"}
        ' A CRLF file without this card's UID and an LF-only file of this card both end in the
        ' not-found box.
        Assert.AreEqual(missing, Search(LogLine("00000000", "2024-05-01 08:00", "1") & vbCrLf))
        Assert.AreEqual(missing, Search(LogLine(id, "2024-05-01 08:00", "1") & vbLf & LogLine(id, "2024-05-02 08:00", "2") & vbLf))
    End Sub

    ' 设置卡 page on a new blank card, 起泵 12.
    Private Shared Function OpenSetCard() As List(Of String)
        Dim f = M()
        Click(f, "BtnCreatSettingCard")
        Type(f, "CmbPump", "12")
        Type(f, "CmbTime", "5")
        Type(f, "CmbUpperCount", "1.3")
        Return Click(f, "BtnCreatNewSetCard")
    End Function

    <Test>
    Public Sub OpeningASettingCardWritesThePageAndTheLoginsPrices()
        ' wjt1 is set before the card is written, so the prices written come from the Login state
        ' at that moment.
        File.WriteAllBytes(Fixture.CardFile, {})
        Login.wjt1 = "1"
        Assert.AreEqual({}, OpenSetCard())
        Assert.AreEqual("设置卡开卡成功！", Read(M, "LblSettingCardOperateResult"))
        ' Block 55 is the trailer of the sector of blocks 52 to 54.
        Assert.AreEqual("FFFFFFFFFFFFFF078069010F0A050409", Block(55))
        ' Pump 12 lands at chars 12 to 16 of block 48 as 6009, that is 0x0960 low byte first.
        StringAssert.StartsWith("053455AA03006009F40182", Block(48))
        ' Block 54 starts with the WaterLadder1 slot, which holds 0x2710 here.
        StringAssert.StartsWith("10270000", Block(54))
        ' Chars 12 to 20 of block 61 are the VillageId slot, holding 5, the same value the tests'
        ' API calls use as areaId.
        Assert.AreEqual("05000000", Block(61).Substring(12, 8))
        Assert.AreEqual({"非空白卡片,不能操作！"}, OpenSetCard())
    End Sub

    <Test>
    Public Sub OpeningASettingCardStopsAtARefusedLoginOrANonNumericLineLength()
        M()
        ' This card has keys but no data, so any write would show up in block 48.
        PlaceCard("")
        ' Login is shared by all tests, so the real password is put back in Finally.
        Login.Password = "654321"
        Try
            Assert.AreEqual({"设置卡开卡：用户名或密码错误"}, OpenSetCard())
        Finally
            Login.Password = "123456"
        End Try
        Type(M, "TxtLineLength", "")
        Try
            Assert.AreEqual({"线路长度或单位系数不正确，请重新输入！"}, OpenSetCard())
        Finally
            Type(M, "TxtLineLength", "0")
        End Try
        ' Block 48 is still all zeros, so neither stopped opening wrote anything.
        Assert.AreEqual(New String("0"c, 32), Block(48))
    End Sub

    <Test>
    Public Sub ReadingASettingCardShowsItsValues()
        File.WriteAllBytes(Fixture.CardFile, {})
        OpenSetCard()
        ' The screen values are changed first, so the read has to overwrite them with the card's
        ' 12 and 100.
        Type(M, "CmbPump", "9")
        Type(M, "TxtSetWaterLadder1", "0")
        Click(M, "BtnGetSetCardInfo")
        Assert.AreEqual("读取卡片信息成功!", Read(M, "LblSettingCardOperateResult"))
        Assert.AreEqual({"12", "100", "3", "计水"}, {"CmbPump", "TxtSetWaterLadder1", "TxtSetCardStyle", "TxtUserCardMothed"}.Select(Function(x) Read(M, x)))
        Assert.IsTrue(Ctl(Of Button)(M, "BtnSetCardChange").Visible)
    End Sub

    <Test>
    Public Sub ReadingASettingCardRefusesAUserCardAnOtherAreasCardAndTellsABlankOne()
        Click(M, "BtnCreatSettingCard")
        PlaceCard("053455AA010005000000A28601000000")
        Assert.AreEqual("非设置卡，请放置设置卡，再点读取按钮！", Click(M, "BtnGetSetCardInfo").Last)
        ' The 12 head chars, 224 zeros, 06000000 and 12 more zeros make 256 chars, eight blocks
        ' over SetBlocks; 06000000 falls at chars 12 to 20 of block 61, the area slot.
        PlaceCard("053455AA0300" & New String("0"c, 224) & "06000000" & New String("0"c, 12), SetBlocks)
        Assert.AreEqual("非本区设置卡，无法进行任何操作！", Click(M, "BtnGetSetCardInfo").Last)
        PlaceCard("")
        Assert.AreEqual("空白卡片，可用于开卡", Click(M, "BtnGetSetCardInfo").Last)
    End Sub

    <Test>
    Public Sub ChangingASettingCardWritesThePage()
        File.WriteAllBytes(Fixture.CardFile, {})
        OpenSetCard()
        Click(M, "BtnGetSetCardInfo")
        Type(M, "CmbPump", "13")
        Click(M, "BtnSetCardChange")
        Assert.AreEqual("修改成功！", Read(M, "LblSettingCardOperateResult"))
        ' Pump 13 becomes 280A, that is 0x0A28, where pump 12 gave 6009.
        StringAssert.StartsWith("053455AA0300280A", Block(48))
    End Sub

    <Test>
    Public Sub ClearingZeroesTheUserCardsFiguresOrTheCards()
        Open(Unique())
        SetBlock(60, "1111")
        ' Status 1111 and a balance give the clear something to reset.
        SetBlock(61, "D2040000F4010000")
        Dim head = Block(48)
        ReadCard()
        ' Clearing keeps the head in block 48, puts status AAAA back with the well kept and zeroes
        ' block 61; Button1 then zeroes every user block.
        Click(M, "BtnClearUserCard")
        Assert.AreEqual(head, Block(48))
        StringAssert.StartsWith("AAAA02000000", Block(60))
        Assert.AreEqual(New String("0"c, 32), Block(61))
        Click(M, "Button1")
        Assert.IsTrue(UserBlocks.All(Function(b) Block(b) = New String("0"c, 32)))
        File.WriteAllBytes(Fixture.CardFile, {})
        OpenSetCard()
        Click(M, "BtnClearSetCard")
        Assert.IsTrue(SetBlocks.All(Function(b) Block(b) = New String("0"c, 32)))
        Assert.AreEqual("DC05", ModDefinition.SetCard.Pump)
    End Sub
End Class

' Cards the tests make, keyed as the program keys its cards (key B 010F0A050409), with hex data
' over the user card blocks or the blocks given; blocks of the card on the reader in hex.
Public Module Cards
    ''' <summary>
    ''' In order, the blocks a 160-char user card string fills, 32 hex chars each; none of them is a
    ''' sector trailer.
    ''' </summary>
    Public ReadOnly UserBlocks As Integer() = {48, 53, 60, 61, 62}
    ''' <summary>
    ''' The eight blocks of the 256-char setting card string, in order.
    ''' </summary>
    Public ReadOnly SetBlocks As Integer() = {48, 53, 54, 56, 57, 58, 60, 61}
    Private Seq As Integer

    ' Card numbers and ID number tails unique in the run.
    Public Function Unique() As String
        ' Seq starts at 0 and is never reset, so the first value is 10010001 and no value repeats
        ' within a run.
        Seq += 1
        Return (10010000 + Seq).ToString()
    End Function

    Public Sub PlaceCard(data As String, ParamArray blocks() As Integer)
        If blocks.Length = 0 Then blocks = UserBlocks
        ' The card is 1024 bytes, 64 blocks of 16, and stays zero unless set below.
        Dim c(1023) As Byte
        ' Block 0 starts with a random four-byte UID, and byte 4 is the XOR of those four bytes.
        Guid.NewGuid().ToByteArray().Take(4).ToArray().CopyTo(c, 0)
        c(4) = c(0) Xor c(1) Xor c(2) Xor c(3)
        ' Every sector trailer gets the program's keys, so the card opens like one the program
        ' made.
        For b = 3 To 63 Step 4
            Bytes("FFFFFFFFFFFFFF078069010F0A050409").CopyTo(c, b * 16)
        Next
        ' Each 32 hex chars fill the next block in the list. A leftover shorter than 32 is
        ' dropped, and more data than listed blocks throws.
        For i = 0 To data.Length \ 32 - 1
            Bytes(data.Substring(i * 32, 32)).CopyTo(c, blocks(i) * 16)
        Next
        File.WriteAllBytes(Fixture.CardFile, c)
    End Sub

    ''' <summary>
    ''' The current year as a 16-bit value, low byte first, as the card stores it: 2020 gives E407.
    ''' </summary>
    Public ReadOnly ThisYear As String = (Now.Year Mod 256).ToString("X2") & (Now.Year \ 256).ToString("X2")

    Public Function Uid() As String
        Return Block(0).Substring(0, 8)
    End Function

    Public Function Block(n As Integer) As String
        ' Reads the whole file on each call, so it sees every write; a file shorter than (n + 1) *
        ' 16 bytes throws.
        Return BitConverter.ToString(File.ReadAllBytes(Fixture.CardFile), n * 16, 16).Replace("-", "")
    End Function

    ' Overwrites the start of block n.
    Public Sub SetBlock(n As Integer, hex As String)
        Dim c = File.ReadAllBytes(Fixture.CardFile)
        ' Only as many bytes as there are hex pairs are replaced; the rest of the block and the
        ' file stay as they are.
        Bytes(hex).CopyTo(c, n * 16)
        File.WriteAllBytes(Fixture.CardFile, c)
    End Sub

    Private Function Bytes(hex As String) As Byte()
        ' An odd trailing hex digit is ignored.
        Return Enumerable.Range(0, hex.Length \ 2).Select(Function(i) Convert.ToByte(hex.Substring(2 * i, 2), 16)).ToArray()
    End Function
End Module
