' Drives an RF gateway over a serial link from a form with a device grid and hidden tab pages:
' buttons build gateway or device commands, wrap them with FillRFGatewayPackage or
' FillRFGatewayDataPackage, then FillPacket, and pass them to SendData. Gateway-level commands put
' 0 in the controlType slot, while device commands put the address of the grid row last clicked,
' kept in _DevAddress, so a row must be chosen before a device page's buttons have a target.
' Public routines such as ReadRFWifi and the Refresh methods may be called off the UI thread and
' re-invoke themselves on it. Pairing state lives in the pairing button's caption, _pairingModel
' and a 120-second Timer1 keep-alive.
Imports RCU.RCUModule

Partial Public Class FrmRFFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    ''' <summary>
    ''' Address text copied from column 3 of the grid row last clicked; device commands turn it into
    ''' the controlType byte, and it keeps its last value when a row of an unknown type is clicked.
    ''' </summary>
    Private _DevAddress As String

    ''' <summary>
    ''' Show the valve state and the set temperature parsed from a wireless thermostat's control
    ''' info in RefreshDevListControl.
    ''' </summary>
    Friend WithEvents LblTempControlValue As System.Windows.Forms.Label
    Friend WithEvents BtnTempControlValve As System.Windows.Forms.Button

    Private Sub BtnPairing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPairing.Click
        ' Flipping the button first matters: PairingData reads the new caption to choose the
        ' payload, so after this call the text already describes the state being entered.
        PairingBtnChange()

        ' Port and timeout settings are re-read from FrmRCU as "&H"-prefixed hex strings just
        ' before each command is built, so edits on that form take effect without reopening this
        ' one.
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))

        ' The "&H" string converts back to the same number, e.g. 12 becomes "&HC" and then 12
        ' again; a dial value above 255 would not fit in the Byte.
        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = 0
        Dim controlType As Byte = 0
        ' Mode code 9 with a one-byte payload handles pairing: 1 enters, 2 exits, and Timer1 sends
        ' 3 while pairing stays on.
        Dim modCode As Byte = 9
        Dim paringData As Byte() = PairingData()
        Console.WriteLine(String.Format("配对指令：{0}", ByteToString(paringData)))
        ' The payload-carrying builder is followed by FillPacket and then SendData, the order the
        ' other commands here follow as well, except ReplyData, which skips the gateway builder.
        Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, paringData)
        buff = FillPacket(buff)
        SendData(buff)
        Console.WriteLine(String.Format("设置RF配对数据:{0}", ByteToString(buff)))

        ' Restarted on every click, entering or leaving; the tick only sends while the caption
        ' shows pairing is active, so after an exit its ticks send nothing.
        Timer1.Interval = 120000
        Timer1.Start()
    End Sub

    Private Sub PairingBtnChange()
        ' The caption is the pairing state: "进入配对" means idle and "退出配对" means pairing. Entering
        ' also sets _pairingModel, which GrdRFcfg_Click checks, and disables the device-list read
        ' until pairing ends.
        If BtnPairing.Text = "进入配对" Then
            BtnPairing.Text = "退出配对"
            BtnPairing.ForeColor = Color.Red
            _pairingModel = True
            BtnReadRFDevList.Enabled = False
        ElseIf BtnPairing.Text = "退出配对" Then
            BtnPairing.Text = "进入配对"
            BtnPairing.ForeColor = Color.Green
            _pairingModel = False
            BtnReadRFDevList.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Called after PairingBtnChange, so the caption is the reverse of the action: "进入配对" means
    ''' pairing was just left (payload 2) and "退出配对" means it was just entered (payload 1); any
    ''' other caption leaves the byte 0. Stopping Timer1 on entry lets the caller's Start begin a
    ''' full 120 s interval.
    ''' </summary>
    Private Function PairingData()
        Dim paringData(0) As Byte
        If BtnPairing.Text = "进入配对" Then
            paringData(0) = 2
            AppendTipText(String.Format("退出配对{0}", vbCrLf), Color.Green)
        ElseIf BtnPairing.Text = "退出配对" Then
            AppendTipText(String.Format("进入配对......{0}", vbCrLf), Color.Green)
            paringData(0) = 1
            Timer1.Stop()
        End If
        Return paringData
    End Function

    ''' <summary>
    ''' Every 120 s while the caption shows pairing is active, sends mode 9 with payload 3, the
    ''' keep-pairing request, reusing the same dial address and header values as the click handler.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))
        If BtnPairing.Text = "退出配对" Then
            Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
            Dim sendSign As Byte = 0
            Dim controlType As Byte = 0
            Dim modCode As Byte = 9
            Dim data(0) As Byte
            data(0) = 3
            Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, data)
            AppendTipText(String.Format("保持配对......{0}", vbCrLf), Color.Green)
            buff = FillPacket(buff)
            SendData(buff)
        End If
    End Sub

    Private Sub BtnReadRFWifi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReadRFWifi.Click
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))

        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = 0
        Dim controlType As Byte = 0
        ' Mode 3 is a request with no payload, so the shorter package builder without a data array
        ' is used.
        Dim modCode As Byte = 3
        Dim buff As Byte() = FillRFGatewayPackage(dialAddr, sendSign, controlType, modCode)
        AppendTipText(String.Format("开始读取RF网络状态......{0}", vbCrLf), Color.Green)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' From a non-UI thread it re-invokes itself on the form's thread with the byte boxed in an
    ''' object array; on the UI thread it shows the value in decimal, e.g. 26 as "26", the same form
    ''' BtnSetRFWifi_Click parses back.
    ''' </summary>
    Public Sub ReadRFWifi(data As Byte)
        If Me.InvokeRequired Then
            Dim d As New delegate_ReadRFWifi_Change(AddressOf ReadRFWifi)
            Me.Invoke(d, New Object() {CByte(data)})
        Else
            '读取RF网络
            TboNetworkAddress.Text = String.Format("{0}", data)
        End If
    End Sub

    Private Sub BtnSetRFWifi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetRFWifi.Click
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))

        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = 0
        Dim controlType As Byte = 0
        Dim modCode As Byte = 7
        Dim wifiData(0) As Byte
        ' In VB a String compared with Nothing is also equal when empty, so a blank box stops here
        ' and nothing is sent.
        If TboNetworkAddress.Text = Nothing Then
            MsgBox("需要设置的网络地址不能为空！")
        Else
            ' Hex first converts the decimal text, so "26" becomes "&H1A" and is stored as 26;
            ' text that is not a number or exceeds 255 makes this conversion throw before anything
            ' is sent.
            wifiData(0) = String.Format("&H{0}", Hex(TboNetworkAddress.Text))
            Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, wifiData)
            buff = FillPacket(buff)
            SendData(buff)
            Console.WriteLine(String.Format("设置网络{0}", ByteToString(buff)))
        End If
    End Sub

    Private Sub BtnReadRFDevList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReadRFDevList.Click
        ReadRFDevList()
    End Sub

    ''' <summary>
    ''' Mode 5 asks for the device list with no payload; InitRFConfigInfo is called first, before
    ''' anything is sent.
    ''' </summary>
    Private Sub ReadRFDevList()
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))

        InitRFConfigInfo()
        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendsign As Byte = 0
        Dim controlType As Byte = 0
        Dim modCode As Byte = 5
        Dim buff As Byte() = FillRFGatewayPackage(dialAddr, sendsign, controlType, modCode)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    Public Sub RefreshDeviceList()
        ' Row 0 is the grid header, so data rows start at 1; the counter is reset before the
        ' Invoke check so both paths begin at row 1, and RefreshPairingDeviceList later continues
        ' from wherever this leaves it.
        _devCount = 1
        If Me.InvokeRequired Then
            Dim d As New delegate_DevList_Change(AddressOf RefreshDeviceList) '创建处理函数
            Me.Invoke(d, New Object() {}) '通过主线程调用处理函数
        Else
            ' Each entry adds one row and fills columns 1–5 with name, type, address, state and
            ' control count; with three devices rows 1, 2 and 3 are used and _devCount ends at 4.
            For Each key As String In _devList.Keys '_devList(下标).属性索引
                GrdRFcfg.AddItem("", True)
                GrdRFcfg.Cell(_devCount, 1).Text = _devList(key).DevName
                GrdRFcfg.Cell(_devCount, 2).Text = _devList(key).DevType
                GrdRFcfg.Cell(_devCount, 3).Text = _devList(key).DevAddr
                GrdRFcfg.Cell(_devCount, 4).Text = _devList(key).DevState
                GrdRFcfg.Cell(_devCount, 5).Text = _devList(key).DevControlCount
                _devCount += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends one row at _devCount without resetting it; the control count is looked up in
    ''' _devList by device name, so that name must already be a key there.
    ''' </summary>
    Public Sub RefreshPairingDeviceList(devName As String, devType As String, devAddr As String)
        If Me.InvokeRequired Then
            Dim d As New delegate_PairingDevList_Change(AddressOf RefreshPairingDeviceList) '创建处理函数
            Me.Invoke(d, New Object() {devName, devType, devAddr}) '通过主线程调用处理函数
        Else
            GrdRFcfg.AddItem("", True)
            GrdRFcfg.Cell(_devCount, 1).Text = devName
            GrdRFcfg.Cell(_devCount, 2).Text = devType
            GrdRFcfg.Cell(_devCount, 3).Text = devAddr
            GrdRFcfg.Cell(_devCount, 5).Text = _devList(devName).DevControlCount
            _devCount += 1
        End If
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread like the other refresh routines, then resolves the device name
    ''' from type and address through DeviceListInfo.GetDevName so the matching _devList entry can
    ''' be updated.
    ''' </summary>
    Public Sub RefreshDevListControl(devType As String, devAddr As String)
        If (Me.InvokeRequired) Then
            Dim d As New delegate_ControlDevList_Change(AddressOf RefreshDevListControl)
            Me.Invoke(d, New Object() {devType, devAddr})
        Else
            Dim dataDic As String
            Dim datalist() As String
            Dim temperaDic As String
            Dim templist() As String
            Dim devName As String = DeviceListInfo.GetDevName(devType, devAddr)
            Try
                ' Scans data rows from 1; only the first row whose type and address both match is
                ' updated, since Exit Sub leaves at once. Each match bumps the stored control
                ' count and writes the count to column 5 and the control info to column 6.
                For i = 1 To GrdRFcfg.Rows - 1
                    If GrdRFcfg.Cell(i, 2).Text = devType And GrdRFcfg.Cell(i, 3).Text = devAddr Then
                        _devList(devName).DevControlCount += 1
                        GrdRFcfg.Cell(i, 5).Text = _devList(devName).DevControlCount.ToString
                        GrdRFcfg.Cell(i, 6).Text = _devList(devName).DevControlInfo
                        ' Thermostat info is read as comma-separated fields: the third goes to the
                        ' valve button and the part after ":" in the second goes to the label;
                        ' e.g. "x,t:25,on" gives "on" and "25".
                        If GrdRFcfg.Cell(i, 2).Text = "无线温控" Then
                            dataDic = _devList(devName).DevControlInfo
                            datalist = dataDic.Split(",")
                            BtnTempControlValve.Text = datalist(2)
                            '设置温度
                            temperaDic = datalist(1)
                            templist = temperaDic.Split(":")
                            LblTempControlValue.Text = templist(1)
                        End If
                        Exit Sub
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine(String.Format("上报数据：{0}", ex.Message))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Empties the device dictionary, calls InitRFConfigInfo and returns to the first tab.
    ''' </summary>
    Private Sub BtnClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _devList.Clear()
        InitRFConfigInfo()
        TabRFFunction.SelectedIndex = 0
        Exit Sub
    End Sub

    Private Sub InitPage()
        '设置分页标签标题高度为1
        TabRFFunction.SizeMode = TabSizeMode.Fixed
        ' With fixed sizing, a one-pixel tab height hides the tab headers, so pages change only
        ' when code sets SelectedIndex, as GrdRFcfg_Click does.
        TabRFFunction.ItemSize = New Size(0, 1)
    End Sub

    Private Sub GrdRFcfg_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles GrdRFcfg.Click
        If _pairingModel Then '配对时不能有页面切换
            Exit Sub
        End If
        ' Each known type in column 2 opens its own tab, 1 to 6, and stores the row's address for
        ' the device commands; any other type falls back to tab 0 and leaves _DevAddress
        ' unchanged.
        If GrdRFcfg.ActiveCell.Row > 0 Then '非标题行
            Dim devType As String = GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 2).Text
            Select Case devType
                Case "插卡取电"
                    TabRFFunction.SelectedIndex = 1
                    _DevAddress = GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 3).Text
                Case "开关面板"
                    TabRFFunction.SelectedIndex = 2
                    _DevAddress = GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 3).Text
                Case "无线语音"
                    TabRFFunction.SelectedIndex = 3
                    _DevAddress = GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 3).Text
                Case "无线温控"
                    TabRFFunction.SelectedIndex = 4
                    _DevAddress = GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 3).Text
                Case "微信锁"
                    TabRFFunction.SelectedIndex = 5
                    _DevAddress = GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 3).Text
                Case "电动窗帘"
                    TabRFFunction.SelectedIndex = 6
                    _DevAddress = GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 3).Text
                Case Else
                    TabRFFunction.SelectedIndex = 0
                    Console.WriteLine(String.Format("当前选择设备为{0}, 未收录此设备类型!", GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 2).Text))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Builds a fixed 7-byte reply {address, 0, 0, checksum, 1, &amp;H41, 0} for the device whose
    ''' address is the first byte of dataBuff, so dataBuff must hold at least one byte.
    ''' </summary>
    Public Sub ReplyData(dataBuff As Byte())
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))

        Dim replyData(6) As Byte
        Dim devAddr As Byte = dataBuff(0)
        Dim sendSign As Byte = &H0
        Dim takeupByte As Byte = &H41
        replyData(0) = devAddr
        replyData(1) = sendSign
        replyData(2) = sendSign
        replyData(3) = sendSign
        replyData(4) = &H1
        replyData(5) = takeupByte
        replyData(6) = sendSign

        ' Byte 3 is still 0 while GetSumCheckMod runs over the array and only then receives the
        ' result, so the checksum is taken without its own slot.
        replyData(3) = GetSumCheckMod(replyData)
        replyData = FillPacket(replyData)
        SendData(replyData)
    End Sub

    ''' <summary>
    ''' GetSector compares the combo text with the first two entries of _rfInsertSector, so their
    ''' order here decides which choice sends sector mode 0 or 1.
    ''' </summary>
    Private Sub InitInsertCalorie()
        CboInsertSet.Items.Clear()
        CboInsertSet.Items.AddRange(_rfInsertSector)
        CboInsertSet.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Mode 25 with sendSign 5 addresses the card-power device chosen in the grid; the two-byte
    ''' payload comes from GetSector.
    ''' </summary>
    Private Sub BtnRFInsertCalorie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRFInsertCalorie.Click
        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = &H5
        Dim controlType As Byte = String.Format("&H{0}", Hex(_DevAddress))
        Dim modCode As Byte = 25
        Dim data As Byte() = CType(GetSector(), Byte())
        Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, data)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' Returns two bytes: {0, 0} for the first option, {1, sector number} for the second, and {0,
    ''' 0} for any other text.
    ''' </summary>
    Private Function GetSector()
        Dim sector(1) As Byte
        If CboInsertSet.Text = _rfInsertSector(0) Then
            sector(0) = &H0
        ElseIf CboInsertSet.Text = _rfInsertSector(1) Then
            sector(0) = &H1
            ' Hex() first converts the decimal value, so 10 becomes "&HA" and is stored as 10.
            sector(1) = String.Format("&H{0}", Hex(NudRFSector.Value))
        End If
        Return sector
    End Function
    ''' <summary>
    ''' Same addressing as BtnRFInsertCalorie_Click, but mode 24 with the single payload byte 1.
    ''' </summary>
    Public Sub RFInsertCalorieReplyData()  '插卡取电设备上报
        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = &H5
        Dim controlType As Byte = String.Format("&H{0}", Hex(_DevAddress))
        Dim modCode As Byte = 24
        Dim dataBuf(0) As Byte
        dataBuf(0) = &H1
        Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, dataBuf)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' GetGradientTime and GetDelayTime read SelectedIndex, not the text, so the order of
    ''' _GradientTime and _DelayTime decides the codes sent.
    ''' </summary>
    Private Sub InitTime()
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(_GradientTime)
        ComboBox1.SelectedIndex = 0
        ComboBox2.Items.Clear()
        ComboBox2.Items.AddRange(_DelayTime)
        ComboBox2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Cycles a light button's caption 无 → 亮 → 灭 → 亮, red for 亮 and green for 灭; 无 is never reached
    ''' again, and other captions are left as they are.
    ''' </summary>
    Private Sub BtnChange(btn As Control)
        If btn.Text = "无" Then
            btn.Text = "亮"
            btn.ForeColor = Color.Red
        ElseIf btn.Text = "亮" Then
            btn.Text = "灭"
            btn.ForeColor = Color.Green
        ElseIf btn.Text = "灭" Then
            btn.Text = "亮"
            btn.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Maps the caption to a 2-bit code: 无 0, 亮 1, 灭 2; any other caption also gives 0, the Byte
    ''' default.
    ''' </summary>
    Private Function BtnState(btn As Control) As Byte
        Dim state As Byte
        If btn.Text = "无" Then
            state = 0
        ElseIf btn.Text = "亮" Then
            state = 1
        ElseIf btn.Text = "灭" Then
            state = 2
        End If
        Return state
    End Function

    ''' <summary>
    ''' Three-byte command &amp;H23: switches 1–4 packed into the second byte, switches 5–6 and the
    ''' backlight into the third, with its top pair fixed at 0.
    ''' </summary>
    Private Function GetSetLight() As Byte()
        Dim b1 As Byte = BtnState(BtnSwitch1)
        Dim b2 As Byte = BtnState(BtnSwitch2)
        Dim b3 As Byte = BtnState(BtnSwitch3)
        Dim b4 As Byte = BtnState(BtnSwitch4)
        Dim b5 As Byte = BtnState(BtnSwitch5)
        Dim b6 As Byte = BtnState(BtnSwitch6)
        Dim b7 As Byte = BtnState(BtnBacklight)
        Dim b8 As Byte = 0
        Dim data02 As Byte
        Dim data03 As Byte
        Dim com As New List(Of Byte)
        Dim cmd As Byte = &H23
        data02 = GetBit(b1, b2, b3, b4)
        data03 = GetBit(b5, b6, b7, b8)
        com.Add(cmd)
        com.Add(data02)
        com.Add(data03)
        Return com.ToArray
    End Function

    ''' <summary>
    ''' Packs four 2-bit fields with l1 lowest; e.g. 1, 2, 0, 1 gives 1 + 8 + 0 + 64 = 73. Inputs
    ''' are expected in 0–3, the range BtnState returns.
    ''' </summary>
    Private Function GetBit(l1 As Byte, l2 As Byte, l3 As Byte, l4 As Byte) As Byte
        l4 = l4 << 6
        l3 = l3 << 4
        l2 = l2 << 2
        Dim a As Byte

        a = l4 Or l3 Or l2 Or l1
        Console.WriteLine(String.Format("设置指示灯值：{0}", a))
        Return a
    End Function

    ''' <summary>
    ''' Packs eight 0/1 flags with b1 as bit 0 and b8 as bit 7; e.g. BitSign(0, 0, 1, 0, 0, 0, 0, 0)
    ''' = 4.
    ''' </summary>
    Private Function BitSign(b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte, b5 As Byte, b6 As Byte, b7 As Byte, b8 As Byte) As Byte
        b8 = b8 << 7
        b7 = b7 << 6
        b6 = b6 << 5
        b5 = b5 << 4
        b4 = b4 << 3
        b3 = b3 << 2
        b2 = b2 << 1
        Dim b As Byte

        b = b8 Or b7 Or b6 Or b5 Or b4 Or b3 Or b2 Or b1
        Console.WriteLine(String.Format("Bit值：{0}", b))
        Return b
    End Function

    Private Sub BtnSetSwitchLights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetSwitchLights.Click
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))

        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        ' sendSign 7 and mode 6 are shared by every switch-panel setting here; the &H24 payloads
        ' differ only in which flag bit is set and which field is filled.
        Dim sendSign As Byte = &H7
        Dim controlType As Byte = String.Format("&H{0}", Hex(_DevAddress))

        Dim modCode As Byte = &H6
        Dim data As Byte() = CType(GetLightValue(), Byte())
        Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, data)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' Six-byte &amp;H24 payload with flag bit 0 set (value 1) and NumericUpDown1's value at
    ''' position 2; in the &amp;H24 builders here, flag bit k pairs with payload position k + 2.
    ''' </summary>
    Private Function GetLightValue()
        Dim data01 As Byte
        Dim data02 As Byte
        Dim data03 As Byte
        Dim data04 As Byte
        Dim data05 As Byte
        Dim data06 As Byte

        data01 = &H24
        data02 = BitSign(1, 0, 0, 0, 0, 0, 0, 0)
        data03 = String.Format("&H{0}", Hex(NumericUpDown1.Value))
        data04 = 0
        data05 = 0
        data06 = 0
        Dim ttt As New List(Of Byte)
        ttt.Add(data01)
        ttt.Add(data02)
        ttt.Add(data03)
        ttt.Add(data04)
        ttt.Add(data05)
        ttt.Add(data06)
        Return ttt.ToArray
    End Function

    ''' <summary>
    ''' Checked gives 1, unchecked gives 0.
    ''' </summary>
    Private Function CheckBoxState(Cbo As CheckBox) As Byte
        Dim state As Byte
        If Cbo.Checked = False Then
            state = 0
        ElseIf Cbo.Checked = True Then
            state = 1
        End If
        Return state
    End Function

    Private Sub BtnSetGradientTime_Click(sender As System.Object, e As System.EventArgs) Handles BtnSetGradientTime.Click
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))
        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = &H7
        Dim controlType As Byte = String.Format("&H{0}", Hex(_DevAddress))
        Dim modCode As Byte = &H6
        Dim data As Byte() = GetGradientTimeData()
        Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, data)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' Flag bit 2 (value 4) marks position 4, which carries the gradient code, and the rest are 0;
    ''' e.g. index 3 gives {&amp;H24, 4, 0, 0, 3, 0}.
    ''' </summary>
    Private Function GetGradientTimeData() As Byte()
        Dim cmd As Byte = &H24
        Dim data02 As Byte = BitSign(0, 0, 1, 0, 0, 0, 0, 0)
        Dim data03 As Byte = 0
        Dim data04 As Byte = GetGradientTime()
        Dim com As New List(Of Byte)
        com.Add(cmd)
        com.Add(data02)
        com.Add(data03)
        com.Add(data03)
        com.Add(data04)
        com.Add(data03)
        Return com.ToArray
    End Function

    ''' <summary>
    ''' Indexes 0–7 pass through unchanged; no selection (−1) or a higher index gives 0.
    ''' </summary>
    Private Function GetGradientTime() As Byte
        Dim state As Byte
        Select Case ComboBox1.SelectedIndex
            Case 0
                state = 0
            Case 1
                state = 1
            Case 2
                state = 2
            Case 3
                state = 3
            Case 4
                state = 4
            Case 5
                state = 5
            Case 6
                state = 6
            Case 7
                state = 7
        End Select
        Return state
    End Function

    Private Sub BtnSetDelayTime_Click(sender As System.Object, e As System.EventArgs) Handles BtnSetDelayTime.Click
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))
        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = &H7
        Dim controlType As Byte = String.Format("&H{0}", Hex(_DevAddress))

        Dim modCode As Byte = &H6
        Dim data As Byte() = GetDelayTimeData()
        Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, data)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' Flag bit 3 (value 8) marks position 5, the delay code; e.g. index 0 gives {&amp;H24, 8, 0,
    ''' 0, 0, 1}.
    ''' </summary>
    Private Function GetDelayTimeData() As Byte()
        Dim cmd As Byte = &H24
        Dim data02 As Byte = BitSign(0, 0, 0, 1, 0, 0, 0, 0)
        Dim data03 As Byte = 0
        Dim data04 As Byte = GetDelayTime()
        Dim com As New List(Of Byte)
        com.Add(cmd)
        com.Add(data02)
        com.Add(data03)
        com.Add(data03)
        com.Add(data03)
        com.Add(data04)
        Return com.ToArray
    End Function
    ''' <summary>
    ''' Shifts the index by one, so indexes 0–4 send 1–5; no selection or a higher index sends 0.
    ''' </summary>
    Private Function GetDelayTime() As Byte
        Dim state As Byte
        Select Case ComboBox2.SelectedIndex
            Case 0
                state = 1
            Case 1
                state = 2
            Case 2
                state = 3
            Case 3
                state = 4
            Case 4
                state = 5
        End Select
        Return state
    End Function

    Private Sub BtnSetLocalControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetLocalControl.Click
        _port485 = String.Format("&H{0}", Hex(FrmRCU.NudSerialAppPort.Value))
        _timeouts = String.Format("&H{0}", Hex(FrmRCU.NudTimeOut3.Value))
        Dim dialAddr As Byte = String.Format("&H{0}", Hex(Nup485DialAddr.Value))
        Dim sendSign As Byte = &H7
        Dim controlType As Byte = String.Format("&H{0}", Hex(_DevAddress))
        Dim modCode As Byte = &H6
        Dim data As Byte() = CType(GetLocalControl(), Byte())
        Dim buff As Byte() = FillRFGatewayDataPackage(dialAddr, sendSign, controlType, modCode, data)
        buff = FillPacket(buff)
        SendData(buff)
    End Sub

    ''' <summary>
    ''' Seven bytes instead of six: position 6 holds the switch state from GetSwitch. Each call
    ''' flips _switchControl, so flag bit 4 (value 16) goes out on every other click; e.g. True with
    ''' a green button gives {&amp;H24, 16, 0, 0, 0, 0, 1}, and the next click gives {&amp;H24, 0,
    ''' 0, 0, 0, 0, 0}.
    ''' </summary>
    Private Function GetLocalControl()
        Dim data0 As Byte
        Dim data02 As Byte
        Dim data06 As Byte
        Dim data07 As Byte
        If _switchControl = True Then
            _switchControl = False
            data0 = 1
        ElseIf _switchControl = False Then
            _switchControl = True
            data0 = 0
        End If
        data02 = BitSign(0, 0, 0, 0, data0, 0, 0, 0)
        Dim com As New List(Of Byte)
        Dim cmd As Byte = &H24
        Dim data03 As Byte = 0
        Dim data04 As Byte = 0
        Dim data05 As Byte = 0
        data06 = 0
        data07 = GetSwitch()
        com.Add(cmd)
        com.Add(data02)
        com.Add(data03)
        com.Add(data04)
        com.Add(data05)
        com.Add(data06)
        com.Add(data07)
        Return com.ToArray
    End Function

    ''' <summary>
    ''' The button colour holds the local-control state: green returns 1 and turns red, red returns
    ''' 0 and turns green, and any other colour returns 0 and stays as it is.
    ''' </summary>
    Private Function GetSwitch()
        Dim state As Byte
        If BtnSetLocalControl.ForeColor = Color.Green Then
            BtnSetLocalControl.ForeColor = Color.Red
            state = 1
        ElseIf BtnSetLocalControl.ForeColor = Color.Red Then
            BtnSetLocalControl.ForeColor = Color.Green
            state = 0
        End If
        Return state
    End Function

End Class
