' Handles the setting-card tab of the main form along with a few shared helpers: issuing a new
' setting card, reading one back, rewriting it, and editing a water user's record on the server.
' Issuing first logs in again over HTTP to refresh ModDefinition.Login, including region, billing
' method, limits and the water and electricity ladder tables. SetCardInitilize then builds
' ModDefinition.SetCard from those values, the form's inputs overwrite selected fields, and M1Comm
' writes the encoded string to the card. Reading fills ModDefinition.SetCard through
' BreakSetCardInfo and ShowSetCard, and the change button then writes that shared record back with
' fresh form values. A timer keeps retrying the card-reader connection and enables the user-card
' buttons, and two navigation buttons show a single tab page and reload its list.
Imports System.IO.Ports
Imports CpuComm
Imports System.Text
Imports Newtonsoft.Json.Linq

Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Issues a new setting card, and the order of steps matters. The login refresh fills
    ''' ModDefinition.Login, then the inputs are checked, then SetCardInitilize turns Login into
    ''' ModDefinition.SetCard. Form values then overwrite its defaults and the card key is switched.
    ''' Only a card whose first 8 read characters are all zero is written.
    ''' </summary>
    Private Sub BtnCreatNewSetCard_Click(sender As Object, e As EventArgs) Handles BtnCreatNewSetCard.Click
        Dim cardNumber As String

        LblSettingCardOperateResult.Text = "正在开卡，不要移动卡片，请稍后。。。"

        Dim userString As New StringBuilder
        ' The login is repeated here so that the prices, limits and village encoded below come
        ' from the server's current reply.
        userString.Append("?userName=" + Uri.EscapeDataString(LblLoginUserName.Text))
        userString.Append("&passWord=" + MD5(Login.Password))
        Dim returnString = HttpPost("/api/user/login", userString.ToString())
        ' An empty reply is treated as no connection; nothing has been sent to the card yet, so
        ' returning leaves it untouched.
        If returnString = "" Then
            MessageBox.Show("设置卡开卡：未能连接服务器，请联系管理员！")
            Return
        End If
        Debug.Print("用户登录：" + returnString)
        Dim returnJson = JObject.Parse(returnString)
        Dim resultCode = returnJson.SelectToken("result_code")
        ' Only result_code "0" continues; any other code shows the server's msg and ends the
        ' handler before the card is touched.
        If resultCode.ToString() = "0" Then
            ModDefinition.Login.id = returnJson.SelectToken("data").SelectToken("id")
            ModDefinition.Login.Name = returnJson.SelectToken("data").SelectToken("userName")
            ModDefinition.Login.village = returnJson.SelectToken("data").SelectToken("area").SelectToken("id")
            ModDefinition.Login.Region = returnJson.SelectToken("data").SelectToken("area").SelectToken("name")
            ModDefinition.Login.TerminalAmount = returnJson.SelectToken("data").SelectToken("skin")
            ModDefinition.Login.dicid = returnJson.SelectToken("data").SelectToken("area").SelectToken("bianma")
            ModDefinition.Login.Method = returnJson.SelectToken("steppedWater").SelectToken("type")
            ModDefinition.Login.shuiupper = returnJson.SelectToken("steppedWater").SelectToken("wLimit")
            ModDefinition.Login.dianupper = returnJson.SelectToken("steppedWater").SelectToken("eLimit")
            ' Both values are comma-separated strings. The first four entries go to wjt1–wjt4 (or
            ' ejt1–ejt4) and the next four to wdj1–wdj4 (or edj1–edj4). SetCardInitilize encodes
            ' these as WaterLadder1–4 and WaterPrice1–4, and as ElectricityLadder1–4 and
            ' ElectricityPrice1–4.
            Dim waterLadder = returnJson.SelectToken("steppedWater").SelectToken("water").ToString()
            Dim eletricityLadder = returnJson.SelectToken("steppedWater").SelectToken("electric").ToString()
            Debug.Print("水阶梯价格：" + waterLadder)
            Debug.Print("电阶梯价格：" + eletricityLadder)
            Dim waterSplit() As String = Split(waterLadder, ",")
            Dim eletricitySplit() As String = Split(eletricityLadder, ",")
            '将空字符转化为0
            Dim i As Integer
            ' In VB, comparing a String to Nothing is true for an empty string, so an entry left
            ' blank between commas becomes "0". For example, "10,20,,40,1,2,3,4" gets "0" as its
            ' third entry.
            For i = 0 To waterSplit.Count - 1
                If waterSplit(i) = Nothing Then
                    waterSplit(i) = "0"
                End If
            Next
            For i = 0 To eletricitySplit.Count - 1
                If eletricitySplit(i) = Nothing Then
                    eletricitySplit(i) = "0"
                End If
            Next
            ' Fewer than 8 entries zero all eight values and show a warning, but issuing
            ' continues; an empty field splits into a single empty entry and lands here. Entries
            ' past the eighth are ignored.
            If waterSplit.Count >= 8 Then
                ModDefinition.Login.wjt1 = waterSplit(0)
                ModDefinition.Login.wjt2 = waterSplit(1)
                ModDefinition.Login.wjt3 = waterSplit(2)
                ModDefinition.Login.wjt4 = waterSplit(3)
                ModDefinition.Login.wdj1 = waterSplit(4)
                ModDefinition.Login.wdj2 = waterSplit(5)
                ModDefinition.Login.wdj3 = waterSplit(6)
                ModDefinition.Login.wdj4 = waterSplit(7)
            Else
                ModDefinition.Login.wjt1 = "0"
                ModDefinition.Login.wjt2 = "0"
                ModDefinition.Login.wjt3 = "0"
                ModDefinition.Login.wjt4 = "0"
                ModDefinition.Login.wdj1 = "0"
                ModDefinition.Login.wdj2 = "0"
                ModDefinition.Login.wdj3 = "0"
                ModDefinition.Login.wdj4 = "0"
                MessageBox.Show("设置卡开卡：该村庄未设置阶梯水价！")
            End If
            If eletricitySplit.Count >= 8 Then
                ModDefinition.Login.ejt1 = eletricitySplit(0)
                ModDefinition.Login.ejt2 = eletricitySplit(1)
                ModDefinition.Login.ejt3 = eletricitySplit(2)
                ModDefinition.Login.ejt4 = eletricitySplit(3)
                ModDefinition.Login.edj1 = eletricitySplit(4)
                ModDefinition.Login.edj2 = eletricitySplit(5)
                ModDefinition.Login.edj3 = eletricitySplit(6)
                ModDefinition.Login.edj4 = eletricitySplit(7)
            Else
                ModDefinition.Login.ejt1 = "0"
                ModDefinition.Login.ejt2 = "0"
                ModDefinition.Login.ejt3 = "0"
                ModDefinition.Login.ejt4 = "0"
                ModDefinition.Login.edj1 = "0"
                ModDefinition.Login.edj2 = "0"
                ModDefinition.Login.edj3 = "0"
                ModDefinition.Login.edj4 = "0"
                MessageBox.Show("设置卡开卡：该村庄未设置阶梯电价！")
            End If
        Else
            MessageBox.Show("设置卡开卡：" & returnJson.SelectToken("msg").ToString)
            Return
        End If


        ' This check must run before SetCardInitilize, which calls CDbl on both text boxes and
        ' would throw on non-numeric text.
        If Not IsNumeric(TxtLineLength.Text) Or Not IsNumeric(TxtDanWeiXiShu.Text) Then
            MessageBox.Show("线路长度或单位系数不正确，请重新输入！")
            Return
        End If
        ' Resets every field of the shared ModDefinition.SetCard to defaults and Login-derived
        ' values, so the form values below must be assigned after this call or they would be lost.
        SetCardInitilize()
        ' The pump value is doubled before encoding; ShowSetCard divides the decoded value by 2,
        ' so the combo box shows the number that was entered.
        ModDefinition.SetCard.Pump = DecToHex(Val(CmbPump.Text) * 2, 4, 100)
        ModDefinition.SetCard.Time = DecToHex(CmbTime.Text, 4, 100)
        ModDefinition.SetCard.Count = DecToHex(CmbUpperCount.Text, 4, 100)
        ModDefinition.SetCard.VolLower = DecToHex(TxtVolLower.Text, 4, 100)
        ModDefinition.SetCard.DianYaUpper = DecToHex(TxtVolUpper.Text, 4, 100)
        '计算电表系数
        ModDefinition.SetCard.DianBiaoXiShu = DecToHex((Math.Round(CDbl(TxtLineLength.Text) * CDbl(TxtDanWeiXiShu.Text) * 0.00001 + 1, 3)).ToString(), 4, 1000)

        ' Shows the values about to be written before any card access, so the form reflects them
        ' even if a later card step fails.
        ShowSetCard(ModDefinition.SetCard)



        ' This card number is the one stored and displayed; the later GetICCardNumber call in the
        ' Else branch only re-selects the card, and its result is not kept.
        cardNumber = M1Comm.GetICCardNumber    '获取卡号
        ' A key that can be read with OldKey means the card still has that key, so WriteNewKey
        ' replaces it with SecretKey. If OldKey fails, the card is re-selected and SecretKey is
        ' tried instead, which covers a card already keyed with SecretKey.
        Dim cardKey As String = M1Comm.ReadKey(OldKey)
        If cardKey <> "" Then
            If M1Comm.WriteNewKey(OldKey, SecretKey, cardKey) = True Then
                '写入密码成功
            Else
                ' Returning here stops before any data is written to the card.
                MessageBox.Show("卡片密码修改失败！")

                Return
            End If
        Else
            '再次获取卡号
            M1Comm.GetICCardNumber()
            cardKey = M1Comm.ReadKey(SecretKey)
            If cardKey = "" Then
                MessageBox.Show("卡片密码不正确，请咨询厂家！")
            End If
        End If

        ' The text box receives the number before the check so the operator sees what was read; an
        ' empty number stops issuing.
        TxtSetCardNumber.Text = cardNumber        '将卡号放入文本框
        If TxtSetCardNumber.Text <> "" Then
            ModDefinition.SetCard.Number = cardNumber
        Else
            LblSettingCardOperateResult.Text = "获取卡号失败，将重新获取，请确卡片放置正确！"

            Return
        End If
        Dim settingCard As String
        ' Reading and writing both use CardBegin and 61, so the blank test inspects the same area
        ' that will be written.
        settingCard = M1Comm.ReadSetCardInfo(CardBegin, 61)

        ' Only the first 8 characters are tested. Any value other than "00000000" counts as a used
        ' card and is refused, so this button cannot overwrite an issued card.
        If Mid(settingCard, 1, 8) <> "00000000" Then      '读卡，如果卡中有数据，则不能发卡
            MessageBox.Show("非空白卡片,不能操作！")        '提示不能发卡
            Return  '退出，不再发卡
        Else
            ' GetSetCardString turns the whole ModDefinition.SetCard record into the string
            ' written to the card; the outcome only changes the status label, and no retry is
            ' made.
            If M1Comm.WriteToSetCardInfo(GetSetCardString(ModDefinition.SetCard), CardBegin, 61) = True Then
                LblSettingCardOperateResult.Text = "设置卡开卡成功！"

            Else
                LblSettingCardOperateResult.Text = "写卡未成功，请重新开卡!"

            End If
        End If


    End Sub

    ''' <summary>
    ''' Accepts a card only if it is not blank, has "0300" as its style and carries this login's
    ''' village. Only then is ModDefinition.SetCard replaced and the change button revealed.
    ''' </summary>
    Private Sub BtnGetSetCardInfo_Click(sender As Object, e As EventArgs) Handles BtnGetSetCardInfo.Click
        LblSettingCardOperateResult.Text = "正在读取设置卡信息，请稍后。。。!"
        ' The message box blocks until the operator confirms that only one card remains near the
        ' reader.
        MessageBox.Show("请将读卡器附近其余卡片取走，只留一张在读卡器上，然后点击确定按钮！")
        Dim setCardInfo As String
        TxtSetCardNumber.Text = M1Comm.GetICCardNumber  '获取卡号
        If TxtSetCardNumber.Text = "" Then
            MessageBox.Show("未能获取卡片编号，请重试！")

            Return
        End If
        setCardInfo = M1Comm.ReadSetCardInfo(CardBegin, 61)
        Delay(500)
        Debug.Print("设置卡信息：" + setCardInfo + "长度：" + setCardInfo.Length().ToString())
        ' A read string equal to SetCardDelStr is reported as a blank card, and nothing is loaded
        ' into ModDefinition.SetCard.
        If setCardInfo = SetCardDelStr Then
            MessageBox.Show("空白卡片，可用于开卡")
        Else
            ' Characters 9–12 are compared with "0300", the Style value SetCardInitilize gives
            ' setting cards.
            If Mid(setCardInfo, 9, 4) <> "0300" Then        '卡段1 4字节

                MessageBox.Show("非设置卡，请放置设置卡，再点读取按钮！")

            Else        '卡段2 24字节
                ' Characters 237–244 are compared with the village encoded exactly as
                ' SetCardInitilize builds VillageId, DecToHex(village, 8, 1), so cards from
                ' another region are rejected.
                If Mid(setCardInfo, 237, 8) <> DecToHex(Login.village, 8, 1) Then
                    MessageBox.Show("非本区设置卡，无法进行任何操作！", "警告")

                Else
                    LblSettingCardOperateResult.Text = "读取卡片信息成功!"

                    '显示数据
                    ModDefinition.SetCard = BreakSetCardInfo(setCardInfo)
                    ShowSetCard(ModDefinition.SetCard)
                    ' The change button is made visible here, after a card of this region has been
                    ' decoded into ModDefinition.SetCard.
                    BtnSetCardChange.Visible = True
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the card from the shared ModDefinition.SetCard. Unlike issuing, it neither logs in
    ''' again nor calls SetCardInitilize, so prices, village and other fields keep the values last
    ''' loaded by a read or set when issuing. Only the card number and the form fields are replaced.
    ''' </summary>
    Private Sub BtnSettingCardChange_Click(sender As Object, e As EventArgs) Handles BtnSetCardChange.Click
        LblSettingCardOperateResult.Text = "正在修改，不要移动卡片，请稍后。。。"
        '收集数据
        TxtSetCardNumber.Text = M1Comm.GetICCardNumber            '获取卡号
        If TxtSetCardNumber.Text <> "" Then
            ModDefinition.SetCard.Number = TxtSetCardNumber.Text
        Else
            LblSettingCardOperateResult.Text = "获取卡号失败，将重新获取，请确定卡片放置正确！"
            Return
        End If
        ModDefinition.SetCard.Pump = DecToHex(Val(CmbPump.Text) * 2, 4, 100)
        ModDefinition.SetCard.Time = DecToHex(CmbTime.Text, 4, 100)
        ModDefinition.SetCard.Count = DecToHex(CmbUpperCount.Text, 4, 100)
        ModDefinition.SetCard.VolLower = DecToHex(TxtVolLower.Text, 4, 100)
        ModDefinition.SetCard.DianYaUpper = DecToHex(TxtVolUpper.Text, 4, 100)
        '计算电表系数
        If Not IsNumeric(TxtLineLength.Text) Or Not IsNumeric(TxtDanWeiXiShu.Text) Then
            MessageBox.Show("线路长度或单位系数不正确，请重新输入！")
            Return
        End If
        ' Worked example: a line length of 2000 and a coefficient of 5 give 2000 × 5 × 0.00001 + 1
        ' = 1.1. This is rounded to 3 decimals and passed as the text "1.1" with scale 1000; a
        ' length of 0 gives exactly 1.
        ModDefinition.SetCard.DianBiaoXiShu = DecToHex((Math.Round(CDbl(TxtLineLength.Text) * CDbl(TxtDanWeiXiShu.Text) * 0.00001 + 1, 3)).ToString(), 4, 1000)

        ' The write result only sets the label; ModDefinition.SetCard keeps the new values either
        ' way.
        If M1Comm.WriteToSetCardInfo(GetSetCardString(ModDefinition.SetCard), CardBegin, 61) = True Then
            LblSettingCardOperateResult.Text = "修改成功！"

        Else
            LblSettingCardOperateResult.Text = "写卡未成功，请重新修改!"

        End If

    End Sub

    ''' <summary>
    ''' The timer is stopped while the tick runs and restarted at the end, so the next interval
    ''' starts counting only after a connection attempt has returned.
    ''' </summary>
    Private Sub TimerCardReaderConnection_Tick(sender As Object, e As EventArgs) Handles TimerCardReaderConnection.Tick
        TimerCardReaderConnection.Stop()
        If IsConnection = True Then '如果已经连接
            LblCommStaues.Text = "读卡器已连接！"

            ' The user-card buttons need a connected reader with both IsUserList and
            ' IsTerminalList set; nothing in this handler disables them again.
            If ModDefinition.IsUserList = True And ModDefinition.IsTerminalList = True Then
                BtnAddNewUserCard.Enabled = True
                btnCardOperate.Enabled = True
            End If
        Else    '如果未连接
            ' Even after a successful attempt, the label reads "not connected" for this tick; the
            ' next tick takes the first branch and updates it.
            IsConnection = M1Comm.GetConnectionWithCardReader()
            LblCommStaues.Text = "读卡器未连接！"

            If IsConnection = True And ModDefinition.IsUserList = True And ModDefinition.IsTerminalList = True Then
                BtnAddNewUserCard.Enabled = True
                btnCardOperate.Enabled = True
            End If
        End If
        TimerCardReaderConnection.Start()
    End Sub

    Private Sub BtnAllTerminal_Click(sender As Object, e As EventArgs) Handles BtnAllTerminal.Click
        ' Setting a TabPage's Parent to Nothing removes it from its TabControl, and setting it to
        ' TabAll adds it, so only the terminal page remains before its list is reloaded.
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = Nothing
        TabAllTerminal.Parent = TabAll
        TabAllWaterUser.Parent = Nothing
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing
        GetTerminalList()
    End Sub

    ''' <summary>
    ''' Uses the same pattern as the terminal button, leaving only the water-user page and then
    ''' reloading the user list.
    ''' </summary>
    Private Sub BtnAllWaterUser_Click(sender As Object, e As EventArgs) Handles BtnAllWaterUser.Click
        TabAddNewUser.Parent = Nothing
        TabUserCardOperate.Parent = Nothing
        TabAllCardList.Parent = Nothing
        TabAllTerminal.Parent = Nothing
        TabAllWaterUser.Parent = TabAll
        TabAddNewUserCard.Parent = Nothing
        TabSettingCard.Parent = Nothing
        TabCheck.Parent = Nothing
        TabCardRechargeRecard.Parent = Nothing
        TabCardUsedRecard.Parent = Nothing
        TabAlarmRechard.Parent = Nothing
        GetUserList()
    End Sub
    ''' <summary>
    ''' Resets the shared ModDefinition.UserCard to fresh-card values. Usage and history fields are
    ''' zeroed, and the village and upper limits come from ModDefinition.Login, so Login must be
    ''' filled first. Year is taken from the system clock at the moment of the call.
    ''' </summary>
    Private Sub UserCardInitilize()
        With ModDefinition.UserCard
            .Mark = "053455AA"
            .Style = "0100"
            .ID = DecToHex(ModDefinition.Login.village, 8, 1)
            .Terminal = "000000000000"
            .Icbh = "00000000"
            .IcMbh = "00000000"
            .hold1 = "0000000000000000"
            .Status = "AAAA"
            .Well = "00000000"
            .Year = DecToHex(Date.Now.Year, 4, 1)
            .WaterUpper = DecToHex(ModDefinition.Login.shuiupper, 4, 100)
            .DianUpper = DecToHex(ModDefinition.Login.dianupper, 4, 100)
            .Land = "00000000"
            .Overage = "00000000"
            .UsedWater = "00000000"
            .UsedElectricity = "00000000"
            .UsedTime = "00000000"
            .LastOverage = "00000000"
            .LastUsedWater = "00000000"
            .LastUsedElectricity = "00000000"
            .LastUsedTime = "00000000"

        End With
    End Sub

    ''' <summary>
    ''' Builds ModDefinition.SetCard from fixed defaults plus ModDefinition.Login, so the login
    ''' parsing in BtnCreatNewSetCard_Click must run first. It also reads TxtLineLength and
    ''' TxtDanWeiXiShu through CDbl, which throws unless both hold numbers.
    ''' </summary>
    Private Sub SetCardInitilize()

        With ModDefinition.SetCard
            .Mark = "053455AA"
            .Style = "0300"
            .Pump = "DC05"
            .Time = "F401"
            .Count = "7800"
            .VolLower = "F47E"
            ' Method comes from the steppedWater type in the login reply; ShowSetCard maps decoded
            ' values 1–4 to their display names.
            .Method = DecToHex(ModDefinition.Login.Method, 4, 1)
            .Selected = "FFFFFFFFFF"
            .Hold2 = "0000000000000000000000"
            .address = "353638393A"
            .Hold4 = "00"
            .VillageId = DecToHex(ModDefinition.Login.village, 8, 1)
            .DianYaUpper = "C8AF"
            .DianBiaoXiShu = DecToHex((Math.Round(CDbl(TxtLineLength.Text) * CDbl(TxtDanWeiXiShu.Text) * 0.00001 + 1, 3)).ToString(), 4, 1000)
            .Hold3 = "0000"
            .PressRange = "A0860100"
            .YeweiRange = "409C0000"
            .WaterUpper = "F6C99A3B"
            .ElectricityUpper = "F6C99A3B"
            ' These values come from the wjt, wdj, ejt and edj fields filled during login; when a
            ' reply held fewer than 8 entries, all of them are "0".
            .WaterLadder1 = DecToHex(ModDefinition.Login.wjt1, 8, 100)
            .WaterLadder2 = DecToHex(ModDefinition.Login.wjt2, 8, 100)
            .WaterLadder3 = DecToHex(ModDefinition.Login.wjt3, 8, 100)
            .WaterLadder4 = DecToHex(ModDefinition.Login.wjt4, 8, 100)
            .WaterPrice1 = DecToHex(ModDefinition.Login.wdj1, 8, 100)
            .WaterPrice2 = DecToHex(ModDefinition.Login.wdj2, 8, 100)
            .WaterPrice3 = DecToHex(ModDefinition.Login.wdj3, 8, 100)
            .WaterPrice4 = DecToHex(ModDefinition.Login.wdj4, 8, 100)
            .ElectricityLadder1 = DecToHex(ModDefinition.Login.ejt1, 8, 100)
            .ElectricityLadder2 = DecToHex(ModDefinition.Login.ejt2, 8, 100)
            .ElectricityLadder3 = DecToHex(ModDefinition.Login.ejt3, 8, 100)
            .ElectricityLadder4 = DecToHex(ModDefinition.Login.ejt4, 8, 100)
            .ElectricityPrice1 = DecToHex(ModDefinition.Login.edj1, 8, 100)
            .ElectricityPrice2 = DecToHex(ModDefinition.Login.edj2, 8, 100)
            .ElectricityPrice3 = DecToHex(ModDefinition.Login.edj3, 8, 100)
            .ElectricityPrice4 = DecToHex(ModDefinition.Login.edj4, 8, 100)

        End With
    End Sub

    ''' <summary>
    ''' Copies a user card record into the user-card text boxes. Style values other than 1, 2 or 3
    ''' leave TxtUserCardStyle unchanged, and Status is shown as its raw text.
    ''' </summary>
    Private Sub ShowUserCard(ByVal C As ModDefinition.UserCardInfo)
        Select Case HexToDec(C.Style, 1)
            Case 1
                TxtUserCardStyle.Text = "普通卡"
            Case 2
                TxtUserCardStyle.Text = "高级卡"
            Case 3
                TxtUserCardStyle.Text = "结算卡"


        End Select

        ' Terminal, well and year are decoded with scale 1, while land, balance and usage values
        ' use 100.
        TxtUserCardTerminalNumber.Text = HexToDec(C.Terminal, 1)
        TxtUserCardWellNumber.Text = HexToDec(C.Well, 1)
        TxtUserCardStatus.Text = C.Status
        TxtUserCardYears.Text = HexToDec(C.Year, 1)
        TxtUserCardLand.Text = HexToDec(C.Land, 100)
        TxtUserCardOverage.Text = HexToDec(C.Overage, 100)
        TxtUserCardUsedWater.Text = HexToDec(C.UsedWater, 100)
        TxtUserCardUsedElectricity.Text = HexToDec(C.UsedElectricity, 100)
        TxtUserCardUsedTime.Text = HexToDec(C.UsedTime, 100)
        TxtUserCardLastOverage.Text = HexToDec(C.LastOverage, 100)
        TxtUserCardLastUsedWater.Text = HexToDec(C.LastUsedWater, 100)
        TxtUserCardLastUsedElectricity.Text = HexToDec(C.LastUsedElectricity, 100)
        TxtUserCardLastUsedTime.Text = HexToDec(C.LastUsedTime, 100)
    End Sub

    ''' <summary>
    ''' Fills the setting-card display fields and the pump, time, count and voltage inputs, which
    ''' the change button reads back when rewriting the card. A Method outside 1–4 leaves
    ''' TxtUserCardMothed unchanged.
    ''' </summary>
    Private Sub ShowSetCard(ByVal C As ModDefinition.SetCardInfo)

        TxtSetCardStyle.Text = HexToDec(C.Style, 1)
        TxtSetCardPressRange.Text = HexToDec(C.PressRange, 100)
        ' YeweiRange is decoded with scale 1000, whereas PressRange uses 100.
        TxtSetCardYeweiRange.Text = HexToDec(C.YeweiRange, 1000)
        TxtSetCardWaterUpper.Text = HexToDec(C.WaterUpper, 100)
        TxtSetCardElectricityUpper.Text = HexToDec(C.ElectricityUpper, 100)
        TxtSetWaterLadder1.Text = HexToDec(C.WaterLadder1, 100)
        Select Case HexToDec(C.Method, 1)
            Case 1
                TxtUserCardMothed.Text = "计水"
            Case 2
                TxtUserCardMothed.Text = "计电"
            Case 3
                TxtUserCardMothed.Text = "水电双计"
            Case 4
                TxtUserCardMothed.Text = "人工计费"
        End Select
        TxtSetWaterLadder2.Text = HexToDec(C.WaterLadder2, 100)
        TxtSetWaterLadder3.Text = HexToDec(C.WaterLadder3, 100)
        TxtSetWaterLadder4.Text = HexToDec(C.WaterLadder4, 100)
        TxtSetWaterPrice1.Text = HexToDec(C.WaterPrice1, 100)
        TxtSetWaterPrice2.Text = HexToDec(C.WaterPrice2, 100)
        TxtSetWaterPrice3.Text = HexToDec(C.WaterPrice3, 100)
        TxtSetWaterPrice4.Text = HexToDec(C.WaterPrice4, 100)
        TxtSetElectricityLadder1.Text = HexToDec(C.ElectricityLadder1, 100)
        TxtSetElectricityLadder2.Text = HexToDec(C.ElectricityLadder2, 100)
        TxtSetElectricityLadder3.Text = HexToDec(C.ElectricityLadder3, 100)
        TxtSetElectricityLadder4.Text = HexToDec(C.ElectricityLadder4, 100)
        TxtSetElectricityPrice1.Text = HexToDec(C.ElectricityPrice1, 100)
        TxtSetElectricityPrice2.Text = HexToDec(C.ElectricityPrice2, 100)
        TxtSetElectricityPrice3.Text = HexToDec(C.ElectricityPrice3, 100)
        TxtSetElectricityPrice4.Text = HexToDec(C.ElectricityPrice4, 100)
        ' Halving undoes the doubling applied when Pump is encoded from CmbPump.
        CmbPump.Text = HexToDec(C.Pump, 100) / 2
        CmbTime.Text = HexToDec(C.Time, 100)
        CmbUpperCount.Text = HexToDec(C.Count, 100)
        TxtVolLower.Text = HexToDec(C.VolLower, 100)
        TxtVolUpper.Text = HexToDec(C.DianYaUpper, 100)

    End Sub

    ''' <summary>
    ''' Validates the form in order and stops at the first problem. Name, address and land amount
    ''' must be filled, the phone must be exactly 11 characters and the ID number exactly 18; for
    ''' those two only the length is checked. The update is then posted with TxtUserID as the record
    ''' id.
    ''' </summary>
    Private Sub BtnUserInfoChange_Click(sender As Object, e As EventArgs) Handles BtnUserInfoChange.Click

        If TxtWaterUserName.Text = "" Then
            MessageBox.Show("请输入用水户名称！")
            Return
        End If
        If TxtWaterUserPhoneNumber.Text = "" Then
            MessageBox.Show("请输入用水户联系电话！")
            Return
        Else
            If TxtWaterUserPhoneNumber.Text.Length <> 11 Then
                MessageBox.Show("用水户联系电话长度不正确，请重新输入！")
                Return

            End If
        End If
        If TxtWaterUserAddress.Text = "" Then
            MessageBox.Show("请输入用水户详细居住地址（门牌号）！")
            Return
        End If
        If TxtWaterUserIdentityNumber.Text = "" Then
            MessageBox.Show("请输入用水户身份证号码！")
            Return
        Else
            If TxtWaterUserIdentityNumber.Text.Length <> 18 Then
                MessageBox.Show("用水户身份证号码长度不正确，请重新输入！")
                Return
            End If
        End If
        If TxtWaterUserLandAmount.Text = "" Then
            MessageBox.Show("请输入用水户土地总亩数！")
            Return
        End If

        LblAddUserOperateResult.Text = "正在修改用户信息，请稍后。。。"
        '形成http post请求
        Dim userString As New StringBuilder
        ' Name and address pass through Uri.EscapeDataString because Chinese text or reserved
        ' characters such as & would otherwise break the query string.
        userString.Append("?icuName=" + Uri.EscapeDataString(TxtWaterUserName.Text))
        userString.Append("&icuCordId=" + TxtWaterUserIdentityNumber.Text)
        userString.Append("&icuTel=" + TxtWaterUserPhoneNumber.Text)
        userString.Append("&icuAdress=" + Uri.EscapeDataString(TxtWaterUserAddress.Text))
        userString.Append("&icuNum=" + TxtWaterUserLandAmount.Text)
        userString.Append("&id=" + TxtUserID.Text)
        ' userid links the change to the operator stored in ModDefinition.Login.
        userString.Append("&userid=" + ModDefinition.Login.id)

        Dim returnString = HttpPost("/api/icPerson/update", userString.ToString())

        ' An empty reply is treated as no connection, and the form keeps its input so it can be
        ' submitted again.
        If returnString = "" Then
            MessageBox.Show("修改用户信息：未能连接服务器，请联系管理员！")
            Return
        End If
        Debug.Print("修改用户：" + returnString)
        Dim returnJson = JObject.Parse(returnString)
        Dim resultCode = returnJson.SelectToken("result_code")
        ' On success the inputs are cleared and the user list is reloaded to show the change; on
        ' failure the server's msg goes to the label and the inputs stay in place.
        If resultCode.ToString() = "0" Then
            LblAddUserOperateResult.Text = "修改用水户信息成功！"
            TxtWaterUserName.Text = ""
            TxtWaterUserPhoneNumber.Text = ""
            TxtWaterUserAddress.Text = ""
            TxtWaterUserIdentityNumber.Text = ""
            TxtWaterUserLandAmount.Text = ""
            GetUserList()

        Else
            LblAddUserOperateResult.Text = returnJson.SelectToken("msg").ToString
        End If

    End Sub
End Class
