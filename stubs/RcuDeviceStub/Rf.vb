' RF frames of the room control unit stand-in: the RF gateway and its wireless devices behind a host port.
Imports System.Threading

''' <summary>
''' RF packets (FrmRFFunction.SetupAndPackets.vb FillRFGatewayDataPackage, decoded by FrmRCU.SetupAndSerialLink.vb AnalyRFData):
''' 485 address, device type, device address, sum check, data length, command, data. The sum check
''' is the low byte of the sum of all bytes, taken while the check byte is 0.
''' The gateway (type 0, address 0) answers with its command + 10: 03 read network → 13 (0, devices,
''' online, network, channels 1-3); 05 read list → 15 (0, then type, address, state 1 online per
''' device on the network); 07 set network → 17 (0 set, 1 refused: network 0); 09 pairing (1 open,
''' 2 close, 3 keep open) → 19; while pairing is open each device waiting to pair reports 1A (model
''' name, 16 bytes UTF-8 padded with spaces, its address at byte 27) and joins the network.
''' A device on the network gets command 06 (its device command first in the data) or 19 (card
''' sector: 0 read, 1 set, sector) after the RF round trip (AirTime). Device command 06, the
''' gateway's communication test, → 16 (06, success %: 0 while the device is offline); card 19 → 16
''' (19, sector, card 1 in); curtain 27 (state) → 16 (27, 13 bytes 0, state at byte 20: 0 closed,
''' 1 open, 2 stopped). The switch, voice, thermostat and lock answer with their state report 51
''' (byte 6 the device command answered, 0 when they report by themselves): switch 23 (indicator
''' states, 2 bits each), 24 (mask, then brightness, -, fade, delay, local control: bit n of the
''' mask marks data byte n + 2) → 6 keys and the indicator states; thermostat 25 (the two state
''' bytes of its report, room temperature bits left out), 26 (temperature difference) → room and set
''' temperature, valve, fan, mode, power; lock 28 (open), 29 (wake time 0-4 = 2-32 s) → locked 2 or
''' open 1 (until its wake time has passed since it opened), battery mV; voice: what it is sent is
''' the phrase it reports (category, code, value at bytes 11-14). Device command 51 reads the state.
''' The program acknowledges reports with 41. An offline or unknown device keeps silent.
''' </summary>
Public Module Rf
    ''' <summary>485 address of the RF gateway, byte 0 of its packets.</summary>
    Public Const GatewayAddress As Byte = 1
    ''' <summary>RF round trip to a device, in ms (also keeps answers apart on the serial line).</summary>
    Private Const AirTime As Integer = 300

    ''' <summary>A wireless device the gateway knows: its identity and the state its commands change.</summary>
    Private Class RfDevice
        Public Type, Address As Byte, Model As String, OnNetwork, Online As Boolean, Quality As Byte
        ''' <summary>Switch: indicator bytes; parameters by mask bit. Card: sector, card. Curtain: state.</summary>
        Public Lights As Byte() = {0, 0}, Params(7) As Byte, Sector As Byte = &HA, Card As Byte = 1, Curtain As Byte
        ''' <summary>Thermostat: room and set temperature, valve, fan, mode, power, temperature difference.</summary>
        Public Room As Byte = 26, SetTemp As Byte = 24, Valve As Byte = 1, Fan, Mode As Byte, Power As Byte = 1, TempDiff As Byte = 9
        ''' <summary>Lock: when it last opened, wake time index, battery mV. Voice: the phrase it reports.</summary>
        Public OpenedAt As Date = Date.MinValue, Wake As Byte, Battery As Integer = 3100, Phrase As Byte() = {0, &HE, 1, 0}

        Public Sub New(type As Byte, address As Byte, model As String, onNetwork As Boolean, online As Boolean, quality As Byte)
            Me.Type = type : Me.Address = address : Me.Model = model : Me.OnNetwork = onNetwork : Me.Online = online : Me.Quality = quality
        End Sub
    End Class

    Private ReadOnly _devices As New List(Of RfDevice) From {
        New RfDevice(&H5, 1, "RF-CR-1808", True, True, 100),
        New RfDevice(&H7, 2, "RF-K9S-1608", True, True, 96),
        New RfDevice(&H8, 3, "RF_VC2006", True, True, 92),
        New RfDevice(&H9, 4, "RF_KP_WKA8T", True, True, 88) With {.Mode = 1},
        New RfDevice(&HA, 5, "RF_RL1705", True, True, 90),
        New RfDevice(&HB, 6, "RF_EC2012", False, True, 85),
        New RfDevice(&H7, 7, "RF_K9S", True, False, 0)}
    Private _network As Byte = 1
    Private ReadOnly _channels As Byte() = {11, 15, 20}
    Private _pairingUntil As Date = Date.MinValue

    Public Sub Register()
        PortDevices.Add(New PortDevice("RF", AddressOf IsPacket, AddressOf Answer))
        Typed("report") = New TypedCommand("report <cmd> <type> <addr> [data..]   an RF report (hex), e.g. report 51 05 01 00 01 = card inserted", AddressOf Report)
        Typed("rf") = New TypedCommand("rf                        the RF network and its devices' states", AddressOf ShowDevices)
    End Sub

    Public Function Packet(devType As Byte, devAddr As Byte, command As Byte, data As Byte()) As Byte()
        Dim bytes As Byte() = {GatewayAddress, devType, devAddr, CByte(0), CByte(data.Length), command}.Concat(data).ToArray()
        bytes(3) = SumCheck(bytes)
        Return bytes
    End Function

    ''' <summary>An RF packet: its data length and sum check agree.</summary>
    Public Function IsPacket(data As Byte()) As Boolean
        If data.Length < 6 OrElse data(4) <> data.Length - 6 Then Return False
        Dim copy As Byte() = data.ToArray()
        copy(3) = 0
        Return SumCheck(copy) = data(3)
    End Function

    Private Function Answer(port As Byte, request As Byte()) As Byte()
        Dim command As Byte = request(5)
        Dim data As Byte() = request.Skip(6).ToArray()
        If command = &H41 Then
            Log("rf ack", request, "report acknowledged")
            Return Nothing
        End If
        If request(1) = 0 AndAlso request(2) = 0 Then Return GatewayAnswer(port, command, data)
        Dim device As RfDevice = _devices.FirstOrDefault(Function(d) d.OnNetwork AndAlso d.Type = request(1) AndAlso d.Address = request(2))
        If device Is Nothing OrElse data.Length = 0 OrElse (command <> &H6 AndAlso command <> &H19) Then Return Nothing
        Thread.Sleep(AirTime)
        If command = &H6 AndAlso data(0) = &H6 Then Return Packet(device.Type, device.Address, &H16, {&H6, If(device.Online, device.Quality, CByte(0))})
        If Not device.Online Then Return Nothing
        Return DeviceAnswer(device, If(command = &H19, command, data(0)), If(command = &H19, data, data.Skip(1).ToArray()))
    End Function

    Private Function GatewayAnswer(port As Byte, command As Byte, data As Byte()) As Byte()
        Dim onNetwork As List(Of RfDevice) = _devices.Where(Function(d) d.OnNetwork).ToList()
        Select Case command
            Case &H3
                Dim online As Integer = onNetwork.Where(Function(d) d.Online).Count()
                Return Packet(0, 0, &H13, New Byte() {0, CByte(onNetwork.Count), CByte(online), _network}.Concat(_channels).ToArray())
            Case &H5
                Return Packet(0, 0, &H15, New Byte() {0}.Concat(onNetwork.SelectMany(Function(d) {d.Type, d.Address, If(d.Online, CByte(1), CByte(0))})).ToArray())
            Case &H7
                If data.Length = 0 OrElse data(0) = 0 Then Return Packet(0, 0, &H17, {1})
                _network = data(0)
                Return Packet(0, 0, &H17, {0})
            Case &H9
                If data.Length = 0 Then Return Nothing
                If data(0) = 1 OrElse (data(0) = 3 AndAlso Now < _pairingUntil) Then
                    _pairingUntil = Now.AddSeconds(150)
                    ReportWaitingDevices(port)
                ElseIf data(0) = 2 Then
                    _pairingUntil = Date.MinValue
                End If
                Console.WriteLine($"pairing {If(Now < _pairingUntil, "open until " & _pairingUntil.ToString("HH:mm:ss"), "closed")}")
                Return Packet(0, 0, &H19, {data(0)})
        End Select
        Return Nothing
    End Function

    ''' <summary>Each device waiting to pair reports 1A, after the gateway's answer and apart, and joins the network.</summary>
    Private Sub ReportWaitingDevices(port As Byte)
        Dim waiting As List(Of RfDevice) = _devices.Where(Function(d) Not d.OnNetwork AndAlso d.Online).ToList()
        Dim t As New Thread(
            Sub()
                For Each device As RfDevice In waiting
                    Thread.Sleep(500)
                    Dim data(21) As Byte
                    Array.Copy(Text.Encoding.UTF8.GetBytes(device.Model.PadRight(16)), data, 16)
                    data(21) = device.Address
                    device.OnNetwork = True
                    ReportAll(port, Packet(device.Type, device.Address, &H1A, data))
                Next
            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>A device's answer to device command cmd with its arguments, from the state the command leaves.</summary>
    Private Function DeviceAnswer(d As RfDevice, cmd As Byte, args As Byte()) As Byte()
        Select Case d.Type
            Case &H5
                If cmd <> &H19 Then Return Nothing
                If args.Length > 1 AndAlso args(0) = 1 Then d.Sector = args(1)
                Return Packet(d.Type, d.Address, &H16, {&H19, d.Sector, d.Card})
            Case &HB
                If cmd <> &H27 OrElse args.Length = 0 Then Return Nothing
                d.Curtain = args(0)
                Return Packet(d.Type, d.Address, &H16, New Byte() {&H27}.Concat(New Byte(12) {}).Concat({d.Curtain}).ToArray())
            Case &H7
                If cmd = &H23 AndAlso args.Length >= 2 Then d.Lights = args.Take(2).ToArray()
                If cmd = &H24 AndAlso args.Length >= 1 Then
                    For n As Integer = 0 To 7
                        If (args(0) >> n And 1) = 1 AndAlso n + 1 < args.Length Then d.Params(n) = args(n + 1)
                    Next
                    Console.WriteLine($"switch {d.Address}: mask {args(0):X2}; brightness {d.Params(0)}, fade {d.Params(2)}, delay {d.Params(3)}, local control {d.Params(4)}")
                End If
                If cmd <> &H23 AndAlso cmd <> &H24 AndAlso cmd <> &H51 Then Return Nothing
                Return Packet(d.Type, d.Address, &H51, {cmd, 6, d.Lights(0), d.Lights(1), 0})
            Case &H9
                If cmd = &H25 AndAlso args.Length >= 2 Then
                    d.SetTemp = CByte((args(1) And 3) << 3 Or args(0) >> 5)
                    d.Valve = CByte(args(1) >> 2 And 1) : d.Fan = CByte(args(1) >> 3 And 3) : d.Mode = CByte(args(1) >> 5 And 3) : d.Power = CByte(args(1) >> 7)
                End If
                If cmd = &H26 AndAlso args.Length >= 1 Then d.TempDiff = args(0)
                If cmd <> &H25 AndAlso cmd <> &H26 AndAlso cmd <> &H51 Then Return Nothing
                Dim state7 As Byte = CByte(d.Room And &H1F Or (d.SetTemp And 7) << 5)
                Dim state8 As Byte = CByte(d.SetTemp >> 3 Or d.Valve << 2 Or d.Fan << 3 Or d.Mode << 5 Or d.Power << 7)
                Return Packet(d.Type, d.Address, &H51, {cmd, state7, state8})
            Case &HA
                If cmd = &H28 Then d.OpenedAt = Now : d.Battery -= 5
                If cmd = &H29 AndAlso args.Length >= 1 Then d.Wake = args(0)
                If cmd <> &H28 AndAlso cmd <> &H29 AndAlso cmd <> &H51 Then Return Nothing
                Dim open As Boolean = (Now - d.OpenedAt).TotalSeconds < (2 << Math.Min(CInt(d.Wake), 4))
                Return Packet(d.Type, d.Address, &H51, {cmd, If(open, CByte(1), CByte(2)), CByte(d.Battery >> 8), CByte(d.Battery And &HFF)})
            Case &H8
                If cmd <> &H51 Then d.Phrase = New Byte() {cmd}.Concat(args).Concat(New Byte(3) {}).Take(4).ToArray()
                Return Packet(d.Type, d.Address, &H51, New Byte() {cmd, 0, 0, 0, 0}.Concat(d.Phrase).ToArray())
        End Select
        Return Nothing
    End Function

    Private Sub Report(words As String())
        Const usage As String = "report <cmd> <type> <addr> [data..]"
        Dim fields As Byte() = ParseHex(words)
        If fields Is Nothing OrElse fields.Length < 3 Then Throw New ArgumentException("usage: " & usage)
        ReportAll(1, Packet(fields(1), fields(2), fields(0), fields.Skip(3).ToArray()))
    End Sub

    Private Sub ShowDevices(words As String())
        Console.WriteLine($"network {_network}, channels {ToHex(_channels)}, pairing {If(Now < _pairingUntil, "open", "closed")}")
        For Each d As RfDevice In _devices
            Console.WriteLine($"  {d.Type:X2}/{d.Address} {d.Model,-12} {If(d.OnNetwork, "on network", "waiting to pair")}, {If(d.Online, "online", "offline")}, link {d.Quality}%")
        Next
    End Sub
End Module
