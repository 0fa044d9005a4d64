' Runs a UDP command link to a remote unit. Commands come from the buttons and the timer;
' FillSendDataPacket frames them, and they go to the IP and port typed on the form. Each send is
' counted and echoed as hex into RtxRecord and the three per-port boxes. Received datagrams are
' split into frames by head, system id, little-endian length and trailing CRC-16. Each good frame
' goes to DealData, which routes on the command byte at offset 8 and the function byte at offset
' 15. The buttons reset _sendTick to 0 and the timer waits two ticks after that before sending
' heartbeat reads; _lastTime is shared by the TX echo and the port RX echo.
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text
Imports System.Data.SQLite
Imports System.Net.WebRequestMethods

Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hex-dumps an outgoing packet into RtxRecord with a clock stamp and the milliseconds since
    ''' the previous echo. DealDataForCmd71Port also advances _lastTime, so the gap covers both TX
    ''' and RX. Example: the packet {&amp;H5A, &amp;HA} prints " 5A 0A".
    ''' </summary>
    Private Sub UpdateSendData(ByVal sendPacket() As Byte)
        Dim strOutString As String = String.Empty
        _nowTime = Now()
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        Dim strOutTime As String = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))
        ' Pads the interval to six characters so the following column stays aligned for gaps of up
        ' to six digits.
        strOutTime = strOutTime.PadRight(6)
        Dim strOutDate As String = String.Format("{0:HH:mm:ss:fff}", Now)
        '将发送内容添加到窗体界面
        Dim ilop As Integer
        For ilop = 0 To sendPacket.Length - 1
            strOutString = strOutString + String.Format(" {0}", Hex(sendPacket(ilop)).PadLeft(2, "0"))
        Next
        AppendTipText("UDP-TX:", Color.Green)
        AppendTipText("(" + strOutDate + "-", Color.Black)
        AppendTipText(strOutTime, Color.BlueViolet)
        AppendTipText("):", Color.Black)
        AppendTipText(strOutString + vbCrLf, Color.Green)


    End Sub
    ''' <summary>
    ''' Only the first recvLength bytes of the reused buffer are parsed. The buffer holds 1025 bytes
    ''' because VB array bounds are inclusive.
    ''' </summary>
    Private Sub UdpRecviveData()
        Dim RecvRemotePoint As New IPEndPoint(IPAddress.Any, _localPort)
        Dim recvBuffer(1024) As Byte
        Dim recvLength As Integer
        '接收到数据会取消线程阻塞并返回接收到的数据长度，如果收到0表示对方主动断开连接
        While _connectStatus = EnConnectStatus.Connect
            Try
                recvLength = _socket.ReceiveFrom(recvBuffer, RecvRemotePoint)
                ' Counts raw datagram bytes, including frames that are later rejected;
                ' AppendTipText shows the total in LblRXCount.
                _countRXData += recvLength
            Catch ex As Exception
                '_socket主动关闭时会触发异常，此异常不用处理
                Console.WriteLine(String.Format("Udp Recv Error:{0}", ex.Message))
                Exit While
            End Try
            ReceivingDataProcessing(recvBuffer, recvLength)
        End While
    End Sub
    ''' <summary>
    ''' Reads the destination from NudRemotePort and CboLongIP on every send, so an edit takes
    ''' effect on the next packet. An invalid entry shows a message and drops the packet without
    ''' throwing, but errors from SendTo reach the caller.
    ''' </summary>
    Private Sub SendUDPData(ByVal sendPacket() As Byte)
        Dim tmpPort As Integer
        Dim remoteIP As IPAddress = IPAddress.Any
        Dim remotePort As New IPEndPoint(IPAddress.Any, _localPort)
        '从界面上获取远程IP和端口
        If Not (Integer.TryParse(NudRemotePort.Text, tmpPort)) Then
            MsgBox("远程Port输入不合法!")
            Exit Sub
        End If
        If Not (IPAddress.TryParse(CboLongIP.Text, remoteIP)) Then
            MsgBox("IP输入不合法!")
            Exit Sub
        End If

        remotePort.Address = remoteIP
        remotePort.Port = tmpPort
        '向指定IP和端口发送数据
        _socket.SendTo(sendPacket, remotePort)
    End Sub
    ''' <summary>
    ''' Echoes a command payload, before framing, into the box of the serial port it targets. Byte 1
    ''' is the port number, and values outside 1 to 3 are ignored. AndAlso stops the array lookup
    ''' from running when the range test fails, and the lookup then equals portIndex.
    ''' </summary>
    Private Sub ShowPortData(ByVal data() As Byte)
        Dim _serialPortData As RichTextBox() = {RtxCountOne, RtxCountTwo, RtxCountThree}
        Dim _serialPortDataTX As Label() = {LblCountPort1TX, LblCountPort2TX, LblCountPort3TX}
        Dim _serialPortDataArrayTX As Byte() = {1, 2, 3}
        Dim portIndex As Integer = data(1)
        If (data(1) >= 1 AndAlso data(1) <= 3 AndAlso data(1) = _serialPortDataArrayTX(portIndex - 1)) Then
            ' Example: {3, 1, &H64, &HAA} becomes "03 01 64 AA".
            Dim str As String = BitConverter.ToString(data)
            Dim res As String = str.Replace("-", " ")
            ' Uses the interval that UpdateSendData has just computed, since both callers call
            ' UpdateSendData first.
            Dim strTime As String = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))
            Dim strDate As String = String.Format("{0:HH:mm:ss:fff}", Now)
            With _serialPortData(portIndex - 1)
                If (portIndex = 1) Then
                    AppendTipTextOne("TX:", Color.Green)
                    AppendTipTextOne("(" + strDate + "-", Color.Black)
                    AppendTipTextOne(strTime, Color.BlueViolet)
                    AppendTipTextOne("): ", Color.Black)
                    AppendTipTextOne(res + vbCrLf, Color.Blue)
                ElseIf (portIndex = 2) Then
                    AppendTipTextTwo("TX:", Color.Green)
                    AppendTipTextTwo("(" + strDate + "-", Color.Black)
                    AppendTipTextTwo(strTime, Color.BlueViolet)
                    AppendTipTextTwo("): ", Color.Black)
                    AppendTipTextTwo(res + vbCrLf, Color.Blue)
                ElseIf (portIndex = 3) Then
                    AppendTipTextThree("TX:", Color.Green)
                    AppendTipTextThree("(" + strDate + "-", Color.Black)
                    AppendTipTextThree(strTime, Color.BlueViolet)
                    AppendTipTextThree("): ", Color.Black)
                    AppendTipTextThree(res + vbCrLf, Color.Blue)
                End If
            End With
            With _serialPortDataTX(portIndex - 1)
                ' With a String and an Integer, VB's + adds numerically, so the label keeps a
                ' running byte count of echoed payloads; for example "12" plus 5 shows 17.
                .Text = .Text + data.Length
            End With
        End If
    End Sub
    Private Sub TBoxSendSerialApp_TextChanged(sender As Object, e As EventArgs) Handles TxtSendSerialApp.TextChanged
        ' Only warns: the text is not truncated, and the 1024 limit counts characters of the hex
        ' text, not bytes sent.
        If (Len(TxtSendSerialApp.Text) <= 1024) Then
        Else
            MsgBox("输入数据超出1024最大限制")
        End If

    End Sub
    Private Sub CountBytesSum(ByVal sendPacket() As Byte)
        ' Running total of framed bytes sent, shown in LblTXCount.
        _countTxData += sendPacket.Length
        LblTXCount.Text = _countTxData
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' After a button resets _sendTick to 0, the first tick sets it to 1 and the second to 2,
        ' and both return. From the third tick on it stays at 2 and a read command goes out on
        ' each tick, so heartbeats pause for two timer intervals after any manual command.
        If (_sendTick >= 2) Then
            _sendTick = 2
        Else
            _sendTick += 1
            Exit Sub
        End If
        Dim sendPacket() As Byte
        Dim dataCmdSet As Byte = &H1
        ' Builds a hex literal string such as "&H1A" and lets VB convert it back to Byte, which
        ' gives the same number (26). A value above 255 throws on this conversion.
        Dim dataCmdSetPort As Byte = String.Format("&H{0}", Hex(NudSerialPort.Value))
        ' Read command payload: command code 1, then the port number.
        Dim dataCmdAll() As Byte = {dataCmdSet, dataCmdSetPort}
        sendPacket = FillSendDataPacket(dataCmdAll)
        '发送数据到远程终端，并累计统计发送包数和字节数，并输出状态信息
        Try
            If (_isClosing = False) Then
                SendUDPData(sendPacket)
                CountBytesSum(sendPacket)
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        '显示数据
        If ChkShowHeartBeat.Checked = False Then
            UpdateSendData(sendPacket)
        End If

    End Sub
    Private Sub BtnRead_Click(sender As Object, e As EventArgs) Handles BtnRead.Click
        Dim sendPacket() As Byte
        ' Resetting _sendTick delays the next heartbeat and lets DealDataForCmd70 log the reply
        ' even while heartbeats are hidden.
        _sendTick = 0
        Dim dataCmdSet As Byte = &H1
        Dim dataCmdSetPort As Byte = String.Format("&H{0}", Hex(NudSerialPort.Value))
        Dim dataCmdAll() As Byte = {dataCmdSet, dataCmdSetPort}
        sendPacket = FillSendDataPacket(dataCmdAll)
        SendUDPData(sendPacket)
        CountBytesSum(sendPacket)
        UpdateSendData(sendPacket)
    End Sub
    ''' <summary>
    ''' Sends configure command 2 for one serial port. The payload order is command, port, baud,
    ''' timeout, mode. Baud and mode are sent as 1-based positions in their combo boxes, so the
    ''' third baud entry is sent as 3.
    ''' </summary>
    Private Sub BtnSet_Click(sender As Object, e As EventArgs) Handles BtnSet.Click
        Dim sendPacket() As Byte
        _rfMonitoring = True
        _sendTick = 0
        Dim dataCmdSet As Byte = &H2
        Dim dataCmdSetPort As Byte = String.Format("&H{0}", Hex(NudSetPort.Value))
        Dim dataCmdSetTimeOut As Byte = String.Format("&H{0}", Hex(NudTimeOut1.Value))

        ' Empty combo text stops the send with a prompt, and the counters are left unchanged.
        If CBoBaud.Text = Nothing Then
            MsgBox("请输入波特率！")
        Else
            Dim dataCmdSetBaud As Byte = String.Format("&H{0}", Hex(CBoBaud.SelectedIndex + 1))

            If CboMode.Text = Nothing Then
                MsgBox("请输入模式！")
            Else
                Dim dataCmdSetMode As Byte = String.Format("&H{0}", Hex(CboMode.SelectedIndex + 1))

                Dim dataCmdAll() As Byte = {dataCmdSet, dataCmdSetPort, dataCmdSetBaud, dataCmdSetTimeOut, dataCmdSetMode}
                sendPacket = FillSendDataPacket(dataCmdAll)

                SendUDPData(sendPacket)
                CountBytesSum(sendPacket)
                UpdateSendData(sendPacket)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends the same command 2 as BtnSet, with fixed baud code 1 and mode code 3, and takes port
    ''' and timeout from the monitoring controls. Byte 1 of the payload is the port, so ShowPortData
    ''' echoes it into that port's box.
    ''' </summary>
    Private Sub BtnMonitoring_Click(sender As Object, e As EventArgs) Handles BtnMonitoring.Click
        Dim sendPacket() As Byte
        _rfMonitoring = True
        _sendTick = 0
        Dim dataCmdSet As Byte = &H2
        Dim dataCmdSetPort As Byte = String.Format("&H{0}", Hex(NudMonitoring.Value))
        Dim dataCmdSetTimeOut As Byte = String.Format("&H{0}", Hex(NudTimeOut2.Value))
        Dim dataCmdSetBaud As Byte = &H1
        Dim dataCmdSetMode As Byte = &H3
        Dim dataCmdSetMonitoring() As Byte = {dataCmdSet, dataCmdSetPort, dataCmdSetBaud, dataCmdSetTimeOut, dataCmdSetMode}
        sendPacket = FillSendDataPacket(dataCmdSetMonitoring)

        SendUDPData(sendPacket)
        CountBytesSum(sendPacket)
        UpdateSendData(sendPacket)

        ShowPortData(dataCmdSetMonitoring)

    End Sub
    ''' <summary>
    ''' Passthrough command 3 with payload [3, port, timeout, data...]. Example: "AA 0B" with port 2
    ''' and timeout 10 gives the five bytes {3, 2, &amp;HA, &amp;HAA, &amp;HB}, which
    ''' FillSendDataPacket then frames.
    ''' </summary>
    Private Sub BtnSend_Click(sender As Object, e As EventArgs) Handles BtnSend.Click
        Dim sendPacket() As Byte
        _sendTick = 0
        '获取要透传的数据
        Dim dataCmdSend As Byte = &H3
        Dim dataCmdSerialApp As Byte = String.Format("&H{0}", Hex(NudSerialAppPort.Value))
        Dim dataCmdTimeOutApp As Byte = String.Format("&H{0}", Hex(NudTimeOut3.Value))
        If String.IsNullOrWhiteSpace(TxtSendSerialApp.Text) Then
            MessageBox.Show("请先输入要发送的内容！")
        Else
            Dim refused As Boolean
            Dim strsend() As Byte = CuttingSendData(Me.TxtSendSerialApp.Text, refused)
            ' The parse error has already been shown; nothing is sent or counted.
            If refused Then Exit Sub
            Dim SerialAppLenth As Integer = strsend.Length
            ' The three header bytes come before the data.
            Dim SerialLenth As Integer = SerialAppLenth + 3
            Dim dataCmdSend1(SerialLenth - 1) As Byte
            dataCmdSend1(0) = dataCmdSend
            dataCmdSend1(1) = dataCmdSerialApp
            dataCmdSend1(2) = dataCmdTimeOutApp
            Array.Copy(strsend, 0, dataCmdSend1, 3, strsend.Length)
            sendPacket = FillSendDataPacket(dataCmdSend1)
            SendUDPData(sendPacket)
            CountBytesSum(sendPacket)
            UpdateSendData(sendPacket)

            ' The echo includes the three header bytes, not only the data.
            ShowPortData(dataCmdSend1)
        End If

    End Sub
    ''' <summary>
    ''' Splits on single spaces, so runs of spaces give empty tokens, which are skipped. The array
    ''' is sized to the token count, then trimmed to the bytes actually parsed. Example: "01  FF"
    ''' splits into {"01", "", "FF"} and returns {1, 255}. On a bad token, refused is set and the
    ''' partial array is still returned.
    ''' </summary>
    Function CuttingSendData(sourceData As String, Optional ByRef refused As Boolean = False)
        Dim arr() As String = sourceData.Split(" ")
        Console.WriteLine("分几块数据：" & arr.Length)
        Dim dataIndex As Integer = arr.Length
        Dim dataArr1(dataIndex - 1) As Byte
        Dim dataindex1 As Integer = 0
        Try
            For ilop = 0 To arr.Length - 1
                If arr(ilop) <> "" Then
                    ' Each token is read as a hex literal. A token that is not hex or is above FF
                    ' throws, and the catch refuses the whole input.
                    dataArr1(dataindex1) = String.Format("&H{0}", arr(ilop))
                    Console.WriteLine("要发送的数据" & dataArr1(dataindex1))
                    dataindex1 = dataindex1 + 1
                End If

            Next
        Catch ex As Exception
            MsgBox("数据输入格式有误")
            refused = True
        End Try
        ' If no byte was parsed, ReDim to upper bound -1 leaves an empty array.
        ReDim Preserve dataArr1(dataindex1 - 1)
        Return dataArr1
    End Function

    ''' <summary>
    ''' Checks each frame as follows: bytes 0-1 equal _fixedHead, bytes 2-3 give the total length
    ''' low byte first, and bytes 4-7 equal _fixeSystemId. The frame must be at least 19 bytes and
    ''' end with a CRC-16 over the rest. The first failed check logs the datagram, or the frame for
    ''' a CRC failure, and drops everything after it.
    ''' </summary>
    Private Sub ReceivingDataProcessing(ByVal recvBuffer() As Byte, ByVal recvLength As Integer)
        ' Starts at 0, the default value of an Integer.
        Dim startOffset As Integer
        '从头开始按定义搜索所有数据包组成的单元，包括处理粘包，字节不齐等。
        While (startOffset < recvLength)
            '数据头未齐，不做处理
            If startOffset + 8 > recvLength Then
                ShowReceiveData(recvBuffer, recvLength)
                AppendTipText(String.Format("数据包长校验失败！{0}", vbCrLf), Color.Red)
                Exit Sub
            End If
            If recvBuffer(startOffset) <> _fixedHead(0) OrElse recvBuffer(startOffset + 1) <> _fixedHead(1) Then
                ShowReceiveData(recvBuffer, recvLength)
                AppendTipText(String.Format("非RCU主机发送的数据！{0}", vbCrLf), Color.Red)
                Exit Sub
            End If
            '类型不满足，不做处理
            If recvBuffer(startOffset + 4) <> _fixeSystemId(0) OrElse recvBuffer(startOffset + 5) <> _fixeSystemId(1) OrElse recvBuffer(startOffset + 6) <> _fixeSystemId(2) OrElse recvBuffer(startOffset + 7) <> _fixeSystemId(3) Then
                ShowReceiveData(recvBuffer, recvLength)
                AppendTipText(String.Format("数据校验失败！{0}", vbCrLf), Color.Red)

                Exit Sub
            End If
            ' Example: bytes 2-3 of &H20 and &H01 give 32 + 256 = 288.
            Dim dataPacketLength As Integer = recvBuffer(startOffset + 2) + recvBuffer(startOffset + 3) * 256
            '长度校验
            If dataPacketLength < 19 OrElse (startOffset + dataPacketLength) > recvLength Then
                ShowReceiveData(recvBuffer, recvLength)
                AppendTipText(String.Format("数据包长校验失败！{0}", vbCrLf), Color.Red)
                Exit Sub
            End If
            Dim PacketBuffer(dataPacketLength - 1) As Byte
            ' Copies the frame so the CRC check and the handlers get an array whose Length is
            ' exactly the frame length.
            Array.Copy(recvBuffer, startOffset, PacketBuffer, 0, dataPacketLength)
            '校验成功进行数据处理。
            If CheckCRC16Sucess(PacketBuffer, PacketBuffer.Length) Then
                DealData(PacketBuffer, PacketBuffer.Length)
                '校验成功,从后再搜索下一个包
                startOffset += PacketBuffer.Length
            Else
                ShowReceiveData(PacketBuffer, PacketBuffer.Length)
                AppendTipText(String.Format("CRC16校验失败！{0}", vbCrLf), Color.Red)
                Exit Sub

            End If
        End While
    End Sub

    ''' <summary>
    ''' Called off the UI thread, it re-invokes itself on the UI thread, which then takes the Else
    ''' branch. While connected it shows fontTxt; otherwise it shows the fixed no-connection text in
    ''' red. It does nothing while closing or with tips turned off.
    ''' </summary>
    Private Sub ChangeStateDelegate(ByRef fontTxt As String, ByVal fontCol As Color)

        If InvokeRequired Then
            Dim d As New delegate_State_Change(AddressOf ChangeStateDelegate)
            Invoke(d, New Object() {fontTxt, fontCol})
        Else

            If _isClosing Then
                Exit Sub
            End If
            If Not _isShowTip Then
                Exit Sub
            End If
            If (_connectStatus = EnConnectStatus.Connect) Then
                Dim oldString As String = RdoStatus.Text
                RdoStatus.Text = fontTxt
                RdoStatus.ForeColor = fontCol
            Else
                RdoStatus.Text = "无连接"
                RdoStatus.ForeColor = Color.Red
            End If

        End If

    End Sub
    ''' <summary>
    ''' Recomputes the CRC over all bytes except the last two and compares it, low byte first, with
    ''' those two bytes. length must be at least 2, and ReceivingDataProcessing guarantees 19.
    ''' </summary>
    Private Function CheckCRC16Sucess(ByVal dataBuff() As Byte, ByVal length As Integer) As Boolean
        Dim dataCrc16() As Byte = GetCRC16CheckSum(dataBuff, length - 2)
        If dataCrc16(0) <> dataBuff(length - 2) OrElse dataCrc16(1) <> dataBuff(length - 1) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' CRC-16 with start value &amp;HFFFF and the reflected polynomial &amp;HA001 (40961). Bits are
    ''' processed least-significant first with no final XOR, as in Modbus RTU. The two result bytes
    ''' come out low byte first on a little-endian machine.
    ''' </summary>
    Private Function GetCRC16CheckSum(ByVal dataBuff() As Byte, ByVal length As Integer) As Byte()
        Dim wCRC As UInteger = &HFFFF
        Dim crcByte() As Byte

        For i As Integer = 0 To length - 1
            wCRC = wCRC And (65535)
            wCRC = wCRC Xor dataBuff(i)

            For j As Integer = 0 To 8 - 1
                wCRC = IIf(((wCRC And 1) = 0), wCRC >> 1, CLng(wCRC >> 1) Xor 40961)
            Next
        Next

        wCRC = (wCRC And (65535))
        ' wCRC reaches UInt16.Parse through an implicit string conversion; after the mask it is at
        ' most 65535, so it fits.
        crcByte = BitConverter.GetBytes(UInt16.Parse(wCRC))

        Return crcByte
    End Function
    Private Function GetCRC16CheckSum(ByVal buff() As Byte) As Byte()

        Dim crc As Long = &HFFFF
        Dim bytes() As Byte

        For idx As Integer = 0 To buff.Length - 1
            crc &= (&HFFFF Xor buff(idx))
            For count As Integer = 0 To 7
                crc = IIf(((crc And 1) <> 0), CLng(crc >> 1), CLng(CLng(crc >> 1) Xor &HA001))
            Next
        Next

        crc &= &HFFFF
        bytes = BitConverter.GetBytes(crc)

        Return bytes
    End Function
    ''' <summary>
    ''' Routes a checked frame on byte 8: 112 (&amp;H70) goes to DealDataForCmd70, and 113
    ''' (&amp;H71) carries serial port data. For 113 the payload is decoded first, then checked for
    ''' an infrared reply, then echoed, so those log lines appear before the echo. Always returns
    ''' True.
    ''' </summary>
    Private Function DealData(ByVal dataBuff() As Byte, ByVal length As Integer) As Boolean
        Select Case dataBuff(8)

            Case 112 '第1步数据
                DealDataForCmd70(dataBuff)
            Case 113 '第2步数据
                DealRestoreData(dataBuff)
                ParseInfraredThroughData(dataBuff)
                DealDataForCmd71(dataBuff)
        End Select

        Return True
    End Function

    '第1步数据
    Private Function DealDataForCmd70(ByVal dataBuff() As Byte) As Boolean
        ' Byte 15 selects function 1 to 3, numbered like the commands this form sends, and byte
        ' 16, read in the helpers, selects the result text. For function 1 the status label is
        ' always updated, even when the log line is not shown.
        Select Case dataBuff(15)

            Case 1
                DealingWithFunctionsOfOneState(dataBuff)
                If ChkShowHeartBeat.Checked = True Then
                    ' With heartbeats hidden, a read reply is logged only while _sendTick is still
                    ' 0, that is, when it answers a manual read and arrives before the next timer
                    ' tick.
                    If _sendTick = 0 Then
                        ShowReceiveData(dataBuff, dataBuff.Length)
                        DealingWithFunctionsOfOne(dataBuff)
                    Else
                        Return False
                    End If

                ElseIf ChkShowHeartBeat.Checked = False Then
                    ShowReceiveData(dataBuff, dataBuff.Length)
                    DealingWithFunctionsOfOne(dataBuff)
                End If

            Case 2
                ShowReceiveData(dataBuff, dataBuff.Length)
                DealingWithFunctionsOfTwo(dataBuff)
            Case 3
                ShowReceiveData(dataBuff, dataBuff.Length)
                DealingWithFunctionsOfThree(dataBuff)
            Case Else
                Return False
        End Select

        Return True
    End Function
    '第一项功能状态项
    Private Function DealingWithFunctionsOfOneState(ByVal dataBuff() As Byte) As Boolean

        ' Maps result codes 1 to 3 to _dataCmd70Mode entries 0 to 2 and shows that entry as the
        ' status; other codes leave the status unchanged.
        Select Case dataBuff(16)

            Case 1
                Dim Statusone = _dataCmd70Mode(0) + vbCrLf
                ChangeStateDelegate(Statusone, Color.Green)
            Case 2
                Dim Statusone = _dataCmd70Mode(1) + vbCrLf
                ChangeStateDelegate(Statusone, Color.Green)
            Case 3
                Dim Statusone = _dataCmd70Mode(2) + vbCrLf
                ChangeStateDelegate(Statusone, Color.Green)
            Case Else
                Return False
        End Select

        Return True
    End Function
    '第一项功能命令回显
    Private Function DealingWithFunctionsOfOne(ByVal dataBuff() As Byte) As Boolean
        ' Uses the same code-to-entry mapping, but logs the fixed label _dataCmd70ModeNote(0)
        ' followed by the mode text.
        Select Case dataBuff(16)

            Case 1
                AppendTipText(_dataCmd70ModeNote(0), Color.Green)
                AppendTipText(_dataCmd70Mode(0) + vbCrLf, Color.Green)

            Case 2
                AppendTipText(_dataCmd70ModeNote(0), Color.Green)
                AppendTipText(_dataCmd70Mode(1) + vbCrLf, Color.Green)

            Case 3
                AppendTipText(_dataCmd70ModeNote(0), Color.Green)
                AppendTipText(_dataCmd70Mode(2) + vbCrLf, Color.Green)


            Case Else
                Return False
        End Select

        Return True
    End Function
    '第二项功能命令回显
    Private Function DealingWithFunctionsOfTwo(ByVal dataBuff() As Byte) As Boolean
        ' Result code 1 or 2 of the configure reply picks the _dataCmd70SetReply entry; any other
        ' code logs nothing.
        Select Case dataBuff(16)

            Case 1
                AppendTipText(_dataCmd70SetReply(0) + vbCrLf, Color.Green)
            Case 2
                AppendTipText(_dataCmd70SetReply(1) + vbCrLf, Color.Green)

            Case Else
                Return False
        End Select

        Return True
    End Function
    '第三项功能命令回显
    Private Function DealingWithFunctionsOfThree(ByVal dataBuff() As Byte) As Boolean
        ' Result codes 1 to 3 of the passthrough reply pick _dataCmd70PassthroughReply entries 0
        ' to 2.
        Select Case dataBuff(16)

            Case 1
                AppendTipText(_dataCmd70PassthroughReply(0) + vbCrLf, Color.Green)
            Case 2
                AppendTipText(_dataCmd70PassthroughReply(1) + vbCrLf, Color.Green)
            Case 3
                AppendTipText(_dataCmd70PassthroughReply(2) + vbCrLf, Color.Green)
            Case Else
                Return False
        End Select

        Return True
    End Function

    '第2步数据
    Private Function DealDataForCmd71(ByVal dataBuff() As Byte) As Boolean
        ShowReceiveData(dataBuff, dataBuff.Length)
        DealDataForCmd71Port(dataBuff)
        Return True
    End Function
    ''' <summary>
    ''' Echoes a 113 frame's port data into the box for the port in byte 15. The payload is bytes 17
    ''' through Length-3, so its size is Length - 19. Example: a 25-byte frame dumps bytes 17 to 22
    ''' and adds 6 to the port counter. While _stopRefresh is set, nothing is shown or counted. Port
    ''' 3 gets no line in RtxRecord, unlike ports 1 and 2.
    ''' </summary>
    Private Sub DealDataForCmd71Port(ByVal databuff() As Byte)
        Dim strOutString As String = String.Empty
        ' _lastTime is shared with UpdateSendData, so the gap is measured since the last TX or RX
        ' echo.
        _nowTime = Now()
        _timeInterbval = _nowTime - _lastTime
        _lastTime = _nowTime
        Dim strOutTime As String = String.Format("{0}", Math.Round(_timeInterbval.TotalMilliseconds, 0))
        Dim strOutDate As String = String.Format("{0:HH:mm:ss:fff}", Now)
        For ilop1 As Integer = 17 To databuff.Length - 3
            strOutString += String.Format(" {0}", Hex(databuff(ilop1)).PadLeft(2, "0"))
        Next
        If Not (_stopRefresh) Then
            Select Case databuff(15)

                Case 1
                    AppendTipText(_dataCmd71PassthroughCommand(0) + vbCrLf, Color.Green)
                    AppendTipTextOne("UDP-RX:", Color.Red)
                    AppendTipTextOne("(" + strOutDate + "-", Color.Black)
                    AppendTipTextOne(strOutTime, Color.BlueViolet)
                    AppendTipTextOne("):", Color.Black)
                    AppendTipTextOne(strOutString + vbCrLf, Color.Blue)
                    _countPort1RXData += databuff.Length - 19
                Case 2
                    AppendTipText(_dataCmd71PassthroughCommand(1) + vbCrLf, Color.Green)
                    AppendTipTextTwo("UDP-RX:", Color.Red)
                    AppendTipTextTwo("(" + strOutDate + "-", Color.Black)
                    AppendTipTextTwo(strOutTime, Color.BlueViolet)
                    AppendTipTextTwo("):", Color.Black)
                    AppendTipTextTwo(strOutString + vbCrLf, Color.Blue)
                    _countPort2RXData += databuff.Length - 19
                Case 3
                    AppendTipTextThree("UDP-RX:", Color.Red)
                    AppendTipTextThree("(" + strOutDate + "-", Color.Black)
                    AppendTipTextThree(strOutTime, Color.BlueViolet)
                    AppendTipTextThree("):", Color.Black)
                    AppendTipTextThree(strOutString + vbCrLf, Color.Blue)
                    _countPort3RXData += databuff.Length - 19

            End Select

        End If

    End Sub

    '第2步还原数据函数
    Private Sub DealRestoreData(ByVal dataBuff() As Byte)
        Console.WriteLine(String.Format("回复数据为：{0}", ByteToString(dataBuff)))
        ' Extracts the payload, bytes 17 to Length-3, for AnalyRFData; a 19-byte frame gives an
        ' empty array.
        Dim BuffLenth As Integer = dataBuff.Length - 19
        Dim pack6(BuffLenth - 1) As Byte
        Array.Copy(dataBuff, 17, pack6, 0, pack6.Length)
        Console.WriteLine(String.Format("还原数据为：{0}", ByteToString(pack6)))
        AnalyRFData(pack6)
    End Sub
    '解析数据
    Private Function ParseInfraredThroughData(ByVal databuff As Byte())
        ' Looks for an infrared reply in the port data. The payload must start with 55 55 EE, and
        ' byte 22, the payload's sixth byte, selects the handler; 163, 166 and 167 are &HA3, &HA6
        ' and &HA7. Also returns True when the header does not match.
        If databuff.Length <= 22 Then
            Return False
        End If
        ' All three header bytes must match. The length check above has
        ' already made bytes 17 to 22 valid.
        If (databuff(17) = &H55 AndAlso databuff(18) = &H55 AndAlso databuff(19) = &HEE) Then
            Select Case databuff(22)

                Case 1
                    DealAirControlData(databuff)
                Case 2
                    DealTvControlData(databuff)
                Case 163
                    DealInfraredSearchData(databuff)
                Case 166
                    DealInfraredPrepareData(databuff)
                Case 167
                    ' Set before the handler runs, so the flag is raised whatever the burn result.
                    _isInfraredreply = True
                    DealInfraredBurnData(databuff)
                Case Else
                    Return False
            End Select
        End If
        Return True
    End Function

    '空调数据
    Private Function DealAirControlData(ByVal databuff As Byte()) As Boolean
        ' Byte 24 holds the result: 1 is logged as success and any other value as failure.
        If databuff.Length <= 24 Then
            Return False
        End If
        Dim ReceivingValue As Byte = databuff(24)
        Select Case ReceivingValue
            Case &H1

                AppendTipText("空调设备接收成功! " + vbCrLf, Color.Green)

            Case Else

                AppendTipText("空调设备接收失败! " + vbCrLf, Color.Red)
                Return False
        End Select
        Return True
    End Function

    '电视数据
    Private Function DealTvControlData(ByVal databuff As Byte()) As Boolean
        ' Same layout as the air-conditioner reply: the result is in byte 24.
        If databuff.Length <= 24 Then
            Return False
        End If
        Dim ReceivingValue As Byte = databuff(24)
        Select Case ReceivingValue
            Case &H1

                AppendTipText("电视设备接收成功! " + vbCrLf, Color.Green)

            Case Else

                AppendTipText("电视设备接收失败! " + vbCrLf, Color.Red)
                Return False
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Logs bytes 25 to 27 as a dotted version. When _addInfraredForm.IsFVer is set, byte 25 alone
    ''' is stored as its Fw_Ver and the flag is cleared, so only the first search reply after the
    ''' flag is raised is captured.
    ''' </summary>
    Private Function DealInfraredSearchData(ByVal databuff As Byte()) As Boolean
        If databuff.Length <= 27 Then
            Return False
        End If
        Dim Soft_Ver As String = databuff(25).ToString
        Dim Hard_Ver As String = databuff(26).ToString
        Dim Fw_Ver As String = databuff(27).ToString
        AppendTipText("红外透传搜索成功! ", Color.Green)
        AppendTipText($"搜索版本为：{Soft_Ver}.{Hard_Ver}.{Fw_Ver}" + vbCrLf, Color.Green)
        If (_addInfraredForm.IsFVer) Then
            _addInfraredForm.Fw_Ver = databuff(25)
            _addInfraredForm.IsFVer = False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Byte 25 gives the state: 0 means ready and sets _isPrepare, 1 success, 2 failure, and each
    ''' is logged in green. Every path returns False, so readiness is carried by _isPrepare, not by
    ''' the return value.
    ''' </summary>
    Private Function DealInfraredPrepareData(ByVal databuff As Byte())
        If databuff.Length <= 25 Then
            Return False
        End If
        Select Case databuff(25)
            Case &H0
                _isPrepare = True
                AppendTipText("红外下发准备就绪!" + vbCrLf, Color.Green)
            Case &H1
                AppendTipText("红外下发成功!" + vbCrLf, Color.Green)
            Case &H2
                AppendTipText("红外下发失败!" + vbCrLf, Color.Green)
                Return False
            Case Else
                Return False
        End Select
        Return False
    End Function
    '烧录设备信息
    Private Function DealInfraredBurnData(ByVal databuff As Byte()) As Boolean
        If databuff.Length <= 26 Then
            Return False
        End If
        Select Case databuff(26)
            Case &H1
                AppendTipText($"烧录成功，当前为透传数据第{databuff(25)}包!" + vbCrLf, Color.Green)
                _resend = 0
            Case &H2
                AppendTipText($"烧录失败，当前为透传数据第{databuff(25)}包!" + vbCrLf, Color.Red)
                Return False
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Appends the text, then selects exactly the appended range to color it; ScrollToCaret in
    ''' AppendTipText then brings that range into view.
    ''' </summary>
    Public Sub AppendTextAndSetStyle(ByVal str As String, ByVal cor As Color)
        Dim startIndex As Integer = RtxRecord.TextLength
        RtxRecord.AppendText(str)
        Dim selLength As Integer = RtxRecord.TextLength - startIndex
        RtxRecord.Select(startIndex, selLength)
        RtxRecord.SelectionColor = cor
    End Sub
    ''' <summary>
    ''' Main log writer callable from any thread: off the UI thread it re-enters itself through a
    ''' synchronous Invoke. Output is dropped while closing or with tips turned off, and each write
    ''' refreshes LblRXCount from _countRXData.
    ''' </summary>
    Public Sub AppendTipText(ByVal recordString As String, ByVal col As Color)
        If _isClosing Then
            Exit Sub
        End If
        If Not _isShowTip Then
            Exit Sub
        End If
        If RtxRecord.InvokeRequired Then
            RtxRecord.Invoke(New Action(Sub() AppendTipText(recordString, col)))
        Else
            '超过256行则清空
            If RtxRecord.Lines.Count >= 256 Then
                RtxRecord.Clear()
            End If
            AppendTextAndSetStyle(String.Format("{0}", recordString), col)
            RtxRecord.ScrollToCaret()
            LblRXCount.Text = _countRXData
        End If
    End Sub
    ''' <summary>
    ''' Same append-and-color step as AppendTextAndSetStyle, for the port 1 box.
    ''' </summary>
    Private Sub AppendTextOne(ByVal str As String, ByVal cor As Color)
        Dim startIndex As Integer = RtxCountOne.TextLength
        RtxCountOne.AppendText(str)
        Dim selLength As Integer = RtxCountOne.TextLength - startIndex
        RtxCountOne.Select(startIndex, selLength)
        RtxCountOne.SelectionColor = cor
    End Sub
    ''' <summary>
    ''' Port 1 counterpart of AppendTipText: the same closing, tip and thread checks and the same
    ''' 256-line clear, refreshing LblCountPort1RX from _countPort1RXData.
    ''' </summary>
    Private Sub AppendTipTextOne(ByVal recordString As String, ByVal col As Color)
        If _isClosing Then
            Exit Sub
        End If
        If Not _isShowTip Then
            Exit Sub
        End If
        If RtxCountOne.InvokeRequired Then
            RtxCountOne.Invoke(New Action(Sub() AppendTipTextOne(recordString, col)))
        Else
            '超过256行则清空
            If RtxCountOne.Lines.Count >= 256 Then
                RtxCountOne.Clear()
            End If
            AppendTextOne(String.Format("{0}", recordString), col)
            RtxCountOne.ScrollToCaret()
            LblCountPort1RX.Text = _countPort1RXData
        End If
    End Sub
    ''' <summary>
    ''' Port 2 version of AppendTextOne.
    ''' </summary>
    Private Sub AppendTextTwo(ByVal str As String, ByVal cor As Color)
        Dim startIndex As Integer = RtxCountTwo.TextLength
        RtxCountTwo.AppendText(str)
        Dim selLength As Integer = RtxCountTwo.TextLength - startIndex
        RtxCountTwo.Select(startIndex, selLength)
        RtxCountTwo.SelectionColor = cor
    End Sub

End Class
