' The room control unit host's own frames (UDP panel of FrmRCU): status, port settings, pass-through.

''' <summary>
''' Host commands 01 (status of a port: heartbeat and Read), 02 (set a port's baud, timeout and mode:
''' Set and Monitoring) and 03 (pass data through a port: Send, and every page's device frames),
''' answered with the host replies the program decodes (FrmRCU.UdpLinkAndFraming.vb DealDataForCmd70/71):
''' 70 = {70, id(6), kind, result} with kind 1 status (result = mode 1 normal, 2 pass-through,
''' 3 monitoring), 2 set (1 success, 2 failure), 3 pass-through (1 answered, 2 wrong, 3 timeout);
''' 71 = {71, id(6), port, 0, data}: what the device on that port sent.
''' </summary>
Public Module Base
    ''' <summary>Bytes 9-14 of the host's replies, which the program's decoders skip.</summary>
    Public ReadOnly DeviceId As Byte() = {0, 0, 0, 0, 0, 1}

    ''' <summary>Settings of host ports 1-3, kept between requests: baud code (1-8), timeout, mode (1-3).</summary>
    Private ReadOnly _ports As New Dictionary(Of Byte, Byte()) From {{1, {1, 10, 1}}, {2, {1, 10, 1}}, {3, {1, 10, 1}}}

    Public Sub Register()
        HostCommands(&H1) = AddressOf Status
        HostCommands(&H2) = AddressOf SetPort
        HostCommands(&H3) = AddressOf PassThrough
        Typed("port") = New TypedCommand("port <1-3> <hex..>        what the device on that port sends (0x71 over UDP, as is on serial)", AddressOf PortReport)
        Typed("raw") = New TypedCommand("raw <udp|serial> <hex..>  bytes as typed (to try the program's frame checks)", AddressOf Raw)
        Typed("status") = New TypedCommand("status                    the host ports' baud code, timeout and mode", AddressOf ShowPorts)
    End Sub

    Public Function Reply70(kind As Byte, result As Byte) As Byte()
        Return New Byte() {&H70}.Concat(DeviceId).Concat({kind, result}).ToArray()
    End Function

    Public Function Report71(port As Byte, data As Byte()) As Byte()
        Return New Byte() {&H71}.Concat(DeviceId).Concat({port, CByte(0)}).Concat(data).ToArray()
    End Function

    ''' <summary>01 port: the port's mode. A port the host lacks gets no reply.</summary>
    Private Sub Status(frame As Byte(), link As Link)
        Dim port As Byte = frame(9)
        If _ports.ContainsKey(port) Then link.HostReply(Reply70(1, _ports(port)(2)))
    End Sub

    ''' <summary>02 port baud timeout mode: kept when port, baud code (1-8), timeout (not 0) and mode (1-3) are valid.</summary>
    Private Sub SetPort(frame As Byte(), link As Link)
        Dim port As Byte = frame(9), baud As Byte = frame(10), timeout As Byte = frame(11), mode As Byte = frame(12)
        Dim ok As Boolean = _ports.ContainsKey(port) AndAlso baud >= 1 AndAlso baud <= 8 AndAlso timeout > 0 AndAlso mode >= 1 AndAlso mode <= 3
        If ok Then _ports(port) = {baud, timeout, mode}
        link.HostReply(Reply70(2, If(ok, CByte(1), CByte(2))))
    End Sub

    ''' <summary>
    ''' 03 port timeout data: the data goes to the port's device; its answer comes back as a 71 report.
    ''' No port or no data: wrong (2); a device that keeps silent: timeout (3).
    ''' </summary>
    Private Sub PassThrough(frame As Byte(), link As Link)
        Dim port As Byte = frame(9)
        Dim data As Byte() = frame.Skip(11).Take(frame.Length - 13).ToArray()
        Dim answer As Byte() = Nothing
        Dim result As Byte = 2
        If _ports.ContainsKey(port) AndAlso data.Length > 0 Then
            answer = AskPortDevice(port, data)
            result = If(answer Is Nothing, CByte(3), CByte(1))
        End If
        link.HostReply(Reply70(3, result))
        If answer IsNot Nothing Then link.Report(port, answer)
    End Sub

    Private Sub PortReport(words As String())
        Const usage As String = "port <1-3> <hex..>"
        Dim port As Byte
        If words.Length < 2 OrElse Not Byte.TryParse(words(0), port) OrElse Not _ports.ContainsKey(port) Then Throw New ArgumentException("usage: " & usage)
        ReportAll(port, HexArgs(words.Skip(1), usage))
    End Sub

    Private Sub Raw(words As String())
        Const usage As String = "raw <udp|serial> <hex..>"
        Dim link As Link = Links.FirstOrDefault(Function(l) words.Length > 0 AndAlso l.Name = words(0).ToLower())
        If link Is Nothing Then Throw New ArgumentException("usage: " & usage)
        link.Send(HexArgs(words.Skip(1), usage))
    End Sub

    Private Sub ShowPorts(words As String())
        For Each port In _ports
            Console.WriteLine($"port {port.Key}: baud code {port.Value(0)}, timeout {port.Value(1)}, mode {port.Value(2)}")
        Next
    End Sub
End Module
