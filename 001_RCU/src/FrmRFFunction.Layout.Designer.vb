Partial Class FrmRFFunction
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TboNetworkAddress = New System.Windows.Forms.TextBox()
        Me.BtnPairing = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Nup485DialAddr = New System.Windows.Forms.NumericUpDown()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GboSetTime = New System.Windows.Forms.GroupBox()
        Me.LblCommTestWeChat = New System.Windows.Forms.Label()
        Me.BtnCommTestWeChat = New System.Windows.Forms.Button()
        Me.CboIsSet = New System.Windows.Forms.CheckBox()
        Me.BtnReadLockState = New System.Windows.Forms.Button()
        Me.BtnOpenLock = New System.Windows.Forms.Button()
        Me.BtnSetWeChat = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboSetTime = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LblCommTestSwitch = New System.Windows.Forms.Label()
        Me.BtnCommTestSwitch = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.BtnReadLigthInfo = New System.Windows.Forms.Button()
        Me.BtnSetLocalControl = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.BtnSetDelayTime = New System.Windows.Forms.Button()
        Me.BtnSetGradientTime = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BtnBacklight = New System.Windows.Forms.Button()
        Me.BtnSetSwitchLights = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BtnSwitch6 = New System.Windows.Forms.Button()
        Me.BtnSwitch4 = New System.Windows.Forms.Button()
        Me.BtnSwitch2 = New System.Windows.Forms.Button()
        Me.BtnSwitch5 = New System.Windows.Forms.Button()
        Me.BtnSwitch3 = New System.Windows.Forms.Button()
        Me.BtnSwitch1 = New System.Windows.Forms.Button()
        Me.BtnReadRFDevList = New System.Windows.Forms.Button()
        Me.BtnReadRFWifi = New System.Windows.Forms.Button()
        Me.BtnSetRFWifi = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnAKeyTest = New System.Windows.Forms.Button()
        Me.BtnClearList = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GrdRFcfg = New FlexCell.Grid()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabRFFunction = New System.Windows.Forms.TabControl()
        Me.TabFunctionRF = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PageRFInsertCalorie = New System.Windows.Forms.TabPage()
        Me.GboInsertCalorie = New System.Windows.Forms.GroupBox()
        Me.LblCommTestInsertCard = New System.Windows.Forms.Label()
        Me.BtnCommTestInsertCard = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.NudRFSector = New System.Windows.Forms.NumericUpDown()
        Me.CboInsertSet = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.BtnRFInsertCalorie = New System.Windows.Forms.Button()
        Me.PageRFSwitchPanel = New System.Windows.Forms.TabPage()
        Me.PageRFWirelessVoice = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LblCommTestVoice = New System.Windows.Forms.Label()
        Me.BtnCommTestVoice = New System.Windows.Forms.Button()
        Me.BtnForwardingData = New System.Windows.Forms.Button()
        Me.TxtForwardingData = New System.Windows.Forms.TextBox()
        Me.LblData = New System.Windows.Forms.Label()
        Me.PageRFWirelessTempControl = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LblCommTestTemp = New System.Windows.Forms.Label()
        Me.BtnCommTestTemp = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblTempControlAuto = New System.Windows.Forms.Label()
        Me.BtnTempControlValve = New System.Windows.Forms.Button()
        Me.LblTempControlValue = New System.Windows.Forms.Label()
        Me.LblDegree = New System.Windows.Forms.Label()
        Me.LblTempControlHigh = New System.Windows.Forms.Label()
        Me.LblTempControlCentre = New System.Windows.Forms.Label()
        Me.LblTempControlLow = New System.Windows.Forms.Label()
        Me.LblTempControlCold = New System.Windows.Forms.Label()
        Me.LblTempControlHot = New System.Windows.Forms.Label()
        Me.LblTempControlSupply = New System.Windows.Forms.Label()
        Me.BtnTempControlModel = New System.Windows.Forms.Button()
        Me.BtnTempControlAdd = New System.Windows.Forms.Button()
        Me.BtnTempControlVelocity = New System.Windows.Forms.Button()
        Me.BtnTempControlMinus = New System.Windows.Forms.Button()
        Me.BtnTempControlSwitch = New System.Windows.Forms.Button()
        Me.BtnReadThermostatSettings = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.NudTempDiffValue = New System.Windows.Forms.NumericUpDown()
        Me.BtnSetTemperatureDiff = New System.Windows.Forms.Button()
        Me.PageRFWeChatLock = New System.Windows.Forms.TabPage()
        Me.PageRFElectricCurtains = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.LblCommTestCurtain = New System.Windows.Forms.Label()
        Me.BtnCommTestCurtain = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.BtnCurtainClose = New System.Windows.Forms.Button()
        Me.BtnCurtainStop = New System.Windows.Forms.Button()
        Me.BtnCurtainStart = New System.Windows.Forms.Button()
        Me.BtnCurtainData = New System.Windows.Forms.Button()
        Me.TxtCurtainData = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        CType(Me.Nup485DialAddr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GboSetTime.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabRFFunction.SuspendLayout()
        Me.TabFunctionRF.SuspendLayout()
        Me.PageRFInsertCalorie.SuspendLayout()
        Me.GboInsertCalorie.SuspendLayout()
        CType(Me.NudRFSector, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageRFSwitchPanel.SuspendLayout()
        Me.PageRFWirelessVoice.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PageRFWirelessTempControl.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.NudTempDiffValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageRFWeChatLock.SuspendLayout()
        Me.PageRFElectricCurtains.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TboNetworkAddress
        '
        Me.TboNetworkAddress.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TboNetworkAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TboNetworkAddress.Location = New System.Drawing.Point(103, 46)
        Me.TboNetworkAddress.Name = "TboNetworkAddress"
        Me.TboNetworkAddress.Size = New System.Drawing.Size(66, 23)
        Me.TboNetworkAddress.TabIndex = 0
        '
        'BtnPairing
        '
        Me.BtnPairing.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnPairing.ForeColor = System.Drawing.Color.Green
        Me.BtnPairing.Location = New System.Drawing.Point(177, 13)
        Me.BtnPairing.Name = "BtnPairing"
        Me.BtnPairing.Size = New System.Drawing.Size(58, 23)
        Me.BtnPairing.TabIndex = 2
        Me.BtnPairing.Text = "进入配对"
        Me.BtnPairing.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(33, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "485网关拨码"
        '
        'Nup485DialAddr
        '
        Me.Nup485DialAddr.Location = New System.Drawing.Point(103, 15)
        Me.Nup485DialAddr.Name = "Nup485DialAddr"
        Me.Nup485DialAddr.Size = New System.Drawing.Size(66, 21)
        Me.Nup485DialAddr.TabIndex = 4
        '
        'GboSetTime
        '
        Me.GboSetTime.Controls.Add(Me.LblCommTestWeChat)
        Me.GboSetTime.Controls.Add(Me.BtnCommTestWeChat)
        Me.GboSetTime.Controls.Add(Me.CboIsSet)
        Me.GboSetTime.Controls.Add(Me.BtnReadLockState)
        Me.GboSetTime.Controls.Add(Me.BtnOpenLock)
        Me.GboSetTime.Controls.Add(Me.BtnSetWeChat)
        Me.GboSetTime.Controls.Add(Me.Label4)
        Me.GboSetTime.Controls.Add(Me.CboSetTime)
        Me.GboSetTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GboSetTime.Location = New System.Drawing.Point(0, 0)
        Me.GboSetTime.Name = "GboSetTime"
        Me.GboSetTime.Size = New System.Drawing.Size(441, 191)
        Me.GboSetTime.TabIndex = 9
        Me.GboSetTime.TabStop = False
        Me.GboSetTime.Text = "微信锁"
        '
        'LblCommTestWeChat
        '
        Me.LblCommTestWeChat.AutoSize = True
        Me.LblCommTestWeChat.Location = New System.Drawing.Point(218, 26)
        Me.LblCommTestWeChat.Name = "LblCommTestWeChat"
        Me.LblCommTestWeChat.Size = New System.Drawing.Size(89, 12)
        Me.LblCommTestWeChat.TabIndex = 25
        Me.LblCommTestWeChat.Text = "通讯成功率  0%"
        '
        'BtnCommTestWeChat
        '
        Me.BtnCommTestWeChat.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnCommTestWeChat.Location = New System.Drawing.Point(326, 20)
        Me.BtnCommTestWeChat.Name = "BtnCommTestWeChat"
        Me.BtnCommTestWeChat.Size = New System.Drawing.Size(66, 24)
        Me.BtnCommTestWeChat.TabIndex = 26
        Me.BtnCommTestWeChat.Text = "网关通讯测试"
        Me.BtnCommTestWeChat.UseVisualStyleBackColor = True
        '
        'CboIsSet
        '
        Me.CboIsSet.AutoSize = True
        Me.CboIsSet.Location = New System.Drawing.Point(37, 46)
        Me.CboIsSet.Name = "CboIsSet"
        Me.CboIsSet.Size = New System.Drawing.Size(84, 16)
        Me.CboIsSet.TabIndex = 5
        Me.CboIsSet.Text = "不开启设置"
        Me.CboIsSet.UseVisualStyleBackColor = True
        '
        'BtnReadLockState
        '
        Me.BtnReadLockState.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnReadLockState.Location = New System.Drawing.Point(339, 70)
        Me.BtnReadLockState.Name = "BtnReadLockState"
        Me.BtnReadLockState.Size = New System.Drawing.Size(53, 27)
        Me.BtnReadLockState.TabIndex = 4
        Me.BtnReadLockState.Text = "读锁状态"
        Me.BtnReadLockState.UseVisualStyleBackColor = True
        '
        'BtnOpenLock
        '
        Me.BtnOpenLock.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnOpenLock.Location = New System.Drawing.Point(263, 70)
        Me.BtnOpenLock.Name = "BtnOpenLock"
        Me.BtnOpenLock.Size = New System.Drawing.Size(53, 27)
        Me.BtnOpenLock.TabIndex = 3
        Me.BtnOpenLock.Text = "开锁"
        Me.BtnOpenLock.UseVisualStyleBackColor = True
        '
        'BtnSetWeChat
        '
        Me.BtnSetWeChat.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetWeChat.Location = New System.Drawing.Point(167, 70)
        Me.BtnSetWeChat.Name = "BtnSetWeChat"
        Me.BtnSetWeChat.Size = New System.Drawing.Size(53, 27)
        Me.BtnSetWeChat.TabIndex = 2
        Me.BtnSetWeChat.Text = "设置时间"
        Me.BtnSetWeChat.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(35, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "唤醒时间:"
        '
        'CboSetTime
        '
        Me.CboSetTime.FormattingEnabled = True
        Me.CboSetTime.Location = New System.Drawing.Point(93, 75)
        Me.CboSetTime.Name = "CboSetTime"
        Me.CboSetTime.Size = New System.Drawing.Size(68, 20)
        Me.CboSetTime.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleName = "BtnSwitch1"
        Me.GroupBox1.Controls.Add(Me.LblCommTestSwitch)
        Me.GroupBox1.Controls.Add(Me.BtnCommTestSwitch)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.BtnReadLigthInfo)
        Me.GroupBox1.Controls.Add(Me.BtnSetLocalControl)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.BtnSetDelayTime)
        Me.GroupBox1.Controls.Add(Me.BtnSetGradientTime)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.BtnBacklight)
        Me.GroupBox1.Controls.Add(Me.BtnSetSwitchLights)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.BtnSwitch6)
        Me.GroupBox1.Controls.Add(Me.BtnSwitch4)
        Me.GroupBox1.Controls.Add(Me.BtnSwitch2)
        Me.GroupBox1.Controls.Add(Me.BtnSwitch5)
        Me.GroupBox1.Controls.Add(Me.BtnSwitch3)
        Me.GroupBox1.Controls.Add(Me.BtnSwitch1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(441, 191)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "开关面板"
        '
        'LblCommTestSwitch
        '
        Me.LblCommTestSwitch.AutoSize = True
        Me.LblCommTestSwitch.Location = New System.Drawing.Point(217, 21)
        Me.LblCommTestSwitch.Name = "LblCommTestSwitch"
        Me.LblCommTestSwitch.Size = New System.Drawing.Size(83, 12)
        Me.LblCommTestSwitch.TabIndex = 43
        Me.LblCommTestSwitch.Text = "通讯成功率 0%"
        '
        'BtnCommTestSwitch
        '
        Me.BtnCommTestSwitch.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnCommTestSwitch.Location = New System.Drawing.Point(325, 15)
        Me.BtnCommTestSwitch.Name = "BtnCommTestSwitch"
        Me.BtnCommTestSwitch.Size = New System.Drawing.Size(66, 24)
        Me.BtnCommTestSwitch.TabIndex = 44
        Me.BtnCommTestSwitch.Text = "网关通讯测试"
        Me.BtnCommTestSwitch.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(276, 49)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(84, 16)
        Me.CheckBox1.TabIndex = 42
        Me.CheckBox1.Text = "不开启设置"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'BtnReadLigthInfo
        '
        Me.BtnReadLigthInfo.Enabled = False
        Me.BtnReadLigthInfo.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnReadLigthInfo.Location = New System.Drawing.Point(249, 69)
        Me.BtnReadLigthInfo.Name = "BtnReadLigthInfo"
        Me.BtnReadLigthInfo.Size = New System.Drawing.Size(58, 23)
        Me.BtnReadLigthInfo.TabIndex = 41
        Me.BtnReadLigthInfo.Text = "读指示灯信息"
        Me.BtnReadLigthInfo.UseVisualStyleBackColor = True
        '
        'BtnSetLocalControl
        '
        Me.BtnSetLocalControl.Enabled = False
        Me.BtnSetLocalControl.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetLocalControl.ForeColor = System.Drawing.Color.Green
        Me.BtnSetLocalControl.Location = New System.Drawing.Point(313, 69)
        Me.BtnSetLocalControl.Name = "BtnSetLocalControl"
        Me.BtnSetLocalControl.Size = New System.Drawing.Size(58, 23)
        Me.BtnSetLocalControl.TabIndex = 40
        Me.BtnSetLocalControl.Text = "设置本地控制"
        Me.BtnSetLocalControl.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(242, 158)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "延时"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(242, 132)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "亮灭"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(277, 155)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(50, 20)
        Me.ComboBox2.TabIndex = 37
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(277, 130)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(50, 20)
        Me.ComboBox1.TabIndex = 36
        '
        'BtnSetDelayTime
        '
        Me.BtnSetDelayTime.Enabled = False
        Me.BtnSetDelayTime.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetDelayTime.Location = New System.Drawing.Point(333, 153)
        Me.BtnSetDelayTime.Name = "BtnSetDelayTime"
        Me.BtnSetDelayTime.Size = New System.Drawing.Size(58, 23)
        Me.BtnSetDelayTime.TabIndex = 35
        Me.BtnSetDelayTime.Text = "设置延时时间"
        Me.BtnSetDelayTime.UseVisualStyleBackColor = True
        '
        'BtnSetGradientTime
        '
        Me.BtnSetGradientTime.Enabled = False
        Me.BtnSetGradientTime.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetGradientTime.Location = New System.Drawing.Point(333, 127)
        Me.BtnSetGradientTime.Name = "BtnSetGradientTime"
        Me.BtnSetGradientTime.Size = New System.Drawing.Size(58, 23)
        Me.BtnSetGradientTime.TabIndex = 34
        Me.BtnSetGradientTime.Text = "设置渐变时间"
        Me.BtnSetGradientTime.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(99, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "背光灯"
        '
        'BtnBacklight
        '
        Me.BtnBacklight.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnBacklight.Location = New System.Drawing.Point(100, 120)
        Me.BtnBacklight.Name = "BtnBacklight"
        Me.BtnBacklight.Size = New System.Drawing.Size(40, 32)
        Me.BtnBacklight.TabIndex = 31
        Me.BtnBacklight.Text = "无"
        Me.BtnBacklight.UseVisualStyleBackColor = True
        '
        'BtnSetSwitchLights
        '
        Me.BtnSetSwitchLights.Enabled = False
        Me.BtnSetSwitchLights.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetSwitchLights.Location = New System.Drawing.Point(333, 101)
        Me.BtnSetSwitchLights.Name = "BtnSetSwitchLights"
        Me.BtnSetSwitchLights.Size = New System.Drawing.Size(58, 23)
        Me.BtnSetSwitchLights.TabIndex = 30
        Me.BtnSetSwitchLights.Text = "设置亮度值"
        Me.BtnSetSwitchLights.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.Location = New System.Drawing.Point(236, 106)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "亮度值"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(277, 104)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(50, 21)
        Me.NumericUpDown1.TabIndex = 28
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(167, 102)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 12)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "指示灯6"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 12)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "指示灯4"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(98, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 12)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "指示灯2"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(98, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 12)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "指示灯5"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(167, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 12)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "指示灯3"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "指示灯1"
        '
        'BtnSwitch6
        '
        Me.BtnSwitch6.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSwitch6.Location = New System.Drawing.Point(169, 69)
        Me.BtnSwitch6.Name = "BtnSwitch6"
        Me.BtnSwitch6.Size = New System.Drawing.Size(40, 32)
        Me.BtnSwitch6.TabIndex = 7
        Me.BtnSwitch6.Text = "无"
        Me.BtnSwitch6.UseVisualStyleBackColor = True
        '
        'BtnSwitch4
        '
        Me.BtnSwitch4.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSwitch4.Location = New System.Drawing.Point(31, 69)
        Me.BtnSwitch4.Name = "BtnSwitch4"
        Me.BtnSwitch4.Size = New System.Drawing.Size(40, 32)
        Me.BtnSwitch4.TabIndex = 6
        Me.BtnSwitch4.Text = "无"
        Me.BtnSwitch4.UseVisualStyleBackColor = True
        '
        'BtnSwitch2
        '
        Me.BtnSwitch2.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSwitch2.Location = New System.Drawing.Point(100, 15)
        Me.BtnSwitch2.Name = "BtnSwitch2"
        Me.BtnSwitch2.Size = New System.Drawing.Size(40, 32)
        Me.BtnSwitch2.TabIndex = 5
        Me.BtnSwitch2.Text = "无"
        Me.BtnSwitch2.UseVisualStyleBackColor = True
        '
        'BtnSwitch5
        '
        Me.BtnSwitch5.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSwitch5.Location = New System.Drawing.Point(100, 69)
        Me.BtnSwitch5.Name = "BtnSwitch5"
        Me.BtnSwitch5.Size = New System.Drawing.Size(40, 32)
        Me.BtnSwitch5.TabIndex = 4
        Me.BtnSwitch5.Text = "无"
        Me.BtnSwitch5.UseVisualStyleBackColor = True
        '
        'BtnSwitch3
        '
        Me.BtnSwitch3.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSwitch3.Location = New System.Drawing.Point(169, 15)
        Me.BtnSwitch3.Name = "BtnSwitch3"
        Me.BtnSwitch3.Size = New System.Drawing.Size(40, 32)
        Me.BtnSwitch3.TabIndex = 3
        Me.BtnSwitch3.Text = "无"
        Me.BtnSwitch3.UseVisualStyleBackColor = True
        '
        'BtnSwitch1
        '
        Me.BtnSwitch1.AccessibleName = ""
        Me.BtnSwitch1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSwitch1.Location = New System.Drawing.Point(31, 16)
        Me.BtnSwitch1.Name = "BtnSwitch1"
        Me.BtnSwitch1.Size = New System.Drawing.Size(40, 32)
        Me.BtnSwitch1.TabIndex = 2
        Me.BtnSwitch1.Text = "无"
        Me.BtnSwitch1.UseVisualStyleBackColor = True
        '
        'BtnReadRFDevList
        '
        Me.BtnReadRFDevList.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnReadRFDevList.Location = New System.Drawing.Point(306, 45)
        Me.BtnReadRFDevList.Name = "BtnReadRFDevList"
        Me.BtnReadRFDevList.Size = New System.Drawing.Size(58, 24)
        Me.BtnReadRFDevList.TabIndex = 11
        Me.BtnReadRFDevList.Text = "读设备列表"
        Me.BtnReadRFDevList.UseVisualStyleBackColor = True
        '
        'BtnReadRFWifi
        '
        Me.BtnReadRFWifi.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnReadRFWifi.Location = New System.Drawing.Point(177, 45)
        Me.BtnReadRFWifi.Name = "BtnReadRFWifi"
        Me.BtnReadRFWifi.Size = New System.Drawing.Size(58, 24)
        Me.BtnReadRFWifi.TabIndex = 12
        Me.BtnReadRFWifi.Text = "读取RF网络"
        Me.BtnReadRFWifi.UseVisualStyleBackColor = True
        '
        'BtnSetRFWifi
        '
        Me.BtnSetRFWifi.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetRFWifi.Location = New System.Drawing.Point(242, 45)
        Me.BtnSetRFWifi.Name = "BtnSetRFWifi"
        Me.BtnSetRFWifi.Size = New System.Drawing.Size(58, 24)
        Me.BtnSetRFWifi.TabIndex = 13
        Me.BtnSetRFWifi.Text = "设置RF网络"
        Me.BtnSetRFWifi.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnAKeyTest)
        Me.GroupBox2.Controls.Add(Me.BtnClearList)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TboNetworkAddress)
        Me.GroupBox2.Controls.Add(Me.BtnSetRFWifi)
        Me.GroupBox2.Controls.Add(Me.BtnPairing)
        Me.GroupBox2.Controls.Add(Me.BtnReadRFWifi)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.BtnReadRFDevList)
        Me.GroupBox2.Controls.Add(Me.Nup485DialAddr)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(449, 75)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "基础设置"
        '
        'BtnAKeyTest
        '
        Me.BtnAKeyTest.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnAKeyTest.Location = New System.Drawing.Point(306, 12)
        Me.BtnAKeyTest.Name = "BtnAKeyTest"
        Me.BtnAKeyTest.Size = New System.Drawing.Size(58, 24)
        Me.BtnAKeyTest.TabIndex = 16
        Me.BtnAKeyTest.Text = "一键测试"
        Me.BtnAKeyTest.UseVisualStyleBackColor = True
        '
        'BtnClearList
        '
        Me.BtnClearList.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnClearList.Location = New System.Drawing.Point(241, 11)
        Me.BtnClearList.Name = "BtnClearList"
        Me.BtnClearList.Size = New System.Drawing.Size(58, 24)
        Me.BtnClearList.TabIndex = 15
        Me.BtnClearList.Text = "清空列表"
        Me.BtnClearList.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(33, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "RF 网络"
        '
        'GrdRFcfg
        '
        Me.GrdRFcfg.BorderStyle = FlexCell.BorderStyleEnum.None
        Me.GrdRFcfg.CheckedImage = Nothing
        Me.GrdRFcfg.DefaultFont = New System.Drawing.Font("宋体", 9.0!)
        Me.GrdRFcfg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdRFcfg.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GrdRFcfg.GridColor = System.Drawing.Color.FromArgb(192, 192, 192)
        Me.GrdRFcfg.Location = New System.Drawing.Point(3, 17)
        Me.GrdRFcfg.Name = "GrdRFcfg"
        Me.GrdRFcfg.Size = New System.Drawing.Size(443, 165)
        Me.GrdRFcfg.TabIndex = 15
        Me.GrdRFcfg.UncheckedImage = Nothing
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GrdRFcfg)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(449, 185)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "设备列表"
        '
        'TabRFFunction
        '
        Me.TabRFFunction.Controls.Add(Me.TabFunctionRF)
        Me.TabRFFunction.Controls.Add(Me.PageRFInsertCalorie)
        Me.TabRFFunction.Controls.Add(Me.PageRFSwitchPanel)
        Me.TabRFFunction.Controls.Add(Me.PageRFWirelessVoice)
        Me.TabRFFunction.Controls.Add(Me.PageRFWirelessTempControl)
        Me.TabRFFunction.Controls.Add(Me.PageRFWeChatLock)
        Me.TabRFFunction.Controls.Add(Me.PageRFElectricCurtains)
        Me.TabRFFunction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabRFFunction.Location = New System.Drawing.Point(0, 0)
        Me.TabRFFunction.Name = "TabRFFunction"
        Me.TabRFFunction.SelectedIndex = 0
        Me.TabRFFunction.Size = New System.Drawing.Size(449, 217)
        Me.TabRFFunction.TabIndex = 17
        '
        'TabFunctionRF
        '
        Me.TabFunctionRF.Controls.Add(Me.Label17)
        Me.TabFunctionRF.Location = New System.Drawing.Point(4, 22)
        Me.TabFunctionRF.Name = "TabFunctionRF"
        Me.TabFunctionRF.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFunctionRF.Size = New System.Drawing.Size(441, 191)
        Me.TabFunctionRF.TabIndex = 0
        Me.TabFunctionRF.Text = "功能"
        Me.TabFunctionRF.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("宋体", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(0, 192, 0)
        Me.Label17.Location = New System.Drawing.Point(143, 66)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(143, 33)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "设备控制"
        '
        'PageRFInsertCalorie
        '
        Me.PageRFInsertCalorie.Controls.Add(Me.GboInsertCalorie)
        Me.PageRFInsertCalorie.Location = New System.Drawing.Point(4, 22)
        Me.PageRFInsertCalorie.Name = "PageRFInsertCalorie"
        Me.PageRFInsertCalorie.Size = New System.Drawing.Size(441, 191)
        Me.PageRFInsertCalorie.TabIndex = 1
        Me.PageRFInsertCalorie.Text = "插卡取电"
        Me.PageRFInsertCalorie.UseVisualStyleBackColor = True
        '
        'GboInsertCalorie
        '
        Me.GboInsertCalorie.Controls.Add(Me.LblCommTestInsertCard)
        Me.GboInsertCalorie.Controls.Add(Me.BtnCommTestInsertCard)
        Me.GboInsertCalorie.Controls.Add(Me.Label20)
        Me.GboInsertCalorie.Controls.Add(Me.NudRFSector)
        Me.GboInsertCalorie.Controls.Add(Me.CboInsertSet)
        Me.GboInsertCalorie.Controls.Add(Me.Label30)
        Me.GboInsertCalorie.Controls.Add(Me.BtnRFInsertCalorie)
        Me.GboInsertCalorie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GboInsertCalorie.Location = New System.Drawing.Point(0, 0)
        Me.GboInsertCalorie.Name = "GboInsertCalorie"
        Me.GboInsertCalorie.Size = New System.Drawing.Size(441, 191)
        Me.GboInsertCalorie.TabIndex = 12
        Me.GboInsertCalorie.TabStop = False
        Me.GboInsertCalorie.Text = "插卡取电"
        '
        'LblCommTestInsertCard
        '
        Me.LblCommTestInsertCard.AutoSize = True
        Me.LblCommTestInsertCard.Location = New System.Drawing.Point(217, 26)
        Me.LblCommTestInsertCard.Name = "LblCommTestInsertCard"
        Me.LblCommTestInsertCard.Size = New System.Drawing.Size(83, 12)
        Me.LblCommTestInsertCard.TabIndex = 82
        Me.LblCommTestInsertCard.Text = "通讯成功率 0%"
        '
        'BtnCommTestInsertCard
        '
        Me.BtnCommTestInsertCard.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnCommTestInsertCard.Location = New System.Drawing.Point(325, 20)
        Me.BtnCommTestInsertCard.Name = "BtnCommTestInsertCard"
        Me.BtnCommTestInsertCard.Size = New System.Drawing.Size(66, 24)
        Me.BtnCommTestInsertCard.TabIndex = 83
        Me.BtnCommTestInsertCard.Text = "网关通讯测试"
        Me.BtnCommTestInsertCard.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label20.Location = New System.Drawing.Point(147, 86)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(49, 14)
        Me.Label20.TabIndex = 81
        Me.Label20.Text = "扇区号"
        '
        'NudRFSector
        '
        Me.NudRFSector.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NudRFSector.Location = New System.Drawing.Point(143, 52)
        Me.NudRFSector.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NudRFSector.Name = "NudRFSector"
        Me.NudRFSector.Size = New System.Drawing.Size(60, 23)
        Me.NudRFSector.TabIndex = 80
        Me.NudRFSector.Value = New Decimal(New Integer() {18, 0, 0, 0})
        '
        'CboInsertSet
        '
        Me.CboInsertSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboInsertSet.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CboInsertSet.FormattingEnabled = True
        Me.CboInsertSet.Location = New System.Drawing.Point(40, 53)
        Me.CboInsertSet.Name = "CboInsertSet"
        Me.CboInsertSet.Size = New System.Drawing.Size(77, 22)
        Me.CboInsertSet.TabIndex = 79
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.Location = New System.Drawing.Point(58, 86)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(35, 14)
        Me.Label30.TabIndex = 78
        Me.Label30.Text = "标志"
        '
        'BtnRFInsertCalorie
        '
        Me.BtnRFInsertCalorie.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnRFInsertCalorie.Location = New System.Drawing.Point(333, 50)
        Me.BtnRFInsertCalorie.Name = "BtnRFInsertCalorie"
        Me.BtnRFInsertCalorie.Size = New System.Drawing.Size(58, 26)
        Me.BtnRFInsertCalorie.TabIndex = 77
        Me.BtnRFInsertCalorie.Text = "发送"
        Me.BtnRFInsertCalorie.UseVisualStyleBackColor = True
        '
        'PageRFSwitchPanel
        '
        Me.PageRFSwitchPanel.Controls.Add(Me.GroupBox1)
        Me.PageRFSwitchPanel.Location = New System.Drawing.Point(4, 22)
        Me.PageRFSwitchPanel.Name = "PageRFSwitchPanel"
        Me.PageRFSwitchPanel.Size = New System.Drawing.Size(441, 191)
        Me.PageRFSwitchPanel.TabIndex = 2
        Me.PageRFSwitchPanel.Text = "开关面板"
        Me.PageRFSwitchPanel.UseVisualStyleBackColor = True
        '
        'PageRFWirelessVoice
        '
        Me.PageRFWirelessVoice.Controls.Add(Me.GroupBox5)
        Me.PageRFWirelessVoice.Location = New System.Drawing.Point(4, 22)
        Me.PageRFWirelessVoice.Name = "PageRFWirelessVoice"
        Me.PageRFWirelessVoice.Size = New System.Drawing.Size(441, 191)
        Me.PageRFWirelessVoice.TabIndex = 3
        Me.PageRFWirelessVoice.Text = "无线语音"
        Me.PageRFWirelessVoice.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LblCommTestVoice)
        Me.GroupBox5.Controls.Add(Me.BtnCommTestVoice)
        Me.GroupBox5.Controls.Add(Me.BtnForwardingData)
        Me.GroupBox5.Controls.Add(Me.TxtForwardingData)
        Me.GroupBox5.Controls.Add(Me.LblData)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(441, 191)
        Me.GroupBox5.TabIndex = 15
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "无线语音"
        '
        'LblCommTestVoice
        '
        Me.LblCommTestVoice.AutoSize = True
        Me.LblCommTestVoice.Location = New System.Drawing.Point(218, 26)
        Me.LblCommTestVoice.Name = "LblCommTestVoice"
        Me.LblCommTestVoice.Size = New System.Drawing.Size(83, 12)
        Me.LblCommTestVoice.TabIndex = 25
        Me.LblCommTestVoice.Text = "通讯成功率 0%"
        '
        'BtnCommTestVoice
        '
        Me.BtnCommTestVoice.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnCommTestVoice.Location = New System.Drawing.Point(326, 20)
        Me.BtnCommTestVoice.Name = "BtnCommTestVoice"
        Me.BtnCommTestVoice.Size = New System.Drawing.Size(66, 24)
        Me.BtnCommTestVoice.TabIndex = 26
        Me.BtnCommTestVoice.Text = "网关通讯测试"
        Me.BtnCommTestVoice.UseVisualStyleBackColor = True
        '
        'BtnForwardingData
        '
        Me.BtnForwardingData.Location = New System.Drawing.Point(334, 59)
        Me.BtnForwardingData.Name = "BtnForwardingData"
        Me.BtnForwardingData.Size = New System.Drawing.Size(58, 26)
        Me.BtnForwardingData.TabIndex = 15
        Me.BtnForwardingData.Text = "发送"
        Me.BtnForwardingData.UseVisualStyleBackColor = True
        '
        'TxtForwardingData
        '
        Me.TxtForwardingData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxtForwardingData.Location = New System.Drawing.Point(51, 63)
        Me.TxtForwardingData.Multiline = True
        Me.TxtForwardingData.Name = "TxtForwardingData"
        Me.TxtForwardingData.Size = New System.Drawing.Size(265, 83)
        Me.TxtForwardingData.TabIndex = 14
        Me.TxtForwardingData.Tag = ""
        '
        'LblData
        '
        Me.LblData.AutoSize = True
        Me.LblData.Location = New System.Drawing.Point(28, 48)
        Me.LblData.Name = "LblData"
        Me.LblData.Size = New System.Drawing.Size(59, 12)
        Me.LblData.TabIndex = 13
        Me.LblData.Text = "配置数据:"
        '
        'PageRFWirelessTempControl
        '
        Me.PageRFWirelessTempControl.Controls.Add(Me.GroupBox6)
        Me.PageRFWirelessTempControl.Location = New System.Drawing.Point(4, 22)
        Me.PageRFWirelessTempControl.Name = "PageRFWirelessTempControl"
        Me.PageRFWirelessTempControl.Size = New System.Drawing.Size(441, 191)
        Me.PageRFWirelessTempControl.TabIndex = 4
        Me.PageRFWirelessTempControl.Text = "无线温控"
        Me.PageRFWirelessTempControl.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LblCommTestTemp)
        Me.GroupBox6.Controls.Add(Me.BtnCommTestTemp)
        Me.GroupBox6.Controls.Add(Me.Panel1)
        Me.GroupBox6.Controls.Add(Me.BtnReadThermostatSettings)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.NudTempDiffValue)
        Me.GroupBox6.Controls.Add(Me.BtnSetTemperatureDiff)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(441, 191)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "无线温控"
        '
        'LblCommTestTemp
        '
        Me.LblCommTestTemp.AutoSize = True
        Me.LblCommTestTemp.Location = New System.Drawing.Point(324, 40)
        Me.LblCommTestTemp.Name = "LblCommTestTemp"
        Me.LblCommTestTemp.Size = New System.Drawing.Size(83, 12)
        Me.LblCommTestTemp.TabIndex = 87
        Me.LblCommTestTemp.Text = "0% 通讯成功率"
        '
        'BtnCommTestTemp
        '
        Me.BtnCommTestTemp.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnCommTestTemp.Location = New System.Drawing.Point(326, 13)
        Me.BtnCommTestTemp.Name = "BtnCommTestTemp"
        Me.BtnCommTestTemp.Size = New System.Drawing.Size(66, 24)
        Me.BtnCommTestTemp.TabIndex = 88
        Me.BtnCommTestTemp.Text = "网关通讯测试"
        Me.BtnCommTestTemp.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LblTempControlAuto)
        Me.Panel1.Controls.Add(Me.BtnTempControlValve)
        Me.Panel1.Controls.Add(Me.LblTempControlValue)
        Me.Panel1.Controls.Add(Me.LblDegree)
        Me.Panel1.Controls.Add(Me.LblTempControlHigh)
        Me.Panel1.Controls.Add(Me.LblTempControlCentre)
        Me.Panel1.Controls.Add(Me.LblTempControlLow)
        Me.Panel1.Controls.Add(Me.LblTempControlCold)
        Me.Panel1.Controls.Add(Me.LblTempControlHot)
        Me.Panel1.Controls.Add(Me.LblTempControlSupply)
        Me.Panel1.Controls.Add(Me.BtnTempControlModel)
        Me.Panel1.Controls.Add(Me.BtnTempControlAdd)
        Me.Panel1.Controls.Add(Me.BtnTempControlVelocity)
        Me.Panel1.Controls.Add(Me.BtnTempControlMinus)
        Me.Panel1.Controls.Add(Me.BtnTempControlSwitch)
        Me.Panel1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(20, 15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(296, 162)
        Me.Panel1.TabIndex = 86
        '
        'LblTempControlAuto
        '
        Me.LblTempControlAuto.AutoSize = True
        Me.LblTempControlAuto.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlAuto.ForeColor = System.Drawing.Color.Black
        Me.LblTempControlAuto.Location = New System.Drawing.Point(111, 8)
        Me.LblTempControlAuto.Name = "LblTempControlAuto"
        Me.LblTempControlAuto.Size = New System.Drawing.Size(40, 16)
        Me.LblTempControlAuto.TabIndex = 36
        Me.LblTempControlAuto.Text = "自动"
        '
        'BtnTempControlValve
        '
        Me.BtnTempControlValve.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnTempControlValve.ForeColor = System.Drawing.Color.Black
        Me.BtnTempControlValve.Location = New System.Drawing.Point(212, 110)
        Me.BtnTempControlValve.Name = "BtnTempControlValve"
        Me.BtnTempControlValve.Size = New System.Drawing.Size(45, 40)
        Me.BtnTempControlValve.TabIndex = 35
        Me.BtnTempControlValve.Text = "开阀"
        Me.BtnTempControlValve.UseVisualStyleBackColor = True
        '
        'LblTempControlValue
        '
        Me.LblTempControlValue.AutoSize = True
        Me.LblTempControlValue.Font = New System.Drawing.Font("宋体", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTempControlValue.Location = New System.Drawing.Point(110, 45)
        Me.LblTempControlValue.Name = "LblTempControlValue"
        Me.LblTempControlValue.Size = New System.Drawing.Size(70, 48)
        Me.LblTempControlValue.TabIndex = 28
        Me.LblTempControlValue.Text = "19"
        '
        'LblDegree
        '
        Me.LblDegree.AutoSize = True
        Me.LblDegree.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblDegree.ForeColor = System.Drawing.Color.Black
        Me.LblDegree.Location = New System.Drawing.Point(175, 69)
        Me.LblDegree.Name = "LblDegree"
        Me.LblDegree.Size = New System.Drawing.Size(30, 20)
        Me.LblDegree.TabIndex = 34
        Me.LblDegree.Text = "℃"
        '
        'LblTempControlHigh
        '
        Me.LblTempControlHigh.AutoSize = True
        Me.LblTempControlHigh.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlHigh.ForeColor = System.Drawing.Color.Black
        Me.LblTempControlHigh.Location = New System.Drawing.Point(21, 8)
        Me.LblTempControlHigh.Name = "LblTempControlHigh"
        Me.LblTempControlHigh.Size = New System.Drawing.Size(24, 16)
        Me.LblTempControlHigh.TabIndex = 22
        Me.LblTempControlHigh.Text = "高"
        '
        'LblTempControlCentre
        '
        Me.LblTempControlCentre.AutoSize = True
        Me.LblTempControlCentre.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlCentre.ForeColor = System.Drawing.Color.Black
        Me.LblTempControlCentre.Location = New System.Drawing.Point(51, 8)
        Me.LblTempControlCentre.Name = "LblTempControlCentre"
        Me.LblTempControlCentre.Size = New System.Drawing.Size(24, 16)
        Me.LblTempControlCentre.TabIndex = 23
        Me.LblTempControlCentre.Text = "中"
        '
        'LblTempControlLow
        '
        Me.LblTempControlLow.AutoSize = True
        Me.LblTempControlLow.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlLow.ForeColor = System.Drawing.Color.Black
        Me.LblTempControlLow.Location = New System.Drawing.Point(81, 8)
        Me.LblTempControlLow.Name = "LblTempControlLow"
        Me.LblTempControlLow.Size = New System.Drawing.Size(24, 16)
        Me.LblTempControlLow.TabIndex = 24
        Me.LblTempControlLow.Text = "低"
        '
        'LblTempControlCold
        '
        Me.LblTempControlCold.AutoSize = True
        Me.LblTempControlCold.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlCold.ForeColor = System.Drawing.Color.Black
        Me.LblTempControlCold.Location = New System.Drawing.Point(176, 8)
        Me.LblTempControlCold.Name = "LblTempControlCold"
        Me.LblTempControlCold.Size = New System.Drawing.Size(24, 16)
        Me.LblTempControlCold.TabIndex = 25
        Me.LblTempControlCold.Text = "冷"
        '
        'LblTempControlHot
        '
        Me.LblTempControlHot.AutoSize = True
        Me.LblTempControlHot.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlHot.ForeColor = System.Drawing.Color.Black
        Me.LblTempControlHot.Location = New System.Drawing.Point(206, 8)
        Me.LblTempControlHot.Name = "LblTempControlHot"
        Me.LblTempControlHot.Size = New System.Drawing.Size(24, 16)
        Me.LblTempControlHot.TabIndex = 26
        Me.LblTempControlHot.Text = "热"
        '
        'LblTempControlSupply
        '
        Me.LblTempControlSupply.AutoSize = True
        Me.LblTempControlSupply.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LblTempControlSupply.ForeColor = System.Drawing.Color.Black
        Me.LblTempControlSupply.Location = New System.Drawing.Point(236, 8)
        Me.LblTempControlSupply.Name = "LblTempControlSupply"
        Me.LblTempControlSupply.Size = New System.Drawing.Size(40, 16)
        Me.LblTempControlSupply.TabIndex = 27
        Me.LblTempControlSupply.Text = "送风"
        '
        'BtnTempControlModel
        '
        Me.BtnTempControlModel.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnTempControlModel.ForeColor = System.Drawing.Color.Black
        Me.BtnTempControlModel.Location = New System.Drawing.Point(155, 110)
        Me.BtnTempControlModel.Name = "BtnTempControlModel"
        Me.BtnTempControlModel.Size = New System.Drawing.Size(45, 40)
        Me.BtnTempControlModel.TabIndex = 33
        Me.BtnTempControlModel.Text = "模式"
        Me.BtnTempControlModel.UseVisualStyleBackColor = True
        '
        'BtnTempControlAdd
        '
        Me.BtnTempControlAdd.Font = New System.Drawing.Font("幼圆", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnTempControlAdd.ForeColor = System.Drawing.Color.Black
        Me.BtnTempControlAdd.Location = New System.Drawing.Point(30, 48)
        Me.BtnTempControlAdd.Name = "BtnTempControlAdd"
        Me.BtnTempControlAdd.Size = New System.Drawing.Size(45, 40)
        Me.BtnTempControlAdd.TabIndex = 29
        Me.BtnTempControlAdd.Text = "+"
        Me.BtnTempControlAdd.UseVisualStyleBackColor = True
        '
        'BtnTempControlVelocity
        '
        Me.BtnTempControlVelocity.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnTempControlVelocity.ForeColor = System.Drawing.Color.Black
        Me.BtnTempControlVelocity.Location = New System.Drawing.Point(91, 110)
        Me.BtnTempControlVelocity.Name = "BtnTempControlVelocity"
        Me.BtnTempControlVelocity.Size = New System.Drawing.Size(45, 40)
        Me.BtnTempControlVelocity.TabIndex = 32
        Me.BtnTempControlVelocity.Text = "风速"
        Me.BtnTempControlVelocity.UseVisualStyleBackColor = True
        '
        'BtnTempControlMinus
        '
        Me.BtnTempControlMinus.Font = New System.Drawing.Font("幼圆", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnTempControlMinus.ForeColor = System.Drawing.Color.Black
        Me.BtnTempControlMinus.Location = New System.Drawing.Point(212, 48)
        Me.BtnTempControlMinus.Name = "BtnTempControlMinus"
        Me.BtnTempControlMinus.Size = New System.Drawing.Size(45, 40)
        Me.BtnTempControlMinus.TabIndex = 30
        Me.BtnTempControlMinus.Text = "-"
        Me.BtnTempControlMinus.UseVisualStyleBackColor = True
        '
        'BtnTempControlSwitch
        '
        Me.BtnTempControlSwitch.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnTempControlSwitch.ForeColor = System.Drawing.Color.Black
        Me.BtnTempControlSwitch.Location = New System.Drawing.Point(30, 110)
        Me.BtnTempControlSwitch.Name = "BtnTempControlSwitch"
        Me.BtnTempControlSwitch.Size = New System.Drawing.Size(45, 40)
        Me.BtnTempControlSwitch.TabIndex = 31
        Me.BtnTempControlSwitch.Text = "开"
        Me.BtnTempControlSwitch.UseVisualStyleBackColor = True
        '
        'BtnReadThermostatSettings
        '
        Me.BtnReadThermostatSettings.Font = New System.Drawing.Font("幼圆", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnReadThermostatSettings.Location = New System.Drawing.Point(334, 151)
        Me.BtnReadThermostatSettings.Name = "BtnReadThermostatSettings"
        Me.BtnReadThermostatSettings.Size = New System.Drawing.Size(58, 26)
        Me.BtnReadThermostatSettings.TabIndex = 85
        Me.BtnReadThermostatSettings.Text = "读温控器设置"
        Me.BtnReadThermostatSettings.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.Location = New System.Drawing.Point(322, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 14)
        Me.Label22.TabIndex = 84
        Me.Label22.Text = "温差："
        '
        'NudTempDiffValue
        '
        Me.NudTempDiffValue.Font = New System.Drawing.Font("幼圆", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NudTempDiffValue.Location = New System.Drawing.Point(347, 90)
        Me.NudTempDiffValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NudTempDiffValue.Name = "NudTempDiffValue"
        Me.NudTempDiffValue.Size = New System.Drawing.Size(45, 23)
        Me.NudTempDiffValue.TabIndex = 83
        Me.NudTempDiffValue.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'BtnSetTemperatureDiff
        '
        Me.BtnSetTemperatureDiff.Font = New System.Drawing.Font("幼圆", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnSetTemperatureDiff.Location = New System.Drawing.Point(334, 119)
        Me.BtnSetTemperatureDiff.Name = "BtnSetTemperatureDiff"
        Me.BtnSetTemperatureDiff.Size = New System.Drawing.Size(58, 26)
        Me.BtnSetTemperatureDiff.TabIndex = 82
        Me.BtnSetTemperatureDiff.Text = "设置温差"
        Me.BtnSetTemperatureDiff.UseVisualStyleBackColor = True
        '
        'PageRFWeChatLock
        '
        Me.PageRFWeChatLock.Controls.Add(Me.GboSetTime)
        Me.PageRFWeChatLock.Location = New System.Drawing.Point(4, 22)
        Me.PageRFWeChatLock.Name = "PageRFWeChatLock"
        Me.PageRFWeChatLock.Size = New System.Drawing.Size(441, 191)
        Me.PageRFWeChatLock.TabIndex = 5
        Me.PageRFWeChatLock.Text = "微信锁"
        Me.PageRFWeChatLock.UseVisualStyleBackColor = True
        '
        'PageRFElectricCurtains
        '
        Me.PageRFElectricCurtains.Controls.Add(Me.GroupBox7)
        Me.PageRFElectricCurtains.Location = New System.Drawing.Point(4, 22)
        Me.PageRFElectricCurtains.Name = "PageRFElectricCurtains"
        Me.PageRFElectricCurtains.Size = New System.Drawing.Size(441, 191)
        Me.PageRFElectricCurtains.TabIndex = 6
        Me.PageRFElectricCurtains.Text = "电动窗帘"
        Me.PageRFElectricCurtains.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.LblCommTestCurtain)
        Me.GroupBox7.Controls.Add(Me.BtnCommTestCurtain)
        Me.GroupBox7.Controls.Add(Me.TextBox1)
        Me.GroupBox7.Controls.Add(Me.BtnCurtainClose)
        Me.GroupBox7.Controls.Add(Me.BtnCurtainStop)
        Me.GroupBox7.Controls.Add(Me.BtnCurtainStart)
        Me.GroupBox7.Controls.Add(Me.BtnCurtainData)
        Me.GroupBox7.Controls.Add(Me.TxtCurtainData)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(441, 191)
        Me.GroupBox7.TabIndex = 17
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "电动窗帘"
        '
        'LblCommTestCurtain
        '
        Me.LblCommTestCurtain.AutoSize = True
        Me.LblCommTestCurtain.Location = New System.Drawing.Point(216, 23)
        Me.LblCommTestCurtain.Name = "LblCommTestCurtain"
        Me.LblCommTestCurtain.Size = New System.Drawing.Size(89, 12)
        Me.LblCommTestCurtain.TabIndex = 23
        Me.LblCommTestCurtain.Text = "通讯成功率  0%"
        '
        'BtnCommTestCurtain
        '
        Me.BtnCommTestCurtain.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnCommTestCurtain.Location = New System.Drawing.Point(325, 17)
        Me.BtnCommTestCurtain.Name = "BtnCommTestCurtain"
        Me.BtnCommTestCurtain.Size = New System.Drawing.Size(66, 24)
        Me.BtnCommTestCurtain.TabIndex = 24
        Me.BtnCommTestCurtain.Text = "网关通讯测试"
        Me.BtnCommTestCurtain.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBox1.Location = New System.Drawing.Point(82, 92)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(66, 23)
        Me.TextBox1.TabIndex = 22
        '
        'BtnCurtainClose
        '
        Me.BtnCurtainClose.Location = New System.Drawing.Point(251, 47)
        Me.BtnCurtainClose.Name = "BtnCurtainClose"
        Me.BtnCurtainClose.Size = New System.Drawing.Size(66, 28)
        Me.BtnCurtainClose.TabIndex = 21
        Me.BtnCurtainClose.Text = "窗帘关闭"
        Me.BtnCurtainClose.UseVisualStyleBackColor = True
        '
        'BtnCurtainStop
        '
        Me.BtnCurtainStop.Location = New System.Drawing.Point(159, 47)
        Me.BtnCurtainStop.Name = "BtnCurtainStop"
        Me.BtnCurtainStop.Size = New System.Drawing.Size(66, 28)
        Me.BtnCurtainStop.TabIndex = 20
        Me.BtnCurtainStop.Text = "窗帘停止"
        Me.BtnCurtainStop.UseVisualStyleBackColor = True
        '
        'BtnCurtainStart
        '
        Me.BtnCurtainStart.Location = New System.Drawing.Point(67, 47)
        Me.BtnCurtainStart.Name = "BtnCurtainStart"
        Me.BtnCurtainStart.Size = New System.Drawing.Size(66, 28)
        Me.BtnCurtainStart.TabIndex = 19
        Me.BtnCurtainStart.Text = "窗帘打开"
        Me.BtnCurtainStart.UseVisualStyleBackColor = True
        '
        'BtnCurtainData
        '
        Me.BtnCurtainData.Location = New System.Drawing.Point(333, 117)
        Me.BtnCurtainData.Name = "BtnCurtainData"
        Me.BtnCurtainData.Size = New System.Drawing.Size(58, 26)
        Me.BtnCurtainData.TabIndex = 18
        Me.BtnCurtainData.Text = "发送"
        Me.BtnCurtainData.UseVisualStyleBackColor = True
        '
        'TxtCurtainData
        '
        Me.TxtCurtainData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxtCurtainData.Location = New System.Drawing.Point(82, 121)
        Me.TxtCurtainData.Multiline = True
        Me.TxtCurtainData.Name = "TxtCurtainData"
        Me.TxtCurtainData.Size = New System.Drawing.Size(235, 52)
        Me.TxtCurtainData.TabIndex = 17
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(17, 97)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(59, 12)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "配置数据:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(449, 485)
        Me.SplitContainer1.SplitterDistance = 75
        Me.SplitContainer1.TabIndex = 18
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabRFFunction)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer2.Size = New System.Drawing.Size(449, 406)
        Me.SplitContainer2.SplitterDistance = 217
        Me.SplitContainer2.TabIndex = 0
        '
        'FrmRFFunction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(449, 485)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "FrmRFFunction"
        CType(Me.Nup485DialAddr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GboSetTime.ResumeLayout(False)
        Me.GboSetTime.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.TabRFFunction.ResumeLayout(False)
        Me.TabFunctionRF.ResumeLayout(False)
        Me.TabFunctionRF.PerformLayout()
        Me.PageRFInsertCalorie.ResumeLayout(False)
        Me.GboInsertCalorie.ResumeLayout(False)
        Me.GboInsertCalorie.PerformLayout()
        CType(Me.NudRFSector, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageRFSwitchPanel.ResumeLayout(False)
        Me.PageRFWirelessVoice.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.PageRFWirelessTempControl.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.NudTempDiffValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageRFWeChatLock.ResumeLayout(False)
        Me.PageRFElectricCurtains.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    'TextBox of network address
    Friend WithEvents BtnClearList As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblData As System.Windows.Forms.Label
    Friend WithEvents BtnForwardingData As System.Windows.Forms.Button
    Friend WithEvents TxtForwardingData As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents NudTempDiffValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents BtnSetTemperatureDiff As System.Windows.Forms.Button
    Friend WithEvents BtnReadThermostatSettings As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblDegree As System.Windows.Forms.Label
    Friend WithEvents LblTempControlHigh As System.Windows.Forms.Label
    Friend WithEvents LblTempControlCentre As System.Windows.Forms.Label
    Friend WithEvents LblTempControlLow As System.Windows.Forms.Label
    Friend WithEvents LblTempControlCold As System.Windows.Forms.Label
    Friend WithEvents LblTempControlHot As System.Windows.Forms.Label
    Friend WithEvents LblTempControlSupply As System.Windows.Forms.Label
    Friend WithEvents BtnTempControlModel As System.Windows.Forms.Button
    Friend WithEvents BtnTempControlAdd As System.Windows.Forms.Button
    Friend WithEvents BtnTempControlVelocity As System.Windows.Forms.Button
    Friend WithEvents BtnTempControlMinus As System.Windows.Forms.Button
    Friend WithEvents BtnTempControlSwitch As System.Windows.Forms.Button
    Friend WithEvents LblTempControlAuto As System.Windows.Forms.Label
    Friend WithEvents BtnAKeyTest As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents BtnCurtainClose As System.Windows.Forms.Button
    Friend WithEvents BtnCurtainStop As System.Windows.Forms.Button
    Friend WithEvents BtnCurtainStart As System.Windows.Forms.Button
    Friend WithEvents BtnCurtainData As System.Windows.Forms.Button
    Friend WithEvents TxtCurtainData As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LblCommTestCurtain As Label
    Friend WithEvents BtnCommTestCurtain As Button
    Friend WithEvents LblCommTestVoice As Label
    Friend WithEvents BtnCommTestVoice As Button
    Friend WithEvents LblCommTestWeChat As Label
    Friend WithEvents BtnCommTestWeChat As Button
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents LblCommTestInsertCard As Label
    Friend WithEvents BtnCommTestInsertCard As Button
    Friend WithEvents LblCommTestSwitch As Label
    Friend WithEvents BtnCommTestSwitch As Button
    Friend WithEvents LblCommTestTemp As Label
    Friend WithEvents BtnCommTestTemp As Button
End Class
