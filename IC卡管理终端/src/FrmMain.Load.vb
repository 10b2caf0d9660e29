' Sets up the main window on load, creates a new water user through the server, and switches which
' tab page is visible. A page is hidden by setting its Parent to Nothing, which detaches it from
' the tab control, and shown by attaching it to TabAll. Each handler therefore sets every page's
' Parent so that only its own page remains. Load fills the labels from the shared Login values,
' starts the card-reader connection timer and refreshes the card panes and the user and terminal
' lists. The add-user handler validates the form, posts it, parses the JSON reply and reloads the
' user list on success.
Imports System.Text
Imports CpuComm
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses can bind to events on these controls.
    ''' </summary>
    Private WithEvents BtnAlarmRechard As System.Windows.Forms.Button
    Private WithEvents DGVCardUsedRecard As System.Windows.Forms.DataGridView
    Private WithEvents DGVAlarmRechard As System.Windows.Forms.DataGridView

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Every page is detached, so the window opens with no page visible until a menu button
        ' attaches one.
        TabAddNewUser.Parent = Nothing              '添加新用户
        TabUserCardOperate.Parent = Nothing         '用户卡管理
        TabAllCardList.Parent = Nothing             '已制卡列表信息
        TabAllTerminal.Parent = Nothing             '所有终端
        TabAllWaterUser.Parent = Nothing            '所有用水户
        TabAddNewUserCard.Parent = Nothing          '写户卡
        TabSettingCard.Parent = Nothing             '参数卡
        TabCheck.Parent = Nothing                   '校验卡
        TabCardRechargeRecard.Parent = Nothing      '充值记录
        TabCardUsedRecard.Parent = Nothing          '使用记录
        TabAlarmRechard.Parent = Nothing            '报警记录

        LblAddUserOperateResult.Text = ""
        LblLoginUserName.Text = Login.Name                          '登录用户名
        LblLoginAreaName.Text = Login.Region                        '登录用户所属
        LblLoginTerminalAmount.Text = Login.TerminalAmount          '登录用户所属终端数
        ' A Method value outside 1 to 4 matches no case, which leaves LblMethod's text unchanged.
        Select Case Login.Method                                    '用水计费方式
            Case 1
                LblMethod.Text = "计水"
            Case 2
                LblMethod.Text = "计电"
            Case 3
                LblMethod.Text = "水电双计"
            Case 4
                LblMethod.Text = "人工计费"
        End Select

        DgvAllTerminal.Rows.Clear()
        DgvAllWaterUser.Rows.Clear()
        DgvCheck.Rows.Clear()
        DgvUserCard.Rows.Clear()

        ' Numbers are assigned to Text and are converted implicitly to strings. For example, 1.3
        ' becomes "1.3", written with the current culture's decimal separator.
        CmbPump.Text = 11           '起泵
        CmbTime.Text = 5            '时间间隔
        CmbUpperCount.Text = 1.3    '上传比

        '开启定时器
        TimerCardReaderConnection.Start()
        '刷新界面
        UserCardInitilize()
        SetCardInitilize()
        GetUserList()
        GetTerminalList()
    End Sub

    Private Sub BtnAddWaterUser_Click(sender As Object, e As EventArgs) Handles BtnAddWaterUser.Click
        ' Checks run in order and stop at the first failure with a message. For the phone and ID
        ' number only the length is checked, 11 and 18 characters, not the content. So a 10-digit
        ' phone is rejected, while 11 letters pass.
        If TxtWaterUserName.Text = "" Then
            MessageBox.Show("请输入用水户名称！")
            Exit Sub
        Else
            If TxtWaterUserPhoneNumber.Text = "" Then
                MessageBox.Show("请输入用水户联系电话！")
                Exit Sub
            Else
                If TxtWaterUserPhoneNumber.Text.Length <> 11 Then
                    MessageBox.Show("用水户联系电话长度不正确，请重新输入！")
                    Exit Sub
                End If
            End If
            If TxtWaterUserAddress.Text = "" Then
                MessageBox.Show("请输入用水户详细居住地址（门牌号）！")
                Exit Sub
            Else
                If TxtWaterUserIdentityNumber.Text = "" Then
                    MessageBox.Show("请输入用水户身份证号码！")
                    Exit Sub
                Else
                    If TxtWaterUserIdentityNumber.Text.Length <> 18 Then
                        MessageBox.Show("用水户身份证号码长度不正确，请重新输入！")
                        Exit Sub
                    End If
                End If
                If TxtWaterUserLandAmount.Text = "" Then
                    MessageBox.Show("请输入用水户土地总亩数！")
                    Exit Sub
                Else
                    ' The progress text is set only after every field has passed, just before the
                    ' request is sent.
                    LblAddUserOperateResult.Text = "正在创建新用水户，请稍后。。。"
                End If
            End If
        End If
        ' The fields are sent as a query-style string starting with "?", in the order and with the
        ' parameter names the /api/icPerson/add endpoint reads; name and address URL-encoded.
        Dim Str As StringBuilder = New StringBuilder()
        Str.Append("?icuName=" & Uri.EscapeDataString(TxtWaterUserName.Text))
        ' Unlike the name and address, the ID number, phone and land amount are appended without
        ' escaping, exactly as typed.
        Str.Append("&icuCordId=" & TxtWaterUserIdentityNumber.Text)
        Str.Append("&icuTel=" & TxtWaterUserPhoneNumber.Text)
        Str.Append("&icuAdress=" & Uri.EscapeDataString(TxtWaterUserAddress.Text))
        Str.Append("&dicId=" & Login.dicid)
        Str.Append("&icuNum=" & TxtWaterUserLandAmount.Text)
        Str.Append("&userid=" & Login.id)
        Str.Append("&areaId=" & Login.village)
        ' An empty reply is treated as a failure to reach the server, and nothing further is done.
        Dim resultStr As String = HttpComm.HttpPost("/api/icPerson/add", Str.ToString)
        If resultStr = "" Then
            MessageBox.Show("添加新用户：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("添加用户：" & resultStr)
        ' The reply must be JSON containing result_code, and msg as well on failure. A code of "0"
        ' means success, and any other code shows the server's msg after the prefix 添加用户.
        Dim result As JObject = JObject.Parse(resultStr)
        If result.SelectToken("result_code").ToString = "0" Then
            LblAddUserOperateResult.Text = "创建新用水户成功！"
            ' The form is cleared only on success, so a rejected entry stays on screen to be
            ' corrected and resent. GetUserList then reloads the list so that it includes the new
            ' user.
            TxtWaterUserName.Text = ""
            TxtWaterUserPhoneNumber.Text = ""
            TxtWaterUserAddress.Text = ""
            TxtWaterUserIdentityNumber.Text = ""
            TxtWaterUserLandAmount.Text = ""
            GetUserList()
        Else
            LblAddUserOperateResult.Text = "添加用户" & result.SelectToken("msg").ToString
        End If
    End Sub

    Private Sub BtnAddUser_Click(sender As Object, e As EventArgs) Handles BtnAddUser.Click
        ' Only the add-user page is attached. On it, the change-info button is hidden and the add
        ' button shown, so the page acts in add mode.
        TabAddNewUser.Parent = TabAll          '添加新用户
        TabUserCardOperate.Parent = Nothing         '用户卡管理
        TabAllCardList.Parent = Nothing             '已制卡列表信息
        TabAllTerminal.Parent = Nothing             '所有终端
        TabAllWaterUser.Parent = Nothing            '所有用水户
        TabAddNewUserCard.Parent = Nothing          '写户卡
        TabSettingCard.Parent = Nothing             '参数卡
        TabCheck.Parent = Nothing                   '校验卡
        TabCardRechargeRecard.Parent = Nothing      '充值记录
        TabCardUsedRecard.Parent = Nothing          '使用记录
        TabAlarmRechard.Parent = Nothing            '报警记录
        BtnUserInfoChange.Visible = False
        BtnAddWaterUser.Visible = True

    End Sub

    Private Sub BtnCardOperate_Click(sender As Object, e As EventArgs) Handles btnCardOperate.Click
        ' Without a connected reader the card page is not opened at all, and the current page
        ' stays as it was.
        If Not IsConnection Then
            MessageBox.Show("请等待读卡器连接！")
            Exit Sub
        End If
        TabAddNewUser.Parent = Nothing              '添加新用户
        TabUserCardOperate.Parent = TabAll          '用户卡管理
        TabAllCardList.Parent = Nothing             '已制卡列表信息
        TabAllTerminal.Parent = Nothing             '所有终端
        TabAllWaterUser.Parent = Nothing            '所有用水户
        TabAddNewUserCard.Parent = Nothing          '写户卡
        TabSettingCard.Parent = Nothing             '参数卡
        TabCheck.Parent = Nothing                   '校验卡
        TabCardRechargeRecard.Parent = Nothing      '充值记录
        TabCardUsedRecard.Parent = Nothing          '使用记录
        TabAlarmRechard.Parent = Nothing            '报警记录

        ' Every card action except reading the card is disabled when the page opens.
        BtnCardRecharge.Enabled = False
        BtnCardLogout.Enabled = False
        BtnUnLocked.Enabled = False
        BtnBuKa.Enabled = False
        BtnCardRechargeRecord.Enabled = False
        BtnCardUsedRecard.Enabled = False
        BtnRefresh.Enabled = False
        BtnReadCardInformation.Enabled = True

        ' Every card field is cleared, so no values from an earlier card remain when the page is
        ' reopened.
        TxtUserCardStyle.Text = ""
        TxtUserCardTerminalNumber.Text = ""
        TxtUserCardWellNumber.Text = ""
        TxtUserCardStatus.Text = ""
        TxtUserCardYears.Text = ""
        TxtUserCardLand.Text = ""
        TxtUserCardOverage.Text = ""
        TxtUserCardUsedWater.Text = ""
        TxtUserCardUsedElectricity.Text = ""
        TxtUserCardUsedTime.Text = ""
        TxtUserCardLastOverage.Text = ""
        TxtUserCardLastUsedWater.Text = ""
        TxtUserCardLastUsedElectricity.Text = ""
        TxtUserCardLastUsedTime.Text = ""
    End Sub

End Class
