' RS-485 frames of the room control unit stand-in: the 485 devices' model reply and their upgrade replies.

''' <summary>
''' Frames of the room's RS-485 devices that the program decodes from the serial line
''' (FrmRCU.SetupAndSerialLink.vb AnalyRS485Data, FrmRCU.RFReportDecoding.vb AnalySerialPortUpgrade). Their layouts beyond the
''' bytes the decoders read are the stand-in's own choice:
''' RS-485 reply: 03, device address, 29, 00, 00, data length, command, data, sum check of all before;
''' upgrade reply: A5, command, frame length (low byte first), device address, 4 bytes 0, data,
''' CRC16/MODBUS. Upgrade data: 11 (App) and 73 (Boot) the device name (15 bytes, UTF-8, 0-padded);
''' 77 (Flash check), 78 (jump to Boot), 79 (parameters set) one result byte, 1 success, 0 failure.
''' </summary>
Public Module Rs485
    Public Sub Register()
        Typed("rs485") = New TypedCommand("rs485 <cmd> [data..]      an RS-485 reply (hex), e.g. rs485 30 = model query answered", AddressOf Rs485Reply)
        Typed("upgrade") = New TypedCommand("upgrade <cmd> <addr> <name|result>   an upgrade reply: upgrade 11 05 RCU-APP, upgrade 77 05 1", AddressOf Upgrade)
    End Sub

    Public Function Reply(address As Byte, command As Byte, data As Byte()) As Byte()
        Dim bytes As Byte() = New Byte() {&H3, address, &H29, CByte(0), CByte(0), CByte(data.Length), command}.Concat(data).ToArray()
        Return bytes.Concat({SumCheck(bytes)}).ToArray()
    End Function

    Public Function UpgradeReply(command As Byte, address As Byte, data As Byte()) As Byte()
        Dim length As Integer = 9 + data.Length + 2
        Dim bytes As New List(Of Byte) From {&HA5, command, CByte(length And &HFF), CByte(length >> 8), address, 0, 0, 0, 0}
        bytes.AddRange(data)
        bytes.AddRange(Crc16(bytes, bytes.Count))
        Return bytes.ToArray()
    End Function

    Private Sub Rs485Reply(words As String())
        Dim fields As Byte() = HexArgs(words, "rs485 <cmd> [data..]")
        ReportAll(1, Reply(1, fields(0), fields.Skip(1).ToArray()))
    End Sub

    Private Sub Upgrade(words As String())
        Const usage As String = "upgrade <cmd> <addr> <name|result>"
        Dim head As Byte() = ParseHex(words.Take(2))
        If words.Length < 3 OrElse head Is Nothing OrElse head.Length <> 2 Then Throw New ArgumentException("usage: " & usage)
        Dim data As Byte()
        If head(0) = &H11 OrElse head(0) = &H73 Then
            data = New Byte(14) {}
            Dim name As Byte() = Text.Encoding.UTF8.GetBytes(String.Join(" ", words.Skip(2)))
            Array.Copy(name, data, Math.Min(name.Length, data.Length))
        Else
            data = HexArgs(words.Skip(2), usage)
        End If
        ReportAll(1, UpgradeReply(head(0), head(1), data))
    End Sub
End Module
