' Main window of the RCU tool. It builds the function tabs, restores saved settings, and runs
' either a UDP socket bound to a local endpoint or a serial port. Serial bytes are gathered in
' SerialPort_DataReceived into a 255-byte buffer and logged as hex, with a timestamp and the gap
' since the last logged frame. AnalyticalData then hands each frame to the infrared, RF, RS-485
' and upgrade parsers. Each parser picks frames by header and command bytes, writes results to the
' log, and pushes data or flags to the child tab forms. Sending and receiving share _lastTime, and
' selecting one link's radio button closes the other link if it is open.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO.Ports

Partial Public Class FrmRCU
    Inherits Form

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "初始化窗口"

    ''' <summary>
    ''' Current UDP link state. Its numeric value indexes the three arrays below, so their entries
    ''' must stay in the enum's value order.
    ''' </summary>
    Dim _connectStatus As EnConnectStatus = EnConnectStatus.DisConnect
    Dim _btnConnectTipText As String() = {"断开连接", "打开连接"}
    Dim _btnConnectTipColor As Color() = {Color.Red, Color.Green}
    Dim _btnConnectEnable As Boolean() = {False, True}

    Dim _modeItmeData As String() = {"正常模式", "进入透传", "进入监控"}
    ''' <summary>
    ''' Shared by both baud combo boxes. ConfigSerialPort converts the selected text to an integer
    ''' for BaudRate, so each entry must be a plain number.
    ''' </summary>
    Dim _baudItmeData As String() = {"9600", "14400", "19200", "38400", "56000", "57600", "115200", "2400"}

    Dim _sendTick As Integer = 2
    ''' <summary>
    ''' Starts as the wildcard address, with whatever _localPort holds when the form is constructed.
    ''' </summary>
    Dim _remoteEp As EndPoint = New IPEndPoint(IPAddress.Any, _localPort)
    Private WithEvents _receiveThread As Thread

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Add RCU ChildForm
    Private WithEvents _addInfraredForm As FrmInfraredFunction

    Private WithEvents _addC43Form As FrmC43Function

    Private WithEvents tpfrm3 As TabPage
    Private WithEvents _addRFWifiForm As FrmRFFunction

    Private WithEvents tpfrm4 As TabPage
    Private WithEvents _add485UpdateForm As Frm485Update

#End Region

#Region "窗口界面初始化"
    '清空临时列表，添加界面
    Private Sub InitTabMain()
        ' Tabs are added in this order: infrared at index 0, C43 at 1, RF at 2 and 485 upgrade at
        ' 3. Each child form places itself into its page through ShowForm.
        Dim tpfrm1 As New TabPage
        tpfrm1.Text = "红外功能"
        _addInfraredForm = New FrmInfraredFunction
        _addInfraredForm.ShowForm(tpfrm1)
        TabFunction.TabPages.Add(tpfrm1)

        Dim tpfrm2 As New TabPage
        tpfrm2.Text = "C43功能"
        _addC43Form = New FrmC43Function
        _addC43Form.ShowForm(tpfrm2)
        TabFunction.TabPages.Add(tpfrm2)

        ' Pages 3 and 4 are kept in WithEvents fields, while pages 1 and 2 are locals.
        tpfrm3 = New TabPage
        tpfrm3.Text = "RF无线功能"
        _addRFWifiForm = New FrmRFFunction
        _addRFWifiForm.ShowForm(tpfrm3)
        TabFunction.TabPages.Add(tpfrm3)

        tpfrm4 = New TabPage
        tpfrm4.Text = "485升级"
        _add485UpdateForm = New Frm485Update
        _add485UpdateForm.ShowForm(tpfrm4)
        TabFunction.TabPages.Add(tpfrm4)
    End Sub


    Private Sub FrmRCU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Order matters here. The port list and the baud and mode lists must be filled before
        ' SettingControls restores the saved selections; otherwise Contains finds nothing and each
        ' combo falls back to index 0 or -1.
        InitTabMain()

        _lastTime = Now
        InitLocalIP()
        GetSerialPort()
        DecodeInit()
        ShowFormTitle()
        UpdataCboEnabled(_connectStatus)
        UpdateStatusDisplay()
        BaudModeListData()
        SettingControls()
        ' Called once with no sender, so the local IP label's click logic also runs at startup.
        LblLocalIp_Click(Nothing, Nothing)
    End Sub

    Private Sub ShowFormTitle()
        Me.Text = String.Format("{0}  {1}", My.Application.Info.ProductName, My.Application.Info.Version)
    End Sub

    Private Sub SettingControls()
        CboLongIP.Text = My.Settings.CBoLongIP
        NudRemotePort.Value = My.Settings.NumRemotePort
        NudLocalPort.Value = My.Settings.NumLocalPort
        ' Each combo restores its saved value only if that exact item exists. Otherwise it selects
        ' the first item, or -1 when the list is empty. For example, a saved COM3 with only COM1
        ' and COM4 present selects COM1.
        If CboSerialPort.Items.Contains(My.Settings.CboSerialPort) Then
            CboSerialPort.SelectedIndex = CboSerialPort.Items.IndexOf(My.Settings.CboSerialPort)
        Else
            If CboSerialPort.Items.Count > 0 Then
                CboSerialPort.SelectedIndex = 0
            Else
                CboSerialPort.SelectedIndex = -1
            End If
        End If
        If CboSerialBaud.Items.Contains(My.Settings.CboSerialBaud) Then
            CboSerialBaud.SelectedIndex = CboSerialBaud.Items.IndexOf(My.Settings.CboSerialBaud)
        Else
            If CboSerialBaud.Items.Count > 0 Then
                CboSerialBaud.SelectedIndex = 0
            Else
                CboSerialBaud.SelectedIndex = -1
            End If
        End If

        If CBoBaud.Items.Contains(My.Settings.CBoBaud) Then
            CBoBaud.SelectedIndex = CBoBaud.Items.IndexOf(My.Settings.CBoBaud)
        Else
            If CBoBaud.Items.Count > 0 Then
                CBoBaud.SelectedIndex = 0
            Else
                CBoBaud.SelectedIndex = -1
            End If
        End If
        If CboMode.Items.Contains(My.Settings.CBoMode) Then
            CboMode.SelectedIndex = CboMode.Items.IndexOf(My.Settings.CBoMode)
        Else
            If CboMode.Items.Count > 0 Then
                CboMode.SelectedIndex = 0
            Else
                CboMode.SelectedIndex = -1
            End If
        End If
        ' When the index changes, setting SelectedIndex raises CboProtocol_SelectedIndexChanged,
        ' which initialises _isC1P from the saved protocol.
        If CboProtocol.Items.Contains(My.Settings.CboProtocol) Then
            CboProtocol.SelectedIndex = CboProtocol.Items.IndexOf(My.Settings.CboProtocol)
        Else
            If CboProtocol.Items.Count > 0 Then
                CboProtocol.SelectedIndex = 0
            Else
                CboProtocol.SelectedIndex = -1
            End If
        End If
    End Sub


    Private Sub BaudModeListData() '初始化波特率下拉列表数据
        ' Clearing first lets this run more than once without duplicating entries.
        CboSerialBaud.Items.Clear()
        CboSerialBaud.Items.AddRange(_baudItmeData.ToArray)
        CBoBaud.Items.Clear()
        CBoBaud.Items.AddRange(_baudItmeData.ToArray)
        CboMode.Items.Clear()
        CboMode.Items.AddRange(_modeItmeData.ToArray)
    End Sub

    Private Sub CboProtocol_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboProtocol.SelectedIndexChanged
        ' The flag comes from a plain text comparison, so only the exact item text "C1P" sets it.
        If CboProtocol.Text = "C1P" Then
            _isC1P = True
        Else
            _isC1P = False
        End If

    End Sub

    Private Sub RFCurtains()

    End Sub

#End Region

#Region "设置连接UDP地址"

    Private Sub BtnConnect_Click(sender As Object, e As EventArgs) Handles BtnNetworkConnect.Click
        ' Each later step reads the _connectStatus just updated by UpdataConnectStatus. When
        ' binding fails the status is left unchanged, so the button and controls keep their
        ' previous look.
        UpdataConnectStatus(_connectStatus)      '根据按钮状态连接或断开
        UpdataBtnConnect(_connectStatus)         '更新按钮文本显示、颜色
        UpdataCboEnabled(_connectStatus)         '更新连接后下拉列表禁用状态
        UpdateStatusDisplay()                        '更新连接信息显示
    End Sub

    Private Sub UpdataCboEnabled(ByVal status As EnConnectStatus) '连接后，大部分控件变为不可用
        ' With the status as index, the local address and port follow one array value and the
        ' read, set, send and monitor buttons follow its negation, so the two groups are never
        ' enabled together.
        CboLocalIp.Enabled = _btnConnectEnable(status)
        NudLocalPort.Enabled = _btnConnectEnable(status)
        BtnRead.Enabled = Not _btnConnectEnable(status)
        BtnSet.Enabled = Not _btnConnectEnable(status)
        BtnSend.Enabled = Not _btnConnectEnable(status)
        BtnMonitoring.Enabled = Not _btnConnectEnable(status)
    End Sub

    Private Sub UpdateStatusDisplay()   '更新连接双方IP和端口显示，以及通讯状态颜色
        ' Copies the current control text into the status labels. The status line is reset here to
        ' the no-connection text in red.
        LblLocalIp1.Text = CboLocalIp.Text
        LblLocalIp1.ForeColor = Color.Orange
        LblLocalPort1.Text = NudLocalPort.Text
        LblLocalPort1.ForeColor = Color.Orange

        LblLongIP2.Text = CboLongIP.Text
        LblLongIP2.ForeColor = Color.Blue
        LblLongPort2.Text = NudRemotePort.Value
        LblLongPort2.ForeColor = Color.Blue

        RdoStatus.Text = "无连接"
        RdoStatus.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Port and IP are parsed first on every call. A parse failure shows a message, sets the state
    ''' to disconnected and returns before any socket work.
    ''' </summary>
    Private Sub UpdataConnectStatus(ByVal ststus As EnConnectStatus) '根据按钮的状态执行连接和断开
        Dim myIPAddress As IPAddress = IPAddress.Any
        Dim myIPEndPoint As IPEndPoint
        Dim ipstr As String = CboLocalIp.Text
        Dim portstr As String = NudLocalPort.Text
        Dim portint As Integer

        If Integer.TryParse(portstr, portint) = False Then
            MsgBox("Port输入不合法!")
            _connectStatus = EnConnectStatus.DisConnect
            Exit Sub
        End If

        If IPAddress.TryParse(ipstr, myIPAddress) = False Then
            MsgBox("IP输入不合法!")
            _connectStatus = EnConnectStatus.DisConnect
            Exit Sub
        End If

        myIPEndPoint = New IPEndPoint(myIPAddress, portint)

        If _connectStatus = EnConnectStatus.DisConnect Then

            ' The receiving flag is raised before the socket exists and cleared again if Bind
            ' fails.
            _isReceiving = True
            _socket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            Try
                ' Bind throws a SocketException when the endpoint cannot be taken, for example a
                ' port already in use. The new socket is then closed rather than kept.
                _socket.Bind(myIPEndPoint)
            Catch ex As SocketException
                _isReceiving = False
                _socket.Close()
                MsgBox($"本地端口绑定失败,原因:{ex.Message}")
                Exit Sub
            End Try

            ' The state becomes connected only after a successful bind. The receive thread and the
            ' 2000 ms Timer1 start after that.
            _connectStatus = EnConnectStatus.Connect

            _receiveThread = New Thread(AddressOf UdpReceiveData)
            _receiveThread.Start()

            Timer1.Interval = 2000
            Timer1.Start()
        Else
            ' The flag is cleared before CloseUdpSocket, so it already reads false when the socket
            ' closes.
            _isReceiving = False
            _connectStatus = EnConnectStatus.DisConnect
            CloseUdpSocket()
            Timer1.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Shutdown throws on a UDP socket that has not sent or received yet; the socket is closed
    ''' either way, which also ends the receive thread.
    ''' </summary>
    Private Sub CloseUdpSocket()
        Try
            _socket.Shutdown(SocketShutdown.Both)
        Catch ex As SocketException
        End Try
        _socket.Close()
    End Sub

    Private Sub UpdataBtnConnect(ByVal status As EnConnectStatus) '给按钮赋值
        BtnNetworkConnect.Text = _btnConnectTipText(status)
        BtnNetworkConnect.ForeColor = _btnConnectTipColor(status)
    End Sub

#End Region

#Region "数据"
    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles BtnClear.Click
        RtxRecord.Clear()
    End Sub

    Private Sub BtnPort1Clear_Click(sender As Object, e As EventArgs) Handles BtnPort1Clear.Click
        RtxCountOne.Clear()
    End Sub

    Private Sub BtnPort2Clear_Click(sender As Object, e As EventArgs) Handles BtnPort2Clear.Click
        RtxCountTwo.Clear()
    End Sub

    Private Sub BtnPort3Clear_Click(sender As Object, e As EventArgs) Handles BtnPort3Clear.Click
        RtxCountThree.Clear()
    End Sub

    Private Sub BtnReset_Click(sender As Object, e As EventArgs) Handles BtnReset.Click
        ' Resets both total counters and all six per-port labels. The labels are assigned the
        ' integer 0, which is converted to text.
        _countRXData = 0
        _countTxData = 0
        LblRXCount.Text = 0
        LblTXCount.Text = 0

        LblCountPort1TX.Text = 0
        LblCountPort2TX.Text = 0
        LblCountPort3TX.Text = 0
        LblCountPort1RX.Text = 0
        LblCountPort2RX.Text = 0
        LblCountPort3RX.Text = 0
    End Sub

    ''' <summary>
    ''' All three buttons toggle the same _stopRefresh flag. Each button's caption is set from the
    ''' new flag value.
    ''' </summary>
    Private Sub StopRefresh(ByVal btn As Button)
        If _stopRefresh = True Then
            _stopRefresh = False
            btn.Text = "停止"
        ElseIf _stopRefresh = False Then
            _stopRefresh = True
            btn.Text = "开启"
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        StopRefresh(Button1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        StopRefresh(Button2)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        StopRefresh(Button3)
    End Sub
#End Region

#Region "主窗口界面设计"

    Private Sub RdoPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdoPort.CheckedChanged
        PnlPort.Visible = True
        ' BringToFront keeps the chosen panel above the other where they overlap.
        PnlPort.BringToFront()
        PnlUdp.Visible = False
        ' The connect handler toggles the link. Because it is called only while _isReceiving is
        ' set, the toggle closes the UDP link.
        If _isReceiving Then
            BtnConnect_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub RdoRadUdp_CheckedChanged(sender As Object, e As EventArgs) Handles RdoRadUdp.CheckedChanged
        PnlUdp.Visible = True
        PnlUdp.BringToFront()
        PnlPort.Visible = False
        ' Same pattern on the serial side: the connect handler closes the port when it is open.
        If SerialPort.IsOpen Then
            BtnSerialPortConnect_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "打开串口"

    Private Sub BtnSerialPortConnect_Click(sender As Object, e As EventArgs) Handles BtnSerialPortConnect.Click
        ' Both combos must hold text before the port is opened or closed. An empty selection ends
        ' the click.
        If String.IsNullOrWhiteSpace(CboSerialPort.Text) Then
            MsgBox("请先选择有效串口!")
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(CboSerialBaud.Text) Then
            MsgBox("请先选择有效波特率!")
            Exit Sub
        End If

        If SerialPort.IsOpen Then
            ' Close order: the port first, then the polling timer, then the controls are
            ' re-enabled.
            SerialPort.Close()
            Timer2.Stop()
            CloseSerialPort()
        Else
            ' Settings are applied to the closed port and Open then uses them. If Open throws, the
            ' error is logged in red and the controls stay enabled, because OpenSerialPort is
            ' never reached.
            ConfigSerialPort()

            Try
                SerialPort.Open()
                OpenSerialPort()
                Timer2.Interval = 200
                Timer2.Start()
            Catch ex As Exception
                AppendTipText($"串口打开失败,原因:{ex.Message}" & vbCrLf, Color.Red)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Timer2 runs while the port is open. Mono's SerialPort never raises DataReceived, so under
    ''' Mono each tick hands the bytes waiting to the same handler. A line that fails (the device
    ''' gone) is reported once and no longer polled.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Try
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso SerialPort.IsOpen AndAlso SerialPort.BytesToRead > 0 Then
                SerialPort_DataReceived(SerialPort, Nothing)
            End If
        Catch ex As Exception
            Timer2.Stop()
            AppendTipText($"串口接收数据失败,原因:{ex.Message}" & vbCrLf, Color.Red)
        End Try
    End Sub

    Private Sub CloseSerialPort()
        ' Re-enables port and baud selection and restores the open caption in green.
        ' OpenSerialPort does the reverse.
        CboSerialPort.Enabled = True
        CboSerialBaud.Enabled = True

        BtnSerialPortConnect.Text = "打开串口"
        BtnSerialPortConnect.ForeColor = Color.Green
    End Sub

    Private Sub OpenSerialPort()
        CboSerialPort.Enabled = False
        CboSerialBaud.Enabled = False

        BtnSerialPortConnect.Text = "关闭串口"
        BtnSerialPortConnect.ForeColor = Color.Red
    End Sub

#End Region

#Region "查找串口"

    Private Sub CboSerialPort_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSerialPort.DropDown '重新搜索串口，串口号
        GetSerialPort()
    End Sub

    Private Sub GetSerialPort()
        Dim serialPortNames() As String = SerialPort.GetPortNames()

        ' Names are sorted as strings, so COM3, COM1 becomes COM1, COM3, and COM10 sorts before
        ' COM2.
        Array.Sort(serialPortNames)
        CboSerialPort.Items.Clear()
        CboSerialPort.Items.AddRange(serialPortNames)
    End Sub

    Private Sub ConfigSerialPort()
        With SerialPort
            .PortName = CboSerialPort.Text
            ' The combo text is converted to an integer implicitly. The frame format is fixed at 8
            ' data bits, one stop bit and no parity.
            .BaudRate = CboSerialBaud.Text
            .DataBits = 8
            .StopBits = StopBits.One
            .Parity = Parity.None
            ' A threshold of 1 raises DataReceived as soon as any byte arrives. The handler's loop
            ' then gathers the rest. Mono implements neither the threshold (it throws) nor the
            ' event: there Timer2_Tick calls the handler.
            .RtsEnable = True
            If Type.GetType("Mono.Runtime") Is Nothing Then .ReceivedBytesThreshold = 1
        End With
    End Sub

#End Region

#Region "串口发送数据"
    ''' <summary>
    ''' Returns True after a successful write and False when Write throws. The function declares no
    ''' type, so the value comes back as Object.
    ''' </summary>
    Private Function SendPortData(dataBuff() As Byte)

        Dim sendData As String
        sendData = ByteToString(dataBuff)

        ' Interval since the last logged frame in either direction, because _lastTime is shared
        ' with ShowPortReceData. For example, a send 1234.6 ms after the previous receive shows as
        ' "1235  ", padded to six characters.
        _nowTime = Now
        Dim time = _nowTime - _lastTime
        _timeInterbval = time
        _lastTime = _nowTime
        Dim _showInterbvalText As String = $"{Math.Round(_timeInterbval.TotalMilliseconds, 0)}" '时间转换单位为ms
        _showInterbvalText = _showInterbvalText.PadRight(6)
        Dim showTimeText As String = $"{Now:HH:mm:ss:fff}"   '当前时间
        ' The log line is written only after Write returns, so a failed send shows only the red
        ' error text.
        Try
            With SerialPort
                .Write(dataBuff, 0, dataBuff.Length)
            End With
            AppendTipText("Com-TX:", Color.Green)
            AppendTipText("(" & showTimeText & "-", Color.Black)
            AppendTipText(_showInterbvalText, Color.BlueViolet)
            AppendTipText("):", Color.Black)
            AppendTipText(sendData & vbCrLf, Color.Green)      '换行
        Catch ex As Exception
            AppendTipText($"串口发送错误！原因:{ex.Message}" & vbCrLf, Color.Red)
            Return False
        End Try
        Return True
    End Function

#End Region

#Region "串口接收数据"

    ''' <summary>
    ''' 255-byte gathering buffer (indices 0 to 254) shared by every DataReceived call. _recvOffset
    ''' marks how much of it is filled.
    ''' </summary>
    Dim _recvBuffer(254) As Byte

    Dim _dataCmd70ModeNote As String() = {"透传查询当前模式为："}
    Dim _dataCmd70Mode As String() = {"正常模式", "透传模式", "监控模式"}
    Dim _dataCmd70SetReply As String() = {"设置成功", "设置失败"}
    Dim _dataCmd70PassthroughReply As String() = {"透传数据正确", "透传数据有误", "透传数据超时"}
    Dim _dataCmd71PassthroughCommand As String() = {"串口1透传上报", "串口2透传上报"}
    Dim _isShowLog As Boolean = True
    Dim _isShowTip As Boolean = True
    Dim _isClosing As Boolean = False
    Dim _localIpClickCount As Integer = 0
    ''' <summary>
    ''' Together with _selectedTabIndex, this flag gates the infrared decode branch in
    ''' SerialPort_DataReceived.
    ''' </summary>
    Dim _isInfraredDecodeEnabled As Boolean = True
    Dim _selectedTabIndex As Integer = 0

    Public Sub SerialPort_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort.DataReceived '串口接收数据事件
        Dim strdata As String = ""
        ' Each call starts a fresh frame at offset 0, so bytes are gathered only within one call.
        _recvOffset = 0 '重新开始接收
        Try
            Do
                Dim bufflength As Integer = Me.SerialPort.BytesToRead
                If bufflength < 1 Then Exit Sub '没有数据可读时退出

                ' Bytes accumulate while the total stays under 255. Once it would reach 255, only
                ' the remaining space is read, the full buffer is logged and parsed, and gathering
                ' restarts. For example, offset 200 with 80 bytes waiting reads 55, processes 255,
                ' and reads the other 25 on the next pass.
                If bufflength + _recvOffset < 255 Then '先接收数据，再统一处理
                    Me.SerialPort.Read(_recvBuffer, _recvOffset, bufflength)
                    _recvOffset += bufflength
                Else '超过255，只接收部分数据
                    Me.SerialPort.Read(_recvBuffer, _recvOffset, 255 - _recvOffset)
                    Me.ShowPortReceData(_recvBuffer) '接收部分数据后立即调用
                    Me.AnalyticalData(_recvBuffer)
                    _recvOffset = 0
                End If

                ' The 10 ms pause lets the rest of a frame arrive, so bytes that trickle in are
                ' gathered before the loop condition is checked.
                System.Threading.Thread.Sleep(10) '延迟10毫秒

            Loop While Me.SerialPort.BytesToRead > 0

            ' Only the filled part is copied out, so the parsers see the exact frame length; for
            ' example, 12 gathered bytes give a 12-element array.
            If _recvOffset > 0 Then
                Dim tempBuffer(_recvOffset - 1) As Byte
                Array.Copy(_recvBuffer, 0, tempBuffer, 0, tempBuffer.Length)
                Me.ShowPortReceData(tempBuffer)

                '红外解码功能
                If _isInfraredDecodeEnabled = True AndAlso _selectedTabIndex = 1 AndAlso TabFunction.TabPages(_selectedTabIndex).Text.Equals("红外解码") Then
                    strdata = ByteToString(tempBuffer).Trim
                    ' The trimmed hex string is 3n-1 characters long for n bytes. Substring(75,
                    ' Length-81) keeps bytes 25 through n-3, dropping the first 25 and the last
                    ' two. For example, 30 bytes give length 89 and Substring(75, 8), which is
                    ' bytes 25 to 27. Frames shorter than 28 bytes are not captured.
                    If strdata.Length > 81 Then
                        '首次添加数据3条内容一致添加到TextBox2
                        Serialdatelist.Insert(0, strdata.Substring(75, strdata.Length - 81))
                        If Serialdatelist.Count > 3 Then
                            Serialdatelist.RemoveAt(Serialdatelist.Count - 1)
                        End If
                    End If

                    RefreshCaptureText()

                End If

                ' Parsing runs for every gathered frame, including frames also captured for
                ' infrared decoding.
                AnalyticalData(tempBuffer)
            End If
        Catch ex As Exception
            AppendTipText($"串口接收数据失败,原因:{ex.Message}", Color.Red)
        End Try
    End Sub

    Public Sub RefreshCaptureText()
        ' SerialPort raises DataReceived on a secondary thread, so this method re-enters itself
        ' through Invoke on the form's thread before touching the text boxes.
        If Me.InvokeRequired Then
            Dim d As New delegateRefreshCaptureText(AddressOf RefreshCaptureText)
            Me.Invoke(d)
        Else
            ' Both boxes are cleared first. With no captures nothing is shown, and TextBox2 stays
            ' empty unless the three-capture check below matches.
            Me.TextBox1.Text = ""
            Me.TextBox2.Text = ""
            Select Case Serialdatelist.Count
                Case 1
                    Me.TextBox1.Text = String.Format("1:{0}", Serialdatelist(0))
                Case 2
                    Me.TextBox1.Text = String.Format("1:{0}", Serialdatelist(0)) & vbCrLf &
                            String.Format("2:{0}", Serialdatelist(1))
                Case 3
                    Me.TextBox1.Text = String.Format("1:{0}", Serialdatelist(0)) & vbCrLf &
                            String.Format("2:{0}", Serialdatelist(1)) & vbCrLf &
                            String.Format("3:{0}", Serialdatelist(2))
                    ' TextBox2 receives the code only when the three latest captures are
                    ' identical.
                    If Serialdatelist(0).Equals(Serialdatelist(1)) AndAlso Serialdatelist(1).Equals(Serialdatelist(2)) Then
                        Me.TextBox2.Text = Serialdatelist(0)
                    End If
            End Select
        End If
    End Sub

    Private Function ByteToString(ByVal data() As Byte) As String '将16进制转换为string类型
        Dim strdata As String = String.Empty
        For i As Integer = 0 To data.Length - 1
            ' Each byte becomes a space plus two upper-case hex digits; for example, {&H5, &HAB}
            ' gives " 05 AB". The leading space is why callers use Trim.
            strdata = strdata & $" {Hex(data(i)).PadLeft(2, "0"c)}" '将Byte转化为String('0更改为0D)
        Next
        Return strdata
    End Function

    Private Sub ShowPortReceData(ByVal databuff() As Byte) '接收数据转换为String类型并显示
        Dim ReceData As String
        ReceData = ByteToString(databuff)

        ' Uses the same interval logic as SendPortData, so the gap shown for a received frame may
        ' be measured from the last frame sent.
        _nowTime = Now
        Dim time = _nowTime - _lastTime
        _timeInterbval = time
        _lastTime = _nowTime
        Dim _showInterbvalText As String = $"{Math.Round(_timeInterbval.TotalMilliseconds, 0)}" '时间转换单位为ms
        _showInterbvalText = _showInterbvalText.PadRight(6)

        Dim showTimeText As String = $"{Now:HH:mm:ss:fff}"   '当前时间

        AppendTipText("Com-RX:", Color.Blue)
        AppendTipText("(" & showTimeText & "-", Color.Black)
        AppendTipText(_showInterbvalText, Color.BlueViolet)
        AppendTipText("):", Color.Black)
        AppendTipText(ReceData & vbCrLf, Color.Blue)
    End Sub

    ''' <summary>
    ''' While infrared processing is active, infrared frames (55 55 EE) go only to the infrared
    ''' parser. Every other frame is offered to the RF, RS-485 and upgrade parsers in turn, and each
    ''' one skips headers it does not own.
    ''' </summary>
    Private Function AnalyticalData(ByVal databuff() As Byte)
        ' The infrared test needs at least three bytes. Shorter frames go to the other parsers.
        If _InfraredReceProcessing AndAlso databuff.Length > 2 AndAlso databuff(0) = &H55 AndAlso databuff(1) = &H55 AndAlso databuff(2) = &HEE Then
            AnalyInfraredProcessingData(databuff)
        Else
            AnalyRFData(databuff)
            AnalyRS485Data(databuff)
            AnalySerialPortUpgrade(databuff)
        End If
        Return True
    End Function

    Private Function AnalyRS485Data(ByVal databuff() As Byte)
        ' RS-485 frames carry &H03 at byte 0 and &H29 at byte 2, and byte 6 holds the command.
        ' Only &H30 produces output; &H29 and &H37 are accepted without action.
        If databuff(0) <> &H3 Then
            Return True
        End If

        If databuff(2) <> &H29 Then
            Return True
        End If

        Select Case databuff(6)
            Case &H30
                DealQueryDatabuff(databuff) '查询机型信息应答
            Case &H29

            Case &H37

            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function DealQueryDatabuff(ByVal databuff() As Byte)
        AppendTipText("接收成功！" & vbCrLf, Color.Green)
        Return True
    End Function
#End Region
#Region "红外处理数据"
    Private Function AnalyInfraredProcessingData(ByVal databuff() As Byte) As Boolean '烧录
        ' The header is checked again here, so the method gives the same result on any frame, not
        ' only ones AnalyticalData already filtered.
        If databuff(0) <> &H55 Then
            Return True
        End If

        If databuff(1) <> &H55 Then
            Return True
        End If

        If databuff(2) <> &HEE Then
            Return True
        End If

        ' Byte 5 selects the reply type. For &HA6 and &HA7 the reply flag is set before their
        ' handler runs, so it is set even when the handler returns False.
        Select Case databuff(5)
            Case &H1
                DealAirControlDatabuff(databuff) '控制空调烧录应答
            Case &H2
                DealTvControlDataBuff(databuff) '控制电视烧录应答
            Case &HA3
                DealInfraredSearchDatabuff(databuff) '搜索版本应答
            Case &HA6
                _isInfraredreply = True
                DealInfraredPrepareDatabuff(databuff) '数据下发准备处理应答
            Case &HA4
                ' Export answer: its data (from byte 7, length byte - 6) is handed to the page
                ' before the reply flag ends the page's wait.
                _addInfraredForm.ExportAnswer = databuff.Skip(7).Take(databuff(3) - 6).ToArray()
                _isInfraredreply = True
            Case &HA7
                _isInfraredreply = True
                DealInfraredBurnDatabuff(databuff) '数据下发烧录
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function DealAirControlDatabuff(ByVal databuff() As Byte) As Boolean '控制空调烧录应答
        ' Byte 8 values 0 and 1 both log success. Any other value returns False with no log line.
        Select Case databuff(8)
            Case 0
                AppendTipText("操作成功! " & vbCrLf, Color.Green)
            Case 1
                AppendTipText("操作成功! " & vbCrLf, Color.Green)
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function DealTvControlDataBuff(ByVal databuff() As Byte) As Boolean '控制电视烧录应答
        ' Only a status byte 7 of 1 counts as received. Every other value logs failure and returns
        ' False.
        Dim operationDataStatus As Byte = databuff(7)
        Select Case operationDataStatus
            Case 1
                AppendTipText("接收成功! " & vbCrLf, Color.Green)
            Case Else
                AppendTipText("接收失败! " & vbCrLf, Color.Red)
                Return False
        End Select
        Return True
    End Function

    Private Function DealInfraredSearchDatabuff(ByVal databuff() As Byte) As Boolean '搜索版本处理
        ' Bytes 8, 9 and 10 are shown as decimal numbers joined by dots; for example, 1, 4 and 12
        ' give "1.4.12".
        Dim fw_ver As String = databuff(8).ToString
        Dim appver As String = databuff(9).ToString
        Dim mfgVer_Lo As String = databuff(10).ToString
        AppendTipText("红外搜索成功! ", Color.Green)
        AppendTipText($"搜索版本为：{fw_ver}.{appver}.{mfgVer_Lo}" & vbCrLf, Color.Green)
        ' Byte 8 is handed to the infrared page only while IsFVer is set. Clearing the flag
        ' afterwards keeps later search replies from overwriting it.
        If _addInfraredForm.IsFVer Then
            _addInfraredForm.Fw_Ver = databuff(8)
            _addInfraredForm.IsFVer = False
        End If
        Return True
    End Function

    Private Function DealInfraredPrepareDatabuff(ByVal databuff() As Byte) As Boolean '数据下发准备处理
        ' Byte 8 is the status: 0 marks the device ready by setting _isPrepare, 1 logs success,
        ' and 2 logs failure and returns False.
        Select Case databuff(8)
            Case 0
                _isPrepare = True
                AppendTipText("红外数据下发准备就绪！" & vbCrLf, Color.Green)
            Case 1
                AppendTipText("红外数据下发成功！" & vbCrLf, Color.Green)
            Case 2
                AppendTipText("红外数据下发失败！" & vbCrLf, Color.Red)
                Return False
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function DealInfraredBurnDatabuff(ByVal databuff() As Byte) As Boolean '烧录处理
        ' Byte 9 is the burn status and byte 8 the packet number. Success also resets the _resend
        ' count.
        Select Case databuff(9)
            Case 1
                AppendTipText($"烧录成功，当前为第{databuff(8)}包!" & vbCrLf, Color.Green) '当烧录成功时，可以发送下一包
                _resend = 0
            Case 2
                AppendTipText($"烧录失败，当前为第{databuff(8)}包!" & vbCrLf, Color.Red)
                Return False
            Case Else
                Return False
        End Select
        Return True
    End Function
#End Region

#Region "RF数据解析"

    Private Function AnalyRFDataPacket(ByVal databuff() As Byte) As Byte() '解包RF数据
        ' LINQ ToArray returns a new array, so callers can change the result without touching the
        ' received frame.
        Return databuff.ToArray
    End Function

    Private Sub AnalyRFData(ByVal databuff() As Byte) '分析RF数据
        If databuff.Length < 6 Then
            Exit Sub
        End If

        Dim packetData As Byte() = AnalyRFDataPacket(databuff) '解包RF数据
        ' The checksum is computed over the copy with its own slot, byte 3, set to zero, then
        ' compared with the original byte 3. Frames under six bytes, or with a mismatch, are
        ' dropped without a log line.
        packetData(3) = 0
        Dim packetSumCheck As Byte = GetSumCheckMod(packetData.ToArray)

        If databuff(3) = packetSumCheck Then '校验和
            DealRFData(databuff) '处理对应功能数据
        End If
    End Sub

    Private Function DealRFData(ByVal databuff() As Byte) As Boolean '处理RF数据

        ' Byte 5 is the command. &H16, &H1A, &H1B and &H51 are also passed to the RF page's
        ' ReplyData, and &H1A and &H1B are processed further only in pairing mode. Listed codes
        ' with an empty case are ignored, the same as unlisted codes.
        Select Case databuff(5)
            '设备收到发来的命令
            Case &H13
                DealReadDevState(databuff)
            Case &H15
                DealRFDevListData(databuff)
            Case &H16
                _addRFWifiForm.ReplyData(databuff)
                DealRFDev16ReportData(databuff)
            Case &H17
                DealSetDevState(databuff)
            Case &H1A
                _addRFWifiForm.ReplyData(databuff)
                If _pairingModel Then DealPairingRFDevList(databuff)
            Case &H1B
                _addRFWifiForm.ReplyData(databuff)
                If _pairingModel Then DealRFDevWriteInfo(databuff)
            Case &H41
            Case &H51
                _addRFWifiForm.ReplyData(databuff)
                DealRFDev51ReportData(databuff)
            Case &H14
            Case &H18
            Case &H19
        End Select
        Return True
    End Function

    Private Sub DealReadDevState(ByVal databuff() As Byte) '读取设备网络数据处理
        ' Byte 7 is the device total, byte 8 the online count, byte 9 the gateway address, and
        ' bytes 10 to 12 the three channels. The gateway address is also passed to the RF page.
        AppendTipText($"设备总数：{databuff(7)}个, 在线设备：{databuff(8)}个, 网关地址：{databuff(9)}{vbCrLf}", Color.Green)
        AppendTipText($"频道1：{databuff(10)}, 频道2：{databuff(11)}, 频道3：{databuff(12)}{vbCrLf}", Color.Green)
        AppendTipText($"读取设备网络完成！{vbCrLf}", Color.Green)

        _addRFWifiForm.ReadRFWifi(databuff(9))
    End Sub

    Private Sub DealRFDevListData(ByVal databuff() As Byte) '读取设备列表处理
        Dim packetData As Byte() = AnalyRFDataPacket(databuff) '解包RF数据
        ' The cache is updated only when byte 6 is 0. The completion message is logged in every
        ' case.
        If databuff(6) = 0 Then
            '每次读取设备列表时，先清空原有缓存表
            For Each devList As DeviceListInfo In _devList.Values
                devList.ResetState()
            Next

            ' Entries are three-byte groups of type, address and state, starting at byte 7. The +2
            ' inside the loop plus the loop's own +1 advance the index by 3, giving 7, 10, 13 and
            ' so on. The end bound of Length-3 keeps the state byte at index+2 inside the array.
            For _skewing = 7 To packetData.Length - 3
                Dim devtype As String = DealDevType(packetData(_skewing))
                Dim devaddr As String = DealDevAddr(packetData(_skewing + 1))
                Dim devstate As String = DealDevState(packetData(_skewing + 2))

                Dim devName As String = DeviceListInfo.GetDevName(devtype, devaddr)
                Console.WriteLine($"Now： 设备名称：{devName}, 设备类型：{devtype}, 设备地址：{devaddr}, 设备状态：{devstate}")

                ' Devices are keyed by the name built from type and address. A device already in
                ' the cache only has its state updated.
                If _devList.ContainsKey(devName) Then
                    _devList(devName).DevState = devstate
                Else
                    _devList.Add(devName, New DeviceListInfo(devtype, devaddr, devstate))
                End If
                _skewing += 2
            Next
            _addRFWifiForm.RefreshDeviceList()
        End If
        AppendTipText($"读取设备列表完成!{vbCrLf}", Color.Green)
    End Sub

    Private Sub DealSetDevState(ByVal databuff() As Byte) '设置设备状态处理
        Select Case databuff(6)
            Case 0
                AppendTipText($"设置RF网络成功!{vbCrLf}", Color.Green)
            Case 1
                AppendTipText($"设置RF网络失败!{vbCrLf}", Color.Red)
        End Select
    End Sub

    Private Sub DealPairingRFDevList(ByVal databuff() As Byte)
        Dim packetData As Byte() = AnalyRFDataPacket(databuff) '解包RF数据
        ' Bytes 6 to 21 hold the model name as UTF-8. The device type is derived from that name,
        ' and the address comes from byte 27.
        Dim devModelName As String = System.Text.Encoding.UTF8.GetString(databuff, 6, 16).Trim '字符串转换,机型
        Dim devtype As String = GetDevType(devModelName)
        Dim devaddr As String = DealDevAddr(packetData(27))
        Dim devName As String = DeviceListInfo.GetDevName(devtype, devaddr)
        Console.WriteLine($"设备机型：{devModelName}, 设备类型：{devtype}, 设备地址：{devaddr}, 设备名称：{devName}")

        ' A device already in the cache is left unchanged. The RF page is refreshed with its name,
        ' type and address in either case.
        If _devList.ContainsKey(devName) = False Then
            _devList.Add(devName, New DeviceListInfo(devtype, devaddr))
        End If
        '更新列表中该设备状态
        _addRFWifiForm.RefreshPairingDeviceList(devName, devtype, devaddr)


        ' Writes every cached entry to the console for tracing; this loop does not change the
        ' cache.
        For Each key As String In _devList.Keys
            Console.WriteLine($"缓存表：Name{_devList(key).DevName}:Type{_devList(key).DevType}，Addr:{_devList(key).DevAddr}，Status:{_devList(key).DevState}，Count:{_devList(key).DevControlCount}")
        Next

        AppendTipText($"配对设备信息上报!{vbCrLf}", Color.Green)
    End Sub

    Private Sub DealRFDevWriteInfo(ByVal databuff() As Byte)

    End Sub

#End Region

End Class
