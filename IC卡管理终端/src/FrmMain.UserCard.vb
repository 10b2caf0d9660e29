' Runs the IC card screens of the main form: it searches users or cards, issues a new user card,
' recharges, reads and cancels a card, and opens the management card page. Each server call builds
' a query string that starts with "?" and posts it to a path through HttpComm.HttpPost. An empty
' reply is treated as no connection, result_code "0" means success, and msg holds the error text.
' Card data moves through M1Comm as a hex string read from or written to CardBegin with the
' argument 62. The form-level UserCard keeps the last decoded card, and the recharge and cancel
' buttons are enabled only by a successful read.
Imports Newtonsoft.Json.Linq
Imports System.Text

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "检查用户"

    Private Sub BtnCheck_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCheck.Click

        ' Setting Parent to Nothing detaches a page from TabAll, so clearing every page and then
        ' attaching one leaves a single visible tab. Each detach raises TabAll.ControlRemoved,
        ' whose handler re-selects the current index.
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = Nothing
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing

        ' An empty card-number box searches card holders by name, ID number and phone on TabCheck.
        ' Any text in it switches to a lookup of that one card on TabAllCardList.
        If TxtDevMbh.Text = "" Then
            TabCheck.Parent = TabAll
            Dim str_ic As New StringBuilder
            ' Empty filters are still sent as empty parameters. Only the name goes through
            ' Uri.EscapeDataString, so the ID number and phone text are appended exactly as typed.
            str_ic.Append("?areaId=" & Login.village)
            str_ic.Append("&userid=" & Login.id)
            If TxtUserName.Text <> "" Then
                str_ic.Append("&icuName=" & Uri.EscapeDataString(TxtUserName.Text))
            Else
                str_ic.Append("&icuName=")
            End If
            If TxtIdentityNumber.Text <> "" Then
                str_ic.Append("&icuCordId=" & TxtIdentityNumber.Text)
            Else
                str_ic.Append("&icuCordId=")
            End If
            If TxtPhoneNumber.Text <> "" Then
                str_ic.Append("&icuTel=" & TxtPhoneNumber.Text)
            Else
                str_ic.Append("&icuTel=")
            End If
            Dim str As String = HttpComm.HttpPost("/api/icPerson/list", str_ic.ToString)
            If str = "" Then
                MessageBox.Show("查询卡片：未能连接服务器，请联系管理员！")
                Exit Sub
            End If
            Debug.Print("查询卡片：" & str)

            Dim jsonObj As JObject = JObject.Parse(str)
            ' If the reply lacks result_code or msg, SelectToken gives Nothing and the ToString
            ' call throws.
            If jsonObj.SelectToken("result_code").ToString = "0" Then

                Dim listJson As String = jsonObj.SelectToken("data").ToString()
                Dim ja As JArray = HttpComm.GetList(listJson)
                If ModFunction.CheckListAddValue(DgvCheck, ja) Then
                Else
                    MessageBox.Show("获取用户列表失败！")
                End If
            Else
                MessageBox.Show("查询用户卡片:" & jsonObj.SelectToken("msg").ToString)
            End If

        Else

            ' Only the length is checked, so any 8 characters pass, digits or not.
            If TxtDevMbh.Text.Length <> 8 Then
                MessageBox.Show("卡片编号长度不正确，请重新输入！")
                Exit Sub
            End If

            TabAllCardList.Parent = TabAll
            Dim strIC As New StringBuilder
            strIC.Append("?areaId=" & Login.village)
            strIC.Append("&userid=" & Login.id)
            strIC.Append("&icMBh=" & TxtDevMbh.Text)
            Debug.Print(strIC.ToString)
            Dim bg As String = HttpComm.HttpPost("/api/icCard/list", strIC.ToString)
            Debug.Print("卡片列表：" & bg)

            If bg = "" Then
                MessageBox.Show("卡片列表：未能连接服务器，请联系管理员！")
                Exit Sub
            End If
            Debug.Print("卡片列表：" & bg)

            Dim jObjectUserCard As JObject = JObject.Parse(bg)
            If jObjectUserCard.SelectToken("result_code").ToString = "0" Then
                Dim listJson As String = jObjectUserCard.SelectToken("data").ToString()
                Dim ja As JArray = HttpComm.GetList(listJson)
                If ModFunction.CardListAddValue(DgvUserCard, ja) Then
                Else
                    MessageBox.Show("获取用户列表失败！")
                End If
            Else
                MessageBox.Show("获取用户列表:" & jObjectUserCard.SelectToken("msg").ToString)
            End If

        End If

    End Sub

#End Region

#Region "用户开卡"

    Private Sub BtnAddNewUserCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAddNewUserCard.Click
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = Nothing
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = TabAll
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing
    End Sub


    ''' <summary>
    ''' The steps run in a fixed order. The form fields are checked, the card key is switched to
    ''' SecretKey, and the card must read as blank. Only after the server accepts the new card is
    ''' the data written. Because the server record comes first, answering No in the write loop
    ''' leaves a server entry for a card that holds no data.
    ''' </summary>
    Private Sub BtnCreadNewUserCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCreadNewUserCard.Click
        Dim WellId As Long
        UserCardInitilize()
        If TxtNewUserCardNumber.Text = "" Then
            MessageBox.Show("请输入8位卡片编号！")
            Exit Sub
        End If
        If TxtNewUserCardNumber.Text.Length <> 8 Then
            MessageBox.Show("卡片编号为8位数字，请重新输入！")
            Exit Sub
        End If
        If CmbNewUserCardTerminal.Text = "" Then
            MessageBox.Show("请选择终端设备！")
            Exit Sub
        End If
        If CmbNewUserCardUser.Text = "" Then
            MessageBox.Show("请选择持卡用户！！")
            Exit Sub
        End If
        If CmbUserCardStyle.Text = "" Then
            MessageBox.Show("请选择卡片类型！")
            Exit Sub
        End If
        If TxtCardLand.Text = "" Then
            LblAddNewCardOperateResult.Text = "土地亩数为空，请填写后重新开卡！"
            Exit Sub
        End If
        ' The land value uses the same arguments, 8 and 10 ^ 2, that the recharge handler uses for
        ' the balance.
        UserCard.Land = ModFunction.DecToHex(TxtCardLand.Text, 8, 10 ^ 2)

        Dim CardNumber As String = M1Comm.GetICCardNumber() '读取卡号
        ' A non-empty result means the card still opens with OldKey, and WriteNewKey then moves it
        ' to SecretKey. An empty result leads to a retry with SecretKey, which covers a card whose
        ' key was already changed.
        Dim ICCardKey As String = M1Comm.ReadKey(OldKey)  '读取加密码
        '将密码修改为自己写入的密码
        If ICCardKey <> "" Then
            If M1Comm.WriteNewKey(OldKey, SecretKey, ICCardKey) = True Then

            Else
                MessageBox.Show("卡片密码修改失败！")
                Exit Sub
            End If
        Else
            ' The card number is read again so that the second ReadKey follows the same call order
            ' as the first attempt.
            M1Comm.GetICCardNumber()
            ICCardKey = M1Comm.ReadKey(SecretKey)  '读取加密码
            If ICCardKey = "" Then
                MessageBox.Show("卡片密码不正确，请咨询厂家！")
            End If
        End If
        ModFunction.Delay(500)
        ' CardNumber is checked only after the key steps, so the key calls run even when no card
        ' was detected.
        If CardNumber = "" Then
            LblAddNewCardOperateResult.Text = "获取卡号失败，请确保卡片放置正确！"
            Exit Sub
        End If

        UserCard.Number = CardNumber  '卡编号
        '卡片类型 普通卡和高级卡，普通卡是 0001   高级卡是 0002
        Select Case CmbUserCardStyle.Text
            Case "普通卡"
                UserCard.Style = ModFunction.DecToHex(1, 4, 1)
            Case "高级卡"
                UserCard.Style = ModFunction.DecToHex(2, 4, 1)
        End Select

        '用户名ID
        Dim UserId As String = ""
        Dim WellNum As String = ""

        '设备编号  传送的值是设备编号
        For i As Integer = 0 To DgvAllTerminal.Rows.Count - 1
            If DgvAllTerminal.Rows(i).Cells(1).Value = CmbNewUserCardTerminal.Text Then
                WellId = DgvAllTerminal.Rows(i).Cells(0).Value
                WellNum = DgvAllTerminal.Rows(i).Cells(1).Value
                UserCard.Well = ModFunction.DecToHex(WellNum, 8, 1)
                UserCard.Terminal = ModFunction.DecToHex(WellId, 12, 1)
                Exit For
            End If
        Next
        '用户ID
        For i As Integer = 0 To DgvAllWaterUser.Rows.Count - 1
            ' The holder's value in column 2 is sent as icuCordId. If no row matches, an empty
            ' value is sent.
            If DgvAllWaterUser.Rows(i).Cells(1).Value = CmbNewUserCardUser.Text Then
                UserId = DgvAllWaterUser.Rows(i).Cells(2).Value
                Exit For
            End If

        Next

        Dim OperateResult As String = M1Comm.ReadUserCardInfo(CardBegin, 62)
        ' A blank card must start with eight "0" characters. A card that has been written starts
        ' with the marker checked in the read handler instead.
        If Mid(OperateResult, 1, 8) <> "00000000" Then
            MessageBox.Show("非空白卡片,不能操作！")
            Exit Sub
        End If

        Dim str As New StringBuilder
        str.Append("?icBh=" & CardNumber)
        str.Append("&devMBh=" & TxtNewUserCardNumber.Text)
        Select Case CmbUserCardStyle.Text
            Case "普通卡"
                str.Append("&icType=1")
            Case "高级卡"
                str.Append("&icType=2")
        End Select
        str.Append("&icuCordId=" & UserId)
        str.Append("&userid=" & Login.id)
        str.Append("&devBh=" & WellId.ToString)
        str.Append("&icMu=" & TxtCardLand.Text)

        Dim bg As String = HttpComm.HttpPost("/api/icCard/add", str.ToString)
        If bg = "" Then
            MessageBox.Show("用户卡开卡：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("用户卡开卡：" & bg)
        Dim jsonObj As JObject = JObject.Parse(bg)
        If jsonObj.SelectToken("result_code").ToString = "0" Then
            Dim middleResult As Boolean = False
            Do
                middleResult = False
                ' A failed write can be retried as often as the operator chooses, with a 2-second
                ' pause before each try. The form fields are cleared only after a write succeeds.
                If M1Comm.WriteToUserCardInfo(ModFunction.GetUserCardString(UserCard), CardBegin, 62) = True Then
                    LblAddNewCardOperateResult.Text = "开卡成功！"
                    middleResult = True
                Else
                    If MsgBox("写卡失败，是否继续写卡？", MsgBoxStyle.YesNo, "操作提示") = MsgBoxResult.Yes Then
                        ModFunction.Delay(2000)
                    Else
                        Exit Sub
                    End If
                End If
            Loop Until middleResult = True
            TxtNewUserCardNumber.Text = ""
            CmbUserCardStyle.Text = ""
            CmbNewUserCardTerminal.Text = ""
            CmbNewUserCardUser.Text = ""
            TxtCardLand.Text = ""
        Else
            LblAddNewCardOperateResult.Text = jsonObj.SelectToken("msg").ToString
        End If
    End Sub


#End Region

#Region "充值卡片"

    ''' <summary>
    ''' The recharge panel is opened here. The button stays disabled until a later read, or a
    ''' successful recharge, enables it again.
    ''' </summary>
    Private Sub BtnCardRecharge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCardRecharge.Click
        GBRecharge.Visible = True
        BtnCardRecharge.Enabled = False
    End Sub

    Private Sub BtnUserCardRecharge_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnUserCardRecharge.Click
        If TxtUserCardRecharge.Text = "" Then
            MessageBox.Show("请输入充值金额，然后再点击充值按钮！")
            Exit Sub
        End If
        '执行充值操作
        LblUserCardResult.Text = "正在充值，请不要移动卡片，请稍后。。。"
        '新余额先记在副本中，写卡成功后才成为卡片信息，失败后重新充值不会重复加款
        Dim recharged As ModDefinition.UserCardInfo = UserCard
        ' The amount typed in the box is added to the decoded current balance, then encoded back
        ' with the same arguments.
        recharged.Overage = ModFunction.DecToHex((ModFunction.HexToDec(UserCard.Overage, 10 ^ 2) + TxtUserCardRecharge.Text), 8, 10 ^ 2)

        Dim str_ic As New StringBuilder
        str_ic.Append("?icBh=" & TxtUserCardNumber.Text)
        ' The new total balance is sent to the server, not the amount added.
        str_ic.Append("&icBalance=" & ModFunction.HexToDec(recharged.Overage, 10 ^ 2).ToString)
        str_ic.Append("&userid=" & Login.id)

        Dim bg As String = HttpComm.HttpPost("/api/icCard/update", str_ic.ToString)
        If bg = "" Then
            MessageBox.Show("卡片充值：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("卡片充值：" & bg)
        Dim jsonObj As JObject = JObject.Parse(bg)
        If jsonObj.SelectToken("result_code").ToString = "0" Then

            ' The card is written only after the server accepts the new balance. On failure the
            ' server already holds the higher balance.
            If M1Comm.WriteToUserCardInfo(ModFunction.GetUserCardString(recharged), CardBegin, 62) = True Then
                UserCard = recharged
                GBRecharge.Visible = False
                BtnCardRecharge.Enabled = True
                TxtUserCardRecharge.Text = ""
                LblUserCardResult.Text = "充值成功！请取走卡片！"
            Else
                LblUserCardResult.Text = "IC卡写入未成功，请重新充值!"
                Exit Sub
            End If
        Else
            LblUserCardResult.Text = "卡片充值" & jsonObj.SelectToken("msg").ToString
        End If
        GBRecharge.Visible = False
        BtnCardRecharge.Enabled = False
    End Sub

#End Region

#Region "读取卡片信息"

    Private Sub BtnReadCardInformation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnReadCardInformation.Click
        LblUserCardResult.Text = "正在读取卡片信息，不要移动卡片，请稍后。。。"
        MessageBox.Show("请将读卡器附近其余卡片取走，只留一张在读卡器上，然后点击确定按钮！")
        Dim StrReadCardInfo As String
        ' The card number shown in this box is what the recharge and cancel handlers later send as
        ' icBh.
        TxtUserCardNumber.Text = M1Comm.GetICCardNumber()
        If TxtUserCardNumber.Text = "" Then
            MessageBox.Show("未能获取卡片编号，请重试！")
            Exit Sub
        End If

        StrReadCardInfo = M1Comm.ReadUserCardInfo(CardBegin, 62)
        Debug.Print("卡片信息：" & StrReadCardInfo & "长度：" & StrReadCardInfo.Length.ToString)
        ' A read made up entirely of zeros is rejected as a blank card. Any other data must start
        ' with the 8-character marker, carry this login's village in characters 13 to 20, and have
        ' a type other than "0300" in characters 9 to 12.
        If StrReadCardInfo = "00000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000000" Then
            MessageBox.Show("空白卡片,不能操作！")
            Exit Sub
        Else
            If Mid(StrReadCardInfo, 1, 8) <> "053455AA" Then
                MessageBox.Show("非法卡片，请使用正确卡片!")
                LblUserCardResult.Text = "非法卡片，请使用正确卡片!"
                Exit Sub
            End If
            '校验是否为本大队的卡片
            If Mid(StrReadCardInfo, 13, 8) <> ModFunction.DecToHex(Login.village, 8, 1) Then
                MessageBox.Show("非本区用户卡，无法进行任何操作！", "警告")
                Exit Sub
            End If
            '校验是否为管理卡，是的话，则不给后续操作
            If Mid(StrReadCardInfo, 9, 4) = "0300" Then
                MessageBox.Show("非用户卡，无法读取，请放置用户卡，再点击读取按钮！")
                Exit Sub
            End If
        End If

        ' Type codes "0100" and "0200" are decoded as user cards. Any other code that got past the
        ' checks above is treated as a settlement card. For that card, characters 41 to 48 are
        ' shown as the unsettled card number, and the replacement-card controls are revealed.
        If Mid(StrReadCardInfo, 9, 4) = "0100" Or Mid(StrReadCardInfo, 9, 4) = "0200" Then

            UserCard = ModFunction.BreakUserCardInfo(StrReadCardInfo)
            ShowUserCard(UserCard)
            '卡片正在使用时，禁止任何操作
            If ModFunction.IsUsed(StrReadCardInfo) <> "" Then
                MessageBox.Show("您的卡片正在" & ModFunction.HexToDec(ModFunction.IsUsed(StrReadCardInfo), 1).ToString & "号机井使用，不能进行任何操作！")
                LblUserCardResult.Text = "您的卡片正在" & ModFunction.HexToDec(ModFunction.IsUsed(StrReadCardInfo), 1).ToString & "号机井使用，不能进行任何操作！"

                BtnUnLocked.Enabled = True
                Exit Sub
            End If

            '若是第一次制卡，读取卡片之后，将卡片时间以下的数据，更新到数据库
            If TxtUserCardStyle.Text <> "普通卡" Then
                CardInfoUpdate(TxtUserCardNumber.Text)
            End If

            '刷新IC卡时，只能再当年当日第一次刷卡的时候执行
            If TxtUserCardYears.Text = Now.Date.Year.ToString Then
                BtnRefresh.Enabled = False
            Else
                BtnRefresh.Enabled = True
            End If


            BtnCardRecharge.Enabled = True
            BtnCardLogout.Enabled = True
            LblUserCardResult.Text = "读取卡片信息成功！"

            BtnCardLogout.Enabled = True
            BtnCardRechargeRecord.Enabled = True
            BtnCardUsedRecard.Enabled = True
            BtnCardRechargeRecord.Enabled = True

        Else
            MessageBox.Show("该卡片为结算卡，未结算卡片编号为：" & Mid(StrReadCardInfo, 41, 8) & "，如需补卡，请点击补卡按钮", "操作提示")
            UserCard = ModFunction.BreakUserCardInfo(StrReadCardInfo)
            ShowUserCard(UserCard)
            LblUserCardResult.Text = "读取卡片信息成功！"
            BtnBuKa.Visible = True
            BtnBuKa.Enabled = True
            LblMbh.Visible = True
            TxtMbh.Visible = True
        End If


    End Sub

#End Region

#Region "卡片注销"
    ''' <summary>
    ''' The card is cleared first and the server is updated afterwards. If the server call fails,
    ''' the card is rewritten from UserCard, the last card read, so the card and the server stay in
    ''' step.
    ''' </summary>
    Private Sub BtnCardLogout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCardLogout.Click
        Dim StrIc As New StringBuilder
        ' The dialog offers OK and Cancel, and only Cancel stops the handler.
        If MsgBox("卡片即将注销，请确定已将余额退还给用户，确保卡片放置在读卡器上，然后点击是按钮！", _
                      MsgBoxStyle.OkCancel, "注销提示") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        If M1Comm.WriteToUserCardInfo(UserCardDelStr, CardBegin, 62) = True Then
            LblUserCardResult.Text = "卡片数据清除成功！"
        Else
            LblUserCardResult.Text = "IC卡写入未成功，请重新注销!"
            Exit Sub
        End If

        '修改数据库中卡片的状态
        StrIc.Append("?icBh=" & TxtUserCardNumber.Text)
        StrIc.Append("&icStatus=1")
        StrIc.Append("&userid=" & Login.id)
        Dim bg As String = HttpComm.HttpPost("/api/icCard/editStatus", StrIc.ToString)
        Debug.Print("注销卡片：" & bg)
        If bg = "" Then
            MessageBox.Show("卡片注销：未能连接服务器，请联系管理员！")
            If M1Comm.WriteToUserCardInfo(ModFunction.GetUserCardString(UserCard), CardBegin, 62) = True Then
                LblUserCardResult.Text = "注销失败！请重新注销卡片！"
            End If
            Exit Sub
        End If

        Dim jsonObj As JObject = JObject.Parse(bg)
        If jsonObj.SelectToken("result_code").ToString = "0" Then
            LblUserCardResult.Text = "卡片注销成功！请取走卡片！"
            BtnCardLogout.Enabled = False
        Else
            MessageBox.Show("卡片注销:" & jsonObj.SelectToken("msg").ToString)

            ' If restoring the card data also fails, the card is left cleared while the server
            ' status is unchanged.
            If M1Comm.WriteToUserCardInfo(ModFunction.GetUserCardString(UserCard), CardBegin, 62) = True Then
                LblUserCardResult.Text = "注销失败！请重新注销卡片！"
            Else
                Exit Sub
            End If
        End If

    End Sub
#End Region

#Region "生成管理卡"
    Private Sub BtnCreatSettingCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCreatSettingCard.Click
        ' IsConnection is False until it is first set, so this page stays closed until the reader
        ' connection has been recorded.
        If IsConnection = False Then
            MessageBox.Show("请等待读卡器连接！")
            Exit Sub
        End If
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = Nothing
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = TabAll
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing
        ShowSetCard(SetCard)
    End Sub
#End Region
End Class
