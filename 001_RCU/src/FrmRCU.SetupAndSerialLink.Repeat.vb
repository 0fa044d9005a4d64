' Implements the main form's connection and serial-link logic: it builds the function tabs,
' restores saved settings, toggles a UDP socket and a serial port, and logs every frame as
' timestamped hex. Serial bytes are collected in DataReceived, written to the log with
' ShowPortReceData and handed to AnalyticalData. AnalyticalData either sends them only to the
' infrared parser, when _InfraredReceProcessing is set, or offers the same buffer to the RF, RS485
' and upgrade parsers, each of which ignores frames without its own header. RF replies update the
' shared _devList cache and call back into the RF child form, so InitTabMain must run before any
' data arrives. Send and receive logging share _lastTime, so each logged gap is measured from the
' previous frame in either direction.
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Partial Public Class FrmRCU
    Inherits Form

    Public Sub New()
        ' The status is set before InitializeComponent, so it already holds a value if any event
        ' raised while the controls are built reads it.
        _connectStatus = EnConnectStatus.DisConnect
        cntit = 0
        InitializeComponent()
    End Sub

#Region "常量"
    ''' <summary>
    ''' 断开连接和打开连接时按钮的名称
    ''' </summary>
    Private _btnConnectTipText As String() = New String() {
        "断开连接", "打开连接"
        }
    ''' <summary>
    ''' 断开连接和打开连接时按钮的颜色
    ''' </summary>
    Private _btnConnectTipColor As Color() = New Color() {
        Color.Red, Color.Green
        }
    ''' <summary>
    ''' 断开连接和打开连接时选框"本地ip"和"本地端口"的状态
    ''' </summary>
    Private _btnConnectEnable As Boolean() = New Boolean() {
        False, True
        }
    Private _modeItmeData As String() = New String() {
        "正常模式", "进入透传", "进入监控"
        }
    ''' <summary>
    ''' Shared by both baud-rate combo boxes. ConfigSerialPort converts the chosen text straight to
    ''' an integer baud rate, so every entry must be numeric.
    ''' </summary>
    Private _baudItmeData As String() = New String() {
        "9600", "14400", "19200", "38400", "56000", "57600", "115200"
        }
#End Region

#Region "UDP"
    Private WithEvents _receiveThread As Thread
    ''' <summary>
    ''' _localPort is read once, when the field initializers run during construction. Later changes
    ''' to _localPort do not move this endpoint.
    ''' </summary>
    Private _remoteEp As IPEndPoint = New IPEndPoint(IPAddress.Any, _localPort)
    ''' <summary>
    ''' A 255-byte buffer (indices 0 to 254). SerialPort_DataReceived fills it and dispatches it
    ''' once 255 bytes have gathered.
    ''' </summary>
    Private _recvBuffer As Byte() = New [Byte](254) {}
#End Region

#Region "无线窗帘"

    Private _dataCmd70ModeNote As String() = New String() {
       "透传查询当前模式为："
     }
    Private _dataCmd70Mode As String() = New String() {
       "正常模式", "透传模式", "监控模式"
     }

    Private _dataCmd70SetReply As String() = New String() {
       "设置成功", "设置失败"
     }

    Private _dataCmd70PassthroughReply As String() = New String() {
       "透传数据正确", "透传数据有误", "透传数据超时"
     }

    Private _dataCmd71PassthroughCommand As String() = New String() {
     "透传命令上报正确", "透传命令上报有误"
     }
#End Region


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Add RCU ChildForm
    Private WithEvents _addInfraredForm As FrmInfraredFunction

    Private WithEvents _addC43Form As FrmC43Function

    Private WithEvents tpfrm3 As TabPage
    Private WithEvents _addRFWifiForm As FrmRFFunction

    Private WithEvents tpfrm4 As TabPage
    Private WithEvents _add485UpdateForm As Frm485Update

    ''' <summary>
    ''' Each child form draws itself into its own TabPage through ShowForm. Only the RF and 485
    ''' pages are kept in fields. The RF form must exist before serial data arrives, because
    ''' DealRFData calls it directly.
    ''' </summary>
    Private Sub InitTabMain()
        Dim pg2 As TabPage = New TabPage
        pg2.Text = "红外功能"
        _addInfraredForm = New FrmInfraredFunction()
        _addInfraredForm.ShowForm(pg2)
        TabFunction.TabPages.Add(pg2)

        Dim pg3 As TabPage = New TabPage
        pg3.Text = "C43功能"
        _addC43Form = New FrmC43Function()
        _addC43Form.ShowForm(pg3)
        TabFunction.TabPages.Add(pg3)

        tpfrm3 = New TabPage
        tpfrm3.Text = "RF无线功能"
        _addRFWifiForm = New FrmRFFunction()
        _addRFWifiForm.ShowForm(tpfrm3)
        TabFunction.TabPages.Add(tpfrm3)

        tpfrm4 = New TabPage
        tpfrm4.Text = "485升级"
        _add485UpdateForm = New Frm485Update()
        _add485UpdateForm.ShowForm(tpfrm4)
        TabFunction.TabPages.Add(tpfrm4)

    End Sub


    ''' <summary>
    ''' Order matters here: SettingControls looks up saved values among the combo items, so
    ''' GetSerialPort and BaudModeListData must fill those lists first. Otherwise every combo falls
    ''' back to index -1.
    ''' </summary>
    Private Sub FrmRCU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitTabMain()         '加载子窗口
        _lastTime = Now
        InitLocalIP()         '本地ip初始化
        GetSerialPort()       '获取串口
        ShowFormTitle()       '显示窗体标题+版本号
        UpdataCboEnabled(_connectStatus) '设置下拉框可用状态
        UpdataStaueShow()     '更新状态栏显示
        BaudModeListData()    '波特率和模式列表初始化
        SettingControls()     '恢复控件上一次的设置
        LblLocalIp_Click(Nothing, Nothing)
    End Sub

    Private Sub ShowFormTitle()
        Me.Text = String.Format("{0}  {1}", My.Application.Info.ProductName, My.Application.Info.Version)
    End Sub

    ''' <summary>
    ''' Each combo box follows the same rule: select the saved value if it is still in the list,
    ''' otherwise the first item, otherwise nothing (-1). For example, a saved port that has since
    ''' been unplugged falls back to the first port found.
    ''' </summary>
    Private Sub SettingControls()
        CboLongIP.Text = My.Settings.CBoLongIP
        NudRemotePort.Value = My.Settings.NumRemotePort
        NudLocalPort.Value = My.Settings.NumLocalPort

        If CboSerialPort.Items.Contains(My.Settings.CboSerialPort) = True Then
            CboSerialPort.SelectedIndex = CboSerialPort.Items.IndexOf(My.Settings.CboSerialPort)
        Else
            If CboSerialPort.Items.Count > 0 Then
                CboSerialPort.SelectedIndex = 0
            Else
                CboSerialPort.SelectedIndex = -1
            End If
        End If

        If CboSerialBaud.Items.Contains(My.Settings.CboSerialBaud) = True Then
            CboSerialBaud.SelectedIndex = CboSerialBaud.Items.IndexOf(My.Settings.CboSerialBaud)
        Else
            If CboSerialBaud.Items.Count > 0 Then
                CboSerialBaud.SelectedIndex = 0
            Else
                CboSerialBaud.SelectedIndex = -1
            End If
        End If

        If CBoBaud.Items.Contains(My.Settings.CBoBaud) = True Then
            CBoBaud.SelectedIndex = CBoBaud.Items.IndexOf(My.Settings.CBoBaud)
        Else
            If CBoBaud.Items.Count > 0 Then
                CBoBaud.SelectedIndex = 0
            Else
                CBoBaud.SelectedIndex = -1
            End If
        End If


        If CboMode.Items.Contains(My.Settings.CBoMode) = True Then
            CboMode.SelectedIndex = CboMode.Items.IndexOf(My.Settings.CBoMode)
        Else
            If CboMode.Items.Count > 0 Then
                CboMode.SelectedIndex = 0
            Else
                CboMode.SelectedIndex = -1
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clearing first makes repeated calls replace the lists instead of appending duplicates.
    ''' </summary>
    Private Sub BaudModeListData()
        CboSerialBaud.Items.Clear()
        CboSerialBaud.Items.AddRange(_baudItmeData.ToArray())

        CBoBaud.Items.Clear()
        CBoBaud.Items.AddRange(_baudItmeData.ToArray())

        CboMode.Items.Clear()
        CboMode.Items.AddRange(_modeItmeData.ToArray())
    End Sub

    Private Sub RFCurtains()

    End Sub

    ''' <summary>
    ''' UpdataConnectStatus flips _connectStatus, and the three calls after it then redraw the
    ''' button, the control enablement and the labels from that new state. Reversing the order would
    ''' show the old state.
    ''' </summary>
    Private Sub BtnConnect_Click(sender As Object, e As EventArgs) Handles BtnNetworkConnect.Click
        UpdataConnectStatus(_connectStatus) '更新服务状态
        UpdataBtnConnect(_connectStatus) '更新主按键样式
        UpdataCboEnabled(_connectStatus) '设置控件可用状态
        UpdataStaueShow()
    End Sub

    ''' <summary>
    ''' 设置下拉框可用状态
    ''' </summary>
    ''' <param name="status">指定连接状态</param>
    Private Sub UpdataCboEnabled(status As EnConnectStatus)
        ' A single flag drives both groups: the network-address inputs can be edited only when the
        ' action buttons are disabled, and the reverse.
        CboLocalIp.Enabled = _btnConnectEnable(status)
        NudLocalPort.Enabled = _btnConnectEnable(status)
        BtnRead.Enabled = Not _btnConnectEnable(status)
        BtnSet.Enabled = Not _btnConnectEnable(status)
        BtnSend.Enabled = Not _btnConnectEnable(status)
        BtnMonitoring.Enabled = Not _btnConnectEnable(status)
    End Sub

    ''' <summary>
    ''' Copies the current address settings into the status bar. The link indicator is always reset
    ''' here to the no-connection text in red, whatever the connection state.
    ''' </summary>
    Private Sub UpdataStaueShow()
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
    ''' Acts as a toggle on the field _connectStatus. A port or IP that fails to parse aborts with
    ''' DisConnect before any socket work. When disconnected it binds a new UDP socket, starts the
    ''' receive thread and the 2-second Timer1. Otherwise it stops receiving and closes the socket.
    ''' </summary>
    Private Sub UpdataConnectStatus(ByVal ststus As EnConnectStatus)
        Dim ip As IPAddress = IPAddress.Any
        Dim ipEpLocal As IPEndPoint
        Dim strLocalIp As String = CboLocalIp.Text
        Dim numLocalPort As Integer
        '匹配端口
        If Integer.TryParse(NudLocalPort.Text, numLocalPort) = False Then
            MsgBox("Port输入不合法!")
            _connectStatus = EnConnectStatus.DisConnect
            Return
        End If

        '匹配IP
        If IPAddress.TryParse(strLocalIp, ip) = False Then
            MsgBox("IP输入不合法!")
            _connectStatus = EnConnectStatus.DisConnect
            Return
        End If
        ipEpLocal = New IPEndPoint(ip, numLocalPort)
        '尝试连接
        If _connectStatus = EnConnectStatus.DisConnect Then
            ' _isReceiving is raised before binding, and lowered again if Bind fails, so the
            ' status never becomes Connect without a bound socket.
            _isReceiving = True
            _socket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
            Try
                ' Bind throws SocketException when the address is not local or the port is already
                ' in use. The socket is then closed and the status stays DisConnect.
                _socket.Bind(ipEpLocal)
            Catch ex As SocketException
                _isReceiving = False
                _socket.Close()
                MsgBox($"本地端口绑定失败,原因:{ex.Message}")
                Return
            End Try
            _connectStatus = EnConnectStatus.Connect
            '设置接收数据线程
            _receiveThread = New Thread(AddressOf UdpRecviveData)
            _receiveThread.Start()
            '设置定时器、使其自动评估在线状态。
            Timer1.Interval = 2000
            Timer1.Start()
        Else
            '结束监听
            _isReceiving = False
            _connectStatus = EnConnectStatus.DisConnect
            Try
                ' Shutdown on an unconnected UDP socket can throw SocketException. It is ignored
                ' so that Close and Timer1.Stop still run.
                _socket.Shutdown(SocketShutdown.Both)
            Catch ex As SocketException
            End Try
            _socket.Close()
            Timer1.Stop()
        End If
    End Sub

    Private Sub UpdataBtnConnect(status As EnConnectStatus)
        BtnNetworkConnect.Text = _btnConnectTipText(status)
        BtnNetworkConnect.ForeColor = _btnConnectTipColor(status)
    End Sub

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

    ''' <summary>
    ''' Zeroes both the running totals and every displayed counter, including the per-port labels.
    ''' </summary>
    Private Sub BtnReset_Click(sender As Object, e As EventArgs) Handles BtnReset.Click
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
    ''' All three buttons toggle the one shared _stopRefresh flag, but only the clicked button's
    ''' caption changes. A click on one button therefore also flips the state behind the other two.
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

    ''' <summary>
    ''' Switching to the serial panel reuses the connect toggle to close the UDP socket, but only
    ''' while _isReceiving shows it is open.
    ''' </summary>
    Private Sub RdoPort_CheckedChanged(sender As Object, e As EventArgs) Handles RdoPort.CheckedChanged
        PnlPort.Visible = True
        PnlPort.BringToFront()
        PnlUdp.Visible = False
        If _isReceiving = True Then
            BtnConnect_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Switching to UDP closes an open serial port through the same handler the button uses, so the
    ''' button caption and Timer2 are reset too.
    ''' </summary>
    Private Sub RdoRadUdp_CheckedChanged(sender As Object, e As EventArgs) Handles RdoRadUdp.CheckedChanged
        PnlUdp.Visible = True
        PnlUdp.BringToFront()
        PnlPort.Visible = False
        If SerialPort.IsOpen = True Then
            BtnSerialPortConnect_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the serial port after checking that a port and baud rate are chosen. If Open throws,
    ''' the error is logged, the controls stay unlocked and Timer2 is not started, so the user can
    ''' retry.
    ''' </summary>
    Private Sub BtnSerialPortConnect_Click(sender As Object, e As EventArgs) Handles BtnSerialPortConnect.Click
        If String.IsNullOrWhiteSpace(CboSerialPort.Text) = True Then
            MsgBox("请先选择有效串口!")
            Return
        End If

        If String.IsNullOrWhiteSpace(CboSerialBaud.Text) = True Then
            MsgBox("请先选择有效波特率!")
            Return
        End If

        If SerialPort.IsOpen = True Then
            SerialPort.Close()
            Timer2.Stop()
            CloseSerialPort()
        Else
            ConfigSerialPort()
            Try
                SerialPort.Open()
                OpenSerialPort()
                ' Timer2 runs at 200 ms only while the port is open. It is stopped on the close
                ' branch above.
                Timer2.Interval = 200
                Timer2.Start()
            Catch ex As Exception
                AppendTipText($"串口打开失败,原因:{ex.Message}" & vbCrLf, Color.Red)
            End Try
        End If
    End Sub
    Private Sub CloseSerialPort()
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
    Private Sub CboSerialPort_DropDown(sender As Object, e As EventArgs) Handles CboSerialPort.DropDown
        GetSerialPort()
    End Sub
    ''' <summary>
    ''' Port names are sorted so that, for example, COM1 comes before COM3. Clearing the items also
    ''' drops the current selection, which is why the DropDown handler refreshes only as the list
    ''' opens.
    ''' </summary>
    Private Sub GetSerialPort()
        Dim serialPorts As String() = IO.Ports.SerialPort.GetPortNames()
        Array.Sort(serialPorts)
        CboSerialPort.Items.Clear()
        CboSerialPort.Items.AddRange(serialPorts)
    End Sub
    ''' <summary>
    ''' Uses 8 data bits, no parity and 1 stop bit. A threshold of 1 makes DataReceived fire as soon
    ''' as any byte is waiting. BaudRate takes the combo text through implicit conversion, so
    ''' non-numeric text throws inside the caller's Try.
    ''' </summary>
    Private Sub ConfigSerialPort()
        With SerialPort
            .PortName = CboSerialPort.Text
            .BaudRate = CboSerialBaud.Text
            .DataBits = 8
            .StopBits = IO.Ports.StopBits.One
            .Parity = IO.Ports.Parity.None
            .RtsEnable = True
            .ReceivedBytesThreshold = 1
        End With
    End Sub
    ''' <summary>
    ''' Returns a Boolean boxed as Object: True after a successful write, False if Write threw. The
    ''' TX line is logged only after the bytes have been written.
    ''' </summary>
    Private Function SendPortData(ByVal dataBuff As Byte()) As Object
        Dim data As String = ByteToString(dataBuff)
        Dim tick As String
        Dim timeStr As String

        _nowTime = Now
        ' _lastTime is shared with ShowPortReceData, so the tick is the number of milliseconds
        ' since the last frame in either direction, padded to 6 characters so the columns line up.
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        tick = $"{Math.Round(_timeInterbval.TotalMilliseconds, 0)}"
        tick = tick.PadRight(6)
        timeStr = $"{Now:HH:mm:ss:fff}"

        Try
            SerialPort.Write(dataBuff, 0, dataBuff.Length)
            AppendTipText("Com-TX:", Color.Green)
            AppendTipText("(" & timeStr & "-", Color.Black)
            AppendTipText(tick, Color.BlueViolet)
            AppendTipText("):", Color.Black)
            AppendTipText(data & vbCrLf, Color.Green)
        Catch ex As Exception
            AppendTipText($"串口发送错误！原因:{ex.Message}" & vbCrLf, Color.Red)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs on the serial port's event thread. _recvOffset is reset for each event and the buffer
    ''' is drained in a loop. Whenever the waiting bytes would reach 255, it reads only enough to
    ''' fill the buffer and dispatches the full buffer. Any remainder is copied into an exact-size
    ''' array and dispatched after the loop.
    ''' </summary>
    Public Sub SerialPort_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        Dim newData As Byte()
        _recvOffset = 0
        Try
            Do
                x = SerialPort.BytesToRead
                If x <= 0 Then
                    Return
                End If
                ' Worked example: with _recvOffset 200 and 80 bytes waiting, 55 bytes are read to
                ' fill all 255 slots and the full frame is dispatched. The other 25 bytes are read
                ' on the next pass.
                If (x + _recvOffset >= 255) Then
                    Call SerialPort.Read(_recvBuffer, _recvOffset, 255 - _recvOffset)
                    Call ShowPortReceData(_recvBuffer)
                    Call AnalyticalData(_recvBuffer)
                    _recvOffset = 0
                Else
                    Call SerialPort.Read(_recvBuffer, _recvOffset, x)
                    _recvOffset += x
                End If
                ' The 10 ms pause gives the rest of a frame time to arrive, so one device reply is
                ' usually dispatched as one buffer rather than in fragments.
                Thread.Sleep(10)
            Loop While (SerialPort.BytesToRead > 0)

            If (_recvOffset > 0) Then
                ReDim newData(_recvOffset - 1)
                Call Array.Copy(_recvBuffer, 0, newData, 0, newData.Length)
                Call ShowPortReceData(newData)
                Call AnalyticalData(newData)
            End If
        Catch ex As Exception
            AppendTipText($"串口接收数据失败,原因:{ex.Message}", Color.Red)
        End Try
    End Sub

    ''' <summary>
    ''' Each byte becomes a space followed by two uppercase hex digits. For example, {&amp;H0A,
    ''' &amp;HFF} gives " 0A FF".
    ''' </summary>
    Private Function ByteToString(ByVal data As Byte()) As Object
        Dim rc As String = String.Empty
        Dim i As Integer

        For i = 0 To data.Length - 1
            rc = rc & $" {Hex(data(i)).PadLeft(2, "0"c)}"
        Next i

        Return rc
    End Function

    Private Sub ShowPortReceData(ByVal databuff As Byte())
        Dim data As String = ByteToString(databuff)
        Dim tick As String
        Dim timeStr As String
        _nowTime = Now
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        tick = $"{Math.Round(_timeInterbval.TotalMilliseconds, 0)}"
        tick = tick.PadRight(6)
        timeStr = $"{Now:HH:mm:ss:fff}"
        AppendTipText("Com-RX:", Color.Blue)
        AppendTipText("(" & timeStr & "-", Color.Black)
        AppendTipText(tick, Color.BlueViolet)
        AppendTipText("):", Color.Black)
        AppendTipText(data & vbCrLf, Color.Blue)
    End Sub
    '数据解析函数
    Private Function AnalyticalData(ByVal databuff As Byte()) As Object
        If _InfraredReceProcessing = True Then
            AnalyInfraredProcessingData(databuff)
        Else
            AnalyRFData(databuff)       'RF数据解析
            AnalyRS485Data(databuff)    'RS485数据解析
            AnalySerialPortUpgrade(databuff)  '串口升级程序解析
        End If
        Return True
    End Function

    '解析RS485数据包
    Private Function AnalyRS485Data(ByVal databuff As Byte()) As Object
        ' The frame must have at least 7 bytes, since bytes 0, 2 and 6 are read. Frames with a
        ' different byte 0 or 2 are left to the other parsers and still return True.
        If databuff(0) <> &H3 Then
            Return True
        End If

        If databuff(2) <> &H29 Then
            Return True
        End If

        ' Byte 6 selects the command. Only &H30 logs anything. &H29 and &H37 are accepted without
        ' output, and any other value returns False.
        Select Case databuff(6)
            Case &H30
                DealQueryDatabuff(databuff)
            Case &H29
            Case &H37
            Case Else
                Return False
        End Select

        Return True
    End Function

    Private Function DealQueryDatabuff(ByVal databuff As Byte()) As Object
        AppendTipText("接收成功！" & vbCrLf, Color.Green)
        Return True
    End Function

    Private Function AnalyInfraredProcessingData(ByVal databuff As Byte()) As Boolean
        ' Bytes 0 to 2 must match a fixed header. Byte 5 then selects the handler for the reply.
        If databuff(0) <> &H55 Then
            Return True
        End If

        If databuff(1) <> &H55 Then
            Return True
        End If

        If databuff(2) <> &HEE Then
            Return True
        End If

        Select Case databuff(5)
            Case &H1
                DealAirControlDatabuff(databuff)
            Case &H2
                DealTvControlDataBuff(databuff)
            Case &HA3
                DealInfraredSearchDatabuff(databuff)
            Case &HA6
                DealInfraredPrepareDatabuff(databuff)
            Case &HA7
                ' The reply flag is raised on every &H7A7 reply, before the burn result is
                ' checked, so a failed burn also counts as a reply.
                _isInfraredreply = True
                DealInfraredBurnDatabuff(databuff)
            Case Else
                Return False
        End Select
        Return True
    End Function


    Private Function DealAirControlDatabuff(ByVal databuff As Byte()) As Boolean
        ' Status byte 8 values 0 and 1 both log the same success text. Any other value returns
        ' False without logging.
        Select Case databuff(8)
            Case &H0
                AppendTipText("操作成功! " & vbCrLf, Color.Green)
            Case &H1
                AppendTipText("操作成功! " & vbCrLf, Color.Green)
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function DealTvControlDataBuff(ByVal databuff As Byte()) As Boolean
        If databuff(7) = &H1 Then
            AppendTipText("接收成功! " & vbCrLf, Color.Green)
        Else
            AppendTipText("接收失败! " & vbCrLf, Color.Red)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Bytes 8 to 10 are shown as a decimal dotted version. For example, 1, 2 and 3 print "1.2.3".
    ''' Only byte 8 is stored in the infrared form. IsFVer is then cleared, so a version is stored
    ''' once per request.
    ''' </summary>
    Private Function DealInfraredSearchDatabuff(ByVal databuff As Byte()) As Boolean
        Dim Fw_ver1 As String = databuff(8).ToString
        Dim Fw_ver2 As String = databuff(9).ToString
        Dim Fw_ver3 As String = databuff(10).ToString
        AppendTipText("红外搜索成功! ", Color.Green)
        AppendTipText($"搜索版本为：{Fw_ver1}.{Fw_ver2}.{Fw_ver3}" & vbCrLf, Color.Green)
        If _addInfraredForm.IsFVer = True Then
            _addInfraredForm.Fw_Ver = databuff(8)
            _addInfraredForm.IsFVer = False
        End If

        Return True
    End Function

    Private Function DealInfraredPrepareDatabuff(ByVal databuff As Byte()) As Boolean
        ' A status of 0 sets _isPrepare, 1 logs a completed send, and 2 or any other value returns
        ' False.
        Select Case databuff(8)
            Case &H0
                _isPrepare = True
                AppendTipText("红外数据下发准备就绪！" & vbCrLf, Color.Green)
            Case &H1
                AppendTipText("红外数据下发成功！" & vbCrLf, Color.Green)
            Case &H2
                AppendTipText("红外数据下发失败！" & vbCrLf, Color.Red)
                Return False
            Case Else
                Return False
        End Select

        Return True
    End Function

    Private Function DealInfraredBurnDatabuff(ByVal databuff As Byte()) As Boolean
        ' Byte 9 holds the burn result and byte 8 the packet number shown in the log. Success
        ' resets _resend to 0.
        Select Case databuff(9)
            Case &H1
                AppendTipText($"烧录成功，当前为第{databuff(8)}包!" & vbCrLf, Color.Green)
                _resend = 0
            Case &H2
                AppendTipText($"烧录失败，当前为第{databuff(8)}包!" & vbCrLf, Color.Red)
                Return False
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Returns a copy, so callers can change it (for example, zeroing the checksum byte) without
    ''' altering the received buffer.
    ''' </summary>
    Private Function AnalyRFDataPacket(ByVal databuff As Byte()) As Byte()
        Return databuff.ToArray()
    End Function

    '解析RF无线数据包
    Private Sub AnalyRFData(ByVal databuff As Byte())
        ' Frames under 6 bytes are ignored, because the checksum is at index 3 and the command at
        ' index 5.
        If databuff.Length < 6 Then
            Return
        End If

        Dim dataCopy As Byte() = AnalyRFDataPacket(databuff)
        ' The checksum is computed over the frame with its own checksum byte set to zero, and the
        ' result must equal the received byte 3. Any mismatch drops the frame silently.
        dataCopy(3) = 0  '校验和字段置零
        Dim checksum As Byte = GetSumCheckMod(dataCopy.ToArray)

        If databuff(3) <> checksum Then '校验
            Return
        End If

        DealRFData(databuff)
    End Sub
    ''' <summary>
    ''' rf数据解析
    ''' </summary>
    Private Function DealRFData(ByVal databuff As Byte()) As Boolean
        ' Byte 5 is the RF command. Replies to &H16, &H1A, &H1B and &H51 are also forwarded raw to
        ' the RF form. The pairing and write-info handlers run only while _pairingModel is set.
        ' The other listed commands are accepted without action.
        Select Case databuff(5)
            Case &H13
                DealReadDevState(databuff)
            Case &H15
                '请求设备列表包
                DealRFDevListData(databuff)
            Case &H16
                '16命令上报
                _addRFWifiForm.ReplyData(databuff)
                DealRFDev16ReportData(databuff)
            Case &H17
                '设置设备状态
                DealSetDevState(databuff)
            Case &H1A
                '设置配对模式返回包
                _addRFWifiForm.ReplyData(databuff)
                If _pairingModel = True Then
                    DealPairingRFDevList(databuff)
                End If
            Case &H1B
                '写设备信息配置项
                _addRFWifiForm.ReplyData(databuff)
                If _pairingModel = True Then
                    DealRFDevWriteInfo(databuff)
                End If
            Case &H41
                '透传命令
            Case &H51
                '51命令上报
                _addRFWifiForm.ReplyData(databuff)
                DealRFDev51ReportData(databuff)
            Case &H14
            Case &H18
            Case &H19
        End Select
        Return True
    End Function

    Private Sub DealReadDevState(ByVal databuff As Byte())
        ' Reads bytes 7 to 12: device total, online count, gateway address and three channel
        ' values. The gateway address (byte 9) is passed on to the RF form.
        AppendTipText($"设备总数：{databuff(7)}个, 在线设备：{databuff(8)}个, 网关地址：{databuff(9)}{vbCrLf}", Color.Green)
        AppendTipText($"频道1：{databuff(10)}, 频道2：{databuff(11)}, 频道3：{databuff(12)}{vbCrLf}", Color.Green)
        AppendTipText($"读取设备网络完成！{vbCrLf}", Color.Green)
        _addRFWifiForm.ReadRFWifi(databuff(9))
    End Sub

    ''' <summary>
    ''' The list is parsed only when byte 6 is 0. The completion message is logged even when it is
    ''' not.
    ''' </summary>
    Private Sub DealRFDevListData(ByVal databuff As Byte())
        '1002002300 1401 14 01 A602B001 00【02B 09 01】【02B 09 03】【02C 05 01】【02C 05 02】【02C 05 03】【02C 05 04】
        Dim dataCopy As Byte() = AnalyRFDataPacket(databuff)
        If databuff(6) = &H0 Then
            '清除数据列表
            For Each devInfo As DeviceListInfo In _devList.Values
                ' Every cached device is reset first, so a device missing from this reply keeps
                ' its reset state rather than a stale one.
                devInfo.ResetState()
            Next

            ' Devices arrive as type/address/state triples from index 7. The manual += 2 plus
            ' Next's own step of 1 advances 3 bytes at a time. The bound Length - 3 keeps the
            ' third byte in range. For example, a 16-byte frame yields triples at 7, 10 and 13.
            ' The loop variable is the field _skewing.
            For _skewing = 7 To dataCopy.Length - 3
                Dim devType As String = DealDevType(dataCopy(_skewing))
                Dim devAddr As String = DealDevAddr(dataCopy(_skewing + 1))
                Dim devstate As String = DealDevState(dataCopy(_skewing + 2))
                Dim devName As String = DeviceListInfo.GetDevName(devType, devAddr)

                Console.WriteLine($"Now： 设备名称：{devName}, 设备类型：{devType}, 设备地址：{devAddr}, 设备状态：{devstate}")

                ' The dictionary is keyed by the name GetDevName builds from type and address. A
                ' known device has only its state updated, and a new one is added.
                If _devList.ContainsKey(devName) = True Then
                    _devList(devName).DevState = devstate
                Else
                    _devList.Add(devName, New DeviceListInfo(devType, devAddr, devstate))
                End If
                _skewing += 2
            Next

            '更新list
            _addRFWifiForm.RefreshDeviceList()
        End If

        AppendTipText($"读取设备列表完成!{vbCrLf}", Color.Green)
    End Sub

    Private Sub DealSetDevState(ByVal databuff As Byte())
        '0201 170000 01 00 【FF晃动】

        Select Case databuff(6)
            Case &H0
                AppendTipText($"设置RF网络成功!{vbCrLf}", Color.Green)
            Case &H1
                AppendTipText($"设置RF网络失败!{vbCrLf}", Color.Red)
        End Select
    End Sub

    Private Sub DealPairingRFDevList(ByVal databuff As Byte())
        Dim dataCopy As Byte() = AnalyRFDataPacket(databuff)
        ' Bytes 6 to 21 hold the model name as UTF-8, with whitespace trimmed. The device address
        ' is at byte 27, so the frame must have at least 28 bytes.
        Dim devMode As String = Encoding.UTF8.GetString(databuff, 6, 16).Trim
        Dim devType As String = GetDevType(devMode)
        Dim devaddr As String = DealDevAddr(dataCopy(27))
        Dim devName As String = DeviceListInfo.GetDevName(devType, devaddr)

        Console.WriteLine($"设备机型：{devMode}, 设备类型：{devType}, 设备地址：{devaddr}, 设备名称：{devName}")

        '缓存设备
        If _devList.ContainsKey(devName) = False Then
            _devList.Add(devName, New DeviceListInfo(devType, devaddr))
        End If

        _addRFWifiForm.RefreshPairingDeviceList(devName, devType, devaddr)

        For Each key As String In _devList.Keys
            Console.WriteLine($"缓存表：Name{_devList(key).DevName}:Type{_devList(key).DevType}，Addr:{_devList(key).DevAddr}，Status:{_devList(key).DevState}，Count:{_devList(key).DevControlCount}")
        Next

        AppendTipText($"配对设备信息上报!{vbCrLf}", Color.Green)
    End Sub

    Private Sub DealRFDevWriteInfo(ByVal databuff As Byte())

    End Sub

    ''' <summary>
    ''' Maps a model string to the same type labels that DealDevType produces from a type byte.
    ''' Known devices therefore get the same GetDevName key from the pairing path and the
    ''' device-list path. An unknown model gets the unknown prefix plus its model text, unlike the
    ''' fixed unknown label DealDevType uses.
    ''' </summary>
    Private Function GetDevType(ByVal devName As String) As String
        Select Case devName
            Case "RF-CR-1808"
                devName = "插卡取电"
            Case "RF_K9S"
                devName = "开关面板"
            Case "RF-K9S-1608"
                devName = "开关面板"
            Case "RF_VC2006"
                devName = "无线语音"
            Case "RF_KP_WKA8T"
                devName = "无线温控"
            Case "RF_RL1705"
                devName = "微信锁"
            Case "RF_EC2012"
                devName = "电动窗帘"
            Case Else
                devName = $"未知{devName}"
        End Select
        Return devName
    End Function

    ''' <summary>
    ''' The type byte from a device-list triple. Any value outside &amp;H5 and &amp;H7 to &amp;HB
    ''' becomes the generic unknown label.
    ''' </summary>
    Private Function DealDevType(ByVal data As Byte) As String
        Dim devType As String

        Select Case data
            Case &H5
                devType = "插卡取电"
            Case &H7
                devType = "开关面板"
            Case &H8
                devType = "无线语音"
            Case &H9
                devType = "无线温控"
            Case &HA
                devType = "微信锁"
            Case &HB
                devType = "电动窗帘"
            Case Else
                devType = "未知设备"
        End Select

        Return devType
    End Function

    Private Function DealDevAddr(ByVal data As Byte) As String
        ' The address is the byte's decimal text. For example, &H1A gives "26".
        Dim devAddr As String = $"{data}"
        Return devAddr
    End Function

    Private Function DealDevState(ByVal data As Byte) As String
        Dim devState As String

        ' Only a state byte of 1 counts as online. Every other value, including 0, is offline.
        Select Case data
            Case &H1
                devState = "在线"
            Case Else
                devState = "离线"
        End Select

        Return devState
    End Function
End Class
