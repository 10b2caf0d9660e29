' Handles card reissue and three record lookups on the main form. Reissue runs in two stages:
' BtnOpen_Click_1 searches a chosen comma-separated log for the current card's latest record and
' reveals the reissue controls. BtnBuKa_Click then prepares a new or settlement card and registers
' it with /api/icCard/add. It writes the card image held in UserCard, then disables the old card
' on the card and through /api/icCard/editStatus. Each query handler shows one tab by detaching
' the others from TabAll, posts to a list endpoint and passes the first page to a grid-filling
' helper, with an empty HTTP response treated as no connection.
Imports System.IO
Imports CpuComm
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reissues a card in a fixed order: check the new device number, prepare the card, register it
    ''' with the server, write the card, then disable the old card locally and on the server. Any
    ''' failure before the final message returns at once and leaves the reissue controls visible.
    ''' </summary>
    Private Sub BtnBuKa_Click(sender As Object, e As EventArgs) Handles BtnBuKa.Click
        If MsgBox("即将进行补卡操作，请确保新卡（或结算卡）已经放置到读卡器上，然后按确定按钮！", MsgBoxStyle.OkCancel, "补卡提示") = MsgBoxResult.Cancel Then Return
        Dim icbh As String
        If TxtMbh.Text = "" Then
            MessageBox.Show("请输入新卡片（或结算卡）编号，然后点击补卡按钮！")
            Return
        End If
        ' TxtMbh must be exactly 8 characters; the same text is sent as devMBh in the add request.
        If TxtMbh.Text.Length <> 8 Then
            MessageBox.Show("新卡片（或结算卡）编号长度不正确，请重新输入！")
            Return
        End If
        ' Yes takes a blank new card that must be keyed and initialised and filled from the grid
        ' row. No reuses a settlement card whose loaded data is kept.
        If MsgBox("是否是新卡？（新卡片点击‘是’按钮，结算卡点击‘否’按钮）", MsgBoxStyle.YesNo, "操作提示") = MsgBoxResult.Yes Then
            ' This number is the one registered with the server, and it is shown in
            ' TxtUserCardNumber after success.
            icbh = M1Comm.GetICCardNumber()
            Dim userCardPassword As String = M1Comm.ReadKey(OldKey)
            ' An empty result from ReadKey means the card did not open with that key. A card that
            ' opens with the first key is rekeyed to the second one before initialisation;
            ' otherwise it is read again with the second key, and a card that opens with neither
            ' ends the reissue.
            If userCardPassword <> "" Then
                If Not M1Comm.WriteNewKey(OldKey, SecretKey, userCardPassword) Then
                    MessageBox.Show("卡片密码修改失败！")
                    Return
                End If
            Else
                ' Its return value is discarded; the call comes before the second key attempt,
                ' just as the first read came before the OldKey attempt.
                M1Comm.GetICCardNumber()
                userCardPassword = M1Comm.ReadKey(SecretKey)
                If userCardPassword = "" Then
                    MessageBox.Show("卡片密码不正确，请咨询厂家！")
                    Return
                End If
            End If
            ' After a 500 ms pause, UserCardInitilize runs on a card that now opens with
            ' SecretKey.
            ModFunction.Delay(500)
            UserCardInitilize()

            ' Values are joined by plain concatenation. They come from the selected DgvUserCard
            ' row: column 1 gives the type, column 2 the terminal and column 10 the land.
            Dim parameter As New StringBuilder
            parameter.Append("?icBh=" & icbh)
            parameter.Append("&devMBh=" & TxtMbh.Text)
            parameter.Append("&icType=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(1).Value.ToString)
            Dim icuCordId As String = ""
            ' Column 9 of the selected row is matched against DgvAllWaterUser column 0, and the
            ' user record id is taken from column 2 of the first matching row. With no match,
            ' icuCordId stays empty and is still sent.
            For i As Integer = 0 To DgvAllWaterUser.Rows.Count - 1
                If DgvAllWaterUser.Rows(i).Cells(0).Value = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(9).Value Then
                    icuCordId = DgvAllWaterUser.Rows(i).Cells(2).Value
                    Exit For
                End If
            Next
            parameter.Append("&icuCordId=" & icuCordId)
            parameter.Append("&userid=" & Login.id)
            parameter.Append("&devBh=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString)
            parameter.Append("&icMu=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(10).Value.ToString)
            Dim respone As String = HttpComm.HttpPost("/api/icCard/add", parameter.ToString())
            ' An empty response is treated as a failed connection and stops before parsing.
            If respone = "" Then
                MessageBox.Show("补卡：未能连接服务器，请联系管理员！")
                Return
            End If
            Dim o As JObject = JObject.Parse(respone)
            ' Only result_code "0" lets the reissue continue; any other code shows the server's
            ' msg and returns before the card is written.
            If o.SelectToken("result_code").ToString = "0" Then
            Else
                MessageBox.Show("补卡：" & o.SelectToken("msg").ToString)
                Return
            End If
            ' UserCard is rebuilt from the same row. Type, terminal and well pass 1 as the last
            ' DecToHex argument, while balance, water, electricity, time and land (columns 3 to 6
            ' and 10) pass 100.
            UserCard.Style = DecToHex(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(1).Value.ToString, 4, 1)
            UserCard.Terminal = DecToHex(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString, 12, 1)
            Dim wellBh As String
            ' The well number is found by matching the terminal number against DgvAllTerminal
            ' column 0. If no row matches, UserCard.Well keeps the value it already held.
            For i As Integer = 0 To DgvAllTerminal.Rows.Count - 1
                If DgvAllTerminal.Rows(i).Cells(0).Value = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString Then
                    wellBh = DgvAllTerminal.Rows(i).Cells(1).Value
                    UserCard.Well = DecToHex(wellBh, 8, 1)
                    Exit For
                End If
            Next
            UserCard.Overage = DecToHex(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(3).Value.ToString, 8, 100)
            UserCard.UsedWater = DecToHex(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(4).Value.ToString, 8, 100)
            UserCard.UsedElectricity = DecToHex(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(5).Value.ToString, 8, 100)
            UserCard.UsedTime = DecToHex(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(6).Value.ToString, 8, 100)
            UserCard.Land = DecToHex(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(10).Value.ToString, 8, 100)

            ' The style test below reads TxtUserCardStyle after ShowUserCard has run. An ordinary
            ' card (普通卡) skips CardInfoUpdate on this path.
            ShowUserCard(UserCard)
            If TxtUserCardStyle.Text <> "普通卡" Then
                CardInfoUpdate(icbh)
            End If
            Dim writeSuccess As Boolean = False
            Do
                ' This loop ends when the write succeeds or the operator declines another try; each
                ' retry waits 500 ms.
                If M1Comm.WriteToUserCardInfo(ModFunction.GetUserCardString(UserCard), CardBegin, 62) Then
                    writeSuccess = True
                Else
                    ' Declining returns before the old card is disabled, while the new card is
                    ' already registered with the server by the add request above.
                    If MsgBox("写卡未成功，是否重新写卡？", MsgBoxStyle.YesNo, "操作提示") <> MsgBoxResult.Yes Then Return
                    Delay(500)
                    Continue Do
                End If
            Loop While Not writeSuccess

            '禁用原卡
            CardInfoEmpty(DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
            ' The old card number comes from column 11 of the selected row. The server is asked to
            ' set its icStatus to 1 only after the new card is written and CardInfoEmpty has run
            ' for that number.
            Dim handleParameter As New StringBuilder
            handleParameter.Append("?icBh=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
            handleParameter.Append("&icStatus=1")
            handleParameter.Append("&userid=" & Login.id)
            Dim handleIcCardStatusRespone As String = HttpComm.HttpPost("/api/icCard/editStatus", handleParameter.ToString())
            If handleIcCardStatusRespone = "" Then
                MessageBox.Show("补卡：未能连接服务器，请联系管理员！")
                Return
            End If
            Dim handleJson As JObject = JObject.Parse(handleIcCardStatusRespone)
            ' A non-zero code here means the new card is already written, and only the server-side
            ' status change failed.
            If handleJson.SelectToken("result_code").ToString <> "0" Then
                MessageBox.Show("补卡：" & handleJson.SelectToken("msg").ToString)
                Return
            End If

            ' The reissue controls are hidden again, so another reissue needs a fresh file check
            ' through BtnOpen_Click_1, which is what shows them.
            MessageBox.Show("补卡完成，请取走卡片!")
            BtnBuKa.Visible = False
            LblMbh.Visible = False
            TxtMbh.Visible = False
            TxtUserCardNumber.Text = icbh
            BtnReadCardInformation.Enabled = True
        Else
            ' This is the settlement-card path. It takes type, user, terminal and land from BuKa
            ' instead of the grid row, and it changes only UserCard.Style before rewriting, so the
            ' other card fields stay as already loaded.
            icbh = M1Comm.GetICCardNumber()
            ' Unlike the new-card path, the number is shown before the server call, so it stays
            ' displayed even if registration fails.
            TxtUserCardNumber.Text = icbh
            Dim parameter As New StringBuilder
            parameter.Append("?icBh=" & icbh)
            parameter.Append("&devMBh=" & TxtMbh.Text)
            ' Type, user record id, terminal and land come from BuKa, so no grid row needs to be
            ' selected on this path.
            parameter.Append("&icType=" & BuKa.Type)
            parameter.Append("&icuCordId=" & BuKa.ID)
            parameter.Append("&userid=" & Login.id)
            parameter.Append("&devBh=" & BuKa.Terminal)
            parameter.Append("&icMu=" & BuKa.Land)
            Dim respone As String = HttpComm.HttpPost("/api/icCard/add", parameter.ToString())
            If respone = "" Then
                MessageBox.Show("补卡开新卡：未能连接服务器，请联系管理员！")
                Return
            End If
            Dim o As JObject = JObject.Parse(respone)
            If o.SelectToken("result_code").ToString = "0" Then
            Else
                MessageBox.Show("补卡开新卡：" & o.SelectToken("msg").ToString)
                Return
            End If
            ' CardInfoUpdate runs for every settlement card, whereas the new-card path skips
            ' ordinary cards.
            CardInfoUpdate(icbh)
            UserCard.Style = DecToHex(BuKa.Type, 4, 1)
            Dim writeSuccess As Boolean = False
            Do
                If M1Comm.WriteToUserCardInfo(ModFunction.GetUserCardString(UserCard), CardBegin, 62) Then
                    writeSuccess = True
                Else
                    If MsgBox("更改卡片类型：写卡未成功，是否重新写卡？", MsgBoxStyle.YesNo, "操作提示") <> MsgBoxResult.Yes Then Return
                    Delay(500)
                    Continue Do
                End If
            Loop While Not writeSuccess

            '禁用原卡
            CardInfoEmpty(UserCard.Icbh)
            ' The old card number here is UserCard.Icbh from the loaded card image, not column 11
            ' of the grid.
            Dim handleParameter As New StringBuilder
            handleParameter.Append("?icBh=" & UserCard.Icbh)
            handleParameter.Append("&icStatus=1")
            handleParameter.Append("&userid=" & Login.id)
            Dim handleIcCardStatusRespone As String = HttpComm.HttpPost("/api/icCard/editStatus", handleParameter.ToString())
            If handleIcCardStatusRespone = "" Then
                MessageBox.Show("补卡禁用原卡：未能连接服务器，请联系管理员！")
                Return
            End If
            Dim handleJson As JObject = JObject.Parse(handleIcCardStatusRespone)
            If handleJson.SelectToken("result_code").ToString <> "0" Then
                MessageBox.Show("补卡禁用原卡：" & handleJson.SelectToken("msg").ToString)
                Return
            End If

            MessageBox.Show("补卡完成，请取走卡片!")
            BtnBuKa.Visible = False
            LblMbh.Visible = False
            TxtMbh.Visible = False
            ' TxtUserCardNumber was already set earlier on this path, so it is not touched here.
            BtnReadCardInformation.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows only the recharge-record tab by setting every other tab page's Parent to Nothing. It
    ''' then loads the first page of recharge records for the selected card.
    ''' </summary>
    Private Sub 查询充值记录ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 查询充值记录ToolStripMenuItem.Click
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = Nothing
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = TabAll
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing
        Try
            '先在列表中获取用户卡编号
            If DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString.Length <> 8 Then
                MessageBox.Show("用户卡编号读取错误，请重新读取！")
                Return
            End If
            '调取用户卡充值记录
            Dim parameter As New StringBuilder
            parameter.Append("?icCardId=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
            parameter.Append("&userid=" & Login.id)
            parameter.Append("&page=1")
            ' page=1 and type=10 are fixed, so only the first page of that record type is
            ' requested.
            parameter.Append("&type=10")
            Dim respone As String = HttpComm.HttpPost("/api/icCardRecord/list", parameter.ToString())
            If respone = "" Then
                MessageBox.Show("充值记录：未能连接服务器，请联系管理员！")
                Return
            End If
            Debug.Print("充值记录：" & respone)
            '将记录加载到表格
            Dim json As JObject = JObject.Parse(respone)
            ' On a non-zero code the server msg goes to the form title rather than to a message
            ' box.
            If json.SelectToken("result_code").ToString = "0" Then
                Dim paraentData As String = json.SelectToken("data").ToString()
                Debug.Print("充值记录：" & paraentData)
                Dim list As JArray = HttpComm.GetList(paraentData)
                ' devMBh is read from the top level of the response, beside data, and handed to
                ' the grid helper with the list.
                Dim devMBh As String = json.SelectToken("devMBh").ToString
                ' The helper's Boolean only picks between an empty branch and an early Return;
                ' either way the handler ends next.
                If RechargeRecardAddValue(DGVCardRechargeRecard, list, devMBh) Then

                Else
                    Return
                End If
            Else
                Me.Text = "充值记录：" & json.SelectToken("msg").ToString
                Return
            End If
        Catch ex As Exception
            ' Exceptions from parsing or missing tokens are shown in the form title, and the grid
            ' keeps its previous contents.
            Me.Text = "查询卡片充值记录：" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Alarm records are filtered by the operator's village, sent as devRegion, rather than by a
    ''' selected card, so no grid row is read.
    ''' </summary>
    Private Sub BtnAlarmRechard_Click(sender As Object, e As EventArgs) Handles BtnAlarmRechard.Click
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
        TabAlarmRechard.Parent = TabAll
        '调取异常记录
        Try
            Dim parameter As New StringBuilder
            parameter.Append("?userid=" & Login.id)
            parameter.Append("&devRegion=" & Login.village)
            parameter.Append("&page=1")
            Dim respone As String = HttpComm.HttpPost("/api/abnormal/list", parameter.ToString())
            If respone = "" Then
                MessageBox.Show("异常卡片报警记录：未能连接服务器，请联系管理员！")
                Return
            End If
            Debug.Print("异常卡片报警记录：" & respone)
            '将记录加载到表格
            Dim json As JObject = JObject.Parse(respone)
            If json.SelectToken("result_code").ToString = "0" Then
                Dim paraentData As String = json.SelectToken("data").ToString()
                Debug.Print("异常卡片报警记录：" & paraentData)
                Dim list As JArray = HttpComm.GetList(paraentData)
                ' Unlike the other two lookups, this helper takes no devMBh, and none is read from
                ' the response.
                If AlarmRecardAddValue(DGVAlarmRechard, list) Then

                Else
                    Return
                End If
            Else
                Me.Text = "异常卡片报警记录：" & json.SelectToken("msg").ToString
                Return
            End If
        Catch ex As Exception
            Me.Text = "异常卡片报警记录：" & ex.Message
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Shows only the usage-record tab and loads the first page of water-use records for the
    ''' selected card.
    ''' </summary>
    Private Sub 查询使用记录ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 查询使用记录ToolStripMenuItem.Click
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = Nothing
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = TabAll
        TabAlarmRechard.Parent = Nothing

        '先在列表中获取用户卡编号
        Try
            If DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString.Length <> 8 Then
                MessageBox.Show("使用记录：用户卡编号读取错误，请重新读取！")
                Return
            End If
            '调取用户卡使用记录
            Dim parameter As New StringBuilder
            ' This endpoint takes the card number as icBh, whereas the recharge lookup sends it as
            ' icCardId.
            parameter.Append("?icBh=" & DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString)
            parameter.Append("&userid=" & Login.id)
            parameter.Append("&page=1")
            Dim respone As String = HttpComm.HttpPost("/api/icCardWaterRecord/list", parameter.ToString())
            If respone = "" Then
                MessageBox.Show("使用记录：未能连接服务器，请联系管理员！")
                Return
            End If
            Debug.Print("使用记录：" & respone)
            '将记录加载到表格
            Dim json As JObject = JObject.Parse(respone)
            If json.SelectToken("result_code").ToString = "0" Then
                Dim paraentData As String = json.SelectToken("data").ToString()
                Debug.Print("使用记录：" & paraentData)
                Dim list As JArray = HttpComm.GetList(paraentData)
                Dim devMBh As String = json.SelectToken("devMBh").ToString
                If UsedRecardAddValue(DGVCardUsedRecard, list, devMBh) Then

                Else
                    Return
                End If
            Else
                Me.Text = "卡片使用记录：" & json.SelectToken("msg").ToString
                Return
            End If
        Catch ex As Exception
            Me.Text = "卡片使用记录：" & ex.Message
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Lets the operator pick a comma-separated log and finds the latest line for the card number
    ''' in TxtUserCardNumber. The operator then chooses to reissue from that line's balance, from
    ''' platform data, or not at all.
    ''' </summary>
    Private Sub BtnOpen_Click_1(sender As Object, e As EventArgs) Handles BtnOpen.Click
        ' Cancelling the dialog ends the handler here; so does FileName still at its designer
        ' default.
        If OFDCheck.ShowDialog() <> DialogResult.OK Then Return
        If OFDCheck.FileName = "OpenFileDialog1" Then Return

        ' The whole file is read as UTF-8 and the reader is closed before any parsing.
        Dim sr = New IO.StreamReader(OFDCheck.FileName, System.Text.Encoding.UTF8)
        Dim fileData As String = sr.ReadToEnd
        sr.Close()

        Dim fields(19) As String
        Dim bfind As Boolean = False
        ' Records are split on vbNewLine (CR LF), so each element is one line of the file.
        Dim listArray() As String = Split(fileData, vbNewLine)
        For i As Integer = 0 To listArray.Count - 1
            ' Lines are walked from last to first, so the match nearest the end of the file wins.
            ' With 3 lines, i=0 reads index 2 and i=2 reads index 0.
            fields = Split(listArray(listArray.Count - 1 - i), ",")
            ' Only lines with exactly 20 fields count, which also guarantees that indexes 3, 4 and
            ' 11 exist. Field 3 holds the card number behind four zeros, so card 12345678 matches
            ' 000012345678.
            If fields.Count = 20 Then
                If fields(3) = "0000" & TxtUserCardNumber.Text Then
                    bfind = True
                    Exit For
                End If
            End If
        Next
        ' fields is only trusted when bfind is set, because after a failed search it still holds
        ' the last line tried.
        If bfind Then
            LblCheck.Text = "发现数据记录：关泵时间：" & fields(4) & "；卡内余额：" & fields(11)
            Dim result As MsgBoxResult = MsgBox("发现数据记录：关泵时间：" & fields(4) & "；卡内余额：" & fields(11) & vbNewLine & "按照查到的数据记录补卡请点击'是'按钮，按照平台记录补卡请点击'否'按钮，取消补卡操作请点击'取消'按钮！", MsgBoxStyle.YesNoCancel, "操作提示")
            Select Case result
                Case Is = MsgBoxResult.Yes
                    ' Yes copies the log's balance field into TxtUserCardOverage, whereas No
                    ' leaves the platform balance in place.
                    TxtUserCardOverage.Text = fields(11)
                    ' Both Yes and No reveal the reissue button and device-number box, hide the
                    ' file-check controls, and leave only the user-card tab attached.
                    BtnBuKa.Visible = True
                    BtnBuKa.Enabled = True
                    LblMbh.Visible = True
                    TxtMbh.Visible = True
                    LblLuJing.Visible = False
                    LblCheck.Visible = False
                    TxtLuJing.Visible = False
                    BtnOpen.Visible = False
                    TabAddNewUser.Parent = Nothing
                    TabUserCardOperate.Parent = TabAll
                    TabAllCardList.Parent = Nothing
                    TabAllTerminal.Parent = Nothing
                    TabAllWaterUser.Parent = Nothing
                    TabAddNewUserCard.Parent = Nothing
                    TabSettingCard.Parent = Nothing
                    TabCheck.Parent = Nothing
                    TabCardRechargeRecard.Parent = Nothing
                    TabCardUsedRecard.Parent = Nothing
                    TabAlarmRechard.Parent = Nothing
                Case Is = MsgBoxResult.No
                    BtnBuKa.Visible = True
                    BtnBuKa.Enabled = True
                    LblMbh.Visible = True
                    TxtMbh.Visible = True
                    LblLuJing.Visible = False
                    LblCheck.Visible = False
                    TxtLuJing.Visible = False
                    BtnOpen.Visible = False
                    TabAddNewUser.Parent = Nothing
                    TabUserCardOperate.Parent = TabAll
                    TabAllCardList.Parent = Nothing
                    TabAllTerminal.Parent = Nothing
                    TabAllWaterUser.Parent = Nothing
                    TabAddNewUserCard.Parent = Nothing
                    TabSettingCard.Parent = Nothing
                    TabCheck.Parent = Nothing
                    TabCardRechargeRecard.Parent = Nothing
                    TabCardUsedRecard.Parent = Nothing
                    TabAlarmRechard.Parent = Nothing
                ' Cancel hides only the file-check controls, and BtnBuKa keeps whatever visibility
                ' it had.
                Case Is = MsgBoxResult.Cancel
                    LblLuJing.Visible = False
                    LblCheck.Visible = False
                    TxtLuJing.Visible = False
                    BtnOpen.Visible = False
            End Select
        Else
            ' Nothing on the form changes, so the operator can pick another file with the same
            ' button.
            MessageBox.Show("未查找到数据记录，请重新选择文件进行记录查找！", "操作提示")
        End If
    End Sub
End Class
