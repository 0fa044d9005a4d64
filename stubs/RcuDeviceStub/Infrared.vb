' Infrared frames of the room control unit stand-in: the infrared module behind a host port, and the infrared decoder's captures.

''' <summary>
''' Infrared frames: 55 55 EE, length (the bytes from it to the CRC, CRC included), 04, command,
''' address, data, CRC16/MODBUS of the bytes from the length on (FrmInfraredFunction.TvPageAndFileEntry.vb
''' FillInfraredPackage). The module answers with a frame of the same command and address, laid out
''' as the program's decoders read it (FrmRCU.SetupAndSerialLink.vb from the frame's start, FrmRCU.UdpLinkAndFraming.vb and .LogAndDecodePage.vb 17 bytes on
''' in the host's 71 report): data byte 0 is at frame byte 7.
''' A3 search / firmware query (content 1 air, 2 TV, 0 firmware): content, the firmware version (3 bytes).
''' A6 download enquiry (kind 1 air, 2 TV, block count, length high, low): kind, status 0 ready, 2 refused.
''' A7 burn block (kind, block number from 1, bytes): kind, block number, status 1 kept, 2 refused; the
''' blocks of the announced download are joined and kept as the packet of that kind after the last one.
''' A damaged frame (bad CRC, or one the user drops with irdrop) gets no answer: the program resends.
''' A4 export (kind, block number): kind, block number, block count, that block of the kept packet
''' (BlockSize bytes a block; no bytes when there is none).
''' 01 air-conditioner key (01 power, 02 warmer, 03 cooler, 04 fan, 05 mode): 1 received, power 0/1.
''' 02 TV key: 1 received.
''' </summary>
Public Module Infrared
    Public ReadOnly Head As Byte() = {&H55, &H55, &HEE}
    ''' <summary>Command byte of a decoded-code report of the decoder (the stand-in's own choice: no file names one).</summary>
    Public Const CaptureCommand As Byte = &HA8
    ''' <summary>Bytes of the kept packet in one export answer (the size of the program's burn blocks).</summary>
    Public Const BlockSize As Integer = 128

    ''' <summary>The module's firmware version: major (the number the program compares), minor, patch.</summary>
    Private _firmware As Byte() = {12, 1, 0}
    ''' <summary>Packets burned into the module, by kind (1 air conditioner, 2 TV).</summary>
    Private ReadOnly _packets As New Dictionary(Of Byte, Byte())
    ''' <summary>The download the last enquiry announced: kind, block count, length; the blocks kept so far.</summary>
    Private _kind As Byte, _blocks As Integer, _length As Integer
    Private _received As List(Of Byte)
    Private _nextBlock As Integer
    ''' <summary>Burn blocks still to drop as damaged (irdrop).</summary>
    Private _drop As Integer
    ''' <summary>The air conditioner the keys drive: power, temperature (16-30), fan (低 中 高 自动), mode (冷 热 送风).</summary>
    Private _airOn As Boolean, _airDegree As Integer = 19, _airFan As Integer, _airMode As Integer

    Public Sub Register()
        PortDevices.Add(New PortDevice("infrared", AddressOf IsFrame, AddressOf Answer))
        Typed("capture") = New TypedCommand("capture <hex..>           the infrared decoder reports a code (红外解码 page)", AddressOf Capture)
        Typed("irdrop") = New TypedCommand("irdrop <n>                the next n infrared burn blocks arrive damaged (no answer)", Sub(w) _drop = CInt(w(0)))
        Typed("irversion") = New TypedCommand("irversion <a> <b> <c>     the infrared module's firmware version (12 1 0)", Sub(w) _firmware = w.Take(3).Select(Function(x) CByte(x)).ToArray())
        Typed("irpackets") = New TypedCommand("irpackets                 the packets burned into the infrared module", AddressOf ShowPackets)
    End Sub

    Public Function IsFrame(data As Byte()) As Boolean
        Return data.Length >= 3 AndAlso data.Take(3).SequenceEqual(Head)
    End Function

    ''' <summary>An infrared frame as the module sends it.</summary>
    Public Function Frame(command As Byte, address As Byte, data As Byte()) As Byte()
        Dim body As New List(Of Byte) From {CByte(data.Length + 6), &H4, command, address}
        body.AddRange(data)
        body.AddRange(Crc16(body, body.Count))
        Return Head.Concat(body).ToArray()
    End Function

    Private Function Answer(port As Byte, request As Byte()) As Byte()
        Dim crc As Byte() = If(request.Length >= 9, Crc16(request.Skip(3).ToArray(), request.Length - 5), Nothing)
        If crc Is Nothing OrElse request(3) <> request.Length - 3 OrElse crc(0) <> request(request.Length - 2) OrElse crc(1) <> request(request.Length - 1) Then
            Log("ir drop", request, "damaged infrared frame: no answer")
            Return Nothing
        End If
        Dim command As Byte = request(5), address As Byte = request(6)
        Dim data As Byte() = request.Skip(7).Take(request.Length - 9).ToArray()
        If data.Length < If(command = &HA7 OrElse command = &HA4, 2, 1) Then Return Nothing
        Select Case command
            Case &HA3
                Return Frame(command, address, New Byte() {data(0)}.Concat(_firmware).ToArray())
            Case &HA6
                Return Frame(command, address, {data(0), Enquiry(data)})
            Case &HA7
                If _drop > 0 Then
                    _drop -= 1
                    Log("ir drop", request, "burn block dropped as damaged (irdrop): no answer")
                    Return Nothing
                End If
                Return Frame(command, address, {data(0), data(1), Block(data)})
            Case &HA4
                Return Frame(command, address, Export(data))
            Case &H1
                Return Frame(command, address, {1, AirKey(data(0))})
            Case &H2
                Console.WriteLine($"TV key {data(0):X2}")
                Return Frame(command, address, {CByte(1)})
        End Select
        Return Nothing
    End Function

    ''' <summary>A6: ready (0) when the kind is known and the block count fits the length; refused (2) otherwise.</summary>
    Private Function Enquiry(data As Byte()) As Byte
        If data.Length < 4 Then Return 2
        Dim length As Integer = data(2) * 256 + data(3)
        If (data(0) <> 1 AndAlso data(0) <> 2) OrElse length = 0 OrElse data(1) <> (length + BlockSize - 1) \ BlockSize Then Return 2
        _kind = data(0) : _blocks = data(1) : _length = length
        _received = New List(Of Byte) : _nextBlock = 1
        Console.WriteLine($"infrared download of kind {_kind}: {_blocks} blocks, {_length} bytes")
        Return 0
    End Function

    ''' <summary>
    ''' A7: the next block is kept (1); the block before it again (its answer was lost) is answered
    ''' again (1); any other block, or one that overruns the announced length, is refused (2).
    ''' </summary>
    Private Function Block(data As Byte()) As Byte
        If _received Is Nothing OrElse data.Length < 3 OrElse data(0) <> _kind Then Return 2
        Dim number As Integer = data(1)
        If number = _nextBlock - 1 Then Return 1
        If number <> _nextBlock OrElse _received.Count + data.Length - 2 > _length Then Return 2
        _received.AddRange(data.Skip(2))
        _nextBlock += 1
        If number = _blocks Then
            If _received.Count <> _length Then Return 2
            _packets(_kind) = _received.ToArray()
            Console.WriteLine($"infrared packet of kind {_kind} burned: {_length} bytes")
            _received = Nothing
        End If
        Return 1
    End Function

    ''' <summary>A4: kind, block number, block count of the kept packet, and that block.</summary>
    Private Function Export(data As Byte()) As Byte()
        Dim kept As Byte() = Nothing
        If Not _packets.TryGetValue(data(0), kept) Then kept = {}
        Dim count As Integer = (kept.Length + BlockSize - 1) \ BlockSize
        Dim block As Byte() = kept.Skip((data(1) - 1) * BlockSize).Take(If(data(1) >= 1, BlockSize, 0)).ToArray()
        Return New Byte() {data(0), data(1), CByte(Math.Min(count, 255))}.Concat(block).ToArray()
    End Function

    ''' <summary>01: the key changes the air conditioner's state; the answer gives its power.</summary>
    Private Function AirKey(key As Byte) As Byte
        Select Case key
            Case 1 : _airOn = Not _airOn
            Case 2 : If _airOn Then _airDegree = Math.Min(_airDegree + 1, 30)
            Case 3 : If _airOn Then _airDegree = Math.Max(_airDegree - 1, 16)
            Case 4 : If _airOn Then _airFan = (_airFan + 1) Mod 4
            Case 5 : If _airOn Then _airMode = (_airMode + 1) Mod 3
        End Select
        Dim fans As String() = {"低", "中", "高", "自动"}, modes As String() = {"冷", "热", "送风"}
        Console.WriteLine($"air conditioner: {If(_airOn, "on", "off")}, {_airDegree} ℃, fan {fans(_airFan)}, mode {modes(_airMode)}")
        Return If(_airOn, CByte(1), CByte(0))
    End Function

    Private Sub ShowPackets(words As String())
        For Each kept In _packets
            Console.WriteLine($"kind {kept.Key}: {kept.Value.Length} bytes: {ToHex(kept.Value.Take(16))}{If(kept.Value.Length > 16, " ...", "")}")
        Next
    End Sub

    ''' <summary>
    ''' The decoder's report of a code: the host's 71 report (17 bytes) around 55 55 EE, length, 04,
    ''' command, address 01, status 00 (8 bytes) and the code, closed by the host frame's CRC, on every
    ''' link. The 红外解码 page keeps the bytes between the first 25 and the last 2.
    ''' </summary>
    Private Sub Capture(words As String())
        Dim code As Byte() = HexArgs(words, "capture <hex..>")
        Dim report As Byte() = Head.Concat({CByte(code.Length + 7), &H4, CaptureCommand, &H1, &H0}).Concat(code).ToArray()
        For Each link As Link In Links
            link.Send(HostFrame(HeadC1F, Base.Report71(1, report)))
        Next
    End Sub
End Module
