' Wraps a TcpClient that sends UTF-8 text and reads back a reply ending in CRLF. The host and port
' are fixed at construction. Open connects synchronously and must come before WriteJsonString or
' ReadJsonString. Open and Close are skipped when the connection is already in the requested
' state.
Imports System.Net.Sockets

Namespace Service
Public Class AutsTcpClient
    Implements IDisposable

    Dim _tcpClient As TcpClient
    Dim _tcpOpen As Boolean

    ReadOnly _hostName As String
    ReadOnly _hostPort As Integer


    Public ReadOnly Property IsOpen As Boolean
        Get
            Return _tcpOpen
        End Get
    End Property

    Public Sub New(hostName As String, port As Integer)
        _hostName = hostName
        _hostPort = port
        _tcpOpen = False
    End Sub

    Public Sub Open()
        If _tcpOpen Then Return
        _tcpClient = New TcpClient(_hostName, _hostPort)
        _tcpOpen = True
    End Sub

    Public Sub Close()
        If Not _tcpOpen Then Return
        _tcpClient.Close()
        _tcpClient.Dispose()
        _tcpOpen = False
    End Sub

    Public Sub WriteJsonString(jsonString As String)
        Dim bytes = Text.Encoding.UTF8.GetBytes(jsonString)
        _tcpClient.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' Polls Available until the text ends with vbCrLf or the timeout passes, measured from the
    ''' call: 1000 ms by default. On timeout it returns whatever arrived, which may be empty or
    ''' partial.
    ''' </summary>
    Public Function ReadJsonString(Optional timeout As Integer = 1000) As String
        Dim respBuilder As New System.Text.StringBuilder()
        Dim readTime = Now
        ' One decoder is used for all chunks, so a multi-byte character split across two reads
        ' still decodes correctly.
        Dim decoder = Text.Encoding.UTF8.GetDecoder()

        Do While (Now - readTime).TotalMilliseconds < timeout
            If _tcpClient.Available > 0 Then
                Dim recvLen = _tcpClient.Available
                Dim bytes(recvLen - 1) As Byte
                Dim readLen = _tcpClient.GetStream().Read(bytes, 0, recvLen)
                Dim chars(decoder.GetCharCount(bytes, 0, readLen) - 1) As Char
                decoder.GetChars(bytes, 0, readLen, chars, 0)
                respBuilder.Append(chars)
                If respBuilder.ToString().EndsWith(vbCrLf) Then Exit Do
            End If
        Loop

        Return respBuilder.ToString()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If IsOpen Then Close()
    End Sub
End Class
End Namespace
