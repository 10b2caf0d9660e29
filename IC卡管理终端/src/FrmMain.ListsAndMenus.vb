' Fetches the user and terminal lists from an HTTP server, handles the right-click actions on
' users and cards, turns set-card text boxes into SetCard fields, clears physical cards through
' M1Comm, and sends card figures back to the server. Each server call follows the same path: build
' a query string in a StringBuilder, pass it to HttpPost, treat an empty reply as no connection,
' parse the reply as a JObject, and act on it only when result_code reads "0", otherwise showing
' the server's msg. The menu handlers act on the row holding CurrentCell in DgvAllWaterUser,
' DgvCheck or DgvUserCard, so a row must be selected before they run. Login supplies the ids sent
' with every request. SetCard and UserCard hold the card state that the button handlers write out.
Imports System.Text
Imports CpuComm
Imports Newtonsoft.Json.Linq
Partial Public Class FrmMain

#Region "功能模块"
    ''' <summary>
    ''' Loads every user of the logged-in area into DgvAllWaterUser and CmbNewUserCardUser. The
    ''' name, card id and phone filters are sent with no value. The timer and both user-disable
    ''' handlers call it after a change.
    ''' </summary>
    Private Sub GetUserList()
        Dim inputUserParams As New StringBuilder
        inputUserParams.Append("?areaId=" & Login.village)
        inputUserParams.Append("&userid=" & Login.id)
        inputUserParams.Append("&icuName=")
        inputUserParams.Append("&icuCordId=")
        inputUserParams.Append("&icuTel=")
        Dim ResultUser As String = HttpPost("/api/icPerson/list", inputUserParams.ToString)
        ' An empty string from HttpPost is taken to mean no connection. This dialog also appears
        ' on timer refreshes, one at a time.
        If ResultUser = "" Then
            MessageBox.Show("获取用户列表：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("获取用户列表：" & ResultUser)
        ' A reply that is not JSON makes Parse throw. Nothing here catches it, so the exception
        ' reaches the caller, which may be the timer tick.
        Dim ResultJobUser As JObject = JObject.Parse(ResultUser)
        ' The token is compared as text, so a JSON number 0 and a string "0" both count as
        ' success. A reply without result_code yields Nothing from SelectToken, and calling
        ' ToString on it throws.
        If ResultJobUser.SelectToken("result_code").ToString = "0" Then
            ' The data token is turned back into JSON text so that GetList can produce the JArray
            ' that the fill routine takes.
            Dim resultUserData As String = ResultJobUser.SelectToken("data").ToString
            Dim resultUserDataArray As JArray = GetList(resultUserData)
            If UserListAddValue(DgvAllWaterUser, resultUserDataArray, CmbNewUserCardUser) Then

            Else
                Exit Sub
            End If
        Else
            ' A server-side error goes to the form caption rather than a dialog. The shown code
            ' never resets the caption, so the text stays after a later successful refresh.
            Me.Text = "获取用户列表:" & ResultJobUser.SelectToken("msg").ToString
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Loads the terminal list into DgvAllTerminal and CmbNewUserCardTerminal. It filters by
    ''' Login.dicid, whereas the user list filters by Login.village.
    ''' </summary>
    Private Sub GetTerminalList()
        Dim inputTerminalParams As New StringBuilder
        inputTerminalParams.Append("?dicId=" & Login.dicid)
        inputTerminalParams.Append("&userid=" & Login.id)
        Dim ResultTerminal As String = HttpPost("/api/device/list", inputTerminalParams.ToString)
        If ResultTerminal = "" Then
            MessageBox.Show("获取终端列表：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("获取终端列表：" & ResultTerminal)
        Dim ResultJobTerminal As JObject = JObject.Parse(ResultTerminal)
        If ResultJobTerminal.SelectToken("result_code").ToString = "0" Then
            Dim resultTerminalData As String = ResultJobTerminal.SelectToken("data").ToString
            Dim resultTerminalDataArray As JArray = GetList(resultTerminalData)
            ' The count is set from the parsed array before TerminalListAddValue runs. For
            ' example, 12 rows from the server show as 12 even if filling the grid then returns
            ' False.
            LblLoginTerminalAmount.Text = CStr(resultTerminalDataArray.Count)
            If TerminalListAddValue(DgvAllTerminal, resultTerminalDataArray, CmbNewUserCardTerminal) Then

            Else
                Exit Sub
            End If
        Else
            Me.Text = "获取终端列表：" & ResultJobTerminal.SelectToken("msg").ToString
            Exit Sub
        End If
    End Sub
#End Region

#Region "计时器"
    ''' <summary>
    ''' Both lists refresh on every tick. Exit Sub in one fetch only leaves that fetch, so a failed
    ''' user list still lets the terminal list load. The timer waits while a fetch's message is
    ''' open.
    ''' </summary>
    Private Sub TimerListUpdate_Tick(sender As Object, e As EventArgs) Handles TimerListUpdate.Tick
        ' Stop and Start also restart the interval, so the next tick comes one full interval after
        ' both fetches end. If either fetch throws, Start is never reached and the timer stays
        ' stopped.
        TimerListUpdate.Stop()
        GetUserList()
        GetTerminalList()
        TimerListUpdate.Start()
    End Sub

    Private Sub FrmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Application.Exit closes every open form and ends the message loop. Closing this window
        ' therefore ends the program even when it is not the startup form.
        Application.Exit()
    End Sub

    Private Sub 重新登录ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 重新登录ToolStripMenuItem.Click
        ' Restart shuts this instance down and launches a new one, so the program runs again from
        ' its startup form.
        Application.Restart()
    End Sub

#End Region

#Region "右键菜单"
    ''' <summary>
    ''' Opens the user form in edit mode, filled from the selected row of DgvAllWaterUser. Setting
    ''' Parent to Nothing removes a tab page from TabAll without disposing it, so only TabAddNewUser
    ''' stays visible. The same tab list appears in the other tab-switching handlers and must change
    ''' with them.
    ''' </summary>
    Private Sub 修改ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 修改ToolStripMenuItem.Click
        TabAddNewUser.Parent = TabAll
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
        ' Showing BtnUserInfoChange and hiding BtnAddWaterUser makes the shared form save to the
        ' selected user instead of creating a new one.
        BtnUserInfoChange.Visible = True
        BtnAddWaterUser.Visible = False
        ' The grid columns are read as 0 id, 1 name, 2 identity number, 3 phone, 4 address, 5 land
        ' amount. CStr turns an empty cell (Nothing) into "", while the .Value.ToString calls in
        ' the other handlers throw on it.
        TxtWaterUserName.Text = CStr(DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(1).Value)
        TxtWaterUserIdentityNumber.Text = CStr(DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(2).Value)
        TxtWaterUserPhoneNumber.Text = CStr(DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(3).Value)
        TxtWaterUserAddress.Text = CStr(DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(4).Value)
        TxtWaterUserLandAmount.Text = CStr(DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(5).Value)
        TxtUserID.Text = CStr(DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(0).Value)
    End Sub

    ''' <summary>
    ''' Disables the selected user by posting its id with icStatus=1 to icPerson/del. Unlike the
    ''' card actions, it asks for no confirmation first.
    ''' </summary>
    Private Sub 注销用户ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 注销用户ToolStripMenuItem.Click
        Dim inputParams As New StringBuilder
        inputParams.Append("?id=" & DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(0).Value.ToString)
        inputParams.Append("&userid=" & Login.id)
        inputParams.Append("&icStatus=1")
        Dim Result As String = HttpPost("/api/icPerson/del", inputParams.ToString)
        If Result = "" Then
            MessageBox.Show("用户列表右键单击用户禁用按钮:未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("用户禁用：" & Result)
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then
            MessageBox.Show("用户禁用成功！")
            ' Reloading the user list makes DgvAllWaterUser match the server after the change.
            GetUserList()
        Else
            MessageBox.Show("用户列表右键单击用户禁用按钮:" & ResultJob.SelectToken("msg").ToString)
        End If
    End Sub

    ''' <summary>
    ''' Marks the selected card of DgvUserCard as lost by sending icStatus=1 for its card number,
    ''' which is read from cell 11.
    ''' </summary>
    Private Sub 挂失卡片ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 挂失卡片ToolStripMenuItem.Click
        Dim inputParams As New StringBuilder
        ' Cell 8 equal to "2" selects the stronger prompt, the one warning that the card is in use
        ' and the pump will stop. Any other value gets the general prompt. Cancel on either prompt
        ' ends the handler before any request is sent.
        If DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(8).Value.ToString = "2" Then
            If MsgBox("卡片正在使用，禁用后将停泵，确定禁用吗？", MsgBoxStyle.OkCancel, "禁用提示") = MsgBoxResult.Cancel Then Exit Sub
        Else
            If MsgBox("卡片禁用后将不能正常使用，确定禁用吗？", MsgBoxStyle.OkCancel, "禁用提示") = MsgBoxResult.Cancel Then Exit Sub
        End If
        inputParams.Append("?icBh=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
        inputParams.Append("&icStatus=1")
        inputParams.Append("&userid=" & Login.id)
        Dim Result As String = HttpPost("/api/icCard/editStatus", inputParams.ToString)
        If Result = "" Then
            MessageBox.Show("用户卡片列表右键挂失卡片按钮:未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("禁用卡片：" & Result)
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then
            ' DgvUserCard is not reloaded here, so its status column keeps the old value until the
            ' card list is fetched again.
            MessageBox.Show("卡片禁用完成！")
        Else
            MessageBox.Show("用户卡片列表右键挂失卡片按钮:" & ResultJob.SelectToken("msg").ToString)
        End If
    End Sub

    ''' <summary>
    ''' Reverses the lost-card action by sending icStatus=0 to the same endpoint. There is no status
    ''' check and no confirmation.
    ''' </summary>
    Private Sub 取消挂失ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 取消挂失ToolStripMenuItem.Click
        Dim inputParams As New StringBuilder
        inputParams.Append("?icBh=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
        inputParams.Append("&icStatus=0")
        inputParams.Append("&userid=" & Login.id)
        Dim Result As String = HttpPost("/api/icCard/editStatus", inputParams.ToString)
        If Result = "" Then
            MessageBox.Show("用户卡片列表右键取消挂失卡片按钮:未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("取消禁用:" & Result)
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then
            MessageBox.Show("卡片解除禁用完成！")
        Else
            MessageBox.Show("用户卡片列表右键取消挂失卡片按钮" & ResultJob.SelectToken("msg").ToString)
        End If
    End Sub

    ''' <summary>
    ''' Cancels a card. The request is the same icStatus=1 call that the lost-card action sends;
    ''' only the CardDel call that follows it differs.
    ''' </summary>
    Private Sub 注销卡片ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 注销卡片ToolStripMenuItem.Click
        Dim inputParams As New StringBuilder
        ' A card whose cell 8 reads "2" is refused outright, whereas the lost-card action only
        ' shows a warning for it.
        If DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(8).Value.ToString = "2" Then
            MessageBox.Show("卡片正在使用中，不能注销！")
        Else
            If MsgBox("卡片注销后数据将被清除，确定挂失吗？", MsgBoxStyle.OkCancel, "挂失提示") = MsgBoxResult.Cancel Then Exit Sub
            inputParams.Append("?icBh=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
            inputParams.Append("&icStatus=1")
            inputParams.Append("&userid=" & Login.id)
            Dim Result As String = HttpPost("/api/icCard/editStatus", inputParams.ToString)
            If Result = "" Then
                MessageBox.Show("用户卡片列表右键注销卡片按钮:未能连接服务器，请联系管理员！")
                Exit Sub
            End If
            ' CardDel runs only once the status change succeeded. It sets only icBalance to 0;
            ' the usage fields on the server keep their values, unlike CardInfoEmpty.
            Debug.Print("注销卡片：" & Result)
            Dim ResultJob As JObject = JObject.Parse(Result)
            If ResultJob.SelectToken("result_code").ToString = "0" Then
                ' The card number is read again from the grid. The timer reloads only the user and
                ' terminal grids, so DgvUserCard's current row still points at the same card.
                CardDel(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
                MessageBox.Show("卡片注销成功！")
            Else
                MessageBox.Show("用户卡片列表右键注销卡片按钮:" & ResultJob.SelectToken("msg").ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows only the card list tab, then fills DgvUserCard with the cards of the selected
    ''' DgvAllWaterUser row. The tab switch happens before the request, so when the request fails
    ''' the tab still shows whatever DgvUserCard held before.
    ''' </summary>
    Private Sub 查看卡片ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 查看卡片ToolStripMenuItem.Click
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = TabAll
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing
        Dim inputParams As New StringBuilder
        inputParams.Append("?areaId=" & Login.village)
        inputParams.Append("&userid=" & Login.id)
        ' Cell 0 of the user grid is the user id sent as icPersonId. An empty cell makes ToString
        ' throw before any request is made.
        inputParams.Append("&icPersonId=" & DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(0).Value.ToString)
        Dim Result As String = HttpPost("/api/icCard/list", inputParams.ToString)
        ' The reply is printed before the empty check, so a failed connection logs a blank entry.
        Debug.Print("卡片列表：" & Result)
        If Result = "" Then
            MessageBox.Show("用户列表右键查看卡片按钮:未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then
            Dim resultData As String = ResultJob.SelectToken("data").ToString
            Dim resultDataArray As JArray = GetList(resultData)
            If CardListAddValue(DgvUserCard, resultDataArray) Then

            Else
                MessageBox.Show("获取用户列表失败！")
            End If
        Else
            MessageBox.Show("用户列表右键查看卡片按钮:" & ResultJob.SelectToken("msg").ToString)
        End If
    End Sub

    ''' <summary>
    ''' Does the same as the edit handler for DgvAllWaterUser, but reads the selected row of
    ''' DgvCheck. DgvCheck must therefore keep the same column order, 0 to 5.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        TabAddNewUser.Parent = TabAll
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
        BtnUserInfoChange.Visible = True
        BtnAddWaterUser.Visible = False
        TxtWaterUserName.Text = CStr(DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(1).Value)
        TxtWaterUserIdentityNumber.Text = CStr(DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(2).Value)
        TxtWaterUserPhoneNumber.Text = CStr(DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(3).Value)
        TxtWaterUserAddress.Text = CStr(DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(4).Value)
        TxtWaterUserLandAmount.Text = CStr(DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(5).Value)
        TxtUserID.Text = CStr(DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(0).Value)
    End Sub

    ''' <summary>
    ''' Disables the user selected in DgvCheck, with the same request as the DgvAllWaterUser
    ''' handler.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim inputParams As New StringBuilder
        inputParams.Append("?id=" & DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(0).Value.ToString)
        inputParams.Append("&icStatus=1")
        inputParams.Append("&userid=" & Login.id)
        Dim Result As String = HttpPost("/api/icPerson/del", inputParams.ToString)
        If Result = "" Then
            MessageBox.Show("查询列表右键注销用户按钮：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("用户禁用：" & Result)
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then
            MessageBox.Show("用户禁用成功！")
            ' GetUserList refreshes DgvAllWaterUser only. DgvCheck keeps showing its previous
            ' rows.
            GetUserList()
        Else
            MessageBox.Show("查询列表右键注销用户按钮:" & ResultJob.SelectToken("msg").ToString)
        End If
    End Sub

    ''' <summary>
    ''' Card view for the user selected in DgvCheck. The result goes into the same DgvUserCard grid
    ''' that the user-list card view fills.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = TabAll
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing
        Dim inputParams As New StringBuilder
        inputParams.Append("?areaId=" & Login.village)
        inputParams.Append("&userid=" & Login.id)
        inputParams.Append("&icPersonId=" & DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(0).Value.ToString)
        Dim Result As String = HttpPost("/api/icCard/list", inputParams.ToString)
        Debug.Print("查看卡片：" & Result)
        If Result = "" Then
            MessageBox.Show("查询列表右键查看卡片按钮:未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then
            Dim resultData As String = ResultJob.SelectToken("data").ToString
            Dim resultDataArray As JArray = GetList(resultData)
            If CardListAddValue(DgvUserCard, resultDataArray) Then

            Else
                MessageBox.Show("获取用户列表失败！")
            End If
        Else
            MessageBox.Show("获取用户列表:" & ResultJob.SelectToken("msg").ToString)
        End If
    End Sub
#End Region

#Region "设置卡参数"
    ''' <summary>
    ''' Each keystroke converts the current text again, so SetCard always matches what the box
    ''' shows, including partial or empty input.
    ''' </summary>
    Private Sub TxtSetCardPressRange_TextChanged(sender As Object, e As EventArgs) Handles TxtSetCardPressRange.TextChanged
        SetCard.PressRange = DecToHex(TxtSetCardPressRange.Text, 8, 100)
    End Sub

    Private Sub TxtSetCardYeweiRange_TextChanged(sender As Object, e As EventArgs) Handles TxtSetCardYeweiRange.TextChanged
        ' Only this field passes 1000 as the third DecToHex argument; every other text box here
        ' passes 100.
        SetCard.YeweiRange = DecToHex(TxtSetCardYeweiRange.Text, 8, 1000)
    End Sub

    Private Sub TxtSetCardWaterUpper_TextChanged(sender As Object, e As EventArgs) Handles TxtSetCardWaterUpper.TextChanged
        SetCard.WaterUpper = DecToHex(TxtSetCardWaterUpper.Text, 8, 100)
    End Sub

    Private Sub TxtSetCardElectricityUpper_TextChanged(sender As Object, e As EventArgs) Handles TxtSetCardElectricityUpper.TextChanged
        SetCard.ElectricityUpper = DecToHex(TxtSetCardElectricityUpper.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterLadder1_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterLadder1.TextChanged
        SetCard.WaterLadder1 = DecToHex(TxtSetWaterLadder1.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterLadder2_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterLadder2.TextChanged
        SetCard.WaterLadder2 = DecToHex(TxtSetWaterLadder2.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterLadder3_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterLadder3.TextChanged
        SetCard.WaterLadder3 = DecToHex(TxtSetWaterLadder3.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterLadder4_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterLadder4.TextChanged
        SetCard.WaterLadder4 = DecToHex(TxtSetWaterLadder4.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterPrice1_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterPrice1.TextChanged
        SetCard.WaterPrice1 = DecToHex(TxtSetWaterPrice1.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterPrice2_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterPrice2.TextChanged
        SetCard.WaterPrice2 = DecToHex(TxtSetWaterPrice2.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterPrice3_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterPrice3.TextChanged
        SetCard.WaterPrice3 = DecToHex(TxtSetWaterPrice3.Text, 8, 100)
    End Sub

    Private Sub TxtSetWaterPrice4_TextChanged(sender As Object, e As EventArgs) Handles TxtSetWaterPrice4.TextChanged
        SetCard.WaterPrice4 = DecToHex(TxtSetWaterPrice4.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityLadder1_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityLadder1.TextChanged
        SetCard.ElectricityLadder1 = DecToHex(TxtSetElectricityLadder1.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityLadder2_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityLadder2.TextChanged
        SetCard.ElectricityLadder2 = DecToHex(TxtSetElectricityLadder2.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityLadder3_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityLadder3.TextChanged
        SetCard.ElectricityLadder3 = DecToHex(TxtSetElectricityLadder3.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityLadder4_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityLadder4.TextChanged
        SetCard.ElectricityLadder4 = DecToHex(TxtSetElectricityLadder4.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityPrice1_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityPrice1.TextChanged
        SetCard.ElectricityPrice1 = DecToHex(TxtSetElectricityPrice1.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityPrice2_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityPrice2.TextChanged
        SetCard.ElectricityPrice2 = DecToHex(TxtSetElectricityPrice2.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityPrice3_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityPrice3.TextChanged
        SetCard.ElectricityPrice3 = DecToHex(TxtSetElectricityPrice3.Text, 8, 100)
    End Sub

    Private Sub TxtSetElectricityPrice4_TextChanged(sender As Object, e As EventArgs) Handles TxtSetElectricityPrice4.TextChanged
        SetCard.ElectricityPrice4 = DecToHex(TxtSetElectricityPrice4.Text, 8, 100)
    End Sub

    Private Sub CmbPump_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbPump.SelectedIndexChanged
        ' Val reads the leading number of the text and gives 0 for empty text; the result is
        ' doubled before conversion. For example, "3" becomes 6, and "2.5" becomes 5. This call
        ' and the time call pass 4 as the width argument where the text boxes pass 8.
        SetCard.Pump = DecToHex(Val(CmbPump.Text) * 2, 4, 100)
    End Sub

    Private Sub CmbTime_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbTime.SelectedIndexChanged
        ' This runs only when a list item is chosen. Text typed into the combo box without
        ' changing the selection does not reach SetCard.Time.
        SetCard.Time = DecToHex(CmbTime.Text, 4, 100)
    End Sub
#End Region

#Region "功能区"
    ''' <summary>
    ''' Resets the balance and usage figures of UserCard to zero strings and sets its status to
    ''' "AAAA", then writes the whole record to the card. Fields not listed keep their current
    ''' values in UserCard, so they are written back unchanged. The server record is not updated
    ''' here.
    ''' </summary>
    Private Sub BtnClearUserCard_Click(sender As Object, e As EventArgs) Handles BtnClearUserCard.Click
        With UserCard
            .Overage = "00000000"
            .UsedWater = "00000000"
            .UsedElectricity = "00000000"
            .UsedTime = "00000000"
            .LastOverage = "00000000"
            .LastUsedWater = "00000000"
            .LastUsedElectricity = "00000000"
            .LastUsedTime = "00000000"
            .Status = "AAAA"
        End With
        ' The card number is read before writing, here and in BtnClearSetCard. Its return value is
        ' not checked.
        M1Comm.GetICCardNumber()
        '将生成的用户卡信息字符串写入卡片
        M1Comm.WriteToUserCardInfo(GetUserCardString(UserCard), CardBegin, 62)
    End Sub

    Private Sub BtnClearSetCard_Click(sender As Object, e As EventArgs) Handles BtnClearSetCard.Click
        M1Comm.GetICCardNumber()
        ' SetCardDelStr is written first, then SetCardInitilize runs. Because the write result is
        ' not checked, SetCardInitilize runs whether or not the write succeeded.
        M1Comm.WriteToSetCardInfo(SetCardDelStr, CardBegin, 61)
        SetCardInitilize()
    End Sub

#End Region

#Region "数据库处理"
    ''' <summary>
    ''' Sends the balance, water, electricity and time figures shown in the user-card text boxes to
    ''' the server for the given card number. The text box values are sent as they stand, so they
    ''' must already be in the form the server stores.
    ''' </summary>
    Private Sub CardInfoUpdate(CardNumber As String)
        Dim inputCardInfoUpdateParams As New StringBuilder
        inputCardInfoUpdateParams.Append("?icBh=" & CardNumber)
        inputCardInfoUpdateParams.Append("&icBalance=" & TxtUserCardOverage.Text)
        inputCardInfoUpdateParams.Append("&icSpw=" & TxtUserCardUsedWater.Text)
        inputCardInfoUpdateParams.Append("&icSpeq=" & TxtUserCardUsedElectricity.Text)
        inputCardInfoUpdateParams.Append("&icDates=" & TxtUserCardUsedTime.Text)
        inputCardInfoUpdateParams.Append("&userid=" & Login.id)
        Dim Result As String = HttpPost("/api/icCard/updateInfo", inputCardInfoUpdateParams.ToString)
        If Result = "" Then
            MessageBox.Show("用户卡余额信息更新服务器记录：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("更新卡片数据：" & Result)
        Dim ResultJob As JObject = JObject.Parse(Result)
        ' Success does nothing visible; only a connection failure or a server error produces a
        ' dialog.
        If ResultJob.SelectToken("result_code").ToString = "0" Then

        Else
            MessageBox.Show("用户卡余额信息更新服务器记录:" & ResultJob.SelectToken("msg").ToString)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sets all four figures for the given card to 0 on the server. The dialog text labels this as
    ''' clearing the original card's data when a card is reissued.
    ''' </summary>
    Private Sub CardInfoEmpty(icbh As String)
        Dim inputCardInfoUpdateParams As New StringBuilder
        inputCardInfoUpdateParams.Append("?icBh=" & icbh)
        inputCardInfoUpdateParams.Append("&icBalance=0")
        inputCardInfoUpdateParams.Append("&icSpw=0")
        inputCardInfoUpdateParams.Append("&icSpeq=0")
        inputCardInfoUpdateParams.Append("&icDates=0")
        inputCardInfoUpdateParams.Append("&userid=" & Login.id)
        Dim Result As String = HttpPost("/api/icCard/updateInfo", inputCardInfoUpdateParams.ToString)
        If Result = "" Then
            MessageBox.Show("补卡时原卡数据清零：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("补卡时原卡数据清零：" & Result)
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then

        Else
            MessageBox.Show("补卡时原卡数据清零:" & ResultJob.SelectToken("msg").ToString)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Uses the same dialog and debug text as CardInfoEmpty, so messages alone do not tell which of
    ''' the two ran.
    ''' </summary>
    Private Sub CardDel(icbh As String)
        Dim inputCardInfoUpdateParams As New StringBuilder
        inputCardInfoUpdateParams.Append("?icBh=" & icbh)
        inputCardInfoUpdateParams.Append("&icBalance=0")
        inputCardInfoUpdateParams.Append("&userid=" & Login.id)
        Dim Result As String = HttpPost("/api/icCard/updateInfo", inputCardInfoUpdateParams.ToString)
        If Result = "" Then
            MessageBox.Show("补卡时原卡数据清零：未能连接服务器，请联系管理员！")
            Exit Sub
        End If
        Debug.Print("补卡时原卡数据清零：" & Result)
        Dim ResultJob As JObject = JObject.Parse(Result)
        If ResultJob.SelectToken("result_code").ToString = "0" Then

        Else
            MessageBox.Show("补卡时原卡数据清零:" & ResultJob.SelectToken("msg").ToString)
            Exit Sub
        End If
    End Sub

#End Region

End Class
