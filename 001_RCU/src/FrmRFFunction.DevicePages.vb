Imports RCU.RCUInterface

Partial Public Class FrmRFFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    ''' <summary>
    ''' Decimal address text copied from column 3 of the grid row last clicked; the per-device pages
    ''' convert it to a byte before sending. It keeps its old value when the clicked row has an
    ''' unknown type or pairing is active.
    ''' </summary>
    Private _DevAddress As String

    ''' <summary>
    ''' RefreshDevListControl writes the thermostat's reported setpoint and valve text into these
    ''' two controls, and SendTempControl and the step buttons read them back, so a report changes
    ''' what the next thermostat command sends.
    ''' </summary>
    Friend WithEvents LblTempControlValue As System.Windows.Forms.Label
    Friend WithEvents BtnTempControlValve As System.Windows.Forms.Button

#Region "RF方法"
    ''' <summary>按钮单击事件</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnPairing_Click(sender As Object, e As EventArgs) Handles BtnPairing.Click
        '         4、进入配对命令 (1个字节)
        ' D7: 默认0，  0：不进入配对模式，   1：进入配对模式
        ' D6-0:默认为0
        PairingBtnChange()
        ' _port485 and _timeouts are reloaded from FrmRCU's numeric boxes before most sends, so a
        ' change there applies to the next packet. CByte("&H" & Hex(v)) only round-trips the
        ' number: 18 becomes "12" and parses back to 18. Values over 255 throw.
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        ' The 485 dial address is the first field of every gateway packet built in this file.
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H0
        Dim devAddr As Byte = &H0
        Dim order As Byte = &H9
        ' PairingBtnChange has already flipped the caption, so PairingData reads the new text:
        ' entering pairing sends 01 and leaving sends 02. Calling PairingData first would send the
        ' opposite command.
        Dim dataFrame As Byte() = PairingData()
        Console.WriteLine($"配对指令：{ByteToString(dataFrame)}")
        ' Order 09 with device type and address 0 goes to the gateway itself. FillPacket is always
        ' applied after the gateway wrapper and before SendData.
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)
        Console.WriteLine($"设置RF配对数据:{ByteToString(data)}")

        ' The timer is started after both entering and leaving. When entering, PairingData has
        ' just stopped it, so the 120000 ms interval restarts from zero. After leaving, ticks
        ' still fire, but Timer1_Tick sends nothing because the caption reads 进入配对 again.
        Timer1.Interval = 120000
        Timer1.Start()
    End Sub

    ''' <summary>进入配对按钮点击事件的逻辑处理</summary>
    Private Sub PairingBtnChange()
        ' The button caption doubles as the pairing state. _pairingModel mirrors it so
        ' GrdRFcfg_Click ignores clicks, and reading the device list is disabled while pairing. A
        ' caption matching neither text changes nothing.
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
    ''' <summary>配对数据</summary>
    ''' <returns></returns>
    Private Function PairingData()
        Dim data(0) As Byte
        ' Branches on the caption that has already been toggled; the tip text names the action
        ' just taken. If the caption matches neither text, the single byte stays 00.
        If BtnPairing.Text = "进入配对" Then
            data(0) = &H2
            AppendTipText($"退出配对{vbCrLf}", Color.Green)
        ElseIf BtnPairing.Text = "退出配对" Then
            AppendTipText($"进入配对......{vbCrLf}", Color.Green)
            data(0) = &H1
            ' Stopping here, followed by the Start in BtnPairing_Click, restarts the keep-alive
            ' interval from zero on entry.
            Timer1.Stop()
        End If
        Return data
    End Function
    ''' <summary>定时器执行方法</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' 主动上报时间间隔，120秒上报一次
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        ' A tick sends order 09 with data 03 only while the caption reads 退出配对, which repeats
        ' every 120 s during pairing. Otherwise the tick does nothing.
        If BtnPairing.Text = "退出配对" Then
            Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
            Dim devType As Byte = &H0
            Dim devAddr As Byte = &H0
            Dim order As Byte = &H9
            Dim data(0) As Byte
            data(0) = &H3
            Dim dataFrame As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, data)
            AppendTipText($"保持配对......{vbCrLf}", Color.Green)
            dataFrame = FillPacket(dataFrame)
            SendData(dataFrame)
        End If
    End Sub
    ''' <summary>读取网络地址读取按键单击事件处理</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnReadRFWifi_Click(sender As Object, e As EventArgs) Handles BtnReadRFWifi.Click
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H0
        Dim devAddr As Byte = &H0
        Dim order As Byte = &H3
        ' Order 03 has no data frame, so the wrapper without one is used; nothing here waits for
        ' the answer.
        Dim data As Byte() = FillRFGatewayPackage(addr, devType, devAddr, order)
        AppendTipText($"开始读取RF网络状态......{vbCrLf}", Color.Green)
        data = FillPacket(data)
        SendData(data)
    End Sub
    ''' <summary>RF 网络号值</summary>
    ''' <param name="data">设置值</param>
    Public Sub ReadRFWifi(data As Byte)
        ' Off the UI thread, the method re-invokes itself on the form's thread through the
        ' delegate before touching the textbox. The byte is shown in decimal, so 0x1A displays as
        ' 26.
        If InvokeRequired Then
            Dim d As New delegate_ReadRFWifi_Change(AddressOf ReadRFWifi)
            Invoke(d,
            New Object() {data})
        Else
            TboNetworkAddress.Text = $"{data}"
        End If
    End Sub
    ''' <summary>设置网络按钮单击事件</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnSetRFWifi_Click(sender As Object, e As EventArgs) Handles BtnSetRFWifi.Click
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")

        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H0
        Dim devAddr As Byte = &H0
        Dim order As Byte = &H7
        Dim dataFrame(0) As Byte
        ' In VB, comparing a String to Nothing with = also matches "", so both an empty box and a
        ' null one stop here.
        If TboNetworkAddress.Text = Nothing Then
            MsgBox("需要设置的网络地址不能为空！")
            Exit Sub
        End If
        ' The box holds decimal text: "26" becomes 26 through the Hex round trip. Text that is not
        ' a number, or a value above 255, throws before anything is sent.
        dataFrame(0) = CByte($"&H{Hex(TboNetworkAddress.Text)}")
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)
        Console.WriteLine($"设置网络{ByteToString(data)}")
    End Sub
    ''' <summary>读取RF设备列表</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnReadRFDevList_Click(sender As Object, e As EventArgs) Handles BtnReadRFDevList.Click
        ReadRFDevList()
    End Sub
    ''' <summary>
    ''' Order 05 asks for the device list. InitRFConfigInfo runs before the request goes out;
    ''' BtnClearList_Click calls it too.
    ''' </summary>
    Private Sub ReadRFDevList()
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        InitRFConfigInfo()
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H0
        Dim devAddr As Byte = &H0
        Dim order As Byte = &H5
        Dim data As Byte() = FillRFGatewayPackage(addr, devType, devAddr, order)
        data = FillPacket(data)
        SendData(data)
    End Sub
    ''' <summary>刷新设备列表</summary>
    Public Sub RefreshDeviceList()
        ' _devCount is the next grid row to write, and row 0 is never written or searched in this
        ' file. It is reset before the Invoke check, so the UI-thread pass starts again at row 1,
        ' and RefreshPairingDeviceList continues from where this loop stops.
        _devCount = 1
        If InvokeRequired Then
            Dim d As New delegate_DevList_Change(AddressOf RefreshDeviceList)
            Invoke(d, New Object() {})
        Else
            ' Each _devList entry appends one row. The cell indexes assume the appended row is row
            ' _devCount, which holds only if the grid had just row 0 when the refresh began.
            For Each nameKey In _devList.Keys
                GrdRFcfg.AddItem("", True)
                GrdRFcfg.Cell(_devCount, 1).Text = _devList(nameKey).DevName
                GrdRFcfg.Cell(_devCount, 2).Text = _devList(nameKey).DevType
                GrdRFcfg.Cell(_devCount, 3).Text = _devList(nameKey).DevAddr
                GrdRFcfg.Cell(_devCount, 4).Text = _devList(nameKey).DevState
                GrdRFcfg.Cell(_devCount, 5).Text = _devList(nameKey).DevControlCount
                _devCount += 1
            Next
        End If
    End Sub
    ''' <summary>刷新配对设备</summary>
    ''' <param name="devName">设备名称</param>
    ''' <param name="devType">设备类型</param>
    ''' <param name="devAddr">设备地址</param>
    Public Sub RefreshPairingDeviceList(ByVal devName As String, ByVal devType As String, ByVal devAddr As String)
        If InvokeRequired Then
            Dim d As New delegate_PairingDevList_Change(AddressOf RefreshPairingDeviceList)
            Invoke(d, New Object() {devName, devType, devAddr})
        Else
            ' Appends one paired device after the rows already written and keeps _devCount in
            ' step. devName must already be a key of _devList, because column 5 is read from it;
            ' column 4 is left empty.
            GrdRFcfg.AddItem("", True)
            GrdRFcfg.Cell(_devCount, 1).Text = devName
            GrdRFcfg.Cell(_devCount, 2).Text = devType
            GrdRFcfg.Cell(_devCount, 3).Text = devAddr
            GrdRFcfg.Cell(_devCount, 5).Text = _devList(devName).DevControlCount
            _devCount += 1
        End If

    End Sub

    ''' <summary>显示控制列表</summary>
    ''' <remarks></remarks>
    Public Sub RefreshDevListControl(ByVal devType As String, ByVal devAddr As String)
        If InvokeRequired Then
            Dim d As New delegate_ControlDevList_Change(AddressOf RefreshDevListControl)
            Invoke(d, New Object() {devType, devAddr})
        Else
            ' The row is found by its type (column 2) and address (column 3) text. The name from
            ' DeviceListInfo only selects the _devList entry whose control count and info are
            ' updated.
            Dim devName As String = DeviceListInfo.GetDevName(devType, devAddr)
            Try
                For i = 1 To GrdRFcfg.Rows - 1
                    If GrdRFcfg.Cell(i, 2).Text = devType And GrdRFcfg.Cell(i, 3).Text = devAddr Then
                        _devList(devName).DevControlCount += 1
                        GrdRFcfg.Cell(i, 5).Text = _devList(devName).DevControlCount.ToString
                        GrdRFcfg.Cell(i, 6).Text = _devList(devName).DevControlInfo
                        ' For a thermostat, the info text is split on commas. Element 2 becomes
                        ' the valve button text, and the part after the colon in element 1 becomes
                        ' the setpoint label. For "a,设定:26,开阀" the button shows 开阀 and the label
                        ' 26. Missing elements or an unknown name throw, and the Catch only logs
                        ' the message.
                        If GrdRFcfg.Cell(i, 2).Text = "无线温控" Then
                            Dim value = _devList(devName).DevControlInfo
                            Dim control As String() = value.Split(",")
                            BtnTempControlValve.Text = control(2)
                            Dim meter = control(1)
                            Dim meterValue As String() = meter.Split(":")
                            LblTempControlValue.Text = meterValue(1)
                        End If
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine($"上报数据：{ex.Message}")
            End Try
        End If
    End Sub
    ''' <summary>通讯测试结果：显示在该设备类型页面和设备列表的"测试成功率"列</summary>
    ''' <param name="devType">设备类型</param>
    ''' <param name="devAddr">设备地址</param>
    ''' <param name="percent">成功率（%）</param>
    Public Sub RefreshCommTest(ByVal devType As String, ByVal devAddr As String, ByVal percent As String)
        If InvokeRequired Then
            ' Marshals with an Action rather than a declared delegate. An unknown type updates no
            ' label, but column 7 of its grid row is still searched and set.
            Invoke(New Action(Of String, String, String)(AddressOf RefreshCommTest), devType, devAddr, percent)
        Else
            Select Case devType
                Case "插卡取电"
                    LblCommTestInsertCard.Text = $"通讯成功率 {percent}%"
                Case "开关面板"
                    LblCommTestSwitch.Text = $"通讯成功率 {percent}%"
                Case "无线语音"
                    LblCommTestVoice.Text = $"通讯成功率 {percent}%"
                Case "无线温控"
                    LblCommTestTemp.Text = $"{percent}% 通讯成功率"
                Case "微信锁"
                    LblCommTestWeChat.Text = $"通讯成功率  {percent}%"
                Case "电动窗帘"
                    LblCommTestCurtain.Text = $"通讯成功率  {percent}%"
            End Select
            ' Only the first row matching both type and address gets the rate.
            For i = 1 To GrdRFcfg.Rows - 1
                If GrdRFcfg.Cell(i, 2).Text = devType AndAlso GrdRFcfg.Cell(i, 3).Text = devAddr Then
                    GrdRFcfg.Cell(i, 7).Text = $"{percent}%"
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub BtnClearList_Click(sender As Object, e As EventArgs) Handles BtnClearList.Click
        ' Empties the shared device dictionary, reruns InitRFConfigInfo and returns to the list
        ' page.
        _devList.Clear()
        InitRFConfigInfo()
        TabRFFunction.SelectedIndex = 0
    End Sub
    Private Sub InitPage()
        ' Fixed size mode with a 0×1 item size leaves the tab headers practically invisible, so
        ' pages change only when code sets SelectedIndex, as GrdRFcfg_Click and BtnClearList_Click
        ' do.
        TabRFFunction.SizeMode = TabSizeMode.Fixed
        TabRFFunction.ItemSize = New Size(0, 1)
    End Sub

    Private Sub GrdRFcfg_Click(Sender As Object, e As EventArgs) Handles GrdRFcfg.Click
        ' During pairing the grid is display only: clicks neither switch pages nor change
        ' _DevAddress. Clicks on row 0 are ignored.
        If _pairingModel Then Return
        If GrdRFcfg.ActiveCell.Row > 0 Then
            ' The type text in column 2 picks tab 1 to 6, in the same order as _devTypeCode, and
            ' stores column 3 as the page's target. Any other type returns to tab 0 and keeps the
            ' previous _DevAddress.
            Select Case GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 2).Text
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
                    Console.WriteLine($"当前选择设备为{GrdRFcfg.Cell(GrdRFcfg.ActiveCell.Row, 2).Text}, 未收录此设备类型!")
            End Select
        End If

    End Sub
    ''' <summary>回复数据</summary>
    ''' <param name="dataBuff">要回复的地址</param>
    Public Sub ReplyData(dataBuff As Byte())
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        ' Builds a 7-byte reply directly rather than through FillRFGatewayDataPackage. Byte 0
        ' echoes dataBuff(0), byte 4 is 1, byte 5 is 41h, and byte 3 is the checksum slot.
        Dim data(6) As Byte
        Dim addr As Byte = dataBuff(0)
        Dim zeroData As Byte = &H0
        Dim replyData As Byte = &H41
        data(0) = addr
        data(1) = zeroData
        data(2) = zeroData
        data(3) = zeroData
        data(4) = &H1
        data(5) = replyData
        data(6) = zeroData
        ' The checksum is computed while data(3) is still 0 and then stored there, so it covers
        ' the other bytes with its own slot zeroed.
        data(3) = GetSumCheckMod(data)
        data = FillPacket(data)
        SendData(data)
    End Sub

    ''' <summary>设备类型名称对应的类型码（FrmRCU.DealDevType 的反查）</summary>
    Private ReadOnly _devTypeCode As New Dictionary(Of String, Byte) From {
        {"插卡取电", &H5}, {"开关面板", &H7}, {"无线语音", &H8}, {"无线温控", &H9}, {"微信锁", &HA}, {"电动窗帘", &HB}}

    ''' <summary>
    ''' 经 485 网关向一台 RF 设备发命令。命令 06 的数据以设备命令开头：06 通讯测试，23/24 开关面板，25/26 温控器，
    ''' 27 窗帘，28/29 微信锁，51 读设备状态；设备以 16（第 6 字节为所答的设备命令）或 51 上报应答。
    ''' </summary>
    ''' <param name="devType">设备类型码</param>
    ''' <param name="devAddr">设备地址（十进制文本，如设备列表第 3 列）</param>
    ''' <param name="order">RF 命令</param>
    ''' <param name="dataFrame">数据</param>
    Private Sub SendToDevice(devType As Byte, devAddr As String, order As Byte, dataFrame As Byte())
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        ' Unlike the handlers above, the device address arrives as decimal text, for example "12"
        ' from grid column 3, and the Hex round trip turns it into 12. Type, order and data pass
        ' through unchanged.
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, CByte($"&H{Hex(devAddr)}"), order, dataFrame)
        data = FillPacket(data)
        SendData(data)
    End Sub

#End Region

#Region "插卡取电"
    ''' <summary>初始化插卡取电页面</summary>
    Private Sub InitInsertCalorie()
        CboInsertSet.Items.Clear()
        CboInsertSet.Items.AddRange(_rfInsertSector)
        ' Selects the first sector option, which GetSector encodes as 00 00.
        CboInsertSet.SelectedIndex = 0
    End Sub
    Private Sub BtnRFInsertCalorie_Click(sender As Object, e As EventArgs) Handles BtnRFInsertCalorie.Click
        ' Sends order 19h with GetSector's two bytes to the insert-card device at _DevAddress,
        ' using whatever _port485 and _timeouts another handler last loaded.
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H5
        Dim devAddr As Byte = CByte($"&H{Hex(_DevAddress)}")
        Dim order As Byte = &H19
        Dim dataFrame As Byte() = GetSector()
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)
    End Sub
    ''' <summary>设置扇区</summary>
    ''' <remarks></remarks>
    Private Function GetSector()
        ' Always two bytes. The first option gives 00 00, and the second gives 01 followed by
        ' NudRFSector, so sector 3 gives 01 03. Text matching neither option also leaves 00 00.
        Dim data(1) As Byte
        If CboInsertSet.Text = _rfInsertSector(0) Then
            data(0) = &H0
        ElseIf CboInsertSet.Text = _rfInsertSector(1) Then
            data(0) = &H1
            data(1) = CByte($"&H{Hex(NudRFSector.Value)}")
        End If
        Return data
    End Function
    ''' <summary>上报插卡取电</summary>
    ''' <remarks></remarks>
    Public Sub RFInsertCalorieReplyData()
        ' Sends order 18h with data 01 to _DevAddress, the insert-card device last selected in the
        ' grid.
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H5
        Dim devAddr As Byte = CByte($"&H{Hex(_DevAddress)}")
        Dim order As Byte = &H18
        Dim dataFrame(0) As Byte
        dataFrame(0) = &H1
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)
    End Sub
#End Region
    Private Sub InitTime()
        ' GetGradientTime and GetDelayTime translate list positions, so the order of _GradientTime
        ' and _DelayTime fixes the codes sent.
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(_GradientTime)                         ' 渐变时间
        ComboBox1.SelectedIndex = 0
        ComboBox2.Items.Clear()
        ComboBox2.Items.AddRange(_DelayTime)                            ' 延时时间
        ComboBox2.SelectedIndex = 0
    End Sub
    ''' <summary>按钮状态逻辑处理</summary>
    ''' <param name="btn">按钮</param>
    Private Sub BtnChange(btn As Control)
        ' Three-state caption: 无 goes to 亮, after which the button alternates 亮 and 灭 and never
        ' returns to 无. Any other caption is left as is.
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
    Private Function BtnState(btn As Control) As Byte
        Dim state As Byte
        ' 无 gives 0, 亮 gives 1, 灭 gives 2, and any other caption falls through to 0.
        If btn.Text = "无" Then
            state = 0
        ElseIf btn.Text = "亮" Then
            state = 1
        ElseIf btn.Text = "灭" Then
            state = 2
        End If
        Return state
    End Function
#Region "控制开关指示灯"
    ''' <summary>设置指示灯</summary>
    ''' <returns></returns>
    Private Function GetSetLight() As Byte()
        Dim bt1 As Byte = BtnState(BtnSwitch1)
        Dim bt2 As Byte = BtnState(BtnSwitch2)
        Dim bt3 As Byte = BtnState(BtnSwitch3)
        Dim bt4 As Byte = BtnState(BtnSwitch4)
        Dim bt5 As Byte = BtnState(BtnSwitch5)
        Dim bt6 As Byte = BtnState(BtnSwitch6)
        Dim bt7 As Byte = BtnState(BtnBacklight)
        Dim bt8 As Byte = 0

        ' The payload is device command 23h followed by two bytes of 2-bit codes: indicators 1 to
        ' 4 in the first, and indicators 5, 6 and the backlight in the second, whose top pair is
        ' always 0. Indicator 1 亮 and indicator 2 灭, with 3 and 4 无, give a first byte of 1 + 2×4
        ' = 9.
        Dim listData As List(Of Byte) = New List(Of Byte)
        Dim order As Byte = &H23
        Dim data1 As Byte = GetBit(bt1, bt2, bt3, bt4)
        Dim data2 As Byte = GetBit(bt5, bt6, bt7, bt8)
        listData.Add(order)
        listData.Add(data1)
        listData.Add(data2)
        Return listData.ToArray
    End Function
    ''' <summary>按钮按键值求和返回，按钮值为所求值的低四位</summary>
    ''' <param name="l1"></param>
    ''' <param name="l2"></param>
    ''' <param name="l3"></param>
    ''' <param name="l4"></param>
    ''' <returns></returns>
    Private Function GetBit(l1 As Byte, l2 As Byte, l3 As Byte, l4 As Byte) As Byte
        ' Packs four 2-bit codes, with l1 in bits 1-0 up to l4 in bits 7-6. For 1, 2, 0, 1 the
        ' result is 1 | 8 | 0 | 64 = 73.
        l4 = l4 << 6
        l3 = l3 << 4
        l2 = l2 << 2
        Dim value As Byte = l4 Or l3 Or l2 Or l1
        Console.WriteLine($"设置指示灯值：{value}")
        Return value
    End Function
    ''' <summary>获取Bit值，1亮0不亮</summary>
    ''' <param name="b1">BkPic*</param>
    ''' <param name="b2">BkPic*</param>
    ''' <param name="b3">BkPic*</param>
    ''' <param name="b4">BkPic*</param>
    ''' <param name="b5">BkPic*</param>
    ''' <param name="b6">BkPic*</param>
    ''' <param name="b7">BkPic*</param>
    ''' <param name="b8">BkPic*</param>
    ''' <returns></returns>
    Private Function BitSign(ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte, ByVal b4 As Byte, ByVal b5 As Byte, ByVal b6 As Byte, ByVal b7 As Byte, ByVal b8 As Byte) As Byte
        ' Sets one bit per argument, b1 in bit 0 up to b8 in bit 7, with each argument 0 or 1. The
        ' four callers each set a single bit: GetLightValue 1, GetGradientTimeData 4,
        ' GetDelayTimeData 8 and GetLocalControl 16.
        b8 = b8 << 7
        b7 = b7 << 6
        b6 = b6 << 5
        b5 = b5 << 4
        b4 = b4 << 3
        b3 = b3 << 2
        b2 = b2 << 1
        Dim value As Byte = (b8 Or b7 Or b6 Or b5 Or b4 Or b3 Or b2 Or b1)
        Console.WriteLine($"Bit值：{value}")
        Return value
    End Function
    ''' <summary>控制开关指示灯</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnSetSwitchLights_Click(sender As Object, e As EventArgs) Handles BtnSetSwitchLights.Click
        ' The switch-panel setting buttons share this shape: RF order 06 to type 07 at
        ' _DevAddress, with a payload starting with device command 24h.
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H7
        Dim devAddr As Byte = CByte($"&H{Hex(_DevAddress)}")
        Dim order As Byte = &H6
        Dim dataFrame As Byte() = GetLightValue()
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)

    End Sub
    ''' <summary>
    ''' Returns 24h, mask 01, NumericUpDown1, then three zero bytes. In the four 24h builders, mask
    ''' bit n flags the byte at index n+2: bit 0 pairs with index 2 here, bit 2 with index 4 for
    ''' gradient, bit 3 with index 5 for delay, and bit 4 with index 6 for local control.
    ''' </summary>
    Private Function GetLightValue()
        Dim bitOn As Byte = &H1                  ' 1亮0不变
        Dim bitOff As Byte = &H0                  ' 不变
        Dim state1 As Byte = &H24
        Dim state2 As Byte = BitSign(bitOn, bitOff, bitOff, bitOff, bitOff, bitOff, bitOff, bitOff)
        ' The box value is sent unchanged through the round trip, so 5 goes out as 05.
        Dim state3 As Byte = CByte($"&H{Hex(NumericUpDown1.Value)}")
        Dim state4 As Byte = &H0
        Dim listData As List(Of Byte) = New List(Of Byte)
        listData.Add(state1)
        listData.Add(state2)
        listData.Add(state3)      ' 第3字节，过场时间
        listData.Add(state4)      ' 第3字节，指示灯模式
        listData.Add(state4)      ' 第4字节，指示灯模式值             
        listData.Add(state4)    ' 第5字节，默认0          
        Return listData.ToArray
    End Function
#End Region

#Region "渐变时间"
    ''' <summary>
    ''' Maps checked to 1 and unchecked to 0.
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
    ''' <summary>渐变时间设置方法</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnSetGradientTime_Click(sender As Object, e As EventArgs) Handles BtnSetGradientTime.Click
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H7
        Dim devAddr As Byte = CByte($"&H{Hex(_DevAddress)}")
        Dim order As Byte = &H6
        Dim dataFrame As Byte() = GetGradientTimeData()
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)
    End Sub
    ''' <summary>获取渐变数据</summary>
    ''' <returns></returns>
    Private Function GetGradientTimeData() As Byte()
        Dim d1 As Byte = &H1
        Dim d0 As Byte = &H0
        Dim state1 As Byte = &H24
        ' Mask 04 (bit 2) pairs with the gradient code placed at index 4 below.
        Dim state2 As Byte = BitSign(d0, d0, d1, d0, d0, d0, d0, d0)
        Dim state3 As Byte = d0             ' 能否通过touch状态
        Dim state4 As Byte = GetGradientTime()
        Dim listData As List(Of Byte) = New List(Of Byte)
        listData.Add(state1)
        listData.Add(state2)
        listData.Add(state3)      ' 第3字节，指示灯模式，默认0
        listData.Add(state3)      ' 第4字节，指示灯模式值，默认0
        listData.Add(state4)      ' 第5字节
        listData.Add(state3)      ' 第6字节，默认0          
        Return listData.ToArray
    End Function

    ''' <summary>获取渐变时间</summary>
    ''' <returns></returns>
    Private Function GetGradientTime() As Byte
        Dim time As Byte
        ' The code sent equals the list position for positions 0 to 7. No selection (-1) or a
        ' later position leaves 0.
        Select Case ComboBox1.SelectedIndex
            Case 0
                time = &H0
            Case 1
                time = &H1
            Case 2
                time = &H2
            Case 3
                time = &H3
            Case 4
                time = &H4
            Case 5
                time = &H5
            Case 6
                time = &H6
            Case 7
                time = &H7
        End Select
        Return time
    End Function
#End Region

#Region "延时时间"
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnSetDelayTime_Click(sender As Object, e As EventArgs) Handles BtnSetDelayTime.Click
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")
        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H7
        Dim devAddr As Byte = CByte($"&H{Hex(_DevAddress)}")
        Dim order As Byte = &H6
        Dim dataFrame As Byte() = GetDelayTimeData()
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)
    End Sub
    ''' <summary>获取延时时间数据</summary>
    ''' <returns></returns>
    Private Function GetDelayTimeData() As Byte()
        Dim d1 As Byte = &H1
        Dim d0 As Byte = &H0
        Dim state1 As Byte = &H24
        ' Mask 08 (bit 3) pairs with the delay code placed at index 5 below.
        Dim state2 As Byte = BitSign(d0, d0, d0, d1, d0, d0, d0, d0)
        Dim state3 As Byte = d0             ' 能否通过touch状态
        Dim state4 As Byte = GetDelayTime()
        Dim listData As List(Of Byte) = New List(Of Byte)
        listData.Add(state1)
        listData.Add(state2)
        listData.Add(state3)      ' 第3字节，指示灯模式，默认0
        listData.Add(state3)      ' 第4字节，指示灯模式值，默认0
        listData.Add(state3)      ' 第5字节，默认0
        listData.Add(state4)      ' 第6字节          
        Return listData.ToArray
    End Function

    ''' <summary>获取延时时间</summary>
    ''' <returns></returns>
    Private Function GetDelayTime() As Byte
        Dim time As Byte
        ' Delay codes are one above the list position, 1 to 5. No selection, or a position past 4,
        ' sends 0.
        Select Case ComboBox2.SelectedIndex
            Case 0
                time = &H1
            Case 1
                time = &H2
            Case 2
                time = &H3
            Case 3
                time = &H4
            Case 4
                time = &H5
        End Select
        Return time
    End Function
#End Region

#Region "本地操作使能"

    ''' <summary>本地操作使能</summary>
    ''' <param name="sender">触发对象</param>
    ''' <param name="e">事件</param>
    ''' <remarks></remarks>
    Private Sub BtnSetLocalControl_Click(sender As Object, e As EventArgs) Handles BtnSetLocalControl.Click
        _port485 = CByte($"&H{Hex(FrmRCU.NudSerialAppPort.Value)}")
        _timeouts = CByte($"&H{Hex(FrmRCU.NudTimeOut3.Value)}")

        Dim addr As Byte = CByte($"&H{Hex(Nup485DialAddr.Value)}")
        Dim devType As Byte = &H7
        Dim devAddr As Byte = CByte($"&H{Hex(_DevAddress)}")
        Dim order As Byte = &H6

        Dim dataFrame As Byte() = GetLocalControl()
        Dim data As Byte() = FillRFGatewayDataPackage(addr, devType, devAddr, order, dataFrame)
        data = FillPacket(data)
        SendData(data)
    End Sub

    ''' <summary>开关控制数据</summary>
    ''' <returns></returns>
    Private Function GetLocalControl()
        ' Mask bit 4 marks the local-control byte (the 7th) as valid on every click.
        Dim state As Byte = &H1
        Dim d0 As Byte = &H0
        Dim state1 As Byte = &H24
        Dim state2 As Byte = BitSign(d0, d0, d0, d0, state, d0, d0, d0)
        ' GetSwitch flips the button colour as it reads it, so each call of GetLocalControl
        ' toggles the state the button shows.
        Dim state3 As Byte = GetSwitch()
        Dim listData As List(Of Byte) = New List(Of Byte)
        listData.Add(state1)
        listData.Add(state2)
        listData.Add(d0)       ' 第3字节，指示灯模式，默认0
        listData.Add(d0)      ' 第4字节，指示灯模式值，默认0
        listData.Add(d0)      ' 第5字节，默认0
        listData.Add(d0)      ' 第6字节
        listData.Add(state3)      ' 第7字节
        Return listData.ToArray
    End Function
    Private Function GetSwitch()
        Dim state As Byte
        ' The colour is the stored state. Green sends 01 and turns the button red; red sends 00
        ' and turns it green. Any other colour sends 00 and stays unchanged.
        If BtnSetLocalControl.ForeColor = Color.Green Then
            BtnSetLocalControl.ForeColor = Color.Red
            state = &H1             ' 开本地控制
        ElseIf BtnSetLocalControl.ForeColor = Color.Red Then
            BtnSetLocalControl.ForeColor = Color.Green
            state = &H0             ' 关本地控制
        End If
        Return state
    End Function


#End Region

#Region "开关面板"
    ''' <summary>指示灯 1-6 和背光灯：按一下切换亮灭，随即把全部指示灯状态（设备命令 23）发给开关面板</summary>
    Private Sub BtnSwitch_Click(sender As Object, e As EventArgs) Handles BtnSwitch1.Click, BtnSwitch2.Click, BtnSwitch3.Click, BtnSwitch4.Click, BtnSwitch5.Click, BtnSwitch6.Click, BtnBacklight.Click
        ' BtnChange runs first, so the packet carries the clicked button's new state together with
        ' the current state of every other indicator.
        BtnChange(sender)
        SendToDevice(&H7, _DevAddress, &H6, GetSetLight())
    End Sub
    ''' <summary>勾选"不开启设置"时，开关面板的设置按钮不可用</summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        For Each btn As Button In {BtnSetSwitchLights, BtnSetGradientTime, BtnSetDelayTime, BtnSetLocalControl, BtnReadLigthInfo}
            ' The five setting buttons are disabled while the box is checked and re-enabled when
            ' it is unchecked.
            btn.Enabled = Not CheckBox1.Checked
        Next
    End Sub
    ''' <summary>读指示灯信息：开关面板以 51 上报按键数和各指示灯状态</summary>
    Private Sub BtnReadLigthInfo_Click(sender As Object, e As EventArgs) Handles BtnReadLigthInfo.Click
        ' Device command 51h with no further bytes is the read request.
        SendToDevice(&H7, _DevAddress, &H6, {&H51})
    End Sub
#End Region

#Region "无线语音"
    ''' <summary>转发数据：把"配置数据"框中的十六进制字节经命令 06 转发给无线语音</summary>
    Private Sub BtnForwardingData_Click(sender As Object, e As EventArgs) Handles BtnForwardingData.Click
        Dim refused As Boolean
        Dim data As Byte() = CType(FrmRCU.CuttingSendData(TxtForwardingData.Text, refused), Byte())
        ' Nothing is sent when CuttingSendData reports the text as refused.
        If Not refused Then SendToDevice(&H8, _DevAddress, &H6, data)
    End Sub
#End Region

#Region "无线温控"
    ''' <summary>开关机：开机后才可调温度、风速和模式，开机默认制冷、自动风速；关机恢复初始显示</summary>
    Private Sub BtnTempControlSwitch_Click(sender As Object, e As EventArgs) Handles BtnTempControlSwitch.Click
        ' The caption shows the action, so 开 means the unit is currently off. Switching on enables
        ' the four controls and lights cold mode with auto fan, which SendTempControl then encodes
        ' as mode 1 and fan 0. Switching off leaves the reset to InitTempControl.
        If BtnTempControlSwitch.Text = "开" Then
            BtnTempControlSwitch.Text = "关"
            BtnTempControlSwitch.ForeColor = Color.Red
            For Each btn As Button In {BtnTempControlAdd, BtnTempControlMinus, BtnTempControlVelocity, BtnTempControlModel}
                btn.Enabled = True
                btn.ForeColor = Color.Black
            Next
            LblTempControlCold.ForeColor = Color.Gold
            LblTempControlAuto.Visible = True
        Else
            InitTempControl()
        End If
        ' Sent in both directions, so switching off also transmits the panel state.
        SendTempControl()
    End Sub
    ''' <summary>设置温度加减 1 度，范围 16-30 度</summary>
    Private Sub BtnTempControlStep_Click(sender As Object, e As EventArgs) Handles BtnTempControlAdd.Click, BtnTempControlMinus.Click
        ' The label text is the current setpoint, and CInt throws if it is not a number. The
        ' result is clamped to 16-30: 30 plus one stays 30, and 16 minus one stays 16.
        Dim temp As Integer = CInt(LblTempControlValue.Text) + If(sender Is BtnTempControlAdd, 1, -1)
        LblTempControlValue.Text = $"{Math.Min(30, Math.Max(16, temp))}"
        SendTempControl()
    End Sub
    ''' <summary>模式依次为 冷、热、送风</summary>
    Private Sub BtnTempControlModel_Click(sender As Object, e As EventArgs) Handles BtnTempControlModel.Click
        ' With withAuto False, the mode wraps from supply back to cold.
        LightNext({LblTempControlCold, LblTempControlHot, LblTempControlSupply}, False)
        SendTempControl()
    End Sub
    ''' <summary>风速依次为 低、中、高、自动</summary>
    Private Sub BtnTempControlVelocity_Click(sender As Object, e As EventArgs) Handles BtnTempControlVelocity.Click
        ' The fan cycles low, medium, high, then auto (no label lit and LblTempControlAuto shown),
        ' then low again.
        LightNext({LblTempControlLow, LblTempControlCentre, LblTempControlHigh}, True)
        SendTempControl()
    End Sub
    ''' <summary>阀门：按钮显示阀门状态，按一下开阀、关阀互换</summary>
    Private Sub BtnTempControlValve_Click(sender As Object, e As EventArgs) Handles BtnTempControlValve.Click
        ' Trim lets a caption written from a report with padding still match. Any caption other
        ' than 开阀 becomes 开阀.
        BtnTempControlValve.Text = If(BtnTempControlValve.Text.Trim = "开阀", "关阀", "开阀")
        SendTempControl()
    End Sub
    ''' <summary>读温控器设置：温控器以 51 上报室温、设置温度、阀门、风速、模式和开关</summary>
    Private Sub BtnReadThermostatSettings_Click(sender As Object, e As EventArgs) Handles BtnReadThermostatSettings.Click
        SendToDevice(&H9, _DevAddress, &H6, {&H51})
    End Sub
    ''' <summary>设置温差（设备命令 26）</summary>
    Private Sub BtnSetTemperatureDiff_Click(sender As Object, e As EventArgs) Handles BtnSetTemperatureDiff.Click
        ' CByte converts the box's decimal value directly; values outside 0-255 throw.
        SendToDevice(&H9, _DevAddress, &H6, {&H26, CByte(NudTempDiffValue.Value)})
    End Sub

    ''' <summary>点亮（Gold）下一个标签，其余变灰；withAuto 时最后一个之后是"自动"（全灰，显示自动）</summary>
    Private Sub LightNext(labels As Label(), withAuto As Boolean)
        ' LitIndex gives -1 when nothing is lit, so the next index is 0. Past the last label it
        ' wraps to 0, or to -1 with withAuto, which greys every label. With the fan at high (index
        ' 2), the next value is 3 = Length, so -1 and auto shows; the click after that gives 0,
        ' low.
        Dim lit As Integer = LitIndex(labels) + 1
        If lit = labels.Length Then lit = If(withAuto, -1, 0)
        For i = 0 To labels.Length - 1
            labels(i).ForeColor = If(i = lit, Color.Gold, Color.DimGray)
        Next
        If withAuto Then LblTempControlAuto.Visible = lit = -1
    End Sub
    ''' <summary>点亮（Gold）的标签的序号，没有则 -1</summary>
    Private Function LitIndex(labels As Label()) As Integer
        ' The Gold colour marks the selected label; if several are gold, the first one wins.
        Return Array.FindIndex(labels, Function(l) l.ForeColor = Color.Gold)
    End Function

    ''' <summary>
    ''' 把面板状态（设备命令 25）发给温控器。两个字节与 51 上报的第 7、8 字节同一布局：第 1 字节高 3 位为设置温度
    ''' 低 3 位（低 5 位室温由温控器填）；第 2 字节 D1-D0 设置温度高 2 位，D2 阀门，D4-D3 风速（0 自动），D6-D5 模式
    ''' （1 冷、2 热、3 送风），D7 开关。
    ''' </summary>
    Private Sub SendTempControl()
        ' Example: setpoint 26 (11010b), valve open, fan auto, cold mode, power on. The first byte
        ' is (26 And 7) << 5 = 40h; the second is 3 | 4 | 0 | 32 | 128 = A7h. Fan and mode are
        ' LitIndex + 1, so an unlit group gives 0.
        Dim setTemp As Integer = CInt(LblTempControlValue.Text)
        ' The power bit is 1 while the caption reads 关, that is, after switching on.
        Dim power As Integer = If(BtnTempControlSwitch.Text = "关", 1, 0)
        Dim valve As Integer = If(BtnTempControlValve.Text.Trim = "开阀", 1, 0)
        Dim fan As Integer = LitIndex({LblTempControlLow, LblTempControlCentre, LblTempControlHigh}) + 1
        Dim mode As Integer = LitIndex({LblTempControlCold, LblTempControlHot, LblTempControlSupply}) + 1
        Dim state2 As Integer = (setTemp >> 3) Or (valve << 2) Or (fan << 3) Or (mode << 5) Or (power << 7)
        SendToDevice(&H9, _DevAddress, &H6, {&H25, CByte((setTemp And 7) << 5), CByte(state2)})
    End Sub
#End Region

#Region "微信锁"
    Private Sub CboIsSet_CheckedChanged(sender As Object, e As EventArgs) Handles CboIsSet.CheckedChanged
        IsSet()
    End Sub
    ''' <summary>设置唤醒时间（设备命令 29，数据为唤醒时间列表的序号）</summary>
    Private Sub BtnSetWeChat_Click(sender As Object, e As EventArgs) Handles BtnSetWeChat.Click
        ' The list position is the data byte itself. With no selection, CByte(-1) throws, so an
        ' item must be selected.
        SendToDevice(&HA, _DevAddress, &H6, {&H29, CByte(CboSetTime.SelectedIndex)})
    End Sub
    ''' <summary>开锁（设备命令 28）：微信锁以 51 上报锁状态和电池电压</summary>
    Private Sub BtnOpenLock_Click(sender As Object, e As EventArgs) Handles BtnOpenLock.Click
        SendToDevice(&HA, _DevAddress, &H6, {&H28})
    End Sub
    Private Sub BtnReadLockState_Click(sender As Object, e As EventArgs) Handles BtnReadLockState.Click
        SendToDevice(&HA, _DevAddress, &H6, {&H51})
    End Sub
#End Region

#Region "电动窗帘"
    ''' <summary>窗帘打开、停止、关闭（设备命令 27），状态值与 16 上报的第 20 字节相同：1 打开，2 停止，0 关闭</summary>
    Private Sub BtnCurtain_Click(sender As Object, e As EventArgs) Handles BtnCurtainStart.Click, BtnCurtainStop.Click, BtnCurtainClose.Click
        ' Start sends 1, Stop sends 2 and Close sends 0.
        Dim state As Byte = If(sender Is BtnCurtainStart, 1, If(sender Is BtnCurtainStop, 2, 0))
        SendToDevice(&HB, _DevAddress, &H6, {&H27, state})
    End Sub
    ''' <summary>发送：RF 命令取 TextBox1（十六进制），数据取"配置数据"框</summary>
    Private Sub BtnCurtainData_Click(sender As Object, e As EventArgs) Handles BtnCurtainData.Click
        Dim refused As Boolean
        Dim data As Byte() = CType(FrmRCU.CuttingSendData(TxtCurtainData.Text, refused), Byte())
        ' Unlike device addresses, TextBox1 is read as hex directly: "1A" gives 26, and empty or
        ' non-hex text throws.
        If Not refused Then SendToDevice(&HB, _DevAddress, CByte($"&H{TextBox1.Text}"), data)
    End Sub
    ''' <summary>关闭时保存窗帘命令和数据，下次由 FrmRFWiFiFunction_Load 恢复</summary>
    Private Sub FrmRFFunction_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves both boxes to My.Settings on every close, whether or not anything was sent.
        My.Settings.CurtainsCMD = TextBox1.Text
        My.Settings.CurtainsData = TxtCurtainData.Text
    End Sub
#End Region

#Region "通讯测试"
    ''' <summary>网关通讯测试（设备命令 06）：对象为按钮所在页面的当前设备（分组框标题即设备类型），结果由 RefreshCommTest 显示</summary>
    Private Sub BtnCommTest_Click(sender As Object, e As EventArgs) Handles BtnCommTestInsertCard.Click, BtnCommTestSwitch.Click, BtnCommTestVoice.Click, BtnCommTestTemp.Click, BtnCommTestWeChat.Click, BtnCommTestCurtain.Click
        ' The device type comes from the caption of the button's parent control. That caption must
        ' exactly match a key of _devTypeCode, or the dictionary lookup throws
        ' KeyNotFoundException.
        SendToDevice(_devTypeCode(CType(sender, Control).Parent.Text), _DevAddress, &H6, {&H6})
    End Sub
    ''' <summary>一键测试：对设备列表中每台已知类型的设备做网关通讯测试，结果逐台显示在"测试成功率"列</summary>
    Private Sub BtnAKeyTest_Click(sender As Object, e As EventArgs) Handles BtnAKeyTest.Click
        ' Each grid row with a known type gets a test aimed at its own column 3 address rather
        ' than _DevAddress, and rows of other types are skipped. Requests go out back to back, and
        ' results appear as RefreshCommTest is called.
        For i = 1 To GrdRFcfg.Rows - 1
            If _devTypeCode.ContainsKey(GrdRFcfg.Cell(i, 2).Text) Then
                SendToDevice(_devTypeCode(GrdRFcfg.Cell(i, 2).Text), GrdRFcfg.Cell(i, 3).Text, &H6, {&H6})
            End If
        Next
    End Sub
#End Region

End Class
