' Checks and framing shared by every frame family of the room control unit stand-in.
Imports System.Text

''' <summary>
''' The host frame the program and the room control unit exchange (FrmRCU.FillSendDataPacket and
''' ReceivingDataProcessing): head AA 55 (C1F) or AA 66 (C1P), the whole frame's length low byte
''' first, the system id 52 43 55 31, the body (command first), then CRC16/MODBUS of everything
''' before it, low byte first. Also the RF sum check and hex text helpers.
''' </summary>
Public Module Frames
    Public ReadOnly HeadC1F As Byte() = {&HAA, &H55}
    Public ReadOnly HeadC1P As Byte() = {&HAA, &H66}
    Public ReadOnly SystemId As Byte() = {&H52, &H43, &H55, &H31}

    ''' <summary>Smallest host frame: head, length, system id, command and CRC.</summary>
    Public Const MinHostFrame As Integer = 11

    ''' <summary>CRC16/MODBUS (start FFFF, reflected polynomial A001) of the first count bytes, low byte first.</summary>
    Public Function Crc16(data As IList(Of Byte), count As Integer) As Byte()
        Dim crc As Integer = &HFFFF
        For i As Integer = 0 To count - 1
            crc = crc Xor data(i)
            For j As Integer = 0 To 7
                crc = If((crc And 1) = 0, crc >> 1, (crc >> 1) Xor &HA001)
            Next
        Next
        Return New Byte() {CByte(crc And &HFF), CByte(crc >> 8)}
    End Function

    ''' <summary>Sum check of RF packets: the low 8 bits of the sum of all bytes.</summary>
    Public Function SumCheck(data As IEnumerable(Of Byte)) As Byte
        Return CByte(data.Sum(Function(b) CInt(b)) Mod 256)
    End Function

    ''' <summary>Builds a host frame around body (command first).</summary>
    Public Function HostFrame(head As Byte(), body As IEnumerable(Of Byte)) As Byte()
        Dim frame As New List(Of Byte)(head)
        Dim length As Integer = head.Length + 2 + SystemId.Length + body.Count + 2
        frame.Add(CByte(length And &HFF))
        frame.Add(CByte(length >> 8))
        frame.AddRange(SystemId)
        frame.AddRange(body)
        frame.AddRange(Crc16(frame, frame.Count))
        Return frame.ToArray()
    End Function

    ''' <summary>
    ''' Takes the first whole host frame off the front of buffer. Bytes before a head, and a frame
    ''' with a wrong system id or CRC, are dropped and logged. False while no whole frame is there.
    ''' </summary>
    Public Function TakeHostFrame(buffer As List(Of Byte), ByRef frame As Byte()) As Boolean
        Do
            Dim start As Integer = FindHead(buffer)
            If start <> 0 Then
                If start < 0 Then start = Math.Max(buffer.Count - 1, 0)
                If start > 0 Then Log("drop", buffer.GetRange(0, start).ToArray(), "no frame head")
                buffer.RemoveRange(0, start)
            End If
            If buffer.Count < 4 Then Return False
            Dim length As Integer = buffer(2) + buffer(3) * 256
            If length < MinHostFrame Then
                Log("drop", buffer.GetRange(0, 4).ToArray(), "frame length too small")
                buffer.RemoveRange(0, 2)
                Continue Do
            End If
            If buffer.Count < length Then Return False
            frame = buffer.GetRange(0, length).ToArray()
            buffer.RemoveRange(0, length)
            Dim crc As Byte() = Crc16(frame, length - 2)
            If Not frame.Skip(4).Take(4).SequenceEqual(SystemId) Then
                Log("drop", frame, "wrong system id")
            ElseIf crc(0) <> frame(length - 2) OrElse crc(1) <> frame(length - 1) Then
                Log("drop", frame, "bad CRC16")
            Else
                Return True
            End If
        Loop
    End Function

    Private Function FindHead(buffer As List(Of Byte)) As Integer
        For i As Integer = 0 To buffer.Count - 2
            If buffer(i) = &HAA AndAlso (buffer(i + 1) = &H55 OrElse buffer(i + 1) = &H66) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Hex words such as "AA", "0x55" or "01,02" to bytes; Nothing when a word is not hex.</summary>
    Public Function ParseHex(words As IEnumerable(Of String)) As Byte()
        Dim data As New List(Of Byte)
        For Each word As String In words
            For Each part As String In word.Split(","c)
                Dim text As String = part.Trim()
                If text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then text = text.Substring(2)
                If text = "" Then Continue For
                Dim value As Byte
                If Not Byte.TryParse(text, Globalization.NumberStyles.HexNumber, Nothing, value) Then Return Nothing
                data.Add(value)
            Next
        Next
        Return data.ToArray()
    End Function

    Public Function ToHex(data As IEnumerable(Of Byte)) As String
        Return String.Join(" ", data.Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>One line on the console: direction or action, the bytes, and a note.</summary>
    Public Sub Log(what As String, data As IEnumerable(Of Byte), Optional note As String = "")
        Console.WriteLine($"{Now:HH:mm:ss.fff} {what,-10} {ToHex(data)}{If(note = "", "", "   (" & note & ")")}")
    End Sub
End Module
