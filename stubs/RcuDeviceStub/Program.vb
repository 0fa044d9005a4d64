' RcuDeviceStub: a plain stand-in for the room control unit (RCU host) that the RCU program
' (001_RCU) talks to. It is not the device's firmware: it answers the frames the program sends as
' the program's decoders expect, computing each answer from the request, and sends the device
' reports that the user types on its standard input.
'
'   mono RcuDeviceStub.exe [udp-port] [serial-name] [device-end]
'
' udp-port (3341, the program's default remote port NudRemotePort): UDP is received on 127.0.0.1.
' serial-name (/dev/ttyUSB91): the program's end of the serial line, a name Mono's
' SerialPort.GetPortNames lists; device-end (/tmp/rcu-device): the stand-in's end. The stand-in
' links the pair itself with socat (as root, for /dev), replacing links of those names, and
' ends socat when it quits.
Imports System.IO
Imports System.Threading

Public Module Program
    Private _socat As Process

    Public Sub Main(args As String())
        Dim udpPort As Integer = If(args.Length > 0, CInt(args(0)), 3341)
        Dim serialName As String = If(args.Length > 1, args(1), "/dev/ttyUSB91")
        Dim deviceEnd As String = If(args.Length > 2, args(2), "/tmp/rcu-device")

        Dispatcher.Register()

        Dim udp As New UdpLink(udpPort)
        Links.Add(udp)
        Start(AddressOf udp.Run)
        Console.WriteLine($"UDP on 127.0.0.1:{udpPort}")

        Try
            LinkSerialPair(serialName, deviceEnd)
            Dim serial As New SerialLink(deviceEnd)
            Links.Add(serial)
            Start(AddressOf serial.Run)
            Console.WriteLine($"serial line: the program opens {serialName}, the stand-in {deviceEnd}")
        Catch ex As Exception
            StopSocat()
            Console.WriteLine($"no serial line ({ex.Message}); UDP only")
        End Try
        AddHandler Console.CancelKeyPress, Sub() StopSocat()

        Console.WriteLine("type help for the commands")
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then Thread.Sleep(Timeout.Infinite)   ' no input (started in the background): keep serving
            If line.Trim().Equals("quit", StringComparison.OrdinalIgnoreCase) Then Exit Do
            TypedLine(line)
        Loop
        StopSocat()
        Environment.Exit(0)
    End Sub

    Private Sub Start(run As ThreadStart)
        Dim t As New Thread(run) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>A socat pseudo-terminal pair linked under both names, started here and stopped on quit.</summary>
    Private Sub LinkSerialPair(serialName As String, deviceEnd As String)
        _socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={serialName} pty,raw,echo=0,link={deviceEnd}") With {.UseShellExecute = False})
        For i As Integer = 1 To 50
            Thread.Sleep(100)   ' first: links of an earlier run may still stand until socat replaces them
            If Not _socat.HasExited AndAlso File.Exists(deviceEnd) AndAlso File.Exists(serialName) Then Return
        Next
        Throw New IOException($"socat made no {deviceEnd}")
    End Sub

    ''' <summary>Ends socat with TERM (not Process.Kill's KILL), so that it removes its links.</summary>
    Private Sub StopSocat()
        If _socat IsNot Nothing AndAlso Not _socat.HasExited Then Process.Start("kill", _socat.Id.ToString()).WaitForExit()
    End Sub
End Module
