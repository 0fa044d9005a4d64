' Plain stand-in for the test fixture (the TELROLIX HW03 box that a station talks to over a serial
' line), written for this project from what TestComportTask and the command executors send and
' expect. It is not the real device. It sits on one end of a socat pseudo-terminal pair; the module
' finds the other end by its *IDN? scan (see README.md).
'
' Lines are "sender:receiver:command:param1:param2..." ending in CR LF; the fixture is address 01,
' the station 00. It answers:
'   *IDN?                 -> *IDN?:TELROLIX-HW03-REV10A
'   TEST_STATUS:s         -> TEST_STATUS:s (and holds s)
'   KEY_EVENT:TRUE        -> nothing (the station's acknowledgement of a key)
'   WRITE:name:value...   -> nothing; keeps value under name (TELROLIX_Write_Text reads no reply)
'   READ:name             -> READ:value held under name (TELROLIX_WR_Text_String/_Integer/_Double)
'   BYTES:name            -> BYTES:one param per field of the value, each as hex bytes: a whole
'                            number 0-65535 as two bytes high first ("1000" -> "03 E8"), other
'                            text as its UTF-8 bytes (TELROLIX_WR_Text_Bytes)
' READ of a name never held answers with no params; BYTES of it, and other commands, get no answer.
' On its console, a line start, yes or no sends KEY_EVENT for that key, and a line name=value
' sets what the fixture holds under name (a reading of the unit under test, say volt=5.02).
Module Program
    Private ReadOnly Store As New Concurrent.ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private _out As FileStream

    Sub Main(args As String())
        Dim portPath = If(args.Length > 0, args(0), "/tmp/fixture")
        _out = New FileStream(portPath, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        Console.WriteLine($"FixtureStub on {portPath}: type start, yes or no to press a key, name=value to hold a value")
        Dim reader As New Threading.Thread(Sub() ReadLoop(portPath)) With {.IsBackground = True}
        reader.Start()
        Dim line As String = Console.ReadLine()
        Do Until line Is Nothing
            Dim pair = line.Split({"="c}, 2)
            If pair.Length = 2 Then
                Store(pair(0).Trim()) = pair(1).Trim()
            ElseIf line.Trim() <> "" Then
                SendKey(line.Trim())
            End If
            line = Console.ReadLine()
        Loop
        ' With stdin closed (run in the background) the fixture keeps answering until killed.
        reader.Join()
    End Sub

    Private Sub SendKey(key As String)
        Send("KEY_EVENT", {key.ToUpper()})
    End Sub

    Private Sub Send(command As String, params As IEnumerable(Of String))
        Dim frame = String.Join(":", {"01", "00", command}.Concat(params)) & vbCrLf
        Console.WriteLine($"sent     {frame.TrimEnd()}")
        Dim bytes = Text.Encoding.UTF8.GetBytes(frame)
        SyncLock _out
            _out.Write(bytes, 0, bytes.Length)
            _out.Flush()
        End SyncLock
    End Sub

    Private Sub ReadLoop(portPath As String)
        Using reader As New StreamReader(New FileStream(portPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Dim line As String = reader.ReadLine()
            Do Until line Is Nothing
                line = line.Trim()
                If line <> "" Then
                    Console.WriteLine($"received {line}")
                    Answer(line.Split(":"c))
                End If
                line = reader.ReadLine()
            Loop
        End Using
    End Sub

    Private Sub Answer(fields As String())
        If fields.Length < 3 OrElse fields(1) <> "01" Then Return
        Dim params = fields.Skip(3).ToArray()
        Dim command = fields(2).ToUpper()
        Select Case command
            Case "*IDN?"
                Send(command, {"TELROLIX-HW03-REV10A"})
            Case "TEST_STATUS"
                Store("TEST_STATUS") = String.Join(":", params)
                Send(command, params)
            Case "WRITE"
                If params.Length > 0 Then Store(params(0)) = String.Join(":", params.Skip(1))
            Case "READ", "BYTES"
                Dim value As String = Nothing
                If params.Length = 0 OrElse Not Store.TryGetValue(params(0), value) Then
                    If command = "READ" Then Send(command, {})
                ElseIf command = "READ" Then
                    Send(command, {value})
                Else
                    Send(command, value.Split(":"c).Select(AddressOf ToHexBytes))
                End If
        End Select
    End Sub

    Private Function ToHexBytes(field As String) As String
        Dim number As Integer
        Dim bytes As Byte() = If(Integer.TryParse(field, number) AndAlso number >= 0 AndAlso number <= &HFFFF,
            {CByte(number >> 8), CByte(number And &HFF)}, Text.Encoding.UTF8.GetBytes(field))
        Return String.Join(" ", bytes.Select(Function(b) b.ToString("X2")))
    End Function
End Module
