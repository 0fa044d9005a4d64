' Infrared frames of the room control unit stand-in: the infrared module behind a host port, and the infrared decoder's captures.

''' <summary>
''' Infrared frames: 55 55 EE, length (the bytes from it to the CRC, CRC included), 04, command,
''' address, data, CRC16/MODBUS of the bytes from the length on (FrmInfraredFunction.2.vb
''' FillInfraredPackage). Commands the program sends: A3 search, A6 download enquiry, A7 burn
''' block, 01/02 air-conditioner and TV keys. This module accepts them; its answers are still to be
''' written (issue 6), so until then the host reports a pass-through timeout.
''' </summary>
Public Module Infrared
    Public ReadOnly Head As Byte() = {&H55, &H55, &HEE}
    ''' <summary>Command byte of a decoded-code report of the decoder (the stand-in's own choice: no file names one).</summary>
    Public Const CaptureCommand As Byte = &HA8

    Public Sub Register()
        PortDevices.Add(New PortDevice("infrared", AddressOf IsFrame, AddressOf Answer))
        Typed("capture") = New TypedCommand("capture <hex..>           the infrared decoder reports a code (红外解码 page)", AddressOf Capture)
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
        Return Nothing
    End Function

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
