Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '注意: 以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New MenuStrip()
        Me.重新登录ToolStripMenuItem = New ToolStripMenuItem()
        Me.groupBox1 = New GroupBox()
        Me.groupBox2 = New GroupBox()
        Me.groupBox3 = New GroupBox()
        Me.groupBox4 = New GroupBox()
        Me.TabAll = New TabControl()
        Me.label1 = New Label()
        Me.LblCommStaues = New Label()
        Me.label7 = New Label()
        Me.LblLoginUserName = New Label()
        Me.label9 = New Label()
        Me.LblLoginAreaName = New Label()
        Me.label13 = New Label()
        Me.LblLoginTerminalAmount = New Label()
        Me.Label35 = New Label()
        Me.LblMethod = New Label()
        Me.BtnAddUser = New Button()
        Me.BtnAllWaterUser = New Button()
        Me.BtnAllTerminal = New Button()
        Me.BtnAddNewUserCard = New Button()
        Me.btnCardOperate = New Button()
        Me.BtnCreatSettingCard = New Button()
        Me.BtnAlarmRechard = New Button()
        Me.BtnClearUserCard = New Button()
        Me.BtnClearSetCard = New Button()
        Me.Button1 = New Button()
        Me.label5 = New Label()
        Me.TxtUserName = New TextBox()
        Me.label6 = New Label()
        Me.TxtIdentityNumber = New TextBox()
        Me.label10 = New Label()
        Me.TxtPhoneNumber = New TextBox()
        Me.Label39 = New Label()
        Me.TxtDevMbh = New TextBox()
        Me.BtnCheck = New Button()
        Me.TabAddNewUser = New TabPage()
        Me.TabUserCardOperate = New TabPage()
        Me.TabAllCardList = New TabPage()
        Me.TabAllTerminal = New TabPage()
        Me.TabAllWaterUser = New TabPage()
        Me.TabAddNewUserCard = New TabPage()
        Me.TabSettingCard = New TabPage()
        Me.TabCheck = New TabPage()
        Me.TabCardRechargeRecard = New TabPage()
        Me.TabCardUsedRecard = New TabPage()
        Me.TabAlarmRechard = New TabPage()
        Me.label11 = New Label()
        Me.TxtWaterUserName = New TextBox()
        Me.label14 = New Label()
        Me.TxtWaterUserPhoneNumber = New TextBox()
        Me.label15 = New Label()
        Me.TxtWaterUserAddress = New TextBox()
        Me.label17 = New Label()
        Me.TxtWaterUserIdentityNumber = New TextBox()
        Me.Label8 = New Label()
        Me.TxtWaterUserLandAmount = New TextBox()
        Me.label18 = New Label()
        Me.TxtUserID = New TextBox()
        Me.BtnAddWaterUser = New Button()
        Me.BtnUserInfoChange = New Button()
        Me.LblAddUserOperateResult = New Label()
        Me.Label21 = New Label()
        Me.TxtUserCardNumber = New TextBox()
        Me.Label24 = New Label()
        Me.TxtUserCardStyle = New TextBox()
        Me.Label25 = New Label()
        Me.TxtUserCardTerminalNumber = New TextBox()
        Me.Label22 = New Label()
        Me.TxtUserCardWellNumber = New TextBox()
        Me.Label23 = New Label()
        Me.TxtUserCardStatus = New TextBox()
        Me.Label2 = New Label()
        Me.TxtUserCardYears = New TextBox()
        Me.Label3 = New Label()
        Me.TxtUserCardLand = New TextBox()
        Me.Label47 = New Label()
        Me.TxtUserCardOverage = New TextBox()
        Me.Label48 = New Label()
        Me.TxtUserCardUsedWater = New TextBox()
        Me.Label45 = New Label()
        Me.TxtUserCardUsedElectricity = New TextBox()
        Me.Label46 = New Label()
        Me.TxtUserCardUsedTime = New TextBox()
        Me.Label28 = New Label()
        Me.TxtUserCardLastOverage = New TextBox()
        Me.Label27 = New Label()
        Me.TxtUserCardLastUsedWater = New TextBox()
        Me.Label26 = New Label()
        Me.TxtUserCardLastUsedElectricity = New TextBox()
        Me.Label38 = New Label()
        Me.TxtUserCardLastUsedTime = New TextBox()
        Me.BtnReadCardInformation = New Button()
        Me.BtnCardRecharge = New Button()
        Me.BtnCardLogout = New Button()
        Me.BtnUnLocked = New Button()
        Me.BtnRefresh = New Button()
        Me.BtnCardRechargeRecord = New Button()
        Me.BtnCardUsedRecard = New Button()
        Me.GBRecharge = New GroupBox()
        Me.Label49 = New Label()
        Me.TxtUserCardRecharge = New TextBox()
        Me.BtnUserCardRecharge = New Button()
        Me.LblMbh = New Label()
        Me.TxtMbh = New TextBox()
        Me.BtnBuKa = New Button()
        Me.LblLuJing = New Label()
        Me.TxtLuJing = New TextBox()
        Me.BtnOpen = New Button()
        Me.LblCheck = New Label()
        Me.LblUserCardResult = New Label()
        Me.Label20 = New Label()
        Me.TxtNewUserCardNumber = New TextBox()
        Me.Label86 = New Label()
        Me.CmbUserCardStyle = New ComboBox()
        Me.Label110 = New Label()
        Me.CmbNewUserCardTerminal = New ComboBox()
        Me.Label111 = New Label()
        Me.CmbNewUserCardUser = New ComboBox()
        Me.Label112 = New Label()
        Me.TxtCardLand = New TextBox()
        Me.BtnCreadNewUserCard = New Button()
        Me.LblAddNewCardOperateResult = New Label()
        Me.Label37 = New Label()
        Me.TxtSetCardNumber = New TextBox()
        Me.Label36 = New Label()
        Me.TxtSetCardStyle = New TextBox()
        Me.Label34 = New Label()
        Me.TxtUserCardMothed = New TextBox()
        Me.Label12 = New Label()
        Me.TxtSetCardPressRange = New TextBox()
        Me.Label32 = New Label()
        Me.TxtSetCardYeweiRange = New TextBox()
        Me.Label31 = New Label()
        Me.TxtSetCardWaterUpper = New TextBox()
        Me.Label30 = New Label()
        Me.TxtSetCardElectricityUpper = New TextBox()
        Me.Label4 = New Label()
        Me.CmbPump = New ComboBox()
        Me.Label93 = New Label()
        Me.CmbTime = New ComboBox()
        Me.Label94 = New Label()
        Me.CmbUpperCount = New ComboBox()
        Me.Label95 = New Label()
        Me.TxtSetWaterLadder1 = New TextBox()
        Me.Label96 = New Label()
        Me.TxtSetWaterLadder2 = New TextBox()
        Me.Label97 = New Label()
        Me.TxtSetWaterLadder3 = New TextBox()
        Me.Label98 = New Label()
        Me.TxtSetWaterLadder4 = New TextBox()
        Me.Label99 = New Label()
        Me.TxtSetWaterPrice1 = New TextBox()
        Me.Label100 = New Label()
        Me.TxtSetWaterPrice2 = New TextBox()
        Me.Label101 = New Label()
        Me.TxtSetWaterPrice3 = New TextBox()
        Me.Label102 = New Label()
        Me.TxtSetWaterPrice4 = New TextBox()
        Me.Label103 = New Label()
        Me.TxtVolLower = New TextBox()
        Me.Label104 = New Label()
        Me.TxtVolUpper = New TextBox()
        Me.Label105 = New Label()
        Me.TxtSetElectricityLadder1 = New TextBox()
        Me.Label113 = New Label()
        Me.TxtSetElectricityLadder2 = New TextBox()
        Me.Label114 = New Label()
        Me.TxtSetElectricityLadder3 = New TextBox()
        Me.Label115 = New Label()
        Me.TxtSetElectricityLadder4 = New TextBox()
        Me.Label29 = New Label()
        Me.TxtSetElectricityPrice1 = New TextBox()
        Me.Label33 = New Label()
        Me.TxtSetElectricityPrice2 = New TextBox()
        Me.Label19 = New Label()
        Me.TxtSetElectricityPrice3 = New TextBox()
        Me.Label16 = New Label()
        Me.TxtSetElectricityPrice4 = New TextBox()
        Me.Label120 = New Label()
        Me.TxtDanWeiXiShu = New TextBox()
        Me.Label122 = New Label()
        Me.TxtLineLength = New TextBox()
        Me.BtnCreatNewSetCard = New Button()
        Me.BtnGetSetCardInfo = New Button()
        Me.BtnSetCardChange = New Button()
        Me.LblSettingCardOperateResult = New Label()
        Me.DgvUserCard = New DataGridView()
        Me.Column1 = New DataGridViewTextBoxColumn()
        Me.Column2 = New DataGridViewTextBoxColumn()
        Me.Column3 = New DataGridViewTextBoxColumn()
        Me.Column4 = New DataGridViewTextBoxColumn()
        Me.Column5 = New DataGridViewTextBoxColumn()
        Me.Column6 = New DataGridViewTextBoxColumn()
        Me.Column7 = New DataGridViewTextBoxColumn()
        Me.Column8 = New DataGridViewTextBoxColumn()
        Me.Column9 = New DataGridViewTextBoxColumn()
        Me.Column10 = New DataGridViewTextBoxColumn()
        Me.Column14 = New DataGridViewTextBoxColumn()
        Me.Column15 = New DataGridViewTextBoxColumn()
        Me.Column26 = New DataGridViewTextBoxColumn()
        Me.DgvAllTerminal = New DataGridView()
        Me.DataGridViewTextBoxColumn1 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New DataGridViewTextBoxColumn()
        Me.Column12 = New DataGridViewTextBoxColumn()
        Me.Column13 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New DataGridViewTextBoxColumn()
        Me.Column11 = New DataGridViewTextBoxColumn()
        Me.DgvAllWaterUser = New DataGridView()
        Me.DataGridViewTextBoxColumn13 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New DataGridViewTextBoxColumn()
        Me.DgvCheck = New DataGridView()
        Me.DataGridViewTextBoxColumn9 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn29 = New DataGridViewTextBoxColumn()
        Me.DGVCardRechargeRecard = New DataGridView()
        Me.DataGridViewTextBoxColumn33 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn35 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn34 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn36 = New DataGridViewTextBoxColumn()
        Me.DGVCardUsedRecard = New DataGridView()
        Me.Column16 = New DataGridViewTextBoxColumn()
        Me.Column17 = New DataGridViewTextBoxColumn()
        Me.Column18 = New DataGridViewTextBoxColumn()
        Me.Column19 = New DataGridViewTextBoxColumn()
        Me.Column20 = New DataGridViewTextBoxColumn()
        Me.Column21 = New DataGridViewTextBoxColumn()
        Me.Column22 = New DataGridViewTextBoxColumn()
        Me.Column23 = New DataGridViewTextBoxColumn()
        Me.Column24 = New DataGridViewTextBoxColumn()
        Me.Column25 = New DataGridViewTextBoxColumn()
        Me.Column27 = New DataGridViewTextBoxColumn()
        Me.Column28 = New DataGridViewTextBoxColumn()
        Me.Column29 = New DataGridViewTextBoxColumn()
        Me.Column30 = New DataGridViewTextBoxColumn()
        Me.Column31 = New DataGridViewTextBoxColumn()
        Me.Column32 = New DataGridViewTextBoxColumn()
        Me.Column33 = New DataGridViewTextBoxColumn()
        Me.Column34 = New DataGridViewTextBoxColumn()
        Me.Column35 = New DataGridViewTextBoxColumn()
        Me.Column38 = New DataGridViewTextBoxColumn()
        Me.DGVAlarmRechard = New DataGridView()
        Me.DataGridViewTextBoxColumn57 = New DataGridViewTextBoxColumn()
        Me.Column36 = New DataGridViewTextBoxColumn()
        Me.Column37 = New DataGridViewTextBoxColumn()
        Me.Column39 = New DataGridViewTextBoxColumn()
        Me.Column40 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn40 = New DataGridViewTextBoxColumn()
        Me.ContextMenuStripUserList = New ContextMenuStrip(Me.components)
        Me.修改ToolStripMenuItem = New ToolStripMenuItem()
        Me.注销用户ToolStripMenuItem = New ToolStripMenuItem()
        Me.解除禁用ToolStripMenuItem1 = New ToolStripMenuItem()
        Me.查看卡片ToolStripMenuItem = New ToolStripMenuItem()
        Me.ContextMenuStripCard = New ContextMenuStrip(Me.components)
        Me.挂失卡片ToolStripMenuItem = New ToolStripMenuItem()
        Me.取消挂失ToolStripMenuItem = New ToolStripMenuItem()
        Me.注销卡片ToolStripMenuItem = New ToolStripMenuItem()
        Me.补卡ToolStripMenuItem = New ToolStripMenuItem()
        Me.查询充值记录ToolStripMenuItem = New ToolStripMenuItem()
        Me.查询使用记录ToolStripMenuItem = New ToolStripMenuItem()
        Me.ContextMenuStripCheck = New ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New ToolStripMenuItem()
        Me.解除禁用ToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New ToolStripMenuItem()
        Me.ContextMenuStripRechargeRecard = New ContextMenuStrip(Me.components)
        Me.退出ToolStripMenuItem = New ToolStripMenuItem()
        Me.ContextMenuStripUsedRecard = New ContextMenuStrip(Me.components)
        Me.退出ToolStripMenuItem4 = New ToolStripMenuItem()
        Me.TimerCardReaderConnection = New Timer(Me.components)
        Me.TimerListUpdate = New Timer(Me.components)
        Me.OFDCheck = New OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.TabAll.SuspendLayout()
        Me.TabAddNewUser.SuspendLayout()
        Me.TabUserCardOperate.SuspendLayout()
        Me.TabAllCardList.SuspendLayout()
        Me.TabAllTerminal.SuspendLayout()
        Me.TabAllWaterUser.SuspendLayout()
        Me.TabAddNewUserCard.SuspendLayout()
        Me.TabSettingCard.SuspendLayout()
        Me.TabCheck.SuspendLayout()
        Me.TabCardRechargeRecard.SuspendLayout()
        Me.TabCardUsedRecard.SuspendLayout()
        Me.TabAlarmRechard.SuspendLayout()
        Me.GBRecharge.SuspendLayout()
        CType(Me.DgvUserCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvAllTerminal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvAllWaterUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVCardRechargeRecard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVCardUsedRecard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVAlarmRechard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripUserList.SuspendLayout()
        Me.ContextMenuStripCard.SuspendLayout()
        Me.ContextMenuStripCheck.SuspendLayout()
        Me.ContextMenuStripRechargeRecard.SuspendLayout()
        Me.ContextMenuStripUsedRecard.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New ToolStripItem() {Me.重新登录ToolStripMenuItem})
        Me.MenuStrip1.Location = New Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New Size(1200, 25)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Controls.Add(Me.LblCommStaues)
        Me.groupBox1.Location = New Point(12, 30)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New Size(220, 50)
        Me.groupBox1.TabIndex = 1
        Me.groupBox1.Text = "读卡器"
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.label7)
        Me.groupBox2.Controls.Add(Me.LblLoginUserName)
        Me.groupBox2.Controls.Add(Me.label9)
        Me.groupBox2.Controls.Add(Me.LblLoginAreaName)
        Me.groupBox2.Controls.Add(Me.label13)
        Me.groupBox2.Controls.Add(Me.LblLoginTerminalAmount)
        Me.groupBox2.Controls.Add(Me.Label35)
        Me.groupBox2.Controls.Add(Me.LblMethod)
        Me.groupBox2.Location = New Point(12, 85)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New Size(220, 110)
        Me.groupBox2.TabIndex = 2
        Me.groupBox2.Text = "登录信息"
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.BtnAddUser)
        Me.groupBox3.Controls.Add(Me.BtnAllWaterUser)
        Me.groupBox3.Controls.Add(Me.BtnAllTerminal)
        Me.groupBox3.Controls.Add(Me.BtnAddNewUserCard)
        Me.groupBox3.Controls.Add(Me.btnCardOperate)
        Me.groupBox3.Controls.Add(Me.BtnCreatSettingCard)
        Me.groupBox3.Controls.Add(Me.BtnAlarmRechard)
        Me.groupBox3.Controls.Add(Me.BtnClearUserCard)
        Me.groupBox3.Controls.Add(Me.BtnClearSetCard)
        Me.groupBox3.Controls.Add(Me.Button1)
        Me.groupBox3.Location = New Point(12, 200)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New Size(220, 305)
        Me.groupBox3.TabIndex = 3
        Me.groupBox3.Text = "功能菜单"
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me.label5)
        Me.groupBox4.Controls.Add(Me.TxtUserName)
        Me.groupBox4.Controls.Add(Me.label6)
        Me.groupBox4.Controls.Add(Me.TxtIdentityNumber)
        Me.groupBox4.Controls.Add(Me.label10)
        Me.groupBox4.Controls.Add(Me.TxtPhoneNumber)
        Me.groupBox4.Controls.Add(Me.Label39)
        Me.groupBox4.Controls.Add(Me.TxtDevMbh)
        Me.groupBox4.Controls.Add(Me.BtnCheck)
        Me.groupBox4.Location = New Point(12, 510)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New Size(220, 175)
        Me.groupBox4.TabIndex = 4
        Me.groupBox4.Text = "查询"
        '
        'TabAll
        '
        Me.TabAll.Controls.Add(Me.TabAddNewUser)
        Me.TabAll.Controls.Add(Me.TabUserCardOperate)
        Me.TabAll.Controls.Add(Me.TabAllCardList)
        Me.TabAll.Controls.Add(Me.TabAllTerminal)
        Me.TabAll.Controls.Add(Me.TabAllWaterUser)
        Me.TabAll.Controls.Add(Me.TabAddNewUserCard)
        Me.TabAll.Controls.Add(Me.TabSettingCard)
        Me.TabAll.Controls.Add(Me.TabCheck)
        Me.TabAll.Controls.Add(Me.TabCardRechargeRecard)
        Me.TabAll.Controls.Add(Me.TabCardUsedRecard)
        Me.TabAll.Controls.Add(Me.TabAlarmRechard)
        Me.TabAll.Location = New Point(240, 30)
        Me.TabAll.Name = "TabAll"
        Me.TabAll.SelectedIndex = 0
        Me.TabAll.Size = New Size(948, 720)
        Me.TabAll.TabIndex = 5
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New Point(10, 24)
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 0
        Me.label1.Text = "读卡器状态："
        '
        'LblCommStaues
        '
        Me.LblCommStaues.AutoSize = True
        Me.LblCommStaues.Location = New Point(90, 24)
        Me.LblCommStaues.Name = "LblCommStaues"
        Me.LblCommStaues.TabIndex = 1
        Me.LblCommStaues.Text = "读卡器未连接！"
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New Point(10, 22)
        Me.label7.Name = "label7"
        Me.label7.TabIndex = 0
        Me.label7.Text = "登录用户："
        '
        'LblLoginUserName
        '
        Me.LblLoginUserName.AutoSize = True
        Me.LblLoginUserName.Location = New Point(90, 22)
        Me.LblLoginUserName.Name = "LblLoginUserName"
        Me.LblLoginUserName.TabIndex = 1
        Me.LblLoginUserName.Text = "-"
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New Point(10, 44)
        Me.label9.Name = "label9"
        Me.label9.TabIndex = 2
        Me.label9.Text = "所属区域："
        '
        'LblLoginAreaName
        '
        Me.LblLoginAreaName.AutoSize = True
        Me.LblLoginAreaName.Location = New Point(90, 44)
        Me.LblLoginAreaName.Name = "LblLoginAreaName"
        Me.LblLoginAreaName.TabIndex = 3
        Me.LblLoginAreaName.Text = "-"
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New Point(10, 66)
        Me.label13.Name = "label13"
        Me.label13.TabIndex = 4
        Me.label13.Text = "终端数量："
        '
        'LblLoginTerminalAmount
        '
        Me.LblLoginTerminalAmount.AutoSize = True
        Me.LblLoginTerminalAmount.Location = New Point(90, 66)
        Me.LblLoginTerminalAmount.Name = "LblLoginTerminalAmount"
        Me.LblLoginTerminalAmount.TabIndex = 5
        Me.LblLoginTerminalAmount.Text = "-"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New Point(10, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "计费方式："
        '
        'LblMethod
        '
        Me.LblMethod.AutoSize = True
        Me.LblMethod.Location = New Point(90, 88)
        Me.LblMethod.Name = "LblMethod"
        Me.LblMethod.TabIndex = 7
        Me.LblMethod.Text = "-"
        '
        'BtnAddUser
        '
        Me.BtnAddUser.Location = New Point(10, 20)
        Me.BtnAddUser.Name = "BtnAddUser"
        Me.BtnAddUser.Size = New Size(200, 25)
        Me.BtnAddUser.TabIndex = 0
        Me.BtnAddUser.Text = "添加新用户"
        '
        'BtnAllWaterUser
        '
        Me.BtnAllWaterUser.Location = New Point(10, 48)
        Me.BtnAllWaterUser.Name = "BtnAllWaterUser"
        Me.BtnAllWaterUser.Size = New Size(200, 25)
        Me.BtnAllWaterUser.TabIndex = 1
        Me.BtnAllWaterUser.Text = "所有用水户"
        '
        'BtnAllTerminal
        '
        Me.BtnAllTerminal.Location = New Point(10, 76)
        Me.BtnAllTerminal.Name = "BtnAllTerminal"
        Me.BtnAllTerminal.Size = New Size(200, 25)
        Me.BtnAllTerminal.TabIndex = 2
        Me.BtnAllTerminal.Text = "所有终端"
        '
        'BtnAddNewUserCard
        '
        Me.BtnAddNewUserCard.Enabled = False
        Me.BtnAddNewUserCard.Location = New Point(10, 104)
        Me.BtnAddNewUserCard.Name = "BtnAddNewUserCard"
        Me.BtnAddNewUserCard.Size = New Size(200, 25)
        Me.BtnAddNewUserCard.TabIndex = 3
        Me.BtnAddNewUserCard.Text = "用户开卡"
        '
        'btnCardOperate
        '
        Me.btnCardOperate.Enabled = False
        Me.btnCardOperate.Location = New Point(10, 132)
        Me.btnCardOperate.Name = "btnCardOperate"
        Me.btnCardOperate.Size = New Size(200, 25)
        Me.btnCardOperate.TabIndex = 4
        Me.btnCardOperate.Text = "用户卡管理"
        '
        'BtnCreatSettingCard
        '
        Me.BtnCreatSettingCard.Location = New Point(10, 160)
        Me.BtnCreatSettingCard.Name = "BtnCreatSettingCard"
        Me.BtnCreatSettingCard.Size = New Size(200, 25)
        Me.BtnCreatSettingCard.TabIndex = 5
        Me.BtnCreatSettingCard.Text = "设置卡"
        '
        'BtnAlarmRechard
        '
        Me.BtnAlarmRechard.Location = New Point(10, 188)
        Me.BtnAlarmRechard.Name = "BtnAlarmRechard"
        Me.BtnAlarmRechard.Size = New Size(200, 25)
        Me.BtnAlarmRechard.TabIndex = 6
        Me.BtnAlarmRechard.Text = "报警记录"
        '
        'BtnClearUserCard
        '
        Me.BtnClearUserCard.Location = New Point(10, 216)
        Me.BtnClearUserCard.Name = "BtnClearUserCard"
        Me.BtnClearUserCard.Size = New Size(200, 25)
        Me.BtnClearUserCard.TabIndex = 7
        Me.BtnClearUserCard.Text = "清除用户卡数据"
        '
        'BtnClearSetCard
        '
        Me.BtnClearSetCard.Location = New Point(10, 244)
        Me.BtnClearSetCard.Name = "BtnClearSetCard"
        Me.BtnClearSetCard.Size = New Size(200, 25)
        Me.BtnClearSetCard.TabIndex = 8
        Me.BtnClearSetCard.Text = "清除设置卡数据"
        '
        'Button1
        '
        Me.Button1.Location = New Point(10, 272)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New Size(200, 25)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "用户卡清零"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New Point(8, 25)
        Me.label5.Name = "label5"
        Me.label5.TabIndex = 0
        Me.label5.Text = "用水户名称："
        '
        'TxtUserName
        '
        Me.TxtUserName.Location = New Point(85, 22)
        Me.TxtUserName.Name = "TxtUserName"
        Me.TxtUserName.Size = New Size(125, 21)
        Me.TxtUserName.TabIndex = 1
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New Point(8, 53)
        Me.label6.Name = "label6"
        Me.label6.TabIndex = 2
        Me.label6.Text = "身份证号码："
        '
        'TxtIdentityNumber
        '
        Me.TxtIdentityNumber.Location = New Point(85, 50)
        Me.TxtIdentityNumber.Name = "TxtIdentityNumber"
        Me.TxtIdentityNumber.Size = New Size(125, 21)
        Me.TxtIdentityNumber.TabIndex = 3
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New Point(8, 81)
        Me.label10.Name = "label10"
        Me.label10.TabIndex = 4
        Me.label10.Text = "联系电话："
        '
        'TxtPhoneNumber
        '
        Me.TxtPhoneNumber.Location = New Point(85, 78)
        Me.TxtPhoneNumber.Name = "TxtPhoneNumber"
        Me.TxtPhoneNumber.Size = New Size(125, 21)
        Me.TxtPhoneNumber.TabIndex = 5
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New Point(8, 109)
        Me.Label39.Name = "Label39"
        Me.Label39.TabIndex = 6
        Me.Label39.Text = "卡片编号："
        '
        'TxtDevMbh
        '
        Me.TxtDevMbh.Location = New Point(85, 106)
        Me.TxtDevMbh.Name = "TxtDevMbh"
        Me.TxtDevMbh.Size = New Size(125, 21)
        Me.TxtDevMbh.TabIndex = 7
        '
        'BtnCheck
        '
        Me.BtnCheck.Location = New Point(85, 138)
        Me.BtnCheck.Name = "BtnCheck"
        Me.BtnCheck.Size = New Size(125, 25)
        Me.BtnCheck.TabIndex = 8
        Me.BtnCheck.Text = "查询"
        '
        'TabAddNewUser
        '
        Me.TabAddNewUser.Controls.Add(Me.label11)
        Me.TabAddNewUser.Controls.Add(Me.TxtWaterUserName)
        Me.TabAddNewUser.Controls.Add(Me.label14)
        Me.TabAddNewUser.Controls.Add(Me.TxtWaterUserPhoneNumber)
        Me.TabAddNewUser.Controls.Add(Me.label15)
        Me.TabAddNewUser.Controls.Add(Me.TxtWaterUserAddress)
        Me.TabAddNewUser.Controls.Add(Me.label17)
        Me.TabAddNewUser.Controls.Add(Me.TxtWaterUserIdentityNumber)
        Me.TabAddNewUser.Controls.Add(Me.Label8)
        Me.TabAddNewUser.Controls.Add(Me.TxtWaterUserLandAmount)
        Me.TabAddNewUser.Controls.Add(Me.label18)
        Me.TabAddNewUser.Controls.Add(Me.TxtUserID)
        Me.TabAddNewUser.Controls.Add(Me.BtnAddWaterUser)
        Me.TabAddNewUser.Controls.Add(Me.BtnUserInfoChange)
        Me.TabAddNewUser.Controls.Add(Me.LblAddUserOperateResult)
        Me.TabAddNewUser.Location = New Point(4, 22)
        Me.TabAddNewUser.Name = "TabAddNewUser"
        Me.TabAddNewUser.Size = New Size(940, 694)
        Me.TabAddNewUser.TabIndex = 0
        Me.TabAddNewUser.Text = "添加新用户"
        '
        'TabUserCardOperate
        '
        Me.TabUserCardOperate.Controls.Add(Me.Label21)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardNumber)
        Me.TabUserCardOperate.Controls.Add(Me.Label24)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardStyle)
        Me.TabUserCardOperate.Controls.Add(Me.Label25)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardTerminalNumber)
        Me.TabUserCardOperate.Controls.Add(Me.Label22)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardWellNumber)
        Me.TabUserCardOperate.Controls.Add(Me.Label23)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardStatus)
        Me.TabUserCardOperate.Controls.Add(Me.Label2)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardYears)
        Me.TabUserCardOperate.Controls.Add(Me.Label3)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardLand)
        Me.TabUserCardOperate.Controls.Add(Me.Label47)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardOverage)
        Me.TabUserCardOperate.Controls.Add(Me.Label48)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardUsedWater)
        Me.TabUserCardOperate.Controls.Add(Me.Label45)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardUsedElectricity)
        Me.TabUserCardOperate.Controls.Add(Me.Label46)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardUsedTime)
        Me.TabUserCardOperate.Controls.Add(Me.Label28)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardLastOverage)
        Me.TabUserCardOperate.Controls.Add(Me.Label27)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardLastUsedWater)
        Me.TabUserCardOperate.Controls.Add(Me.Label26)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardLastUsedElectricity)
        Me.TabUserCardOperate.Controls.Add(Me.Label38)
        Me.TabUserCardOperate.Controls.Add(Me.TxtUserCardLastUsedTime)
        Me.TabUserCardOperate.Controls.Add(Me.BtnReadCardInformation)
        Me.TabUserCardOperate.Controls.Add(Me.BtnCardRecharge)
        Me.TabUserCardOperate.Controls.Add(Me.BtnCardLogout)
        Me.TabUserCardOperate.Controls.Add(Me.BtnUnLocked)
        Me.TabUserCardOperate.Controls.Add(Me.BtnRefresh)
        Me.TabUserCardOperate.Controls.Add(Me.BtnCardRechargeRecord)
        Me.TabUserCardOperate.Controls.Add(Me.BtnCardUsedRecard)
        Me.TabUserCardOperate.Controls.Add(Me.GBRecharge)
        Me.TabUserCardOperate.Controls.Add(Me.LblMbh)
        Me.TabUserCardOperate.Controls.Add(Me.TxtMbh)
        Me.TabUserCardOperate.Controls.Add(Me.BtnBuKa)
        Me.TabUserCardOperate.Controls.Add(Me.LblLuJing)
        Me.TabUserCardOperate.Controls.Add(Me.TxtLuJing)
        Me.TabUserCardOperate.Controls.Add(Me.BtnOpen)
        Me.TabUserCardOperate.Controls.Add(Me.LblCheck)
        Me.TabUserCardOperate.Controls.Add(Me.LblUserCardResult)
        Me.TabUserCardOperate.Location = New Point(4, 22)
        Me.TabUserCardOperate.Name = "TabUserCardOperate"
        Me.TabUserCardOperate.Size = New Size(940, 694)
        Me.TabUserCardOperate.TabIndex = 1
        Me.TabUserCardOperate.Text = "用户卡管理"
        '
        'TabAllCardList
        '
        Me.TabAllCardList.Controls.Add(Me.DgvUserCard)
        Me.TabAllCardList.Location = New Point(4, 22)
        Me.TabAllCardList.Name = "TabAllCardList"
        Me.TabAllCardList.Size = New Size(940, 694)
        Me.TabAllCardList.TabIndex = 2
        Me.TabAllCardList.Text = "已制卡列表信息"
        '
        'TabAllTerminal
        '
        Me.TabAllTerminal.Controls.Add(Me.DgvAllTerminal)
        Me.TabAllTerminal.Location = New Point(4, 22)
        Me.TabAllTerminal.Name = "TabAllTerminal"
        Me.TabAllTerminal.Size = New Size(940, 694)
        Me.TabAllTerminal.TabIndex = 3
        Me.TabAllTerminal.Text = "所有终端"
        '
        'TabAllWaterUser
        '
        Me.TabAllWaterUser.Controls.Add(Me.DgvAllWaterUser)
        Me.TabAllWaterUser.Location = New Point(4, 22)
        Me.TabAllWaterUser.Name = "TabAllWaterUser"
        Me.TabAllWaterUser.Size = New Size(940, 694)
        Me.TabAllWaterUser.TabIndex = 4
        Me.TabAllWaterUser.Text = "所有用水户"
        '
        'TabAddNewUserCard
        '
        Me.TabAddNewUserCard.Controls.Add(Me.Label20)
        Me.TabAddNewUserCard.Controls.Add(Me.TxtNewUserCardNumber)
        Me.TabAddNewUserCard.Controls.Add(Me.Label86)
        Me.TabAddNewUserCard.Controls.Add(Me.CmbUserCardStyle)
        Me.TabAddNewUserCard.Controls.Add(Me.Label110)
        Me.TabAddNewUserCard.Controls.Add(Me.CmbNewUserCardTerminal)
        Me.TabAddNewUserCard.Controls.Add(Me.Label111)
        Me.TabAddNewUserCard.Controls.Add(Me.CmbNewUserCardUser)
        Me.TabAddNewUserCard.Controls.Add(Me.Label112)
        Me.TabAddNewUserCard.Controls.Add(Me.TxtCardLand)
        Me.TabAddNewUserCard.Controls.Add(Me.BtnCreadNewUserCard)
        Me.TabAddNewUserCard.Controls.Add(Me.LblAddNewCardOperateResult)
        Me.TabAddNewUserCard.Location = New Point(4, 22)
        Me.TabAddNewUserCard.Name = "TabAddNewUserCard"
        Me.TabAddNewUserCard.Size = New Size(940, 694)
        Me.TabAddNewUserCard.TabIndex = 5
        Me.TabAddNewUserCard.Text = "写户卡"
        '
        'TabSettingCard
        '
        Me.TabSettingCard.Controls.Add(Me.Label37)
        Me.TabSettingCard.Controls.Add(Me.TxtSetCardNumber)
        Me.TabSettingCard.Controls.Add(Me.Label36)
        Me.TabSettingCard.Controls.Add(Me.TxtSetCardStyle)
        Me.TabSettingCard.Controls.Add(Me.Label34)
        Me.TabSettingCard.Controls.Add(Me.TxtUserCardMothed)
        Me.TabSettingCard.Controls.Add(Me.Label12)
        Me.TabSettingCard.Controls.Add(Me.TxtSetCardPressRange)
        Me.TabSettingCard.Controls.Add(Me.Label32)
        Me.TabSettingCard.Controls.Add(Me.TxtSetCardYeweiRange)
        Me.TabSettingCard.Controls.Add(Me.Label31)
        Me.TabSettingCard.Controls.Add(Me.TxtSetCardWaterUpper)
        Me.TabSettingCard.Controls.Add(Me.Label30)
        Me.TabSettingCard.Controls.Add(Me.TxtSetCardElectricityUpper)
        Me.TabSettingCard.Controls.Add(Me.Label4)
        Me.TabSettingCard.Controls.Add(Me.CmbPump)
        Me.TabSettingCard.Controls.Add(Me.Label93)
        Me.TabSettingCard.Controls.Add(Me.CmbTime)
        Me.TabSettingCard.Controls.Add(Me.Label94)
        Me.TabSettingCard.Controls.Add(Me.CmbUpperCount)
        Me.TabSettingCard.Controls.Add(Me.Label95)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterLadder1)
        Me.TabSettingCard.Controls.Add(Me.Label96)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterLadder2)
        Me.TabSettingCard.Controls.Add(Me.Label97)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterLadder3)
        Me.TabSettingCard.Controls.Add(Me.Label98)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterLadder4)
        Me.TabSettingCard.Controls.Add(Me.Label99)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterPrice1)
        Me.TabSettingCard.Controls.Add(Me.Label100)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterPrice2)
        Me.TabSettingCard.Controls.Add(Me.Label101)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterPrice3)
        Me.TabSettingCard.Controls.Add(Me.Label102)
        Me.TabSettingCard.Controls.Add(Me.TxtSetWaterPrice4)
        Me.TabSettingCard.Controls.Add(Me.Label103)
        Me.TabSettingCard.Controls.Add(Me.TxtVolLower)
        Me.TabSettingCard.Controls.Add(Me.Label104)
        Me.TabSettingCard.Controls.Add(Me.TxtVolUpper)
        Me.TabSettingCard.Controls.Add(Me.Label105)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityLadder1)
        Me.TabSettingCard.Controls.Add(Me.Label113)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityLadder2)
        Me.TabSettingCard.Controls.Add(Me.Label114)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityLadder3)
        Me.TabSettingCard.Controls.Add(Me.Label115)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityLadder4)
        Me.TabSettingCard.Controls.Add(Me.Label29)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityPrice1)
        Me.TabSettingCard.Controls.Add(Me.Label33)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityPrice2)
        Me.TabSettingCard.Controls.Add(Me.Label19)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityPrice3)
        Me.TabSettingCard.Controls.Add(Me.Label16)
        Me.TabSettingCard.Controls.Add(Me.TxtSetElectricityPrice4)
        Me.TabSettingCard.Controls.Add(Me.Label120)
        Me.TabSettingCard.Controls.Add(Me.TxtDanWeiXiShu)
        Me.TabSettingCard.Controls.Add(Me.Label122)
        Me.TabSettingCard.Controls.Add(Me.TxtLineLength)
        Me.TabSettingCard.Controls.Add(Me.BtnCreatNewSetCard)
        Me.TabSettingCard.Controls.Add(Me.BtnGetSetCardInfo)
        Me.TabSettingCard.Controls.Add(Me.BtnSetCardChange)
        Me.TabSettingCard.Controls.Add(Me.LblSettingCardOperateResult)
        Me.TabSettingCard.Location = New Point(4, 22)
        Me.TabSettingCard.Name = "TabSettingCard"
        Me.TabSettingCard.Size = New Size(940, 694)
        Me.TabSettingCard.TabIndex = 6
        Me.TabSettingCard.Text = "参数卡"
        '
        'TabCheck
        '
        Me.TabCheck.Controls.Add(Me.DgvCheck)
        Me.TabCheck.Location = New Point(4, 22)
        Me.TabCheck.Name = "TabCheck"
        Me.TabCheck.Size = New Size(940, 694)
        Me.TabCheck.TabIndex = 7
        Me.TabCheck.Text = "检查用户"
        '
        'TabCardRechargeRecard
        '
        Me.TabCardRechargeRecard.Controls.Add(Me.DGVCardRechargeRecard)
        Me.TabCardRechargeRecard.Location = New Point(4, 22)
        Me.TabCardRechargeRecard.Name = "TabCardRechargeRecard"
        Me.TabCardRechargeRecard.Size = New Size(940, 694)
        Me.TabCardRechargeRecard.TabIndex = 8
        Me.TabCardRechargeRecard.Text = "充值记录"
        '
        'TabCardUsedRecard
        '
        Me.TabCardUsedRecard.Controls.Add(Me.DGVCardUsedRecard)
        Me.TabCardUsedRecard.Location = New Point(4, 22)
        Me.TabCardUsedRecard.Name = "TabCardUsedRecard"
        Me.TabCardUsedRecard.Size = New Size(940, 694)
        Me.TabCardUsedRecard.TabIndex = 9
        Me.TabCardUsedRecard.Text = "使用记录"
        '
        'TabAlarmRechard
        '
        Me.TabAlarmRechard.Controls.Add(Me.DGVAlarmRechard)
        Me.TabAlarmRechard.Location = New Point(4, 22)
        Me.TabAlarmRechard.Name = "TabAlarmRechard"
        Me.TabAlarmRechard.Size = New Size(940, 694)
        Me.TabAlarmRechard.TabIndex = 10
        Me.TabAlarmRechard.Text = "报警记录"
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New Point(20, 23)
        Me.label11.Name = "label11"
        Me.label11.TabIndex = 0
        Me.label11.Text = "用水户名称："
        '
        'TxtWaterUserName
        '
        Me.TxtWaterUserName.Location = New Point(130, 20)
        Me.TxtWaterUserName.Name = "TxtWaterUserName"
        Me.TxtWaterUserName.Size = New Size(250, 21)
        Me.TxtWaterUserName.TabIndex = 1
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New Point(20, 55)
        Me.label14.Name = "label14"
        Me.label14.TabIndex = 2
        Me.label14.Text = "联系电话："
        '
        'TxtWaterUserPhoneNumber
        '
        Me.TxtWaterUserPhoneNumber.Location = New Point(130, 52)
        Me.TxtWaterUserPhoneNumber.Name = "TxtWaterUserPhoneNumber"
        Me.TxtWaterUserPhoneNumber.Size = New Size(250, 21)
        Me.TxtWaterUserPhoneNumber.TabIndex = 3
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New Point(20, 87)
        Me.label15.Name = "label15"
        Me.label15.TabIndex = 4
        Me.label15.Text = "详细居住地址："
        '
        'TxtWaterUserAddress
        '
        Me.TxtWaterUserAddress.Location = New Point(130, 84)
        Me.TxtWaterUserAddress.Name = "TxtWaterUserAddress"
        Me.TxtWaterUserAddress.Size = New Size(250, 21)
        Me.TxtWaterUserAddress.TabIndex = 5
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New Point(20, 119)
        Me.label17.Name = "label17"
        Me.label17.TabIndex = 6
        Me.label17.Text = "身份证号码："
        '
        'TxtWaterUserIdentityNumber
        '
        Me.TxtWaterUserIdentityNumber.Location = New Point(130, 116)
        Me.TxtWaterUserIdentityNumber.Name = "TxtWaterUserIdentityNumber"
        Me.TxtWaterUserIdentityNumber.Size = New Size(250, 21)
        Me.TxtWaterUserIdentityNumber.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New Point(20, 151)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "土地总亩数："
        '
        'TxtWaterUserLandAmount
        '
        Me.TxtWaterUserLandAmount.Location = New Point(130, 148)
        Me.TxtWaterUserLandAmount.Name = "TxtWaterUserLandAmount"
        Me.TxtWaterUserLandAmount.Size = New Size(250, 21)
        Me.TxtWaterUserLandAmount.TabIndex = 9
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Location = New Point(20, 183)
        Me.label18.Name = "label18"
        Me.label18.TabIndex = 10
        Me.label18.Text = "用户编号："
        '
        'TxtUserID
        '
        Me.TxtUserID.Location = New Point(130, 180)
        Me.TxtUserID.Name = "TxtUserID"
        Me.TxtUserID.ReadOnly = True
        Me.TxtUserID.Size = New Size(250, 21)
        Me.TxtUserID.TabIndex = 11
        '
        'BtnAddWaterUser
        '
        Me.BtnAddWaterUser.Location = New Point(130, 220)
        Me.BtnAddWaterUser.Name = "BtnAddWaterUser"
        Me.BtnAddWaterUser.Size = New Size(120, 25)
        Me.BtnAddWaterUser.TabIndex = 12
        Me.BtnAddWaterUser.Text = "添加用水户"
        '
        'BtnUserInfoChange
        '
        Me.BtnUserInfoChange.Location = New Point(260, 220)
        Me.BtnUserInfoChange.Name = "BtnUserInfoChange"
        Me.BtnUserInfoChange.Size = New Size(120, 25)
        Me.BtnUserInfoChange.TabIndex = 13
        Me.BtnUserInfoChange.Text = "修改用水户信息"
        Me.BtnUserInfoChange.Visible = False
        '
        'LblAddUserOperateResult
        '
        Me.LblAddUserOperateResult.AutoSize = True
        Me.LblAddUserOperateResult.Location = New Point(20, 265)
        Me.LblAddUserOperateResult.Name = "LblAddUserOperateResult"
        Me.LblAddUserOperateResult.TabIndex = 14
        Me.LblAddUserOperateResult.Text = ""
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New Point(20, 23)
        Me.Label21.Name = "Label21"
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "卡号："
        '
        'TxtUserCardNumber
        '
        Me.TxtUserCardNumber.Location = New Point(110, 20)
        Me.TxtUserCardNumber.Name = "TxtUserCardNumber"
        Me.TxtUserCardNumber.ReadOnly = True
        Me.TxtUserCardNumber.Size = New Size(150, 21)
        Me.TxtUserCardNumber.TabIndex = 1
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New Point(20, 55)
        Me.Label24.Name = "Label24"
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "卡片类型："
        '
        'TxtUserCardStyle
        '
        Me.TxtUserCardStyle.Location = New Point(110, 52)
        Me.TxtUserCardStyle.Name = "TxtUserCardStyle"
        Me.TxtUserCardStyle.ReadOnly = True
        Me.TxtUserCardStyle.Size = New Size(150, 21)
        Me.TxtUserCardStyle.TabIndex = 3
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New Point(20, 87)
        Me.Label25.Name = "Label25"
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "终端编号："
        '
        'TxtUserCardTerminalNumber
        '
        Me.TxtUserCardTerminalNumber.Location = New Point(110, 84)
        Me.TxtUserCardTerminalNumber.Name = "TxtUserCardTerminalNumber"
        Me.TxtUserCardTerminalNumber.ReadOnly = True
        Me.TxtUserCardTerminalNumber.Size = New Size(150, 21)
        Me.TxtUserCardTerminalNumber.TabIndex = 5
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New Point(20, 119)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "机井编号："
        '
        'TxtUserCardWellNumber
        '
        Me.TxtUserCardWellNumber.Location = New Point(110, 116)
        Me.TxtUserCardWellNumber.Name = "TxtUserCardWellNumber"
        Me.TxtUserCardWellNumber.ReadOnly = True
        Me.TxtUserCardWellNumber.Size = New Size(150, 21)
        Me.TxtUserCardWellNumber.TabIndex = 7
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New Point(20, 151)
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "卡片状态："
        '
        'TxtUserCardStatus
        '
        Me.TxtUserCardStatus.Location = New Point(110, 148)
        Me.TxtUserCardStatus.Name = "TxtUserCardStatus"
        Me.TxtUserCardStatus.ReadOnly = True
        Me.TxtUserCardStatus.Size = New Size(150, 21)
        Me.TxtUserCardStatus.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New Point(20, 183)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "年份："
        '
        'TxtUserCardYears
        '
        Me.TxtUserCardYears.Location = New Point(110, 180)
        Me.TxtUserCardYears.Name = "TxtUserCardYears"
        Me.TxtUserCardYears.ReadOnly = True
        Me.TxtUserCardYears.Size = New Size(150, 21)
        Me.TxtUserCardYears.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New Point(20, 215)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "土地亩数："
        '
        'TxtUserCardLand
        '
        Me.TxtUserCardLand.Location = New Point(110, 212)
        Me.TxtUserCardLand.Name = "TxtUserCardLand"
        Me.TxtUserCardLand.ReadOnly = True
        Me.TxtUserCardLand.Size = New Size(150, 21)
        Me.TxtUserCardLand.TabIndex = 13
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New Point(290, 23)
        Me.Label47.Name = "Label47"
        Me.Label47.TabIndex = 14
        Me.Label47.Text = "卡内余额："
        '
        'TxtUserCardOverage
        '
        Me.TxtUserCardOverage.Location = New Point(390, 20)
        Me.TxtUserCardOverage.Name = "TxtUserCardOverage"
        Me.TxtUserCardOverage.ReadOnly = True
        Me.TxtUserCardOverage.Size = New Size(150, 21)
        Me.TxtUserCardOverage.TabIndex = 15
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New Point(290, 55)
        Me.Label48.Name = "Label48"
        Me.Label48.TabIndex = 16
        Me.Label48.Text = "已用水量："
        '
        'TxtUserCardUsedWater
        '
        Me.TxtUserCardUsedWater.Location = New Point(390, 52)
        Me.TxtUserCardUsedWater.Name = "TxtUserCardUsedWater"
        Me.TxtUserCardUsedWater.ReadOnly = True
        Me.TxtUserCardUsedWater.Size = New Size(150, 21)
        Me.TxtUserCardUsedWater.TabIndex = 17
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New Point(290, 87)
        Me.Label45.Name = "Label45"
        Me.Label45.TabIndex = 18
        Me.Label45.Text = "已用电量："
        '
        'TxtUserCardUsedElectricity
        '
        Me.TxtUserCardUsedElectricity.Location = New Point(390, 84)
        Me.TxtUserCardUsedElectricity.Name = "TxtUserCardUsedElectricity"
        Me.TxtUserCardUsedElectricity.ReadOnly = True
        Me.TxtUserCardUsedElectricity.Size = New Size(150, 21)
        Me.TxtUserCardUsedElectricity.TabIndex = 19
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New Point(290, 119)
        Me.Label46.Name = "Label46"
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "已用时间："
        '
        'TxtUserCardUsedTime
        '
        Me.TxtUserCardUsedTime.Location = New Point(390, 116)
        Me.TxtUserCardUsedTime.Name = "TxtUserCardUsedTime"
        Me.TxtUserCardUsedTime.ReadOnly = True
        Me.TxtUserCardUsedTime.Size = New Size(150, 21)
        Me.TxtUserCardUsedTime.TabIndex = 21
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New Point(290, 151)
        Me.Label28.Name = "Label28"
        Me.Label28.TabIndex = 22
        Me.Label28.Text = "上次余额："
        '
        'TxtUserCardLastOverage
        '
        Me.TxtUserCardLastOverage.Location = New Point(390, 148)
        Me.TxtUserCardLastOverage.Name = "TxtUserCardLastOverage"
        Me.TxtUserCardLastOverage.ReadOnly = True
        Me.TxtUserCardLastOverage.Size = New Size(150, 21)
        Me.TxtUserCardLastOverage.TabIndex = 23
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New Point(290, 183)
        Me.Label27.Name = "Label27"
        Me.Label27.TabIndex = 24
        Me.Label27.Text = "上次用水量："
        '
        'TxtUserCardLastUsedWater
        '
        Me.TxtUserCardLastUsedWater.Location = New Point(390, 180)
        Me.TxtUserCardLastUsedWater.Name = "TxtUserCardLastUsedWater"
        Me.TxtUserCardLastUsedWater.ReadOnly = True
        Me.TxtUserCardLastUsedWater.Size = New Size(150, 21)
        Me.TxtUserCardLastUsedWater.TabIndex = 25
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New Point(290, 215)
        Me.Label26.Name = "Label26"
        Me.Label26.TabIndex = 26
        Me.Label26.Text = "上次用电量："
        '
        'TxtUserCardLastUsedElectricity
        '
        Me.TxtUserCardLastUsedElectricity.Location = New Point(390, 212)
        Me.TxtUserCardLastUsedElectricity.Name = "TxtUserCardLastUsedElectricity"
        Me.TxtUserCardLastUsedElectricity.ReadOnly = True
        Me.TxtUserCardLastUsedElectricity.Size = New Size(150, 21)
        Me.TxtUserCardLastUsedElectricity.TabIndex = 27
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New Point(290, 247)
        Me.Label38.Name = "Label38"
        Me.Label38.TabIndex = 28
        Me.Label38.Text = "上次使用时间："
        '
        'TxtUserCardLastUsedTime
        '
        Me.TxtUserCardLastUsedTime.Location = New Point(390, 244)
        Me.TxtUserCardLastUsedTime.Name = "TxtUserCardLastUsedTime"
        Me.TxtUserCardLastUsedTime.ReadOnly = True
        Me.TxtUserCardLastUsedTime.Size = New Size(150, 21)
        Me.TxtUserCardLastUsedTime.TabIndex = 29
        '
        'BtnReadCardInformation
        '
        Me.BtnReadCardInformation.Location = New Point(600, 18)
        Me.BtnReadCardInformation.Name = "BtnReadCardInformation"
        Me.BtnReadCardInformation.Size = New Size(120, 25)
        Me.BtnReadCardInformation.TabIndex = 30
        Me.BtnReadCardInformation.Text = "读取卡片信息"
        '
        'BtnCardRecharge
        '
        Me.BtnCardRecharge.Location = New Point(600, 50)
        Me.BtnCardRecharge.Name = "BtnCardRecharge"
        Me.BtnCardRecharge.Size = New Size(120, 25)
        Me.BtnCardRecharge.TabIndex = 31
        Me.BtnCardRecharge.Text = "充值"
        '
        'BtnCardLogout
        '
        Me.BtnCardLogout.Location = New Point(600, 82)
        Me.BtnCardLogout.Name = "BtnCardLogout"
        Me.BtnCardLogout.Size = New Size(120, 25)
        Me.BtnCardLogout.TabIndex = 32
        Me.BtnCardLogout.Text = "注销卡片"
        '
        'BtnUnLocked
        '
        Me.BtnUnLocked.Location = New Point(600, 114)
        Me.BtnUnLocked.Name = "BtnUnLocked"
        Me.BtnUnLocked.Size = New Size(120, 25)
        Me.BtnUnLocked.TabIndex = 33
        Me.BtnUnLocked.Text = "解锁"
        '
        'BtnRefresh
        '
        Me.BtnRefresh.Location = New Point(600, 146)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New Size(120, 25)
        Me.BtnRefresh.TabIndex = 34
        Me.BtnRefresh.Text = "刷新卡片"
        '
        'BtnCardRechargeRecord
        '
        Me.BtnCardRechargeRecord.Location = New Point(600, 178)
        Me.BtnCardRechargeRecord.Name = "BtnCardRechargeRecord"
        Me.BtnCardRechargeRecord.Size = New Size(120, 25)
        Me.BtnCardRechargeRecord.TabIndex = 35
        Me.BtnCardRechargeRecord.Text = "充值记录"
        '
        'BtnCardUsedRecard
        '
        Me.BtnCardUsedRecard.Location = New Point(600, 210)
        Me.BtnCardUsedRecard.Name = "BtnCardUsedRecard"
        Me.BtnCardUsedRecard.Size = New Size(120, 25)
        Me.BtnCardUsedRecard.TabIndex = 36
        Me.BtnCardUsedRecard.Text = "使用记录"
        '
        'GBRecharge
        '
        Me.GBRecharge.Controls.Add(Me.Label49)
        Me.GBRecharge.Controls.Add(Me.TxtUserCardRecharge)
        Me.GBRecharge.Controls.Add(Me.BtnUserCardRecharge)
        Me.GBRecharge.Location = New Point(20, 280)
        Me.GBRecharge.Name = "GBRecharge"
        Me.GBRecharge.Size = New Size(420, 55)
        Me.GBRecharge.TabIndex = 37
        Me.GBRecharge.Text = "充值"
        Me.GBRecharge.Visible = False
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New Point(10, 25)
        Me.Label49.Name = "Label49"
        Me.Label49.TabIndex = 0
        Me.Label49.Text = "充值金额："
        '
        'TxtUserCardRecharge
        '
        Me.TxtUserCardRecharge.Location = New Point(90, 22)
        Me.TxtUserCardRecharge.Name = "TxtUserCardRecharge"
        Me.TxtUserCardRecharge.Size = New Size(150, 21)
        Me.TxtUserCardRecharge.TabIndex = 1
        '
        'BtnUserCardRecharge
        '
        Me.BtnUserCardRecharge.Location = New Point(260, 20)
        Me.BtnUserCardRecharge.Name = "BtnUserCardRecharge"
        Me.BtnUserCardRecharge.Size = New Size(100, 25)
        Me.BtnUserCardRecharge.TabIndex = 2
        Me.BtnUserCardRecharge.Text = "确认充值"
        '
        'LblMbh
        '
        Me.LblMbh.AutoSize = True
        Me.LblMbh.Location = New Point(20, 353)
        Me.LblMbh.Name = "LblMbh"
        Me.LblMbh.TabIndex = 38
        Me.LblMbh.Text = "新卡片编号："
        Me.LblMbh.Visible = False
        '
        'TxtMbh
        '
        Me.TxtMbh.Location = New Point(110, 350)
        Me.TxtMbh.Name = "TxtMbh"
        Me.TxtMbh.Size = New Size(150, 21)
        Me.TxtMbh.TabIndex = 39
        Me.TxtMbh.Visible = False
        '
        'BtnBuKa
        '
        Me.BtnBuKa.Location = New Point(280, 348)
        Me.BtnBuKa.Name = "BtnBuKa"
        Me.BtnBuKa.Size = New Size(120, 25)
        Me.BtnBuKa.TabIndex = 40
        Me.BtnBuKa.Text = "补卡"
        Me.BtnBuKa.Visible = False
        '
        'LblLuJing
        '
        Me.LblLuJing.AutoSize = True
        Me.LblLuJing.Location = New Point(20, 388)
        Me.LblLuJing.Name = "LblLuJing"
        Me.LblLuJing.TabIndex = 41
        Me.LblLuJing.Text = "文件路径："
        Me.LblLuJing.Visible = False
        '
        'TxtLuJing
        '
        Me.TxtLuJing.Location = New Point(110, 385)
        Me.TxtLuJing.Name = "TxtLuJing"
        Me.TxtLuJing.Size = New Size(300, 21)
        Me.TxtLuJing.TabIndex = 42
        Me.TxtLuJing.Visible = False
        '
        'BtnOpen
        '
        Me.BtnOpen.Location = New Point(420, 383)
        Me.BtnOpen.Name = "BtnOpen"
        Me.BtnOpen.Size = New Size(120, 25)
        Me.BtnOpen.TabIndex = 43
        Me.BtnOpen.Text = "打开文件"
        Me.BtnOpen.Visible = False
        '
        'LblCheck
        '
        Me.LblCheck.AutoSize = True
        Me.LblCheck.Location = New Point(20, 420)
        Me.LblCheck.Name = "LblCheck"
        Me.LblCheck.TabIndex = 44
        Me.LblCheck.Text = ""
        Me.LblCheck.Visible = False
        '
        'LblUserCardResult
        '
        Me.LblUserCardResult.AutoSize = True
        Me.LblUserCardResult.Location = New Point(20, 455)
        Me.LblUserCardResult.Name = "LblUserCardResult"
        Me.LblUserCardResult.TabIndex = 45
        Me.LblUserCardResult.Text = ""
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New Point(20, 23)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "卡片编号："
        '
        'TxtNewUserCardNumber
        '
        Me.TxtNewUserCardNumber.Location = New Point(110, 20)
        Me.TxtNewUserCardNumber.Name = "TxtNewUserCardNumber"
        Me.TxtNewUserCardNumber.Size = New Size(150, 21)
        Me.TxtNewUserCardNumber.TabIndex = 1
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New Point(20, 55)
        Me.Label86.Name = "Label86"
        Me.Label86.TabIndex = 2
        Me.Label86.Text = "卡片类型："
        '
        'CmbUserCardStyle
        '
        Me.CmbUserCardStyle.Items.AddRange(New Object() {"普通卡", "高级卡"})
        Me.CmbUserCardStyle.Location = New Point(110, 52)
        Me.CmbUserCardStyle.Name = "CmbUserCardStyle"
        Me.CmbUserCardStyle.Size = New Size(150, 20)
        Me.CmbUserCardStyle.TabIndex = 3
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.Location = New Point(20, 87)
        Me.Label110.Name = "Label110"
        Me.Label110.TabIndex = 4
        Me.Label110.Text = "终端设备："
        '
        'CmbNewUserCardTerminal
        '
        Me.CmbNewUserCardTerminal.Location = New Point(110, 84)
        Me.CmbNewUserCardTerminal.Name = "CmbNewUserCardTerminal"
        Me.CmbNewUserCardTerminal.Size = New Size(150, 20)
        Me.CmbNewUserCardTerminal.TabIndex = 5
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.Location = New Point(20, 119)
        Me.Label111.Name = "Label111"
        Me.Label111.TabIndex = 6
        Me.Label111.Text = "持卡用户："
        '
        'CmbNewUserCardUser
        '
        Me.CmbNewUserCardUser.Location = New Point(110, 116)
        Me.CmbNewUserCardUser.Name = "CmbNewUserCardUser"
        Me.CmbNewUserCardUser.Size = New Size(150, 20)
        Me.CmbNewUserCardUser.TabIndex = 7
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.Location = New Point(20, 151)
        Me.Label112.Name = "Label112"
        Me.Label112.TabIndex = 8
        Me.Label112.Text = "土地亩数："
        '
        'TxtCardLand
        '
        Me.TxtCardLand.Location = New Point(110, 148)
        Me.TxtCardLand.Name = "TxtCardLand"
        Me.TxtCardLand.Size = New Size(150, 21)
        Me.TxtCardLand.TabIndex = 9
        '
        'BtnCreadNewUserCard
        '
        Me.BtnCreadNewUserCard.Location = New Point(110, 180)
        Me.BtnCreadNewUserCard.Name = "BtnCreadNewUserCard"
        Me.BtnCreadNewUserCard.Size = New Size(120, 25)
        Me.BtnCreadNewUserCard.TabIndex = 10
        Me.BtnCreadNewUserCard.Text = "开卡"
        '
        'LblAddNewCardOperateResult
        '
        Me.LblAddNewCardOperateResult.AutoSize = True
        Me.LblAddNewCardOperateResult.Location = New Point(20, 225)
        Me.LblAddNewCardOperateResult.Name = "LblAddNewCardOperateResult"
        Me.LblAddNewCardOperateResult.TabIndex = 11
        Me.LblAddNewCardOperateResult.Text = ""
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New Point(20, 23)
        Me.Label37.Name = "Label37"
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "卡号："
        '
        'TxtSetCardNumber
        '
        Me.TxtSetCardNumber.Location = New Point(110, 20)
        Me.TxtSetCardNumber.Name = "TxtSetCardNumber"
        Me.TxtSetCardNumber.ReadOnly = True
        Me.TxtSetCardNumber.Size = New Size(140, 21)
        Me.TxtSetCardNumber.TabIndex = 1
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New Point(20, 53)
        Me.Label36.Name = "Label36"
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "卡片类型："
        '
        'TxtSetCardStyle
        '
        Me.TxtSetCardStyle.Location = New Point(110, 50)
        Me.TxtSetCardStyle.Name = "TxtSetCardStyle"
        Me.TxtSetCardStyle.ReadOnly = True
        Me.TxtSetCardStyle.Size = New Size(140, 21)
        Me.TxtSetCardStyle.TabIndex = 3
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New Point(20, 83)
        Me.Label34.Name = "Label34"
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "计费方式："
        '
        'TxtUserCardMothed
        '
        Me.TxtUserCardMothed.Location = New Point(110, 80)
        Me.TxtUserCardMothed.Name = "TxtUserCardMothed"
        Me.TxtUserCardMothed.ReadOnly = True
        Me.TxtUserCardMothed.Size = New Size(140, 21)
        Me.TxtUserCardMothed.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New Point(20, 113)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "压力量程："
        '
        'TxtSetCardPressRange
        '
        Me.TxtSetCardPressRange.Location = New Point(110, 110)
        Me.TxtSetCardPressRange.Name = "TxtSetCardPressRange"
        Me.TxtSetCardPressRange.Size = New Size(140, 21)
        Me.TxtSetCardPressRange.TabIndex = 7
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New Point(20, 143)
        Me.Label32.Name = "Label32"
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "液位量程："
        '
        'TxtSetCardYeweiRange
        '
        Me.TxtSetCardYeweiRange.Location = New Point(110, 140)
        Me.TxtSetCardYeweiRange.Name = "TxtSetCardYeweiRange"
        Me.TxtSetCardYeweiRange.Size = New Size(140, 21)
        Me.TxtSetCardYeweiRange.TabIndex = 9
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New Point(20, 173)
        Me.Label31.Name = "Label31"
        Me.Label31.TabIndex = 10
        Me.Label31.Text = "用水上限："
        '
        'TxtSetCardWaterUpper
        '
        Me.TxtSetCardWaterUpper.Location = New Point(110, 170)
        Me.TxtSetCardWaterUpper.Name = "TxtSetCardWaterUpper"
        Me.TxtSetCardWaterUpper.Size = New Size(140, 21)
        Me.TxtSetCardWaterUpper.TabIndex = 11
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New Point(20, 203)
        Me.Label30.Name = "Label30"
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "用电上限："
        '
        'TxtSetCardElectricityUpper
        '
        Me.TxtSetCardElectricityUpper.Location = New Point(110, 200)
        Me.TxtSetCardElectricityUpper.Name = "TxtSetCardElectricityUpper"
        Me.TxtSetCardElectricityUpper.Size = New Size(140, 21)
        Me.TxtSetCardElectricityUpper.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New Point(20, 233)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "起泵："
        '
        'CmbPump
        '
        Me.CmbPump.Items.AddRange(New Object() {"9", "10", "11", "12", "13"})
        Me.CmbPump.Location = New Point(110, 230)
        Me.CmbPump.Name = "CmbPump"
        Me.CmbPump.Size = New Size(140, 20)
        Me.CmbPump.TabIndex = 15
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New Point(20, 263)
        Me.Label93.Name = "Label93"
        Me.Label93.TabIndex = 16
        Me.Label93.Text = "时间间隔："
        '
        'CmbTime
        '
        Me.CmbTime.Items.AddRange(New Object() {"1", "2", "3", "5", "10"})
        Me.CmbTime.Location = New Point(110, 260)
        Me.CmbTime.Name = "CmbTime"
        Me.CmbTime.Size = New Size(140, 20)
        Me.CmbTime.TabIndex = 17
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New Point(20, 293)
        Me.Label94.Name = "Label94"
        Me.Label94.TabIndex = 18
        Me.Label94.Text = "上传比："
        '
        'CmbUpperCount
        '
        Me.CmbUpperCount.Items.AddRange(New Object() {"1.1", "1.2", "1.3", "1.4", "1.5"})
        Me.CmbUpperCount.Location = New Point(110, 290)
        Me.CmbUpperCount.Name = "CmbUpperCount"
        Me.CmbUpperCount.Size = New Size(140, 20)
        Me.CmbUpperCount.TabIndex = 19
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New Point(280, 23)
        Me.Label95.Name = "Label95"
        Me.Label95.TabIndex = 20
        Me.Label95.Text = "水价梯度1："
        '
        'TxtSetWaterLadder1
        '
        Me.TxtSetWaterLadder1.Location = New Point(370, 20)
        Me.TxtSetWaterLadder1.Name = "TxtSetWaterLadder1"
        Me.TxtSetWaterLadder1.Size = New Size(140, 21)
        Me.TxtSetWaterLadder1.TabIndex = 21
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New Point(280, 53)
        Me.Label96.Name = "Label96"
        Me.Label96.TabIndex = 22
        Me.Label96.Text = "水价梯度2："
        '
        'TxtSetWaterLadder2
        '
        Me.TxtSetWaterLadder2.Location = New Point(370, 50)
        Me.TxtSetWaterLadder2.Name = "TxtSetWaterLadder2"
        Me.TxtSetWaterLadder2.Size = New Size(140, 21)
        Me.TxtSetWaterLadder2.TabIndex = 23
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New Point(280, 83)
        Me.Label97.Name = "Label97"
        Me.Label97.TabIndex = 24
        Me.Label97.Text = "水价梯度3："
        '
        'TxtSetWaterLadder3
        '
        Me.TxtSetWaterLadder3.Location = New Point(370, 80)
        Me.TxtSetWaterLadder3.Name = "TxtSetWaterLadder3"
        Me.TxtSetWaterLadder3.Size = New Size(140, 21)
        Me.TxtSetWaterLadder3.TabIndex = 25
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New Point(280, 113)
        Me.Label98.Name = "Label98"
        Me.Label98.TabIndex = 26
        Me.Label98.Text = "水价梯度4："
        '
        'TxtSetWaterLadder4
        '
        Me.TxtSetWaterLadder4.Location = New Point(370, 110)
        Me.TxtSetWaterLadder4.Name = "TxtSetWaterLadder4"
        Me.TxtSetWaterLadder4.Size = New Size(140, 21)
        Me.TxtSetWaterLadder4.TabIndex = 27
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New Point(280, 143)
        Me.Label99.Name = "Label99"
        Me.Label99.TabIndex = 28
        Me.Label99.Text = "水单价1："
        '
        'TxtSetWaterPrice1
        '
        Me.TxtSetWaterPrice1.Location = New Point(370, 140)
        Me.TxtSetWaterPrice1.Name = "TxtSetWaterPrice1"
        Me.TxtSetWaterPrice1.Size = New Size(140, 21)
        Me.TxtSetWaterPrice1.TabIndex = 29
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New Point(280, 173)
        Me.Label100.Name = "Label100"
        Me.Label100.TabIndex = 30
        Me.Label100.Text = "水单价2："
        '
        'TxtSetWaterPrice2
        '
        Me.TxtSetWaterPrice2.Location = New Point(370, 170)
        Me.TxtSetWaterPrice2.Name = "TxtSetWaterPrice2"
        Me.TxtSetWaterPrice2.Size = New Size(140, 21)
        Me.TxtSetWaterPrice2.TabIndex = 31
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New Point(280, 203)
        Me.Label101.Name = "Label101"
        Me.Label101.TabIndex = 32
        Me.Label101.Text = "水单价3："
        '
        'TxtSetWaterPrice3
        '
        Me.TxtSetWaterPrice3.Location = New Point(370, 200)
        Me.TxtSetWaterPrice3.Name = "TxtSetWaterPrice3"
        Me.TxtSetWaterPrice3.Size = New Size(140, 21)
        Me.TxtSetWaterPrice3.TabIndex = 33
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Location = New Point(280, 233)
        Me.Label102.Name = "Label102"
        Me.Label102.TabIndex = 34
        Me.Label102.Text = "水单价4："
        '
        'TxtSetWaterPrice4
        '
        Me.TxtSetWaterPrice4.Location = New Point(370, 230)
        Me.TxtSetWaterPrice4.Name = "TxtSetWaterPrice4"
        Me.TxtSetWaterPrice4.Size = New Size(140, 21)
        Me.TxtSetWaterPrice4.TabIndex = 35
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New Point(280, 263)
        Me.Label103.Name = "Label103"
        Me.Label103.TabIndex = 36
        Me.Label103.Text = "电压下限："
        '
        'TxtVolLower
        '
        Me.TxtVolLower.Location = New Point(370, 260)
        Me.TxtVolLower.Name = "TxtVolLower"
        Me.TxtVolLower.Size = New Size(140, 21)
        Me.TxtVolLower.TabIndex = 37
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Location = New Point(280, 293)
        Me.Label104.Name = "Label104"
        Me.Label104.TabIndex = 38
        Me.Label104.Text = "电压上限："
        '
        'TxtVolUpper
        '
        Me.TxtVolUpper.Location = New Point(370, 290)
        Me.TxtVolUpper.Name = "TxtVolUpper"
        Me.TxtVolUpper.Size = New Size(140, 21)
        Me.TxtVolUpper.TabIndex = 39
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New Point(540, 23)
        Me.Label105.Name = "Label105"
        Me.Label105.TabIndex = 40
        Me.Label105.Text = "电价梯度1："
        '
        'TxtSetElectricityLadder1
        '
        Me.TxtSetElectricityLadder1.Location = New Point(630, 20)
        Me.TxtSetElectricityLadder1.Name = "TxtSetElectricityLadder1"
        Me.TxtSetElectricityLadder1.Size = New Size(140, 21)
        Me.TxtSetElectricityLadder1.TabIndex = 41
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.Location = New Point(540, 53)
        Me.Label113.Name = "Label113"
        Me.Label113.TabIndex = 42
        Me.Label113.Text = "电价梯度2："
        '
        'TxtSetElectricityLadder2
        '
        Me.TxtSetElectricityLadder2.Location = New Point(630, 50)
        Me.TxtSetElectricityLadder2.Name = "TxtSetElectricityLadder2"
        Me.TxtSetElectricityLadder2.Size = New Size(140, 21)
        Me.TxtSetElectricityLadder2.TabIndex = 43
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Location = New Point(540, 83)
        Me.Label114.Name = "Label114"
        Me.Label114.TabIndex = 44
        Me.Label114.Text = "电价梯度3："
        '
        'TxtSetElectricityLadder3
        '
        Me.TxtSetElectricityLadder3.Location = New Point(630, 80)
        Me.TxtSetElectricityLadder3.Name = "TxtSetElectricityLadder3"
        Me.TxtSetElectricityLadder3.Size = New Size(140, 21)
        Me.TxtSetElectricityLadder3.TabIndex = 45
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Location = New Point(540, 113)
        Me.Label115.Name = "Label115"
        Me.Label115.TabIndex = 46
        Me.Label115.Text = "电价梯度4："
        '
        'TxtSetElectricityLadder4
        '
        Me.TxtSetElectricityLadder4.Location = New Point(630, 110)
        Me.TxtSetElectricityLadder4.Name = "TxtSetElectricityLadder4"
        Me.TxtSetElectricityLadder4.Size = New Size(140, 21)
        Me.TxtSetElectricityLadder4.TabIndex = 47
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New Point(540, 143)
        Me.Label29.Name = "Label29"
        Me.Label29.TabIndex = 48
        Me.Label29.Text = "电单价1："
        '
        'TxtSetElectricityPrice1
        '
        Me.TxtSetElectricityPrice1.Location = New Point(630, 140)
        Me.TxtSetElectricityPrice1.Name = "TxtSetElectricityPrice1"
        Me.TxtSetElectricityPrice1.Size = New Size(140, 21)
        Me.TxtSetElectricityPrice1.TabIndex = 49
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New Point(540, 173)
        Me.Label33.Name = "Label33"
        Me.Label33.TabIndex = 50
        Me.Label33.Text = "电单价2："
        '
        'TxtSetElectricityPrice2
        '
        Me.TxtSetElectricityPrice2.Location = New Point(630, 170)
        Me.TxtSetElectricityPrice2.Name = "TxtSetElectricityPrice2"
        Me.TxtSetElectricityPrice2.Size = New Size(140, 21)
        Me.TxtSetElectricityPrice2.TabIndex = 51
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New Point(540, 203)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 52
        Me.Label19.Text = "电单价3："
        '
        'TxtSetElectricityPrice3
        '
        Me.TxtSetElectricityPrice3.Location = New Point(630, 200)
        Me.TxtSetElectricityPrice3.Name = "TxtSetElectricityPrice3"
        Me.TxtSetElectricityPrice3.Size = New Size(140, 21)
        Me.TxtSetElectricityPrice3.TabIndex = 53
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New Point(540, 233)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 54
        Me.Label16.Text = "电单价4："
        '
        'TxtSetElectricityPrice4
        '
        Me.TxtSetElectricityPrice4.Location = New Point(630, 230)
        Me.TxtSetElectricityPrice4.Name = "TxtSetElectricityPrice4"
        Me.TxtSetElectricityPrice4.Size = New Size(140, 21)
        Me.TxtSetElectricityPrice4.TabIndex = 55
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.Location = New Point(540, 263)
        Me.Label120.Name = "Label120"
        Me.Label120.TabIndex = 56
        Me.Label120.Text = "单位系数："
        '
        'TxtDanWeiXiShu
        '
        Me.TxtDanWeiXiShu.Location = New Point(630, 260)
        Me.TxtDanWeiXiShu.Name = "TxtDanWeiXiShu"
        Me.TxtDanWeiXiShu.Size = New Size(140, 21)
        Me.TxtDanWeiXiShu.TabIndex = 57
        Me.TxtDanWeiXiShu.Text = "1"
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Location = New Point(540, 293)
        Me.Label122.Name = "Label122"
        Me.Label122.TabIndex = 58
        Me.Label122.Text = "线路长度："
        '
        'TxtLineLength
        '
        Me.TxtLineLength.Location = New Point(630, 290)
        Me.TxtLineLength.Name = "TxtLineLength"
        Me.TxtLineLength.Size = New Size(140, 21)
        Me.TxtLineLength.TabIndex = 59
        Me.TxtLineLength.Text = "0"
        '
        'BtnCreatNewSetCard
        '
        Me.BtnCreatNewSetCard.Location = New Point(110, 320)
        Me.BtnCreatNewSetCard.Name = "BtnCreatNewSetCard"
        Me.BtnCreatNewSetCard.Size = New Size(120, 25)
        Me.BtnCreatNewSetCard.TabIndex = 60
        Me.BtnCreatNewSetCard.Text = "设置卡开卡"
        '
        'BtnGetSetCardInfo
        '
        Me.BtnGetSetCardInfo.Location = New Point(240, 320)
        Me.BtnGetSetCardInfo.Name = "BtnGetSetCardInfo"
        Me.BtnGetSetCardInfo.Size = New Size(120, 25)
        Me.BtnGetSetCardInfo.TabIndex = 61
        Me.BtnGetSetCardInfo.Text = "读取设置卡"
        '
        'BtnSetCardChange
        '
        Me.BtnSetCardChange.Location = New Point(370, 320)
        Me.BtnSetCardChange.Name = "BtnSetCardChange"
        Me.BtnSetCardChange.Size = New Size(120, 25)
        Me.BtnSetCardChange.TabIndex = 62
        Me.BtnSetCardChange.Text = "修改设置卡"
        Me.BtnSetCardChange.Visible = False
        '
        'LblSettingCardOperateResult
        '
        Me.LblSettingCardOperateResult.AutoSize = True
        Me.LblSettingCardOperateResult.Location = New Point(20, 360)
        Me.LblSettingCardOperateResult.Name = "LblSettingCardOperateResult"
        Me.LblSettingCardOperateResult.TabIndex = 63
        Me.LblSettingCardOperateResult.Text = ""
        '
        'DgvUserCard
        '
        Me.DgvUserCard.AllowUserToAddRows = False
        Me.DgvUserCard.AllowUserToDeleteRows = False
        Me.DgvUserCard.Columns.AddRange(New DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10, Me.Column14, Me.Column15, Me.Column26})
        Me.DgvUserCard.ContextMenuStrip = Me.ContextMenuStripCard
        Me.DgvUserCard.Dock = DockStyle.Fill
        Me.DgvUserCard.Location = New Point(3, 3)
        Me.DgvUserCard.Name = "DgvUserCard"
        Me.DgvUserCard.ReadOnly = True
        Me.DgvUserCard.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DgvUserCard.Size = New Size(934, 688)
        Me.DgvUserCard.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = "卡片编号"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "卡片类型"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "终端编号"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "余额"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.HeaderText = "用水量"
        Me.Column5.Name = "Column5"
        '
        'Column6
        '
        Me.Column6.HeaderText = "用电量"
        Me.Column6.Name = "Column6"
        '
        'Column7
        '
        Me.Column7.HeaderText = "次数"
        Me.Column7.Name = "Column7"
        '
        'Column8
        '
        Me.Column8.HeaderText = "充值金额"
        Me.Column8.Name = "Column8"
        '
        'Column9
        '
        Me.Column9.HeaderText = "卡片状态"
        Me.Column9.Name = "Column9"
        '
        'Column10
        '
        Me.Column10.HeaderText = "持卡用户ID"
        Me.Column10.Name = "Column10"
        '
        'Column14
        '
        Me.Column14.HeaderText = "面积"
        Me.Column14.Name = "Column14"
        '
        'Column15
        '
        Me.Column15.HeaderText = "卡号"
        Me.Column15.Name = "Column15"
        '
        'Column26
        '
        Me.Column26.HeaderText = "持卡用户"
        Me.Column26.Name = "Column26"
        '
        'DgvAllTerminal
        '
        Me.DgvAllTerminal.AllowUserToAddRows = False
        Me.DgvAllTerminal.AllowUserToDeleteRows = False
        Me.DgvAllTerminal.Columns.AddRange(New DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.Column12, Me.Column13, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.Column11})
        Me.DgvAllTerminal.Dock = DockStyle.Fill
        Me.DgvAllTerminal.Location = New Point(3, 3)
        Me.DgvAllTerminal.Name = "DgvAllTerminal"
        Me.DgvAllTerminal.ReadOnly = True
        Me.DgvAllTerminal.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DgvAllTerminal.Size = New Size(934, 688)
        Me.DgvAllTerminal.TabIndex = 0
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "设备编号"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "机井编号"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "安装地址"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "创建时间"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "累计用水"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "累计用电"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'Column12
        '
        Me.Column12.HeaderText = "累计时间"
        Me.Column12.Name = "Column12"
        '
        'Column13
        '
        Me.Column13.HeaderText = "累计金额"
        Me.Column13.Name = "Column13"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "纬度"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "经度"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'Column11
        '
        Me.Column11.HeaderText = "所属区域"
        Me.Column11.Name = "Column11"
        '
        'DgvAllWaterUser
        '
        Me.DgvAllWaterUser.AllowUserToAddRows = False
        Me.DgvAllWaterUser.AllowUserToDeleteRows = False
        Me.DgvAllWaterUser.Columns.AddRange(New DataGridViewColumn() {Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21})
        Me.DgvAllWaterUser.ContextMenuStrip = Me.ContextMenuStripUserList
        Me.DgvAllWaterUser.Dock = DockStyle.Fill
        Me.DgvAllWaterUser.Location = New Point(3, 3)
        Me.DgvAllWaterUser.Name = "DgvAllWaterUser"
        Me.DgvAllWaterUser.ReadOnly = True
        Me.DgvAllWaterUser.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DgvAllWaterUser.Size = New Size(934, 688)
        Me.DgvAllWaterUser.TabIndex = 0
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.HeaderText = "编号"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.HeaderText = "用水户名称"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.HeaderText = "身份证号码"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.HeaderText = "联系电话"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.HeaderText = "居住地址"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.HeaderText = "土地亩数"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.HeaderText = "创建时间"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.HeaderText = "备注"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.HeaderText = "状态"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        '
        'DgvCheck
        '
        Me.DgvCheck.AllowUserToAddRows = False
        Me.DgvCheck.AllowUserToDeleteRows = False
        Me.DgvCheck.Columns.AddRange(New DataGridViewColumn() {Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29})
        Me.DgvCheck.ContextMenuStrip = Me.ContextMenuStripCheck
        Me.DgvCheck.Dock = DockStyle.Fill
        Me.DgvCheck.Location = New Point(3, 3)
        Me.DgvCheck.Name = "DgvCheck"
        Me.DgvCheck.ReadOnly = True
        Me.DgvCheck.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DgvCheck.Size = New Size(934, 688)
        Me.DgvCheck.TabIndex = 0
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "编号"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "用水户名称"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "身份证号码"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "联系电话"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.HeaderText = "居住地址"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.HeaderText = "土地亩数"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.HeaderText = "创建时间"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.HeaderText = "备注"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.HeaderText = "状态"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        '
        'DGVCardRechargeRecard
        '
        Me.DGVCardRechargeRecard.AllowUserToAddRows = False
        Me.DGVCardRechargeRecard.AllowUserToDeleteRows = False
        Me.DGVCardRechargeRecard.Columns.AddRange(New DataGridViewColumn() {Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn36})
        Me.DGVCardRechargeRecard.ContextMenuStrip = Me.ContextMenuStripRechargeRecard
        Me.DGVCardRechargeRecard.Dock = DockStyle.Fill
        Me.DGVCardRechargeRecard.Location = New Point(3, 3)
        Me.DGVCardRechargeRecard.Name = "DGVCardRechargeRecard"
        Me.DGVCardRechargeRecard.ReadOnly = True
        Me.DGVCardRechargeRecard.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DGVCardRechargeRecard.Size = New Size(934, 688)
        Me.DGVCardRechargeRecard.TabIndex = 0
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.HeaderText = "卡片编号"
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.HeaderText = "类型"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.HeaderText = "时间"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.HeaderText = "金额"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        '
        'DGVCardUsedRecard
        '
        Me.DGVCardUsedRecard.AllowUserToAddRows = False
        Me.DGVCardUsedRecard.AllowUserToDeleteRows = False
        Me.DGVCardUsedRecard.Columns.AddRange(New DataGridViewColumn() {Me.Column16, Me.Column17, Me.Column18, Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column25, Me.Column27, Me.Column28, Me.Column29, Me.Column30, Me.Column31, Me.Column32, Me.Column33, Me.Column34, Me.Column35, Me.Column38})
        Me.DGVCardUsedRecard.ContextMenuStrip = Me.ContextMenuStripUsedRecard
        Me.DGVCardUsedRecard.Dock = DockStyle.Fill
        Me.DGVCardUsedRecard.Location = New Point(3, 3)
        Me.DGVCardUsedRecard.Name = "DGVCardUsedRecard"
        Me.DGVCardUsedRecard.ReadOnly = True
        Me.DGVCardUsedRecard.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DGVCardUsedRecard.Size = New Size(934, 688)
        Me.DGVCardUsedRecard.TabIndex = 0
        '
        'Column16
        '
        Me.Column16.HeaderText = "卡片编号"
        Me.Column16.Name = "Column16"
        '
        'Column17
        '
        Me.Column17.HeaderText = "终端编号"
        Me.Column17.Name = "Column17"
        '
        'Column18
        '
        Me.Column18.HeaderText = "所属区域"
        Me.Column18.Name = "Column18"
        '
        'Column19
        '
        Me.Column19.HeaderText = "开泵时间"
        Me.Column19.Name = "Column19"
        '
        'Column20
        '
        Me.Column20.HeaderText = "开泵方式"
        Me.Column20.Name = "Column20"
        '
        'Column21
        '
        Me.Column21.HeaderText = "关泵时间"
        Me.Column21.Name = "Column21"
        '
        'Column22
        '
        Me.Column22.HeaderText = "关泵方式"
        Me.Column22.Name = "Column22"
        '
        'Column23
        '
        Me.Column23.HeaderText = "信息类型"
        Me.Column23.Name = "Column23"
        '
        'Column24
        '
        Me.Column24.HeaderText = "用电量"
        Me.Column24.Name = "Column24"
        '
        'Column25
        '
        Me.Column25.HeaderText = "用水量"
        Me.Column25.Name = "Column25"
        '
        'Column27
        '
        Me.Column27.HeaderText = "用时"
        Me.Column27.Name = "Column27"
        '
        'Column28
        '
        Me.Column28.HeaderText = "用钱"
        Me.Column28.Name = "Column28"
        '
        'Column29
        '
        Me.Column29.HeaderText = "起始水表"
        Me.Column29.Name = "Column29"
        '
        'Column30
        '
        Me.Column30.HeaderText = "当前水表"
        Me.Column30.Name = "Column30"
        '
        'Column31
        '
        Me.Column31.HeaderText = "起始电表"
        Me.Column31.Name = "Column31"
        '
        'Column32
        '
        Me.Column32.HeaderText = "当前电表"
        Me.Column32.Name = "Column32"
        '
        'Column33
        '
        Me.Column33.HeaderText = "总用电量"
        Me.Column33.Name = "Column33"
        '
        'Column34
        '
        Me.Column34.HeaderText = "总用水量"
        Me.Column34.Name = "Column34"
        '
        'Column35
        '
        Me.Column35.HeaderText = "总用时"
        Me.Column35.Name = "Column35"
        '
        'Column38
        '
        Me.Column38.HeaderText = "总用钱"
        Me.Column38.Name = "Column38"
        '
        'DGVAlarmRechard
        '
        Me.DGVAlarmRechard.AllowUserToAddRows = False
        Me.DGVAlarmRechard.AllowUserToDeleteRows = False
        Me.DGVAlarmRechard.Columns.AddRange(New DataGridViewColumn() {Me.DataGridViewTextBoxColumn57, Me.Column36, Me.Column37, Me.Column39, Me.Column40, Me.DataGridViewTextBoxColumn40})
        Me.DGVAlarmRechard.Dock = DockStyle.Fill
        Me.DGVAlarmRechard.Location = New Point(3, 3)
        Me.DGVAlarmRechard.Name = "DGVAlarmRechard"
        Me.DGVAlarmRechard.ReadOnly = True
        Me.DGVAlarmRechard.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DGVAlarmRechard.Size = New Size(934, 688)
        Me.DGVAlarmRechard.TabIndex = 0
        '
        'DataGridViewTextBoxColumn57
        '
        Me.DataGridViewTextBoxColumn57.HeaderText = "所属区域"
        Me.DataGridViewTextBoxColumn57.Name = "DataGridViewTextBoxColumn57"
        '
        'Column36
        '
        Me.Column36.HeaderText = "终端编号"
        Me.Column36.Name = "Column36"
        '
        'Column37
        '
        Me.Column37.HeaderText = "机井编号"
        Me.Column37.Name = "Column37"
        '
        'Column39
        '
        Me.Column39.HeaderText = "卡片编号"
        Me.Column39.Name = "Column39"
        '
        'Column40
        '
        Me.Column40.HeaderText = "报警时间"
        Me.Column40.Name = "Column40"
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.HeaderText = "卡号"
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        '
        '重新登录ToolStripMenuItem
        '
        Me.重新登录ToolStripMenuItem.Name = "重新登录ToolStripMenuItem"
        Me.重新登录ToolStripMenuItem.Text = "重新登录"
        '
        'ContextMenuStripUserList
        '
        Me.ContextMenuStripUserList.Items.AddRange(New ToolStripItem() {Me.修改ToolStripMenuItem, Me.注销用户ToolStripMenuItem, Me.解除禁用ToolStripMenuItem1, Me.查看卡片ToolStripMenuItem})
        Me.ContextMenuStripUserList.Name = "ContextMenuStripUserList"
        Me.ContextMenuStripUserList.Size = New Size(149, 92)
        '
        '修改ToolStripMenuItem
        '
        Me.修改ToolStripMenuItem.Name = "修改ToolStripMenuItem"
        Me.修改ToolStripMenuItem.Text = "修改"
        '
        '注销用户ToolStripMenuItem
        '
        Me.注销用户ToolStripMenuItem.Name = "注销用户ToolStripMenuItem"
        Me.注销用户ToolStripMenuItem.Text = "注销用户"
        '
        '解除禁用ToolStripMenuItem1
        '
        Me.解除禁用ToolStripMenuItem1.Name = "解除禁用ToolStripMenuItem1"
        Me.解除禁用ToolStripMenuItem1.Text = "解除禁用"
        '
        '查看卡片ToolStripMenuItem
        '
        Me.查看卡片ToolStripMenuItem.Name = "查看卡片ToolStripMenuItem"
        Me.查看卡片ToolStripMenuItem.Text = "查看卡片"
        '
        'ContextMenuStripCard
        '
        Me.ContextMenuStripCard.Items.AddRange(New ToolStripItem() {Me.挂失卡片ToolStripMenuItem, Me.取消挂失ToolStripMenuItem, Me.注销卡片ToolStripMenuItem, Me.补卡ToolStripMenuItem, Me.查询充值记录ToolStripMenuItem, Me.查询使用记录ToolStripMenuItem})
        Me.ContextMenuStripCard.Name = "ContextMenuStripCard"
        Me.ContextMenuStripCard.Size = New Size(149, 136)
        '
        '挂失卡片ToolStripMenuItem
        '
        Me.挂失卡片ToolStripMenuItem.Name = "挂失卡片ToolStripMenuItem"
        Me.挂失卡片ToolStripMenuItem.Text = "挂失卡片"
        '
        '取消挂失ToolStripMenuItem
        '
        Me.取消挂失ToolStripMenuItem.Name = "取消挂失ToolStripMenuItem"
        Me.取消挂失ToolStripMenuItem.Text = "取消挂失"
        '
        '注销卡片ToolStripMenuItem
        '
        Me.注销卡片ToolStripMenuItem.Name = "注销卡片ToolStripMenuItem"
        Me.注销卡片ToolStripMenuItem.Text = "注销卡片"
        '
        '补卡ToolStripMenuItem
        '
        Me.补卡ToolStripMenuItem.Name = "补卡ToolStripMenuItem"
        Me.补卡ToolStripMenuItem.Text = "补卡"
        '
        '查询充值记录ToolStripMenuItem
        '
        Me.查询充值记录ToolStripMenuItem.Name = "查询充值记录ToolStripMenuItem"
        Me.查询充值记录ToolStripMenuItem.Text = "查询充值记录"
        '
        '查询使用记录ToolStripMenuItem
        '
        Me.查询使用记录ToolStripMenuItem.Name = "查询使用记录ToolStripMenuItem"
        Me.查询使用记录ToolStripMenuItem.Text = "查询使用记录"
        '
        'ContextMenuStripCheck
        '
        Me.ContextMenuStripCheck.Items.AddRange(New ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.解除禁用ToolStripMenuItem, Me.ToolStripMenuItem3})
        Me.ContextMenuStripCheck.Name = "ContextMenuStripCheck"
        Me.ContextMenuStripCheck.Size = New Size(149, 92)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "修改"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "注销用户"
        '
        '解除禁用ToolStripMenuItem
        '
        Me.解除禁用ToolStripMenuItem.Name = "解除禁用ToolStripMenuItem"
        Me.解除禁用ToolStripMenuItem.Text = "解除禁用"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Text = "查看卡片"
        '
        'ContextMenuStripRechargeRecard
        '
        Me.ContextMenuStripRechargeRecard.Items.AddRange(New ToolStripItem() {Me.退出ToolStripMenuItem})
        Me.ContextMenuStripRechargeRecard.Name = "ContextMenuStripRechargeRecard"
        Me.ContextMenuStripRechargeRecard.Size = New Size(149, 26)
        '
        '退出ToolStripMenuItem
        '
        Me.退出ToolStripMenuItem.Name = "退出ToolStripMenuItem"
        Me.退出ToolStripMenuItem.Text = "退出"
        '
        'ContextMenuStripUsedRecard
        '
        Me.ContextMenuStripUsedRecard.Items.AddRange(New ToolStripItem() {Me.退出ToolStripMenuItem4})
        Me.ContextMenuStripUsedRecard.Name = "ContextMenuStripUsedRecard"
        Me.ContextMenuStripUsedRecard.Size = New Size(149, 26)
        '
        '退出ToolStripMenuItem4
        '
        Me.退出ToolStripMenuItem4.Name = "退出ToolStripMenuItem4"
        Me.退出ToolStripMenuItem4.Text = "退出"
        '
        'TimerCardReaderConnection
        '
        Me.TimerCardReaderConnection.Interval = 1000
        '
        'TimerListUpdate
        '
        Me.TimerListUpdate.Enabled = True
        Me.TimerListUpdate.Interval = 60000
        '
        'OFDCheck
        '
        Me.OFDCheck.FileName = "OpenFileDialog1"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(1200, 760)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox3)
        Me.Controls.Add(Me.groupBox4)
        Me.Controls.Add(Me.TabAll)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "IC卡管理终端"
        Me.ContextMenuStripUserList.ResumeLayout(False)
        Me.ContextMenuStripCard.ResumeLayout(False)
        Me.ContextMenuStripCheck.ResumeLayout(False)
        Me.ContextMenuStripRechargeRecard.ResumeLayout(False)
        Me.ContextMenuStripUsedRecard.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox3.PerformLayout()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        Me.TabAll.ResumeLayout(False)
        Me.TabAddNewUser.ResumeLayout(False)
        Me.TabAddNewUser.PerformLayout()
        Me.TabUserCardOperate.ResumeLayout(False)
        Me.TabUserCardOperate.PerformLayout()
        Me.TabAllCardList.ResumeLayout(False)
        Me.TabAllCardList.PerformLayout()
        Me.TabAllTerminal.ResumeLayout(False)
        Me.TabAllTerminal.PerformLayout()
        Me.TabAllWaterUser.ResumeLayout(False)
        Me.TabAllWaterUser.PerformLayout()
        Me.TabAddNewUserCard.ResumeLayout(False)
        Me.TabAddNewUserCard.PerformLayout()
        Me.TabSettingCard.ResumeLayout(False)
        Me.TabSettingCard.PerformLayout()
        Me.TabCheck.ResumeLayout(False)
        Me.TabCheck.PerformLayout()
        Me.TabCardRechargeRecard.ResumeLayout(False)
        Me.TabCardRechargeRecard.PerformLayout()
        Me.TabCardUsedRecard.ResumeLayout(False)
        Me.TabCardUsedRecard.PerformLayout()
        Me.TabAlarmRechard.ResumeLayout(False)
        Me.TabAlarmRechard.PerformLayout()
        Me.GBRecharge.ResumeLayout(False)
        Me.GBRecharge.PerformLayout()
        CType(Me.DgvUserCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvAllTerminal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvAllWaterUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVCardRechargeRecard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVCardUsedRecard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVAlarmRechard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents 重新登录ToolStripMenuItem As ToolStripMenuItem

    Private WithEvents BtnCheck As Button
    Private WithEvents TxtPhoneNumber As TextBox
    Private WithEvents label10 As Label
    Private WithEvents TxtIdentityNumber As TextBox
    Private WithEvents label6 As Label
    Private WithEvents TxtUserName As TextBox
    Private WithEvents groupBox1 As GroupBox
    Private WithEvents LblCommStaues As Label
    Private WithEvents label1 As Label
    Private WithEvents groupBox2 As GroupBox
    Private WithEvents LblLoginTerminalAmount As Label
    Private WithEvents label13 As Label
    Private WithEvents LblLoginAreaName As Label
    Private WithEvents LblLoginUserName As Label
    Private WithEvents label7 As Label
    Private WithEvents label9 As Label
    Private WithEvents groupBox3 As GroupBox
    Private WithEvents BtnAddNewUserCard As Button
    Private WithEvents btnCardOperate As Button
    Private WithEvents BtnAddUser As Button

    Private WithEvents groupBox4 As GroupBox
    Private WithEvents label5 As Label
    Private WithEvents BtnCreatSettingCard As Button
    Friend WithEvents LblUserCardOperateResult As Label
    Friend WithEvents TimerCardReaderConnection As Timer
    Private WithEvents BtnAllTerminal As Button
    Private WithEvents BtnAllWaterUser As Button
    Friend WithEvents ContextMenuStripUserList As ContextMenuStrip
    Friend WithEvents 修改ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 注销用户ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuStripCard As ContextMenuStrip
    Friend WithEvents 挂失卡片ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 取消挂失ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 注销卡片ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 查看卡片ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerListUpdate As Timer
    Friend WithEvents ContextMenuStripCheck As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents 补卡ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BtnClearSetCard As Button
    Friend WithEvents BtnClearUserCard As Button
    Private WithEvents LblMethod As Label
    Private WithEvents Label35 As Label
    Friend WithEvents ContextMenuStripRechargeRecard As ContextMenuStrip
    Friend WithEvents 退出ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuStripUsedRecard As ContextMenuStrip
    Friend WithEvents 退出ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents Button1 As Button
    Friend WithEvents TabCardUsedRecard As TabPage
    Friend WithEvents TabCardRechargeRecard As TabPage
    Private WithEvents DGVCardRechargeRecard As DataGridView
    Friend WithEvents TabCheck As TabPage
    Private WithEvents DgvCheck As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
End Class
