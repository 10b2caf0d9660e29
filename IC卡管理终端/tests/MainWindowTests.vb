' Drives the main window the way a user would, typing into and clicking controls by name, then
' checks both what the window shows and what the server holds by querying the server directly for
' area 5. Users and cards are created with AddUser and AddCard and then located in a grid with
' Pick or CardListed, so a context-menu command acts on that row. The shared counter n gives every
' added user a distinct ID number and phone across the whole run, so tests can reuse one window
' and one server without clearing them. Tests that take away the reader or the server put it back
' in a Finally block.
Imports Newtonsoft.Json.Linq

' The main window's user, list and record jobs.
Public Class MainWindowTests
    ''' <summary>
    ''' Counts the users added during the run. AddUser raises it before Fill reads it, so one user's
    ''' ID number, phone and address all use the same value.
    ''' </summary>
    Private Shared n As Integer

    Private Shared Function Person(idNumber As String) As JToken
        ' Finds a person on the server by ID number and returns the first match. When there is no
        ' match, indexing the empty data array throws, so it is only called for users known to
        ' exist.
        Return Api("icPerson/list", "areaId=5&icuCordId=" & idNumber)("data")(0)
    End Function

    ' Adds a water user through the add-user page; returns the ID number.
    Public Shared Function AddUser(m As FrmMain, Optional name As String = Nothing) As String
        n += 1
        ' For the first user, n = 1 gives "370102199001" & "100001", an 18-character ID number.
        ' The 100000 offset keeps the suffix at six digits for the first 899999 users.
        Dim id = "370102199001" & (100000 + n).ToString
        Click(m, "BtnAddUser")
        Fill(m, If(name, "用户" & n), id)
        Click(m, "BtnAddWaterUser")
        Return id
    End Function

    Private Shared Sub Fill(m As FrmMain, name As String, id As String)
        Type(m, "TxtWaterUserName", name)
        ' With n = 1 the phone is "1380000" & "1001" = "13800001001", which is eleven characters,
        ' and the address is "东王村1号".
        Type(m, "TxtWaterUserPhoneNumber", "1380000" & (1000 + n).ToString)
        Type(m, "TxtWaterUserAddress", "东王村" & n & "号")
        Type(m, "TxtWaterUserIdentityNumber", id)
        Type(m, "TxtWaterUserLandAmount", "3.5")
    End Sub

    ' Registers a card for a holder on the server, as opening one does.
    Private Shared Function AddCard(holderId As String, number As String) As String
        ' The card's UID is the card number reversed, so "20000001" gives "10000002". Tests then
        ' expect this UID in column 11 of the card grid.
        Dim uid = StrReverse(number)
        Api("icCard/add", $"icBh={uid}&devMBh={number}&icType=1&icuCordId={holderId}&devBh=100001&icMu=2")
        Return uid
    End Function

    ' Makes the grid row whose column col holds value the current one.
    Private Shared Sub Pick(m As FrmMain, grid As String, col As Integer, value As String)
        Dim g = Ctl(Of DataGridView)(m, grid)
        ' First throws when no row matches, so the test fails at once instead of acting on the
        ' wrong row. Setting the current cell moves the current row, which is the row the
        ' context-menu commands act on.
        g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(col).Value) = value).Cells(0)
    End Sub

    Private Shared Function Column(m As FrmMain, grid As String, col As Integer) As List(Of String)
        Return Ctl(Of DataGridView)(m, grid).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(col).Value)).ToList()
    End Function

    Private Shared Function Page(m As FrmMain) As String
        ' All of TabAll's page names are joined with commas, so "" means no page is shown and a
        ' single name means only that page is.
        Dim t = Ctl(Of TabControl)(m, "TabAll")
        Return String.Join(",", t.TabPages.Cast(Of TabPage).Select(Function(p) p.Name))
    End Function

    ' A second main window, opened as login opens one, closed without ending the program.
    Private Shared Function Opened() As FrmMain
        Dim f As New FrmMain
        f.Show()
        Return f
    End Function

    <Test>
    Public Sub OpeningShowsTheLoginAndLoadsTheLists()
        ' Adding a user first makes sure the server has at least one water user for the new
        ' window's list to load.
        AddUser(Main())
        Using f = Opened()
            Assert.AreEqual("", Page(f))
            Assert.AreEqual({"admin", "东王村", "3", "计水"}, {Read(f, "LblLoginUserName"), Read(f, "LblLoginAreaName"), Read(f, "LblLoginTerminalAmount"), Read(f, "LblMethod")})
            Assert.AreEqual({"11", "5", "1.3"}, {Read(f, "CmbPump"), Read(f, "CmbTime"), Read(f, "CmbUpperCount")})
            ' The three terminals here match the terminal count of "3" shown on the login labels.
            Assert.AreEqual(3, Ctl(Of DataGridView)(f, "DgvAllTerminal").Rows.Count)
            Assert.Greater(Ctl(Of DataGridView)(f, "DgvAllWaterUser").Rows.Count, 0)
            Assert.IsTrue(Ctl(Of Timer)(f, "TimerCardReaderConnection").Enabled)
        End Using
    End Sub

    <Test>
    Public Sub ReaderStatusFollowsTheReader()
        Dim m = Main()
        AddUser(m)
        ' Waits for the reader-check timer to report the reader and to enable the card button.
        Assert.IsTrue(Until(Function() Read(m, "LblCommStaues") = "读卡器已连接！" And Ctl(Of Button)(m, "btnCardOperate").Enabled))
        Assert.IsTrue(Ctl(Of Button)(m, "BtnAddNewUserCard").Enabled)
        ' Clearing HFRDAPI_CARD takes the reader away, so the new window's check must report it
        ' missing. The Finally block restores the variable for the tests that follow.
        Environment.SetEnvironmentVariable("HFRDAPI_CARD", Nothing)
        Try
            Using f = Opened()
                ' The condition never holds, so this just waits out the 2500 ms limit while the
                ' new window's timer runs its check.
                Until(Function() False, 2500)
                Assert.AreEqual("读卡器未连接！", Read(f, "LblCommStaues"))
            End Using
        Finally
            Environment.SetEnvironmentVariable("HFRDAPI_CARD", Fixture.CardFile)
        End Try
    End Sub

    <Test>
    Public Sub ListTimerReloadsTheLists()
        Dim m = Main()
        ' The user is added straight through the server rather than the window, so only the list
        ' timer's reload can bring "定时" into the grid. The 50 ms interval makes that reload come
        ' quickly.
        Api("icPerson/add", "icuName=定时&icuCordId=370102199001999999&icuTel=13800009999&icuAdress=x&dicId=370102001&icuNum=1&areaId=5")
        Dim t = Ctl(Of Timer)(m, "TimerListUpdate")
        t.Interval = 50
        Try
            Assert.IsTrue(Until(Function() Column(m, "DgvAllWaterUser", 1).Contains("定时")))
            ' With no server a refresh's message holds the timer: no refresh comes due while it is
            ' open.
            t.Interval = 10
            Dim piled = False
            ' Every 5 ms the probe checks whether the list timer is still enabled while a message
            ' box is open. If it is, refreshes are piling up, so the probe records that and
            ' restores the server port and the one-minute interval at once, letting the test still
            ' finish.
            Dim probe As New Timer With {.Interval = 5}
            AddHandler probe.Tick, Sub()
                                       If Not t.Enabled OrElse Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible And x.GetType().Name = "MessageBoxForm") Then Return
                                       piled = True
                                       ' the server back and the minute restored let the test go on
                                       ServerPort = Environment.GetEnvironmentVariable("IC_SERVER_PORT")
                                       t.Interval = 60000
                                   End Sub
            probe.Start()
            ' Port "1" makes every request fail, so each refresh ends in a message.
            ServerPort = "1"
            Until(Function() False, 1000)
            probe.Dispose()
            ' After a second of failing refreshes, the timer must never have been running
            ' alongside an open message, yet must still be enabled afterwards.
            Assert.IsFalse(piled)
            Assert.IsTrue(t.Enabled)
        Finally
            ' Restored here as well, whether or not the probe fired, so later tests reach the
            ' server at the normal refresh rate.
            ServerPort = Environment.GetEnvironmentVariable("IC_SERVER_PORT")
            t.Interval = 60000
        End Try
    End Sub

    <Test>
    Public Sub AddingAWaterUserStoresItAndReloadsTheList()
        Dim m = Main()
        Dim id = AddUser(m, "张三")
        Assert.AreEqual("创建新用水户成功！", Read(m, "LblAddUserOperateResult"))
        ' A successful add clears the form, including the ID box.
        Assert.AreEqual("", Read(m, "TxtWaterUserIdentityNumber"))
        Assert.AreEqual("张三", Person(id)("icuName").ToString)
        Assert.Contains(id, Column(m, "DgvAllWaterUser", 2))
        ' Adding the same ID number again with a different name must be refused by the server,
        ' which keeps the first name.
        Fill(m, "李四", id)
        Click(m, "BtnAddWaterUser")
        StringAssert.StartsWith("添加用户", Read(m, "LblAddUserOperateResult"))
        Assert.AreEqual("张三", Person(id)("icuName").ToString)
    End Sub

    <Test>
    Public Sub AddingAWaterUserChecksEachFieldInOrder()
        Dim m = Main()
        Click(m, "BtnAddUser")
        Dim fields = {"TxtWaterUserName", "TxtWaterUserPhoneNumber", "TxtWaterUserAddress", "TxtWaterUserIdentityNumber", "TxtWaterUserLandAmount"}
        Dim good = {"王五", "13800001234", "东王村", "370102199001011234", "2"}
        ' Each case pairs a field index and bad text with the expected message. The phone
        ' "1380000" has 7 characters and the ID number "37010219900101" has 14, so those two fail
        ' on length rather than on being empty.
        Dim cases = {({0, ""}, "请输入用水户名称！"), ({1, ""}, "请输入用水户联系电话！"), ({1, "1380000"}, "用水户联系电话长度不正确，请重新输入！"),
                     ({2, ""}, "请输入用水户详细居住地址（门牌号）！"), ({3, ""}, "请输入用水户身份证号码！"),
                     ({3, "37010219900101"}, "用水户身份证号码长度不正确，请重新输入！"), ({4, ""}, "请输入用水户土地总亩数！")}
        For Each c In cases
            For i = 0 To 4
                ' Every field is reset to a good value before one is spoiled, so only that field's
                ' check can fail and the click must give exactly its one message.
                Type(m, fields(i), good(i))
            Next
            Type(m, fields(CInt(c.Item1(0))), CStr(c.Item1(1)))
            Assert.AreEqual({c.Item2}, Click(m, "BtnAddWaterUser"))
        Next
        ' Every click had one bad field, so the good ID number must never have reached the server.
        Assert.AreEqual(0, Api("icPerson/list", "areaId=5&icuCordId=370102199001011234")("data").Count)
    End Sub

    <Test>
    Public Sub EditingAWaterUserFromEitherGridChangesIt()
        Dim m = Main()
        Dim id = AddUser(m)
        Click(m, "BtnAllWaterUser")
        Pick(m, "DgvAllWaterUser", 2, id)
        Click(m, "修改ToolStripMenuItem")
        Assert.AreEqual("TabAddNewUser", Page(m))
        ' The edit page must load the server's own record id for the picked user, since that id is
        ' what the change command updates.
        Assert.AreEqual(Person(id)("id").ToString, Read(m, "TxtUserID"))
        Type(m, "TxtWaterUserAddress", "西王村8号")
        Click(m, "BtnUserInfoChange")
        Assert.AreEqual("修改用水户信息成功！", Read(m, "LblAddUserOperateResult"))
        Assert.AreEqual("西王村8号", Person(id)("icuAdress").ToString)
        ' The same user is then found through search, to show that the DgvCheck grid's edit
        ' command loads the changed record.
        Type(m, "TxtIdentityNumber", id)
        Click(m, "BtnCheck")
        Pick(m, "DgvCheck", 2, id)
        Click(m, "ToolStripMenuItem1")
        Assert.AreEqual("西王村8号", Read(m, "TxtWaterUserAddress"))
        ' Cleared so that later searches in this window are not narrowed to this ID number.
        Type(m, "TxtIdentityNumber", "")
    End Sub

    <Test>
    Public Sub DisablingAndEnablingAWaterUserFromEitherGrid()
        Dim m = Main()
        Dim id = AddUser(m)
        Click(m, "BtnAllWaterUser")
        Pick(m, "DgvAllWaterUser", 2, id)
        Assert.AreEqual({"用户禁用成功！"}, Click(m, "注销用户ToolStripMenuItem"))
        ' icuStatus is "1" after disabling and goes back to "0" after enabling.
        Assert.AreEqual("1", Person(id)("icuStatus").ToString)
        Pick(m, "DgvAllWaterUser", 2, id)
        Assert.AreEqual({"用户解除禁用成功！"}, Click(m, "解除禁用ToolStripMenuItem1"))
        Assert.AreEqual("0", Person(id)("icuStatus").ToString)
        Type(m, "TxtIdentityNumber", id)
        Click(m, "BtnCheck")
        ' Cleared right after the search and before the DgvCheck commands, so later searches are
        ' not narrowed.
        Type(m, "TxtIdentityNumber", "")
        Pick(m, "DgvCheck", 2, id)
        Assert.AreEqual({"用户禁用成功！"}, Click(m, "ToolStripMenuItem2"))
        Assert.AreEqual("1", Person(id)("icuStatus").ToString)
        Assert.AreEqual({"用户解除禁用成功！"}, Click(m, "解除禁用ToolStripMenuItem"))
        Assert.AreEqual("0", Person(id)("icuStatus").ToString)
    End Sub

    <Test>
    Public Sub AllWaterUsersAndAllTerminalsShowTheirPages()
        Dim m = Main()
        Dim id = AddUser(m)
        Click(m, "BtnAllWaterUser")
        Assert.AreEqual("TabAllWaterUser", Page(m))
        Assert.Contains(id, Column(m, "DgvAllWaterUser", 2))
        Click(m, "BtnAllTerminal")
        Assert.AreEqual("TabAllTerminal", Page(m))
        ' The terminals are listed by number in column 0; these are the same three that the
        ' opening test counts.
        Assert.AreEqual({"100001", "100002", "100003"}, Column(m, "DgvAllTerminal", 0))
    End Sub

    <Test>
    Public Sub SearchFindsPersonsOrACardNumber()
        Dim m = Main()
        Dim id = AddUser(m, "赵六")
        ' The card is registered straight on the server so that the search by card number has
        ' something to find.
        AddCard(id, "20000001")
        Type(m, "TxtUserName", "赵六")
        Click(m, "BtnCheck")
        Assert.AreEqual("TabCheck", Page(m))
        Assert.AreEqual({id}, Column(m, "DgvCheck", 2))
        Type(m, "TxtUserName", "无此人")
        ' An unknown name gives two messages in turn: one for the empty result and one for the
        ' failed list.
        Assert.AreEqual({"未能查询到该用户！！", "获取用户列表失败！"}, Click(m, "BtnCheck"))
        Type(m, "TxtUserName", "")
        Type(m, "TxtDevMbh", "20000001")
        Click(m, "BtnCheck")
        ' A card-number search shows the card list instead of the person list, and column 12 holds
        ' the holder's name.
        Assert.AreEqual("TabAllCardList", Page(m))
        Assert.AreEqual({"赵六"}, Column(m, "DgvUserCard", 12))
        ' "2000" has only 4 characters, so the length check rejects it before any search is made.
        Type(m, "TxtDevMbh", "2000")
        Assert.AreEqual({"卡片编号长度不正确，请重新输入！"}, Click(m, "BtnCheck"))
        Type(m, "TxtDevMbh", "")
    End Sub

    <Test>
    Public Sub AUsersCardsFromEitherGrid()
        Dim m = Main()
        Dim id = AddUser(m)
        Dim uid = AddCard(id, "20000002")
        Click(m, "BtnAllWaterUser")
        Pick(m, "DgvAllWaterUser", 2, id)
        Click(m, "查看卡片ToolStripMenuItem")
        Assert.AreEqual("TabAllCardList", Page(m))
        Assert.AreEqual({uid}, Column(m, "DgvUserCard", 11))
        Dim other = AddUser(m)
        Type(m, "TxtIdentityNumber", other)
        Click(m, "BtnCheck")
        Type(m, "TxtIdentityNumber", "")
        Pick(m, "DgvCheck", 2, other)
        Click(m, "ToolStripMenuItem3")
        ' The second user has no cards, so its card list is empty.
        Assert.AreEqual(0, Ctl(Of DataGridView)(m, "DgvUserCard").Rows.Count)
    End Sub

    Private Shared Function CardListed(m As FrmMain, number As String) As String
        ' Searches by card number and clears the box afterwards so later searches are not
        ' narrowed. The value returned from column 11 is the card's UID.
        Type(m, "TxtDevMbh", number)
        Click(m, "BtnCheck")
        Type(m, "TxtDevMbh", "")
        Pick(m, "DgvUserCard", 0, number)
        Return CStr(Ctl(Of DataGridView)(m, "DgvUserCard").CurrentRow.Cells(11).Value)
    End Function

    Private Shared Function Card(uid As String) As JToken
        ' Lists all cards of area 5 with an empty icPersonId and keeps the one whose icBh is the
        ' UID. First throws if the card is absent.
        Return Api("icCard/list", "areaId=5&icPersonId=")("data").Where(Function(c) c("icBh").ToString = uid).First()
    End Function

    <Test>
    Public Sub BlockingAndUnblockingACard()
        Dim m = Main()
        Dim uid = AddCard(AddUser(m), "20000003")
        CardListed(m, "20000003")
        ' With no queued answer the confirmation is accepted, so a normal card shows the
        ' confirmation and then the result, and its icStatus becomes "1". Unblocking sets it back
        ' to "0".
        Assert.AreEqual({"卡片禁用后将不能正常使用，确定禁用吗？", "卡片禁用完成！"}, Click(m, "挂失卡片ToolStripMenuItem"))
        Assert.AreEqual("1", Card(uid)("icStatus").ToString)
        Assert.AreEqual({"卡片解除禁用完成！"}, Click(m, "取消挂失ToolStripMenuItem"))
        Assert.AreEqual("0", Card(uid)("icStatus").ToString)
        ' After icStatus is set to "2" on the server, the list is loaded again so the window sees
        ' the new status, and blocking then asks a different question.
        Api("icCard/editStatus", $"icBh={uid}&icStatus=2")
        CardListed(m, "20000003")
        ' Cancel answers that question, so no result message follows and the status stays "2".
        Answers.Enqueue(DialogResult.Cancel)
        Assert.AreEqual({"卡片正在使用，禁用后将停泵，确定禁用吗？"}, Click(m, "挂失卡片ToolStripMenuItem"))
        Assert.AreEqual("2", Card(uid)("icStatus").ToString)
    End Sub

    <Test>
    Public Sub CancellingACardFromTheList()
        Dim m = Main()
        Dim uid = AddCard(AddUser(m), "20000004")
        ' A card with balance 50 and status "2" is refused. Once its status is "0", cancelling
        ' asks for confirmation and then leaves icStatus "1" and icBalance "0".
        Api("icCard/update", $"icBh={uid}&icBalance=50")
        Api("icCard/editStatus", $"icBh={uid}&icStatus=2")
        CardListed(m, "20000004")
        Assert.AreEqual({"卡片正在使用中，不能注销！"}, Click(m, "注销卡片ToolStripMenuItem"))
        Assert.AreEqual("2", Card(uid)("icStatus").ToString)
        Api("icCard/editStatus", $"icBh={uid}&icStatus=0")
        CardListed(m, "20000004")
        Assert.AreEqual({"卡片注销后数据将被清除，确定挂失吗？", "卡片注销成功！"}, Click(m, "注销卡片ToolStripMenuItem"))
        Assert.AreEqual({"1", "0"}, {Card(uid)("icStatus").ToString, Card(uid)("icBalance").ToString})
    End Sub

    <Test>
    Public Sub RechargeRecordsOfACardAndLeavingThePage()
        Dim m = Main()
        Dim uid = AddCard(AddUser(m), "20000005")
        ' Setting the balance to 30 on the server gives the card one recharge record, whose last
        ' filled cell starts with "30".
        Api("icCard/update", $"icBh={uid}&icBalance=30")
        CardListed(m, "20000005")
        Click(m, "查询充值记录ToolStripMenuItem")
        Assert.AreEqual("TabCardRechargeRecard", Page(m))
        Dim g = Ctl(Of DataGridView)(m, "DGVCardRechargeRecard")
        Assert.AreEqual(1, g.Rows.Count)
        StringAssert.StartsWith("30", CStr(g.Rows(0).Cells.Cast(Of DataGridViewCell).Last(Function(c) c.Value IsNot Nothing).Value))
        ' Leaving through the page's exit command hides every tab page.
        Click(m, "退出ToolStripMenuItem")
        Assert.AreEqual("", Page(m))
    End Sub

    <Test>
    Public Sub UsageRecordsOfACardAndLeavingThePage()
        Dim m = Main()
        ' The server already holds three usage records for card number "00000001", so a fresh card
        ' with that number lists them.
        AddCard(AddUser(m), "00000001")
        CardListed(m, "00000001")
        Click(m, "查询使用记录ToolStripMenuItem")
        Assert.AreEqual("TabCardUsedRecard", Page(m))
        Assert.AreEqual(3, Ctl(Of DataGridView)(m, "DGVCardUsedRecard").Rows.Count)
        Assert.AreEqual("00000001", Column(m, "DGVCardUsedRecard", 0)(0))
        Click(m, "退出ToolStripMenuItem4")
        Assert.AreEqual("", Page(m))
    End Sub

    <Test>
    Public Sub AlarmRecordsOfTheArea()
        Dim m = Main()
        Click(m, "BtnAlarmRechard")
        Assert.AreEqual("TabAlarmRechard", Page(m))
        ' The area has three alarm records on the server.
        Assert.AreEqual(3, Ctl(Of DataGridView)(m, "DGVAlarmRechard").Rows.Count)
    End Sub
End Class
