' The two ways from the room control unit stand-in to the program: UDP on 127.0.0.1 and the serial line.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>A way to the program, on which the host's replies and its devices' reports go out.</summary>
Public MustInherit Class Link
    Public MustOverride ReadOnly Property Name As String

    ''' <summary>Sends bytes as they are.</summary>
    Public MustOverride Sub Send(data As Byte())

    ''' <summary>A reply of the host itself (command 70): only the UDP link carries them.</summary>
    Public Overridable Sub HostReply(body As Byte())
    End Sub

    ''' <summary>What a device on host port <paramref name="port"/> sends to the program.</summary>
    Public MustOverride Sub Report(port As Byte, data As Byte())

    ''' <summary>Takes the host frames out of received bytes and hands each to the dispatcher.</summary>
    Protected Sub Received(buffer As List(Of Byte))
        Dim frame As Byte() = Nothing
        Do While TakeHostFrame(buffer, frame)
            Log(Name & " in", frame)
            Dispatcher.HostFrameIn(frame, Me)
        Loop
    End Sub
End Class

''' <summary>
''' UDP on 127.0.0.1: host frames in; replies and reports (0x70, 0x71 host frames, with the head of
''' the program's last frame, C1F or C1P) go back to the address the last frame came from.
''' </summary>
Public Class UdpLink
    Inherits Link

    Private ReadOnly _socket As UdpClient
    Private _peer As IPEndPoint
    Private _head As Byte() = HeadC1F

    Public Sub New(port As Integer)
        _socket = New UdpClient(New IPEndPoint(IPAddress.Loopback, port))
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "udp"
        End Get
    End Property

    Public Sub Run()
        Do
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            Dim data As Byte()
            Try
                data = _socket.Receive(from)
            Catch ex As SocketException
                Continue Do    ' e.g. the program's port closed after our last send
            End Try
            _peer = from
            If data.Length >= 2 AndAlso data(0) = HeadC1P(0) Then _head = If(data(1) = HeadC1P(1), HeadC1P, HeadC1F)
            Dim buffer As New List(Of Byte)(data)
            Received(buffer)
            If buffer.Count > 0 Then Log("drop", buffer, "short frame")
        Loop
    End Sub

    Public Overrides Sub Send(data As Byte())
        If _peer Is Nothing Then Return
        Log("udp out", data)
        _socket.Send(data, data.Length, _peer)
    End Sub

    Public Overrides Sub HostReply(body As Byte())
        Send(HostFrame(_head, body))
    End Sub

    Public Overrides Sub Report(port As Byte, data As Byte())
        Send(HostFrame(_head, Base.Report71(port, data)))
    End Sub
End Class

''' <summary>
''' The device's end of the socat pseudo-terminal pair (raw, no echo), read and written as a file:
''' host frames in (the program sends its pass-through frames here as over UDP); the devices' frames
''' go out as they are, unframed.
''' </summary>
Public Class SerialLink
    Inherits Link

    Private ReadOnly _port As FileStream

    Public Sub New(path As String)
        _port = New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "serial"
        End Get
    End Property

    Public Sub Run()
        Dim buffer As New List(Of Byte)
        Dim chunk(1023) As Byte
        Do
            Dim count As Integer = _port.Read(chunk, 0, chunk.Length)
            buffer.AddRange(chunk.Take(count))
            Received(buffer)
        Loop
    End Sub

    Public Overrides Sub Send(data As Byte())
        Log("serial out", data)
        _port.Write(data, 0, data.Length)
        _port.Flush()
    End Sub

    Public Overrides Sub Report(port As Byte, data As Byte())
        Send(data)
    End Sub
End Class
