' RF frames of the room control unit stand-in: the RF gateway and its wireless devices behind a host port.

''' <summary>
''' RF packets (FrmRFFunction.2.vb FillRFGatewayDataPackage, decoded by FrmRCU.2.vb AnalyRFData):
''' 485 address, device type, device address, sum check, data length, command, data. The sum check
''' is the low byte of the sum of all bytes, taken while the check byte is 0. The gateway's answers
''' to the program's RF commands are still to be written (issue 7): until then the host reports a
''' pass-through timeout. Device reports are typed (report).
''' </summary>
Public Module Rf
    ''' <summary>485 address of the RF gateway, byte 0 of its packets.</summary>
    Public Const GatewayAddress As Byte = 1

    Public Sub Register()
        PortDevices.Add(New PortDevice("RF", AddressOf IsPacket, AddressOf Answer))
        Typed("report") = New TypedCommand("report <cmd> <type> <addr> [data..]   an RF report (hex), e.g. report 51 05 01 01 = card inserted", AddressOf Report)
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
        Return Nothing
    End Function

    Private Sub Report(words As String())
        Const usage As String = "report <cmd> <type> <addr> [data..]"
        Dim fields As Byte() = ParseHex(words)
        If fields Is Nothing OrElse fields.Length < 3 Then Throw New ArgumentException("usage: " & usage)
        ReportAll(1, Packet(fields(1), fields(2), fields(0), fields.Skip(3).ToArray()))
    End Sub
End Module
