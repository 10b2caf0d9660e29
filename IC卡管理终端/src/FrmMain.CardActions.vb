' Handles the main form's card actions: editing card setting fields, reissuing (补卡) a card,
' unlocking, refreshing and wiping a user card through the M1Comm reader, querying recharge and
' water-use records, and re-enabling users through the server API. The card handlers share one
' pattern. They get the card number, read the range from CardBegin to 62, and parse it with
' BreakUserCardInfo into the shared UserCard. They then change fields, serialize with
' GetUserCardString, and write the same range back. The server handlers post a query string with
' HttpPost and treat an empty reply as no connection and result_code "0" as success. Navigation
' detaches tab pages from TabAll and attaches only the one to show.
Imports System.Text
Imports Newtonsoft.Json.Linq

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each selection change re-encodes the box text straight into SetCard.Count, using the
    ''' DecToHex arguments 4 and 100; nothing here validates the text.
    ''' </summary>
    Private Sub CmbUpperCount_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbUpperCount.SelectedIndexChanged
        SetCard.Count = DecToHex(CmbUpperCount.Text, 4, 100)
    End Sub

    ''' <summary>
    ''' Recomputed on every keystroke with the same 4 and 100 arguments as the count box and the
    ''' upper voltage bound.
    ''' </summary>
    Private Sub TxtVolLower_TextChanged(sender As Object, e As EventArgs) Handles TxtVolLower.TextChanged
        SetCard.VolLower = DecToHex(TxtVolLower.Text, 4, 100)
    End Sub

    Private Sub 补卡ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 补卡ToolStripMenuItem.Click
        ' Cell 8 holds the card status. Per the prompts, "2" is handled as an unsettled card and
        ' every other value as a card in normal state. Both branches end with Return, so nothing
        ' runs after this If.
        If DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(8).Value.ToString = "2" Then
            If MsgBox("当前卡片属于未结算卡片，是否继续进行补卡操作", vbYesNo, "操作提示") = vbNo Then Return
            ' Answering No skips the settlement card and, after one more warning, goes straight to
            ' the reissue screen. Answering Yes writes a settlement card to the new card so the
            ' unsettled data can be collected at the terminal first.
            If MsgBox("是否需要开结算卡取回未结算数据?", vbYesNo, "操作提示") = vbNo Then
                If MsgBox("该操作将直接进行补卡操作，请确定是否继续？", vbYesNo, "警告") = vbYes Then
                    ' Copies the row's cells 1 to 6 and 10 into the user card screen, so the
                    ' reissue starts from the values last recorded for this card.
                    TxtUserCardStyle.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(1).Value.ToString
                    TxtUserCardTerminalNumber.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString
                    TxtUserCardOverage.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(3).Value.ToString
                    TxtUserCardUsedWater.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(4).Value.ToString
                    TxtUserCardUsedElectricity.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(5).Value.ToString
                    TxtUserCardUsedTime.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(6).Value.ToString
                    TxtUserCardLand.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(10).Value.ToString
                    ' BtnBuKa and TxtMbh are shown only on the two direct-reissue paths; the
                    ' verify path shows file controls instead.
                    BtnBuKa.Visible = True
                    BtnBuKa.Enabled = True
                    LblMbh.Visible = True
                    TxtMbh.Visible = True

                    ' Setting Parent to Nothing removes a page from TabAll, and setting it to
                    ' TabAll adds the page back. After this block TabUserCardOperate is the only
                    ' one of these eleven pages left.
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

                Else
                    Return
                End If
            Else
                MessageBox.Show("请将新卡片放到读卡器上，并确保读卡器周围没有其他卡片！", "操作提示")
                ' The returned number is not kept; the call precedes the key read, and it is
                ' repeated before the second key is tried.
                M1Comm.GetICCardNumber()
                Dim strPass As String
                ' A non-empty result from the first key is taken to mean the card still opens with
                ' it, so it is rekeyed to the second key before anything is written; an empty
                ' result instead re-selects the card and tries the second key, and a card that
                ' opens with neither is not written.
                strPass = M1Comm.ReadKey(OldKey) '检查一下密码
                If (strPass <> "") Then
                    If M1Comm.WriteNewKey(OldKey, SecretKey, strPass) = True Then

                    Else
                        MessageBox.Show("卡片密码修改失败！")
                        Return

                    End If
                Else
                    M1Comm.GetICCardNumber()
                    strPass = M1Comm.ReadKey(SecretKey)
                    If (strPass = "") Then
                        MessageBox.Show("卡片密码不正确，请咨询厂家！")
                        Return
                    End If
                End If
                ' Pause between the key step and the data steps; the write comes only after every
                ' UserCard field below has been set.
                Delay(500)
                ' BuKa keeps the decimal row values (type, terminal, land, name, ID), while
                ' UserCard receives the hex forms that are written to the card. Style is fixed to
                ' "0400" here, whatever type the row holds.
                BuKa.Type = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(1).Value.ToString
                UserCard.Style = "0400"
                BuKa.Terminal = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString
                UserCard.Terminal = DecToHex(BuKa.Terminal, 12, 1)
                BuKa.Land = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(10).Value.ToString
                UserCard.Land = DecToHex(BuKa.Land, 8, 100)
                BuKa.name = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(12).Value.ToString
                ' Finds the water user whose cell 0 equals the card row's cell 9 and takes that
                ' user's cell 2. The first match wins, and with no match BuKa.ID stays empty.
                Dim strID As String = ""
                For i As Integer = 0 To DgvAllWaterUser.Rows.Count - 1
                    If DgvAllWaterUser.Rows(i).Cells(0).Value = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(9).Value Then
                        strID = DgvAllWaterUser.Rows(i).Cells(2).Value
                        Exit For
                    End If
                Next
                BuKa.ID = strID
                UserCard.Icbh = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(11).Value.ToString
                UserCard.IcMbh = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(0).Value.ToString
                ' Matches the terminal list's cell 0 against the card's terminal number text. Only
                ' a match sets UserCard.Well; otherwise the field keeps whatever the shared
                ' UserCard held before.
                For i As Integer = 0 To DgvAllTerminal.Rows.Count - 1
                    If DgvAllTerminal.Rows(i).Cells(0).Value = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString Then
                        Dim strWell As String
                        strWell = DgvAllTerminal.Rows(i).Cells(1).Value
                        UserCard.Well = DecToHex(strWell, 8, 1)
                        Exit For
                    End If
                Next
                ' Retries the write for as long as the operator answers Yes, waiting 2000 between
                ' attempts. Answering No returns without the closing message.
                Dim IsSuccess As Boolean = False
                Do
                    If M1Comm.WriteToUserCardInfo(GetUserCardString(UserCard), CardBegin, 62) = True Then
                        LblAddNewCardOperateResult.Text = "结算卡开卡成功！"
                        IsSuccess = True
                    Else
                        If MsgBox("写卡失败，是否继续写卡？", vbYesNo, "操作提示") = vbYes Then
                            Delay(2000)
                        Else
                            Return
                        End If
                    End If
                Loop Until IsSuccess = True
                ' Reached only after a successful write. The reissue itself is not done in this
                ' branch; the operator comes back to it once the terminal has read the settlement
                ' card.
                MessageBox.Show("结算卡开卡成功，请带着结算卡前往终端读取未结算数据，数据取回后进入用户卡操作界面进行补卡！", "操作提示")
            End If
            Return
        Else
            ' For a card in normal state the operator confirms, then chooses between verifying the
            ' card's final data (Yes) and reissuing directly (No). Declining this first prompt
            ' returns with nothing changed.
            If MsgBox("该卡片状态正常，请确定是否继续进行补卡操作？", vbYesNo, "警告") = vbYes Then
                If MsgBox("是否需要核定该卡片最终数据信息？（直接补卡请点击'否'按钮,核定信息请点击'是'按钮！）", vbYesNo, "操作提示") = vbYes Then
                    TxtUserCardStyle.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(1).Value.ToString
                    TxtUserCardTerminalNumber.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString
                    TxtUserCardOverage.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(3).Value.ToString
                    TxtUserCardUsedWater.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(4).Value.ToString
                    TxtUserCardUsedElectricity.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(5).Value.ToString
                    TxtUserCardUsedTime.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(6).Value.ToString
                    TxtUserCardLand.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(10).Value.ToString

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
                    ' Instead of BtnBuKa, this path shows the file path box and BtnOpen, used to
                    ' check the card's final data before any reissue.
                    LblLuJing.Visible = True
                    LblCheck.Visible = True
                    TxtLuJing.Visible = True
                    BtnOpen.Visible = True
                Else
                    ' Same field fill and tab switch as the direct-reissue branch for an unsettled
                    ' card.
                    TxtUserCardStyle.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(1).Value.ToString
                    TxtUserCardTerminalNumber.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(2).Value.ToString
                    TxtUserCardOverage.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(3).Value.ToString
                    TxtUserCardUsedWater.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(4).Value.ToString
                    TxtUserCardUsedElectricity.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(5).Value.ToString
                    TxtUserCardUsedTime.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(6).Value.ToString
                    TxtUserCardLand.Text = DgvUserCard.Rows(DgvUserCard.CurrentCell.RowIndex).Cells(10).Value.ToString
                    BtnBuKa.Visible = True
                    BtnBuKa.Enabled = True
                    LblMbh.Visible = True
                    TxtMbh.Visible = True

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
                End If
            Else
                Return

            End If
            Return
        End If
    End Sub

    ''' <summary>
    ''' Needs a readable card number. It then reads the card range into the shared UserCard,
    ''' replacing whatever UserCard held, sets Status to "AAAA" and writes the whole range back.
    ''' Every other field is rewritten with the values just read. A failure only sets the label;
    ''' there is no retry.
    ''' </summary>
    Private Sub BtnUnLocked_Click(sender As Object, e As EventArgs) Handles BtnUnLocked.Click
        If MsgBox("卡片正在使用中，请确定是否解锁？", vbYesNo, "操作提示") = vbYes Then
            Dim strCardInfo As String
            TxtUserCardNumber.Text = M1Comm.GetICCardNumber()
            If TxtUserCardNumber.Text = "" Then
                MessageBox.Show("未能获取卡片编号，请重试！")
                Return
            End If
            strCardInfo = M1Comm.ReadUserCardInfo(CardBegin, 62)
            Debug.Print("卡片信息：" & strCardInfo & "长度：" & strCardInfo.Length.ToString)
            UserCard = BreakUserCardInfo(strCardInfo)
            UserCard.Status = "AAAA"

            If M1Comm.WriteToUserCardInfo(GetUserCardString(UserCard), CardBegin, 62) = True Then
                LblUserCardResult.Text = "解锁成功！请取走卡片！"
            Else
                LblUserCardResult.Text = "IC卡解锁失败，请重新解锁!"
            End If
        Else

        End If
    End Sub

    ''' <summary>
    ''' Shows only the recharge tab, then queries the server for the number in TxtUserCardNumber,
    ''' which the refresh and unlock handlers fill from the reader. Any text whose length is not
    ''' exactly 8 is refused before a request is made.
    ''' </summary>
    Private Sub BtnCardRechargeRecord_Click(sender As Object, e As EventArgs) Handles BtnCardRechargeRecord.Click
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

        ' Any exception in the request or the JSON handling, including a token missing from the
        ' reply, lands in the Catch and is shown in the form title rather than in a message box.
        Try
            If Not TxtUserCardNumber.Text.Length = 8 Then
                MessageBox.Show("用户卡编号读取错误，请重新读取！")
                Return

            End If
            Dim strPara As New StringBuilder
            ' The parameters form a query string passed with the path. Only page 1 is requested,
            ' and type=10 is sent along with the card id.
            strPara.Append("?icCardId=" & TxtUserCardNumber.Text)
            strPara.Append("&userid=" & Login.id)
            strPara.Append("&page=1")
            strPara.Append("&type=10")
            Dim strResults As String = HttpPost("/api/icCardRecord/list", strPara.ToString)
            If strResults = "" Then
                MessageBox.Show("查询卡片充值记录:未能连接服务器，请联系管理员！")
                Return
            End If
            Debug.Print("充值记录：" & strResults)
            Dim JsonSerilize As JObject = JObject.Parse(strResults)
            ' On success, data is turned into a JArray by GetList and devMBh is passed to the grid
            ' fill. Otherwise the server's msg goes to the form title.
            If JsonSerilize.SelectToken("result_code").ToString = "0" Then
                Dim strData As String = JsonSerilize.SelectToken("data").ToString
                Debug.Print("充值记录：" & strData)
                Dim JList As JArray = GetList(strData)
                Dim stMBh As String = JsonSerilize.SelectToken("devMBh").ToString
                ' A False return ends the handler with no message from this method.
                Dim IsAddSuccess As Boolean = RechargeRecardAddValue(DGVCardRechargeRecard, JList, stMBh)
                If IsAddSuccess = True Then

                Else
                    Return
                End If

            Else
                Me.Text = "查询卡片充值记录:" & JsonSerilize.SelectToken("msg").ToString
                Return
            End If

        Catch ex As Exception
            Me.Text = "查询卡片充值记录：" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the recharge query, except that it uses the usage tab, sends the card as icBh
    ''' with no type, and fills DGVCardUsedRecard through UsedRecardAddValue.
    ''' </summary>
    Private Sub BtnCardUsedRecard_Click(sender As Object, e As EventArgs) Handles BtnCardUsedRecard.Click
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

        Try
            If Not TxtUserCardNumber.Text.Length = 8 Then
                MessageBox.Show("用户卡编号读取错误，请重新读取！")
                Return

            End If
            Dim strPara As New StringBuilder
            strPara.Append("?icBh=" & TxtUserCardNumber.Text)
            strPara.Append("&userid=" & Login.id)
            strPara.Append("&page=1")
            Dim strResults As String = HttpPost("/api/icCardWaterRecord/list", strPara.ToString)
            If strResults = "" Then
                MessageBox.Show("查询卡片用水记录：未能连接服务器，请联系管理员！")
                Return
            End If
            Debug.Print("用水记录：" & strResults)
            Dim JsonSerilize As JObject = JObject.Parse(strResults)
            If JsonSerilize.SelectToken("result_code").ToString = "0" Then
                Dim strData As String = JsonSerilize.SelectToken("data").ToString
                Debug.Print("用水记录：" & strData)
                Dim JList As JArray = GetList(strData)
                Dim stMBh As String = JsonSerilize.SelectToken("devMBh").ToString
                Dim IsAddSuccess As Boolean = UsedRecardAddValue(DGVCardUsedRecard, JList, stMBh)
                If IsAddSuccess = True Then

                Else
                    Return
                End If

            Else
                Me.Text = "查询卡片用水记录：" & JsonSerilize.SelectToken("msg").ToString
                Return
            End If

        Catch ex As Exception
            Me.Text = "查询卡片用水记录：" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Closes only the recharge record tab; every other page stays as it is.
    ''' </summary>
    Private Sub 退出ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 退出ToolStripMenuItem.Click
        TabCardRechargeRecard.Parent = Nothing
    End Sub

    ''' <summary>
    ''' Closes only the water-use record tab.
    ''' </summary>
    Private Sub 退出ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles 退出ToolStripMenuItem4.Click
        TabCardUsedRecard.Parent = Nothing
    End Sub

    ''' <summary>
    ''' Runs with no confirmation, and neither the number read nor the write result is checked, so
    ''' UserCardInitilize runs in every case.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        M1Comm.GetICCardNumber()


        ' Writes the 160 zero hex characters of UserCardDelStr over blocks 48 to 62, then resets
        ' the in-memory user card.
        M1Comm.WriteToUserCardInfo(UserCardDelStr, CardBegin, 62)
        UserCardInitilize()

    End Sub

    ''' <summary>
    ''' Upper voltage bound, re-encoded on every edit with the same 4 and 100 arguments used for the
    ''' lower bound.
    ''' </summary>
    Private Sub TxtVolUpper_TextChanged(sender As Object, e As EventArgs) Handles TxtVolUpper.TextChanged
        SetCard.DianYaUpper = DecToHex(TxtVolUpper.Text, 4, 100)
    End Sub

    Private Sub TxtLineLength_TextChanged(sender As Object, e As EventArgs) Handles TxtLineLength.TextChanged
        Debug.Print("单位系数：" & TxtDanWeiXiShu.Text)
        ' Derived coefficient is round(length × unit factor × 0.00001 + 1, 3); for example, length
        ' 500 and factor 2 give 500 × 2 × 0.00001 + 1 = 1.010. Until both boxes hold numbers the
        ' coefficient keeps its value. Only edits to the line length box recompute it.
        If Not IsNumeric(TxtLineLength.Text) Or Not IsNumeric(TxtDanWeiXiShu.Text) Then Return
        ' The rounded value reaches DecToHex as text, for example 1.01 from the worked case, with
        ' the arguments 4 and 1000.
        SetCard.DianBiaoXiShu = DecToHex(Math.Round((CDbl(TxtLineLength.Text) * CDbl(TxtDanWeiXiShu.Text) * 0.00001 + 1), 3).ToString, 4, 1000)
    End Sub

    ''' <summary>
    ''' Reads the card, runs the checks in order (blank, header, card type, in use), shows the data,
    ''' then writes the card back with the current year.
    ''' </summary>
    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        LblUserCardResult.Text = "正在读取卡片信息，不要移动卡片，请稍后。。。"
        MessageBox.Show("请将读卡器附近其余卡片取走，只留一张在读卡器上，然后点击确定按钮！")
        Dim strCardInfo As String
        TxtUserCardNumber.Text = M1Comm.GetICCardNumber()

        If TxtUserCardNumber.Text = "" Then
            MessageBox.Show("未能获取卡片编号，请重试！")
        Else
            strCardInfo = M1Comm.ReadUserCardInfo(CardBegin, 62)

            Debug.Print("卡片信息：" & strCardInfo & "长度：" & strCardInfo.Length.ToString)
            ' Only an exact string of 128 zero characters counts as blank; any other content goes
            ' on to the header check.
            If strCardInfo = "00000000" & "00000000" & "00000000" & "00000000" &
                            "00000000" & "00000000" & "00000000" & "00000000" &
                            "00000000" & "00000000" & "00000000" & "00000000" &
                            "00000000" & "00000000" & "00000000" & "00000000" Then

                MessageBox.Show("空白卡片,不能操作！")
            Else
                ' The first 8 characters must equal this fixed header. After that, characters 9 to
                ' 12 equal to "0300" are refused as a non-user card.
                If Mid(strCardInfo, 1, 8) <> "053455AA" Then
                    MessageBox.Show("非法卡片，请使用正确卡片!")
                    LblUserCardResult.Text = "非法卡片，请使用正确卡片!"
                Else
                    If Mid(strCardInfo, 9, 4) = "0300" Then
                        MessageBox.Show("非用户卡，无法读取，请放置用户卡，再点击读取按钮！")
                    ElseIf Not IsUsed(strCardInfo) = "" Then
                        MessageBox.Show("您的卡片正在" & HexToDec(IsUsed(strCardInfo), 1).ToString & "号机井使用，不能进行任何操作！")
                        LblUserCardResult.Text = "您的卡片正在" & HexToDec(IsUsed(strCardInfo), 1).ToString & "号机井使用，不能进行任何操作！"
                    Else
                        ' UserCard is replaced only after every check passes. Styles other than
                        ' "普通卡" also call CardInfoUpdate with the card number before the write.
                        UserCard = BreakUserCardInfo(strCardInfo)
                        ShowUserCard(UserCard)
                        If Not TxtUserCardStyle.Text = "普通卡" Then
                            CardInfoUpdate(TxtUserCardNumber.Text)

                        End If
                        ' Year is the only field changed before writing back; it is the current
                        ' year through DecToHex with width 4 and factor 1.
                        UserCard.Year = DecToHex(DateTime.Now.Year, 4, 1)


                        Dim IsSuccess As Boolean = False

                        ' Answering No exits the loop, and the data already shown stays on screen.
                        ' The success text goes to LblAddNewCardOperateResult, not to the
                        ' LblUserCardResult label used above.
                        Do
                            If M1Comm.WriteToUserCardInfo(GetUserCardString(UserCard), CardBegin, 62) = True Then
                                LblAddNewCardOperateResult.Text = "用户卡刷新成功！"
                                IsSuccess = True
                            Else
                                If MsgBox("用户卡刷新失败，是否再次执行刷新操作？", vbYesNo, "操作提示") = vbYes Then
                                    Delay(2000)
                                Else
                                    Exit Do
                                End If
                            End If
                        Loop Until IsSuccess = True

                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Posts icStatus=0 for the id in the selected DgvCheck row to /api/icPerson/del and reloads
    ''' the list through GetUserList on success. It asks for no confirmation and, unlike the record
    ''' queries, has no Try around the parsing.
    ''' </summary>
    Private Sub 解除禁用ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 解除禁用ToolStripMenuItem.Click

        Dim stPara As New StringBuilder
        stPara.Append("?id=" & DgvCheck.Rows(DgvCheck.CurrentCell.RowIndex).Cells(0).Value.ToString)
        stPara.Append("&icStatus=0")
        stPara.Append("&userid=" & Login.id)
        Dim strResults As String = HttpPost("/api/icPerson/del", stPara.ToString)
        If strResults = "" Then
            MessageBox.Show("查询列表用水户解除禁用:未能连接服务器，请联系管理员！")
            Return
        End If
        Debug.Print("用户解除禁用：" & strResults)

        Dim JsonSerilize As JObject = JObject.Parse(strResults)
        If JsonSerilize.SelectToken("result_code").ToString = "0" Then
            MessageBox.Show("用户解除禁用成功！")
            GetUserList()
        Else
            MessageBox.Show("查询列表用水户解除禁用:" & JsonSerilize.SelectToken("msg").ToString)
            Return
        End If
    End Sub

    ''' <summary>
    ''' Same request as the DgvCheck handler, taking the id from the selected row of
    ''' DgvAllWaterUser; the parameters are appended in a different order but the same three are
    ''' sent.
    ''' </summary>
    Private Sub 解除禁用ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles 解除禁用ToolStripMenuItem1.Click
        Dim stPara As New StringBuilder
        stPara.Append("?id=" & DgvAllWaterUser.Rows(DgvAllWaterUser.CurrentCell.RowIndex).Cells(0).Value.ToString)
        stPara.Append("&userid=" & Login.id)
        stPara.Append("&icStatus=0")
        Dim strResults As String = HttpPost("/api/icPerson/del", stPara.ToString)
        If strResults = "" Then
            MessageBox.Show("用户列表用水户解除禁用：未能连接服务器，请联系管理员！")
            Return
        End If
        Debug.Print("用户解除禁用：" & strResults)

        Dim JsonSerilize As JObject = JObject.Parse(strResults)
        If JsonSerilize.SelectToken("result_code").ToString = "0" Then
            MessageBox.Show("用户解除禁用成功！")
            GetUserList()
        Else
            MessageBox.Show("用户列表用水户解除禁用:" & JsonSerilize.SelectToken("msg").ToString)
            Return
        End If
    End Sub
End Class
