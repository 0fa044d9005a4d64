' Carries the command link to the RCU host over UDP. Button handlers and a timer build small
' command payloads, and FillSendDataPacket wraps each one in a frame with a CRC16. SendUDPData
' then sends it to the address and port typed in the form, and the TX is logged as hex.
' UdpReceiveData loops on the socket while connected and hands each datagram to
' ReceivingDataProcessing, which splits it into frames, checks head, system id, length and CRC,
' and passes good frames to DealData to dispatch on the command byte at offset 8. RX and TX
' logging share _nowTime, _lastTime and _timeInterbval, so each entry shows the milliseconds since
' the previous entry in either direction, and _sendTick links manual sends to the timer's
' heartbeat.
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports System.Text

Partial Public Class FrmRCU
    Inherits Form

    ''' <summary>
    ''' Returns only the IPv4 entries from this machine's DNS host entry; the list is empty when
    ''' there are none, and lookup errors are not caught here.
    ''' </summary>
    Private Function GetLocalIp() As List(Of IPAddress)
        Dim iplist As New List(Of IPAddress)
        ' 获取本地主机名
        Dim hostName As String = Dns.GetHostName()
        ' 获取所有网络接口
        Dim localIPs As IPAddress() = Dns.GetHostEntry(hostName).AddressList
        ' 筛选IPV4地址并添加到本地IP列表
        For Each ip As IPAddress In localIPs
            If ip.AddressFamily = AddressFamily.InterNetwork Then
                iplist.Add(ip)
            End If
        Next

        Return iplist
    End Function

    '显示接收到的数据
    Private Sub ShowReceiveData(ByRef dataBuff As Byte(), length As Short)
        ' Logs the first length bytes of dataBuff as one blue UDP-RX line: local time to
        ' milliseconds, the gap since the previous log entry, then each byte as a space and two
        ' hex digits, e.g. bytes 0A FF give " 0A FF".
        Dim str As String = String.Empty
        Dim totalMs As String
        Dim time As String

        _nowTime = Now
        ' _lastTime is also moved by UpdateSendData and DealDataForCmd71Port, so this is the gap
        ' to the last logged entry of any kind, not to the last received one.
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        totalMs = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))

        ' PadRight only widens, so the columns line up while the interval has at most six digits
        ' and longer values are kept whole.
        totalMs = totalMs.PadRight(6)
        time = String.Format("{0:HH:mm:ss:fff}", Now)

        For i As Integer = 0 To length - 1
            str += String.Format(" {0}", Hex(dataBuff(i)).PadLeft(2, "0"))
        Next
        AppendTipText("UDP-RX:", Color.Blue)
        AppendTipText("(" + time + "-", Color.Black)
        AppendTipText(totalMs, Color.BlueViolet)
        AppendTipText("):", Color.Black)
        AppendTipText(str + vbCrLf, Color.Blue)
    End Sub


    '发送数据的格式
    Private Sub UpdateSendData(sendPacket As Byte())
        ' Same layout as ShowReceiveData, in green with a UDP-TX tag, over the whole framed packet
        ' from FillSendDataPacket, head and CRC included.
        Dim str As String = String.Empty
        Dim totalMs As String
        Dim time As String

        _nowTime = DateAndTime.Now
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        totalMs = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))

        totalMs = totalMs.PadRight(6)
        time = String.Format("{0:HH:mm:ss:fff}", Now)


        For i As Integer = 0 To sendPacket.Length - 1
            str += String.Format(" {0}", Hex(sendPacket(i)).PadLeft(2, "0"))
        Next
        AppendTipText("UDP-TX:", Color.Green)
        AppendTipText("(" + time + "-", Color.Black)
        AppendTipText(totalMs, Color.BlueViolet)
        AppendTipText("):", Color.Black)
        AppendTipText(str + vbCrLf, Color.Green)
    End Sub

    '接收数据的循环
    Private Sub UdpReceiveData()
        Dim recvLength As Integer
        Dim ip As IPEndPoint
        ' VB array bounds are inclusive, so this buffer holds 1025 bytes, the most a single read
        ' can return.
        Dim dataBuff(1024) As Byte

        ' The sender address is not used to filter datagrams; only the frame checks in
        ' ReceivingDataProcessing decide what is accepted.
        ip = New IPEndPoint(IPAddress.Any, _localPort)
        ' _connectStatus is re-checked only after each read returns, so a blocked ReceiveFrom ends
        ' only when it returns or throws.
        While _connectStatus = EnConnectStatus.Connect
            Try
                recvLength = _socket.ReceiveFrom(dataBuff, ip)

                ' Counts raw datagram bytes, including frames that are later rejected.
                _countRXData += recvLength
            Catch exp As Exception
                Console.WriteLine(String.Format("Udp Recv Error:{0}", exp.Message))
                ' Any receive error, including one raised when the socket is closed, ends the loop
                ' instead of retrying.
                Exit Sub
            End Try

            ' Only recvLength bytes are valid; the rest of the buffer can still hold bytes from an
            ' earlier, longer datagram, so the length must travel with it.
            ReceivingDataProcessing(dataBuff, recvLength)
        End While
    End Sub
    Private Sub SendUDPData(sendPacket As Byte())

        ' The target IP and port are read from CboLongIP and NudRemotePort on every call. Invalid
        ' input is logged in red to RtxRecord and nothing is sent, with no exception to the
        ' caller, while SendTo errors do propagate to it.
        Dim port As Integer
        Dim ip As IPAddress = IPAddress.Any

        ' The local port is overwritten before use; only Address and Port set below reach SendTo.
        Dim ipendpoint As IPEndPoint = New IPEndPoint(IPAddress.Any, _localPort)
        If Not Integer.TryParse(NudRemotePort.Text, port) Then
            OutputLogsToTheControl(RtxRecord, New RuningLogConfig("远程Port输入不合法!!", Color.Red), 1)
        ElseIf Not IPAddress.TryParse(CboLongIP.Text, ip) Then
            OutputLogsToTheControl(RtxRecord, New RuningLogConfig("IP输入不合法!!", Color.Red), 1)
            Exit Sub
        Else
            ipendpoint.Address = ip
            ipendpoint.Port = port
            _socket.SendTo(sendPacket, ipendpoint)
        End If
    End Sub

    ''' <summary>
    ''' Writes a log entry from any thread: off the UI thread it re-invokes itself on c's thread
    ''' with the same arguments and waits. Type 1 appends a timestamped, coloured line to a
    ''' RichTextBox; any other type replaces the control's whole text, colour and font.
    ''' </summary>
    Public Shared Function OutputLogsToTheControl(c As Control, config As RuningLogConfig, Controltype As Integer) As Boolean
        If c.InvokeRequired Then
            Dim invoker As Deleg_OutputLogsToTheControl
            invoker = New Deleg_OutputLogsToTheControl(AddressOf OutputLogsToTheControl)
            c.Invoke(invoker, New Object() {c, config, Controltype})
        Else
            If Controltype = 1 Then
                Dim rtx As RichTextBox
                rtx = CType(c, RichTextBox)
                ' The new text is selected by its start offset and length after appending, so only
                ' this line takes the colour and font; the selection is then cleared.
                Dim start As Integer = rtx.TextLength
                Dim tmp As String
                tmp = AddTimeStamps(config.logstr)
                rtx.SelectionStart = start
                rtx.AppendText(tmp)
                rtx.Select(start, tmp.Length())
                rtx.SelectionColor = config.logstrColor
                rtx.SelectionFont = config.logstrFont
                rtx.DeselectAll()
            Else
                c.Text = AddTimeStamps(config.logstr)
                c.ForeColor = config.logstrColor
                c.Font = config.logstrFont
            End If
        End If


    End Function


    ''' <summary>
    ''' Prefixes local time as yyyy-MM-dd HH:mm:ss plus a space and ends with CRLF, so each result
    ''' is one complete log line.
    ''' </summary>
    Public Shared Function AddTimeStamps(str As String) As String
        Return DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & str + vbCrLf
    End Function
    ''' <summary>
    ''' Echoes an outgoing payload, not the framed packet, into the box of the serial port it names.
    ''' data(1) is the port number; only 1, 2 and 3 are shown, and any other value does nothing.
    ''' </summary>
    Private Sub ShowPortData(data As Byte())
        Dim rtx As RichTextBox()
        Dim portTX As Label()

        Dim num As Integer


        rtx = {RtxCountOne, RtxCountTwo, RtxCountThree}
        portTX = {LblCountPort1TX, LblCountPort2TX, LblCountPort3TX}


        Dim _PortNumer As Byte() = {&H1, &H2, &H3}
        ' num is used as an index only after the range tests pass, because OrElse stops at the
        ' first true test.
        num = data(1)

        If data(1) < 1 OrElse data(1) > 3 OrElse data(1) <> _PortNumer(num - 1) Then
        Else


            Dim sourceData As String
            Dim changeData As String



            ' 将字节数组转换为十六进制字符串
            sourceData = BitConverter.ToString(data)

            ' For payload 02 01 01 05 03, BitConverter gives "02-01-01-05-03", and replacing the
            ' dashes matches the space-separated hex of the other logs.
            changeData = sourceData.Replace("-", " ")
            ' 发送数据的端口不一样则数据显示到不同的端口
            Dim tx As RichTextBox
            tx = rtx(num - 1)


            Dim totalMs As String
            Dim time As String
            ' Reuses the interval left by the last UpdateSendData without moving _lastTime, so in
            ' the button handlers it matches the TX line just logged.
            totalMs = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))

            time = String.Format("{0:HH:mm:ss:fff}", Now)


            If num = 1 Then
                AppendTipTextOne("TX:", Color.Green)
                AppendTipTextOne("(" + time + "-", Color.Black)
                AppendTipTextOne(totalMs, Color.BlueViolet)
                AppendTipTextOne("): ", Color.Black)
                AppendTipTextOne(changeData + vbCrLf, Color.Blue)

            ElseIf num = 2 Then
                AppendTipTextTwo("TX:", Color.Green)
                AppendTipTextTwo("(" + time + "-", Color.Black)
                AppendTipTextTwo(totalMs, Color.BlueViolet)
                AppendTipTextTwo("): ", Color.Black)
                AppendTipTextTwo(changeData + vbCrLf, Color.Blue)

            ElseIf num = 3 Then
                AppendTipTextThree("TX:", Color.Green)
                AppendTipTextThree("(" + time + "-", Color.Black)
                AppendTipTextThree(totalMs, Color.BlueViolet)
                AppendTipTextThree("): ", Color.Black)
                AppendTipTextThree(changeData + vbCrLf, Color.Blue)

            End If

            tx = Nothing
            portTX(num - 1).Text += data.Length
        End If


    End Sub


    Private Sub TBoxSendSerialApp_TextChanged(sender As Object, e As EventArgs) Handles TxtSendSerialApp.TextChanged
        ' Only warns above 1024 characters; the text is neither trimmed nor blocked from sending.
        If Len(TxtSendSerialApp.Text) <= 1024 Then
        Else
            MsgBox("输入数据超出1024最大限制")
        End If
    End Sub

    Private Sub CountBytesSum(sendPacket As Byte())
        ' Adds the size of the framed packet, head and CRC included, to the running TX total.
        _countTxData += sendPacket.Length
        LblTXCount.Text = _countTxData
    End Sub
    ''' <summary>
    ''' Sends the periodic state query, the same 01 command as BtnRead. A manual send resets
    ''' _sendTick to 0, so the next two ticks are skipped, and the manual reply is not mixed with a
    ''' heartbeat; after that _sendTick stays at 2 and every tick sends.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim cmd As Byte
        Dim port As Byte
        Dim dataArry As Byte()
        Dim sendData As Byte()

        If _sendTick < 2 Then
            _sendTick += 1
            Exit Sub
        Else
            _sendTick = 2
        End If

        cmd = &H1
        ' Hex followed by parsing with &H gives back the same number, e.g. 12 becomes "C", then
        ' "&HC", then 12; a value above 255 throws on the Byte conversion.
        port = CType(String.Format("&H{0}", Hex(NudSerialPort.Value)), Byte)
        ReDim dataArry(1)
        dataArry(0) = cmd
        dataArry(1) = port

        sendData = FillSendDataPacket(dataArry)

        Try
            ' While the form is closing nothing is sent or counted.
            If _isClosing Then
            Else
                SendUDPData(sendData)
                CountBytesSum(sendData)
            End If

        Catch ex As Exception
            ' A send failure skips this tick's TX log; the timer keeps firing.
            Exit Sub
        End Try
        ' With ChkShowHeartBeat checked, heartbeat packets are not logged, and DealDataForCmd70
        ' hides their replies as well.
        If ChkShowHeartBeat.Checked = False Then
            UpdateSendData(sendData)
        End If
    End Sub

    Private Sub BtnRead_Click(sender As Object, e As EventArgs) Handles BtnRead.Click
        Dim cmd As Byte
        Dim port As Byte
        Dim dataArry As Byte()
        Dim sendData As Byte()

        ' Resetting _sendTick lets DealDataForCmd70 show this reply even when heartbeat hiding is
        ' on, and delays the next heartbeat by two ticks.
        _sendTick = 0

        cmd = &H1
        port = CType(String.Format("&H{0}", Hex(NudSerialPort.Value)), Byte)
        ReDim dataArry(1)
        dataArry(0) = cmd
        dataArry(1) = port

        sendData = FillSendDataPacket(dataArry)
        SendUDPData(sendData)
        CountBytesSum(sendData)
        UpdateSendData(sendData)
    End Sub

    Private Sub BtnSet_Click(sender As Object, e As EventArgs) Handles BtnSet.Click

        Dim cmd As Byte
        Dim port As Byte
        Dim Baud As Byte
        Dim timeOut As Byte
        Dim Mode As Byte
        Dim dataArry As Byte()
        Dim sendData As Byte()
        _rfMonitoring = True
        _sendTick = 0

        ' The 02 payload is port, baud, timeout, mode, in that order.
        cmd = &H2
        port = CType(String.Format("&H{0}", Hex(NudSetPort.Value)), Byte)
        timeOut = CType(String.Format("&H{0}", Hex(NudTimeOut1.Value)), Byte)
        If CBoBaud.Text = vbNullString Then
            MsgBox("请输入波特率！")
            Exit Sub
        End If
        ' Baud and mode are sent as list positions counted from 1, e.g. the third baud entry sends
        ' 03.
        Baud = CType(String.Format("&H{0}", Hex(CBoBaud.SelectedIndex + 1)), Byte)

        If CboMode.Text = vbNullString Then
            MsgBox("请输入模式！")
            Exit Sub
        End If
        Mode = CType(String.Format("&H{0}", Hex(CboMode.SelectedIndex + 1)), Byte)

        ReDim dataArry(4)
        dataArry(0) = cmd
        dataArry(1) = port
        dataArry(2) = Baud
        dataArry(3) = timeOut
        dataArry(4) = Mode
        sendData = FillSendDataPacket(dataArry)
        SendUDPData(sendData)
        CountBytesSum(sendData)
        UpdateSendData(sendData)

    End Sub

    ''' <summary>
    ''' Sends the same 02 command as BtnSet, but with baud fixed at 01 and mode at 03, and also
    ''' echoes the payload to the target port's box.
    ''' </summary>
    Private Sub BtnMonitoring_Click(sender As Object, e As EventArgs) Handles BtnMonitoring.Click
        Dim cmd As Byte
        Dim port As Byte
        Dim Baud As Byte
        Dim timeOut As Byte
        Dim Mode As Byte
        Dim dataArry As Byte()
        Dim sendData As Byte()
        _rfMonitoring = True
        _sendTick = 0

        cmd = &H2
        port = CType(String.Format("&H{0}", Hex(NudMonitoring.Value)), Byte)
        timeOut = CType(String.Format("&H{0}", Hex(NudTimeOut2.Value)), Byte)

        Baud = &H1
        Mode = &H3

        ReDim dataArry(4)
        dataArry(0) = cmd
        dataArry(1) = port
        dataArry(2) = Baud
        dataArry(3) = timeOut
        dataArry(4) = Mode
        sendData = FillSendDataPacket(dataArry)
        SendUDPData(sendData)
        CountBytesSum(sendData)
        UpdateSendData(sendData)
        ShowPortData(dataArry)

    End Sub

    Private Sub BtnSend_Click(sender As Object, e As EventArgs) Handles BtnSend.Click
        Dim cmd As Byte
        Dim port As Byte
        Dim timeOut As Byte
        Dim cutData As Byte()
        Dim cutLength As Integer
        Dim dataArry As Byte()
        Dim sendData As Byte()
        Dim refused As Boolean
        _sendTick = 0

        ' The 03 payload is port, timeout, then the bytes parsed from TxtSendSerialApp.
        cmd = &H3
        port = CType(String.Format("&H{0}", Hex(NudSerialAppPort.Value)), Byte)
        timeOut = CType(String.Format("&H{0}", Hex(NudTimeOut3.Value)), Byte)
        If String.IsNullOrWhiteSpace(TxtSendSerialApp.Text) Then

            MessageBox.Show("请先输入要发送的内容！")
            Exit Sub
        End If
        ' CuttingSendData is declared without a return type, so its Object result is cast back to
        ' a byte array.
        cutData = CType(CuttingSendData(TxtSendSerialApp.Text, refused), Byte())
        If refused Then Exit Sub

        ' Three leading bytes hold command, port and timeout, e.g. text "AA 55" gives the 5-byte
        ' payload 03, port, timeout, AA, 55.
        cutLength = cutData.Length + 3

        ReDim dataArry(cutLength - 1)
        dataArry(0) = cmd
        dataArry(1) = port
        dataArry(2) = timeOut
        System.Array.Copy(cutData, 0, dataArry, 3, cutData.Length)
        sendData = FillSendDataPacket(dataArry)
        SendUDPData(sendData)
        CountBytesSum(sendData)
        UpdateSendData(sendData)
        ' dataArry(1) is the port, so ports 1 to 3 show the bytes sent in their own boxes.
        ShowPortData(dataArry)
    End Sub


    ''' <summary>
    ''' Tokens are hex digits without a prefix, separated by spaces, and each must be 00 to FF.
    ''' Empty tokens are skipped and add no byte. Other input is refused with a message, and refused
    ''' is set.
    ''' </summary>
    Public Function CuttingSendData(sourceData As String, Optional ByRef refused As Boolean = False)
        ' 将16进制字符串按照空格分割
        Dim hexNumbers As String() = sourceData.Split(" "c)
        Console.WriteLine("分几块数据：" & hexNumbers.Length)
        ' 遍历每个16进制数，并将其转换为字节
        Dim cutLength As Integer = hexNumbers.Length
        ' Sized for every token, then trimmed to the bytes actually written, e.g. "01  A0" splits
        ' into three tokens, one of them empty, and returns two bytes.
        Dim cutData(cutLength - 1) As Byte
        Dim i As Integer = 0
        Try
            For j As Integer = 0 To hexNumbers.Length - 1
                If (hexNumbers(j) <> "") Then
                    ' The &H prefix makes the Byte conversion parse the token as hex; tokens such
                    ' as "FG" or "100" throw, leaving the i bytes already stored.
                    cutData(i) = CType(String.Format("&H{0}", hexNumbers(j)), Byte)
                    Console.WriteLine("要发送的数据" & cutData(i))
                    i = i + 1
                End If
            Next
        Catch ex As Exception
            MsgBox("数据输入格式有误")
            refused = True
        End Try

        ' Trims to i bytes; when i is 0, as after a failing first token, the result is an empty
        ' array.
        ReDim Preserve cutData(i - 1)
        Return cutData
    End Function


    ''' <summary>
    ''' Walks one datagram frame by frame from offset i. A frame is head (2 bytes), length (2 bytes,
    ''' low first, counting the whole frame), system id (4), command at offset 8, data, then a
    ''' 2-byte CRC. Any bad frame logs the whole datagram with a reason and drops the rest, while
    ''' frames already dispatched stay handled.
    ''' </summary>
    Private Sub ReceivingDataProcessing(recvBuffer As Byte(), recvLength As Integer)
        Dim i As Integer
        Dim dataCurrentLength As Integer
        Dim dataBuff As Byte()

        While i < recvLength
            ' Nine bytes is the smallest frame that reaches the command byte, so a shorter tail
            ' cannot be parsed.
            If recvLength - i < 9 Then
                ShowReceiveData(recvBuffer, CType(recvLength, Short))
                AppendTipText((String.Format("数据包长校验失败！{0}", vbCrLf)), Color.Red)
                Return
            End If
            If recvBuffer(i) = _fixedHead(0) AndAlso recvBuffer(i + 1) = _fixedHead(1) Then
                If (recvBuffer(i + 4) = _fixeSystemId(0) AndAlso
                        recvBuffer(i + 5) = _fixeSystemId(1) AndAlso
                        recvBuffer(i + 6) = _fixeSystemId(2) AndAlso
                        recvBuffer(i + 7) = _fixeSystemId(3)) Then
                    ' Little endian: bytes 0C 00 give 12.
                    dataCurrentLength = recvBuffer(i + 2) + recvBuffer(i + 3) * 256
                    ' For example, with i = 0 and recvLength 20, only lengths 9 to 20 are
                    ' accepted.
                    If dataCurrentLength < 9 OrElse dataCurrentLength + i > recvLength Then
                        ShowReceiveData(recvBuffer, CType(recvLength, Short))
                        AppendTipText((String.Format("数据包长校验失败！{0}", vbCrLf)), Color.Red)
                        Return
                    End If
                    ReDim dataBuff(dataCurrentLength - 1)
                    System.Array.Copy(recvBuffer, i, dataBuff, 0, dataCurrentLength)

                    If CheckCRC16Sucess(dataBuff, dataBuff.Length) Then
                        DealData(dataBuff, dataBuff.Length)
                        ' Moves past this frame, so several frames sent back to back in one
                        ' datagram are each processed in order.
                        i += dataBuff.Length
                    Else
                        ShowReceiveData(dataBuff, CType(dataBuff.Length, Short))
                        AppendTipText((String.Format("CRC16校验失败！{0}", vbCrLf)), Color.Red)
                        Return
                    End If

                Else
                    ShowReceiveData(recvBuffer, recvLength)
                    AppendTipText((String.Format("数据校验失败！{0}", vbCrLf)), Color.Red)
                    Return
                End If
            ElseIf recvBuffer(i) = _fixedHeadC1P(0) AndAlso recvBuffer(i + 1) = _fixedHeadC1P(1) Then
                ' C1P frames use the same layout, length and CRC checks, but their system id bytes
                ' are not compared.
                dataCurrentLength = recvBuffer(i + 2) + recvBuffer(i + 3) * 256
                System.Console.WriteLine($"[ReceivingDataProcessing] C1P packet cmd={Hex(recvBuffer(i + 8))} len={dataCurrentLength}")
                If dataCurrentLength < 9 OrElse dataCurrentLength + i > recvLength Then
                    ShowReceiveData(recvBuffer, CType(recvLength, Short))
                    AppendTipText((String.Format("数据包长校验失败！{0}", vbCrLf)), Color.Red)
                    Return
                End If
                ReDim dataBuff(dataCurrentLength - 1)
                System.Array.Copy(recvBuffer, i, dataBuff, 0, dataCurrentLength)
                If CheckCRC16Sucess(dataBuff, dataBuff.Length) Then
                    DealData(dataBuff, dataBuff.Length)
                    i += dataBuff.Length
                Else
                    ShowReceiveData(dataBuff, CType(dataBuff.Length, Short))
                    AppendTipText((String.Format("CRC16校验失败！{0}", vbCrLf)), Color.Red)
                    Return
                End If
            Else
                ' A head matching neither pattern rejects the rest of the datagram; no
                ' byte-by-byte search for the next head is tried.
                ShowReceiveData(recvBuffer, recvLength)
                AppendTipText((String.Format("非RCU主机发送的数据！{0}", vbCrLf)), Color.Red)
                Return
            End If

        End While

    End Sub

    ''' <summary>
    ''' Updates RdoStatus from any thread by re-invoking itself on the UI thread. Nothing changes
    ''' while closing or while _isShowTip is False, and when not connected the given text is ignored
    ''' and a red no-connection text is shown.
    ''' </summary>
    Private Sub ChangeStateDelegate(ByRef fontTxt As String, fontCol As Color)
        If InvokeRequired Then
            Dim includeDelegate As delegate_State_Change
            includeDelegate = New delegate_State_Change(AddressOf ChangeStateDelegate)
            Me.Invoke(includeDelegate, New Object() {fontTxt, fontCol})
        Else
            If _isClosing Then
                Exit Sub
            End If
            Dim oldFlag As String
            If _isShowTip = False Then
                Exit Sub
            End If
            If (_connectStatus = EnConnectStatus.Connect) Then
                oldFlag = RdoStatus.Text
                RdoStatus.Text = fontTxt
                RdoStatus.ForeColor = fontCol

            Else
                RdoStatus.Text = "无连接"
                RdoStatus.ForeColor = Color.Red
            End If
        End If
    End Sub
    '检测到帧头后，检验crc16位，若校验成功则表示接收到的数据可用，失败则丢弃该包数据
    Private Function CheckCRC16Sucess(dataBuff As Byte(), length As Integer) As Boolean
        ' The CRC of all but the last two bytes must equal those two bytes, low byte first, which
        ' is the order FillSendDataPacket writes.
        Dim checkBuff As Byte()

        checkBuff = GetCRC16CheckSum(dataBuff, length - 2)
        If checkBuff(0) <> dataBuff(length - 2) OrElse checkBuff(1) <> dataBuff(length - 1) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' CRC-16 with start value FFFF and reflected polynomial A001 over the first length bytes: each
    ''' byte is XORed into the low bits, then eight right shifts follow, XORing A001 whenever the
    ''' bit shifted out was 1.
    ''' </summary>
    Private Function GetCRC16CheckSum(dataBuff As Byte(), length As Integer) As Byte()
        Dim crc16count As UInt32 = &HFFFF
        Dim bcrc16 As Byte()

        For i As Integer = 0 To length - 1
            crc16count = crc16count And &HFFFF
            crc16count = crc16count Xor dataBuff(i)
            For j As Integer = 0 To 7
                crc16count = IIf((crc16count And &H1) = 0, crc16count >> 1, (crc16count >> 1) Xor &HA001) ' 多项式码0xA001
            Next
        Next

        crc16count = crc16count And &HFFFF
        ' Converting to UShort makes BitConverter return exactly two bytes, low byte first on
        ' little-endian machines, which is the order frames carry.
        bcrc16 = BitConverter.GetBytes(CUShort(crc16count))


        Return bcrc16
    End Function
    ''' <summary>
    ''' Frames a command for the host, the reverse of ReceivingDataProcessing: the head (the C1P
    ''' head while C1P is chosen), the frame length from head to CRC low byte first, the system id,
    ''' the command bytes, then the CRC16/MODBUS of all bytes before it, low byte first. For
    ''' example the 2-byte command 01 01 gives a 12-byte frame.
    ''' </summary>
    Public Function FillSendDataPacket(dataArry As Byte()) As Byte()
        Dim packet As New List(Of Byte)
        ' The 10 extra bytes cover the two-byte head, length field, four-byte system id and CRC
        ' that ReceivingDataProcessing checks, so the length field counts the whole frame.
        Dim packetLength As Integer = dataArry.Length + 10

        ' _isC1P chooses the head that is sent; the receiver accepts frames with either head.
        packet.AddRange(If(_isC1P, _fixedHeadC1P, _fixedHead))
        packet.Add(CByte(packetLength And &HFF))
        packet.Add(CByte(packetLength >> 8))
        packet.AddRange(_fixeSystemId)
        packet.AddRange(dataArry)
        ' The CRC covers everything added so far, from head to payload, and is appended last.
        packet.AddRange(GetCRC16CheckSum(packet.ToArray(), packet.Count))
        Return packet.ToArray()
    End Function

    ''' <summary>
    ''' Same CRC as the two-argument overload, over the whole buffer, but BitConverter on an Int64
    ''' returns eight bytes, and the CRC is in the first two on little-endian machines.
    ''' </summary>
    Private Function GetCRC16CheckSum(buff As Byte()) As Byte()
        Dim crc16count As Int64 = 65535 '不能超过65535
        Dim bcrc16 As Byte()
        Dim i As Integer
        Dim j As Integer

        For i = 0 To buff.Length - 1
            crc16count = (crc16count And 65535) Xor buff(i)
            For j = 0 To 7
                crc16count = IIf((crc16count And 1) = 0, crc16count >> 1, (crc16count >> 1) Xor &HA001)
            Next
        Next
        crc16count = crc16count And 65535
        bcrc16 = BitConverter.GetBytes(crc16count)
        Return bcrc16
    End Function

    ''' <summary>
    ''' Dispatches a checked frame on its command byte at offset 8. Other commands are dropped
    ''' without a log entry, and the result is always True.
    ''' </summary>
    Private Function DealData(dataBuff As Byte(), length As Integer) As Boolean
        Select Case dataBuff(8)
            Case &H70
                DealDataForCmd70(dataBuff)
                Exit Select
            ' For 0x71, restore data and infrared passthrough are parsed before the RX line is
            ' logged, so any messages they log come first.
            Case &H71
                '处理还原数据
                DealRestoreData(dataBuff)
                '解析透传数据
                ParseInfraredThroughData(dataBuff)

                '解析命令字0x71数据，并显示
                DealDataForCmd71(dataBuff)
                Exit Select
        End Select
        Return True
    End Function

    '解析命令字0x70数据
    Private Function DealDataForCmd70(dataBuff As Byte()) As Boolean
        ' Byte 15 chooses the reply kind and byte 16 holds its value, so at least 17 bytes are
        ' needed; shorter frames are dropped without a log entry.
        If dataBuff.Length < 17 Then
            Return False
        End If
        Select Case dataBuff(15)
            Case &H1

                ' The status indicator is updated by every state reply, even one whose log line is
                ' hidden.
                DealingWithFunctionsOfOneState(dataBuff)
                If ChkShowHeartBeat.Checked Then
                    ' _sendTick is 0 only between a manual send and the next timer tick, so with
                    ' hiding on, only replies to manual queries are logged.
                    If _sendTick = 0 Then
                        ShowReceiveData(dataBuff, CType(dataBuff.Length, Short))
                        Call DealingWithFunctionsOfOne(dataBuff)
                    Else
                        Return False
                    End If
                ElseIf Not ChkShowHeartBeat.Checked Then
                    ShowReceiveData(dataBuff, CType(dataBuff.Length, Short))
                    Call DealingWithFunctionsOfOne(dataBuff)
                End If
                Exit Select
            Case &H2

                ' Kinds 2 and 3 are logged whatever the heartbeat setting.
                ShowReceiveData(dataBuff, CType(dataBuff.Length, Short))
                Call DealingWithFunctionsOfTwo(dataBuff)
                Exit Select
            Case &H3

                ShowReceiveData(dataBuff, CType(dataBuff.Length, Short))
                Call DealingWithFunctionsOfThree(dataBuff)
                Exit Select

            Case Else
                Return False
        End Select
        Return True
    End Function


    ''' <summary>
    ''' Maps byte 16 values 1 to 3 to _dataCmd70Mode entries 0 to 2 for the status indicator; other
    ''' values change nothing and return False.
    ''' </summary>
    Private Function DealingWithFunctionsOfOneState(dataBuff As Byte()) As Boolean
        Dim strState As String
        Select Case dataBuff(16)
            Case &H1
                strState = _dataCmd70Mode(0) & vbCrLf
                ChangeStateDelegate(strState, Color.Green)
            Case &H2
                strState = _dataCmd70Mode(1) & vbCrLf
                ChangeStateDelegate(strState, Color.Green)
            Case &H3
                strState = _dataCmd70Mode(2) & vbCrLf
                ChangeStateDelegate(strState, Color.Green)
            Case Else
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Logs mode note 0, then the same mode text the status shows, e.g. value 2 gives note 0
    ''' followed by mode entry 1.
    ''' </summary>
    Private Function DealingWithFunctionsOfOne(dataBuff As Byte()) As Boolean
        Select Case dataBuff(16)
            Case &H1

                AppendTipText(_dataCmd70ModeNote(0), Color.Green)

                AppendTipText(_dataCmd70Mode(0) & vbCrLf, Color.Green)
            Case &H2

                AppendTipText(_dataCmd70ModeNote(0), Color.Green)

                AppendTipText(_dataCmd70Mode(1) & vbCrLf, Color.Green)
            Case &H3

                AppendTipText(_dataCmd70ModeNote(0), Color.Green)

                AppendTipText(_dataCmd70Mode(2) & vbCrLf, Color.Green)
            Case Else
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Values 1 and 2 choose _dataCmd70SetReply entries 0 and 1; other values are not logged and
    ''' return False.
    ''' </summary>
    Private Function DealingWithFunctionsOfTwo(dataBuff As Byte()) As Boolean
        Select Case dataBuff(16)
            Case &H1

                AppendTipText(_dataCmd70SetReply(0) & vbCrLf, Color.Green)
            Case &H2

                AppendTipText(_dataCmd70SetReply(1) & vbCrLf, Color.Green)
            Case Else
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Values 1 to 3 choose _dataCmd70PassthroughReply entries 0 to 2; other values are not logged
    ''' and return False.
    ''' </summary>
    Private Function DealingWithFunctionsOfThree(dataBuff As Byte()) As Boolean
        Select Case dataBuff(16)
            Case &H1

                AppendTipText(_dataCmd70PassthroughReply(0) & vbCrLf, Color.Green)
            Case &H2

                AppendTipText(_dataCmd70PassthroughReply(1) & vbCrLf, Color.Green)
            Case &H3

                AppendTipText(_dataCmd70PassthroughReply(2) & vbCrLf, Color.Green)
            Case Else
                Return False
        End Select
        Return True
    End Function

    '解析命令字0x71数据
    Private Function DealDataForCmd71(dataBuff As Byte()) As Boolean

        ShowReceiveData(dataBuff, CType(dataBuff.Length, Short))

        DealDataForCmd71Port(dataBuff)

        Return True
    End Function
    '解析命令字0x71数据,数据显示在3个端口
    Private Sub DealDataForCmd71Port(databuff As Byte())
        ' Logs the passthrough bytes of a 0x71 frame into the box of the port in byte 15. The
        ' bytes shown run from index 17 to Length-3, leaving out the header and the 2-byte CRC,
        ' e.g. a 22-byte frame shows indexes 17 to 19.
        Dim str As String = String.Empty
        Dim totalMs As String
        Dim time As String

        ' The timing fields move before the _stopRefresh check, so the interval restarts even
        ' while display is paused.
        _nowTime = Now
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        totalMs = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))


        time = String.Format("{0:HH:mm:ss:fff}", Now)
        For i As Integer = 17 To databuff.Length - 3
            str += String.Format(" {0}", Hex(databuff(i)).PadLeft(2, "0"))
        Next
        If _stopRefresh = True Then
            Exit Sub
        End If
        If databuff.Length < 16 Then
            Exit Sub
        End If

        Select Case databuff(15)
            Case &H1

                AppendTipText(_dataCmd71PassthroughCommand(0) & vbCrLf, Color.Green)


                AppendTipTextOne("UDP-RX:", Color.Red)
                AppendTipTextOne("(" + time + "-", Color.Black)
                AppendTipTextOne(totalMs, Color.BlueViolet)
                AppendTipTextOne("):", Color.Black)
                AppendTipTextOne(str + vbCrLf, Color.Blue)
                ' Each data byte is three characters of the hex text, so the counters add the byte count.
                _countPort1RXData += str.Length \ 3

            Case &H2
                AppendTipText(_dataCmd71PassthroughCommand(1) & vbCrLf, Color.Green)

                AppendTipTextTwo("UDP-RX:", Color.Red)
                AppendTipTextTwo("(" + time + "-", Color.Black)
                AppendTipTextTwo(totalMs, Color.BlueViolet)
                AppendTipTextTwo("):", Color.Black)
                AppendTipTextTwo(str + vbCrLf, Color.Blue)

                _countPort2RXData += str.Length \ 3

            Case &H3

                AppendTipTextThree("UDP-RX:", Color.Red)
                AppendTipTextThree("(" + time + "-", Color.Black)
                AppendTipTextThree(totalMs, Color.BlueViolet)
                AppendTipTextThree("):", Color.Black)
                AppendTipTextThree(str + vbCrLf, Color.Blue)


                _countPort3RXData += str.Length \ 3

        End Select
    End Sub

    '处理还原数据
    Private Sub DealRestoreData(dataBuff As Byte())
        ' Passes the bytes from index 17 up to the CRC to AnalyRFData: a frame of n bytes gives n
        ' - 19 bytes, e.g. 25 bytes give indexes 17 to 22, and a 19-byte frame gives an empty
        ' array.
        Dim restoredataLength As Integer
        Dim restoredata As Byte()

        Console.WriteLine(String.Format("回复数据为：{0}", ByteToString(dataBuff)))
        If dataBuff.Length < 19 Then
            Exit Sub
        End If
        restoredataLength = dataBuff.Length - 19
        ReDim restoredata(restoredataLength - 1)

        System.Array.Copy(dataBuff, 17, restoredata, 0, restoredata.Length)
        Console.WriteLine(String.Format("还原数据为：{0}", ByteToString(restoredata)))

        AnalyRFData(restoredata)

    End Sub

    '解析透传数据
    Private Function ParseInfraredThroughData(databuff As Byte())
        ' The inner frame at offset 17 must start 55 55 EE, and its command at offset 22 chooses
        ' the handler, so 23 bytes are needed. Frames without that start return True untouched,
        ' and unknown inner commands return False; with no declared type, the result is Object.
        If databuff.Length < 23 Then
            Return False
        End If
        Console.WriteLine($"[ParseInfraredThroughData] cmd={Hex(databuff(22))} _isPrepare={_isPrepare} _isInfraredreply={_isInfraredreply}")
        If databuff(17) = &H55 AndAlso databuff(18) = &H55 AndAlso databuff(19) = &HEE Then
            Select Case databuff(22)
                Case &H1
                    DealAirControlData(databuff)
                    Exit Select
                Case &H2
                    DealTvControlData(databuff)
                    Exit Select
                Case &HA3
                    DealInfraredSearchData(databuff)
                    Exit Select

                Case &HA6
                    ' A6, A7 and A4 set _isInfraredreply to mark that a reply arrived; nothing
                    ' here clears it.
                    _isInfraredreply = True
                    DealInfraredPrepareData(databuff)
                    Exit Select
                Case &HA7
                    _isInfraredreply = True
                    DealInfraredBurnData(databuff)
                    Exit Select
                ' Byte 20 minus 6 sets how many bytes are taken, e.g. 10 takes indexes 24 to 27; a
                ' count of zero or less gives an empty array, and Take stops at the end of the
                ' frame.
                Case &HA4
                    ' Export answer: the infrared frame starts at 17, its data at 24.
                    _addInfraredForm.ExportAnswer = databuff.Skip(24).Take(databuff(20) - 6).ToArray()
                    _isInfraredreply = True
                    Exit Select
                Case Else
                    Return False
            End Select
        End If
        Return True

    End Function

    ''' <summary>
    ''' Byte 24 holds the result: 01 logs success, while any other value or a frame too short to
    ''' hold it logs failure and returns False.
    ''' </summary>
    Private Function DealAirControlData(databuff As Byte()) As Boolean
        Dim boxTxt As String = vbNullString
        If databuff.Length < 25 Then
            AppendTipText("空调设备接收失败! " & vbCrLf, Color.Red)
            Return False
        End If
        Select Case databuff(24)
            Case &H1
                AppendTipText("空调设备接收成功! " & vbCrLf, Color.Green)
            Case Else
                AppendTipText("空调设备接收失败! " & vbCrLf, Color.Red)
                Return False

        End Select
        Return True
    End Function


End Class
