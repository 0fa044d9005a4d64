' Routes what the program sends and what the user types to the frame families of the stand-in.

''' <summary>A device on one of the host's ports, asked about data the program passes through.</summary>
Public Class PortDevice
    Public ReadOnly Name As String
    ''' <summary>True when data is a frame of this device's family.</summary>
    Public ReadOnly Accepts As Func(Of Byte(), Boolean)
    ''' <summary>The device's answer to an accepted frame (port, data), or Nothing when it keeps silent.</summary>
    Public ReadOnly Answer As Func(Of Byte, Byte(), Byte())

    Public Sub New(name As String, accepts As Func(Of Byte(), Boolean), answer As Func(Of Byte, Byte(), Byte()))
        Me.Name = name
        Me.Accepts = accepts
        Me.Answer = answer
    End Sub
End Class

''' <summary>A command typed on the stand-in's standard input: its help line and what it does with the words after it.</summary>
Public Class TypedCommand
    Public ReadOnly Help As String
    Public ReadOnly Run As Action(Of String())

    Public Sub New(help As String, run As Action(Of String()))
        Me.Help = help
        Me.Run = run
    End Sub
End Class

''' <summary>
''' Tables filled by the frame families, one file each (Base.vb, Infrared.vb, Rf.vb, Rs485.vb), in
''' their Register: host commands by command byte, the devices on the host's ports, typed commands.
''' </summary>
Public Module Dispatcher
    ''' <summary>Host commands by command byte (byte 8 of a host frame).</summary>
    Public ReadOnly HostCommands As New Dictionary(Of Byte, Action(Of Byte(), Link))
    ''' <summary>Devices behind the host's ports, asked in this order.</summary>
    Public ReadOnly PortDevices As New List(Of PortDevice)
    Public ReadOnly Typed As New Dictionary(Of String, TypedCommand)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>The open links to the program.</summary>
    Public ReadOnly Links As New List(Of Link)

    Public Sub Register()
        Base.Register()
        Infrared.Register()
        Rf.Register()
        Rs485.Register()
    End Sub

    Public Sub HostFrameIn(frame As Byte(), link As Link)
        Dim handler As Action(Of Byte(), Link) = Nothing
        If HostCommands.TryGetValue(frame(8), handler) Then
            handler(frame, link)
        Else
            Log("ignored", frame, "unknown host command")
        End If
    End Sub

    ''' <summary>
    ''' The answer to data passed through port: from the first device whose family the data is;
    ''' data of no family comes back as it went out (the port is looped back).
    ''' </summary>
    Public Function AskPortDevice(port As Byte, data As Byte()) As Byte()
        For Each device As PortDevice In PortDevices
            If device.Accepts(data) Then Return device.Answer(port, data)
        Next
        Return data
    End Function

    ''' <summary>Sends what a device on port says to every link (see Link.Report).</summary>
    Public Sub ReportAll(port As Byte, data As Byte())
        For Each link As Link In Links
            link.Report(port, data)
        Next
    End Sub

    Public Sub TypedLine(line As String)
        Dim words As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If words.Length = 0 Then Return
        Dim command As TypedCommand = Nothing
        If Typed.TryGetValue(words(0), command) Then
            Try
                command.Run(words.Skip(1).ToArray())
            Catch ex As Exception
                Console.WriteLine($"{words(0)}: {ex.Message}")
            End Try
        Else
            Console.WriteLine("commands:")
            For Each c As TypedCommand In Typed.Values
                Console.WriteLine("  " & c.Help)
            Next
        End If
    End Sub

    ''' <summary>Bytes of hex words, or an error naming the command's form.</summary>
    Public Function HexArgs(words As IEnumerable(Of String), usage As String) As Byte()
        Dim data As Byte() = ParseHex(words)
        If data Is Nothing OrElse data.Length = 0 Then Throw New ArgumentException("usage: " & usage)
        Return data
    End Function
End Module
