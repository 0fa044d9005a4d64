Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The UDP and serial links of FrmRCU, driven through its own buttons and receive code: the test
''' plays the room control unit, on a loopback UDP socket of its own or on one end of a socat
''' pseudo-terminal pair (socat, and under Mono stubs/mono-pty-serial.config as ~/.mono/config, are needed).
''' </summary>
Public Class FrmRCULinkTests

    ''' <summary>UDP: Read and its status reply, pass-through and its 0x71 report on the 端口1 page, C1P heads.</summary>
    <Fact>
    Public Sub UdpLinkShowsTheHostsModeAndThePortData()
        Using peer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0)), kept As New SettingsKept()
            Dim form As New FrmRCU()
            Try
                ConnectUdp(form, peer, "C1P")
                peer.Client.ReceiveTimeout = 5000

                form.BtnRead.PerformClick()
                Dim from As IPEndPoint = Nothing
                Dim request As Byte() = ReceiveCommand(peer, &H1, from)
                Assert.Equal(New Byte() {&HAA, &H66}, request.Take(2).ToArray())
                form.NudTimeOut1.Value = form.NudTimeOut1.Maximum    ' the largest timeout the control takes fits the frame's byte
                form.BtnSet.PerformClick()
                Assert.Equal(&HFF, ReceiveCommand(peer, &H2, from)(11))
                Answer(peer, Reply(form, {&H70, 0, 0, 0, 0, 0, 1, 1, 3}), from)
                Assert.True(Pump(Function() form.RdoStatus.Text.StartsWith("监控模式")), form.RtxRecord.Text)

                ' A token the program refuses sends nothing
                Using user As New UserAtDialogs()
                    form.TxtSendSerialApp.Text = "ZZ 01"
                    form.BtnSend.PerformClick()
                    Assert.Equal("数据输入格式有误", user.Messages.Single())
                End Using
                ' Plain data that starts with 55 and has A3 at the infrared command's place; extra spaces add no bytes
                form.TxtSendSerialApp.Text = "55 00 00 00 00 A3 01  02 03 "
                form.BtnSend.PerformClick()
                request = ReceiveCommand(peer, &H3, from)
                Dim data As Byte() = request.Skip(11).Take(request.Length - 13).ToArray()
                Assert.Equal(New Byte() {&H55, 0, 0, 0, 0, &HA3, 1, 2, 3}, data)
                Answer(peer, Reply(form, {&H70, 0, 0, 0, 0, 0, 1, 3, 1}), from)
                Answer(peer, Reply(form, New Byte() {&H71, 0, 0, 0, 0, 0, 1, 1, 0}.Concat(data).ToArray()), from)
                Assert.True(Pump(Function() form.RtxCountOne.Text.Contains("): 55 00 00 00 00 A3 01 02 03")), form.RtxCountOne.Text)
                Assert.Contains("透传数据正确", form.RtxRecord.Text)
                Assert.DoesNotContain("红外透传搜索成功", form.RtxRecord.Text)
            Finally
                form.Close()
            End Try
        End Using
    End Sub

    ''' <summary>The checks a host frame passes before it is decoded.</summary>
    <Fact>
    Public Sub UdpFramesWithBadCrcShortLengthOrForeignHeadAreRefused()
        Using peer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0)), kept As New SettingsKept()
            Dim form As New FrmRCU()
            Try
                ConnectUdp(form, peer, "C1F")
                peer.Client.ReceiveTimeout = 5000
                Dim formEp As New IPEndPoint(IPAddress.Loopback, CInt(form.NudLocalPort.Value))
                Dim good As Byte() = Reply(form, {&H70, 0, 0, 0, 0, 0, 1, 2, 1})

                Dim badCrc As Byte() = good.ToArray()
                badCrc(badCrc.Length - 1) = CByte(badCrc(badCrc.Length - 1) Xor &HFF)
                peer.Send(badCrc, badCrc.Length, formEp)
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains("CRC16校验失败")), form.RtxRecord.Text)

                peer.Send(good.Take(6).ToArray(), 6, formEp)
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains("数据包长校验失败")), form.RtxRecord.Text)
                Assert.Matches("\): AA 55 13 00 52 43\r?\n数据包长校验失败", form.RtxRecord.Text)    ' the bytes received, not the receive buffer

                Dim foreign As Byte() = good.ToArray()
                foreign(0) = &H55
                peer.Send(foreign, foreign.Length, formEp)
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains("非RCU主机发送的数据")), form.RtxRecord.Text)
                Assert.DoesNotContain("设置成功", form.RtxRecord.Text)
            Finally
                form.Close()
            End Try
        End Using
    End Sub

    ''' <summary>UDP: a local address this host lacks is refused with a message; a link closed, or a window closed, before any traffic lets the socket go.</summary>
    <Fact>
    Public Sub UdpLinkOpensAndClosesWithoutTraffic()
        Using peer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0)), kept As New SettingsKept(), user As New UserAtDialogs()
            Dim form As New FrmRCU()
            Try
                ConnectUdp(form, peer)
                Assert.False(form.NudLocalPort.Enabled)
                form.BtnNetworkConnect.PerformClick()
                Assert.True(form.NudLocalPort.Enabled)

                form.CboLocalIp.Text = "0.0.0.1"    ' an address no host holds
                form.BtnNetworkConnect.PerformClick()
                Assert.Contains(user.Messages, Function(m) m.StartsWith("本地端口绑定失败"))
                Assert.True(form.NudLocalPort.Enabled)

                form.CboLocalIp.Text = "127.0.0.1"
                form.BtnNetworkConnect.PerformClick()
                Assert.False(form.NudLocalPort.Enabled)
            Finally
                form.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Serial: RF and RS-485 reports after a longer frame and after an infrared action, into the log
    ''' and the device list; an RF report with a wrong sum check is dropped.
    ''' </summary>
    <Fact>
    Public Sub SerialLinkDecodesRfAndRs485Reports()
        Using line As New SerialPair(), kept As New SettingsKept()
            Dim form As New FrmRCU()
            Try
                line.Open(form)
                ClickOn(form.LblLocalIp, 5)
                form.TabFunction.SelectedIndex = 4    ' RF无线功能, whose grid shows the device list
                RCUModule._devList.Clear()
                line.Write(RfPacket(&H5, 3, &H51, {0, 1, 9, 9, 9, 9, 9, 9}))
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains("卡插入")), form.RtxRecord.Text)

                line.Write(RfPacket(0, 0, &H15, {0, 7, 1, 1, 5, 3, 0}))
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains("读取设备列表完成")), form.RtxRecord.Text)
                Assert.Equal({"开关面板_1", "插卡取电_3"}, RCUModule._devList.Keys.OrderBy(Function(k) k))
                Assert.Equal("离线", RCUModule._devList("插卡取电_3").DevState)

                Dim badSum As Byte() = RfPacket(0, 0, &H17, {1})
                badSum(3) = CByte(badSum(3) + 1)
                line.Write(badSum)
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains(" 01 17 01")), form.RtxRecord.Text)
                RCUModule._InfraredReceProcessing = True    ' as every infrared button leaves it
                line.Write(RfPacket(0, 0, &H13, {0, 5, 3, 1, 11, 12, 13}))
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains("设备总数：5个, 在线设备：3个")), form.RtxRecord.Text)
                line.Write({&H3, 1, &H29, 0, 0, 0, &H30, &H61})
                Assert.True(Pump(Function() form.RtxRecord.Text.Contains("接收成功")), form.RtxRecord.Text)
                Assert.DoesNotContain("设置RF网络失败", form.RtxRecord.Text)
            Finally
                RCUModule._InfraredReceProcessing = False
                form.Close()
            End Try
        End Using
    End Sub

    ''' <summary>红外解码: three equal captures give the code; it goes into the tree and the preview; a saved .dat file loads row by row.</summary>
    <Fact>
    Public Sub InfraredDecodePageKeepsCapturedCodes()
        Using line As New SerialPair(), kept As New SettingsKept()
            Dim form As New FrmRCU()
            Try
                line.Open(form)
                form.TabFunction.SelectedIndex = 1
                Assert.Equal({"B7", "B0", "Val"}, {form.Grid2.Cell(0, 1).Text, form.Grid2.Cell(0, 8).Text, form.Grid2.Cell(0, 9).Text})
                Dim capture As Byte() = Reply(form, New Byte() {&H71, 0, 0, 0, 0, 0, 1, 1, 0, &H55, &H55, &HEE, 10, 4, &HA8, 1, 0, &H26, 1, &HA})
                For i As Integer = 1 To 3
                    line.Write(capture)
                    Dim n As Integer = i
                    Assert.True(Pump(Function() form.TextBox1.Lines.Length = n), form.TextBox1.Text)
                Next
                Assert.Equal("26 01 0A", form.TextBox2.Text)

                form.ComboBox1.SelectedItem = "特殊码"
                form.TextBox3.Text = "KaiJi"
                form.Button5.PerformClick()
                form.ToolStripButton2.PerformClick()
                Assert.Equal("KaiJi", form.Grid1.Cell(1, 0).Text)
                Assert.Equal("0A", form.Grid1.Cell(1, 3).Text)

                Dim file As String = Path.GetTempFileName()
                Try
                    IO.File.WriteAllText(file, "0x01,0x15,0x02" & vbCrLf & vbCrLf & vbCrLf & "0x26,0x01,0x0A" & vbCrLf & "0x26,0x01,0x0B" & vbCrLf & vbCrLf & vbCrLf)
                    Assert.True(form.ParsSelectedUpgradeFile(file))
                    Assert.Equal(4, form.Grid1.Rows)
                    Assert.Equal("0B", form.Grid1.Cell(3, 3).Text)

                    ' A line with as many values as the grid has columns widens the grid.
                    Dim count As Integer = form.Grid1.Cols
                    IO.File.WriteAllText(file, String.Join(",", Enumerable.Range(1, count).Select(Function(v) $"0x{v:X2}")) & vbCrLf)
                    Assert.True(form.ParsSelectedUpgradeFile(file))
                    Assert.Equal($"{count:X2}", form.Grid1.Cell(1, count).Text)
                Finally
                    IO.File.Delete(file)
                End Try
            Finally
                form.Close()
            End Try
        End Using
    End Sub

    ''' <summary>485升级: App and Boot replies fill the upgrade list, shown when the page is first opened; the Flash check result lands in the device's row.</summary>
    <Fact>
    Public Sub UpgradeRepliesFillTheUpgradeList()
        Using line As New SerialPair(), kept As New SettingsKept()
            Dim form As New FrmRCU()
            Try
                line.Open(form)
                RCUModule._upgradeDevList.Clear()
                line.Write(UpgradeReply(&H11, 5, Text.Encoding.UTF8.GetBytes("RCU-APP").Concat(New Byte(7) {}).ToArray()))
                Assert.True(Pump(Function() RCUModule._upgradeDevList.ContainsKey("5")))
                line.Write(UpgradeReply(&H77, 5, {0}))
                Assert.True(Pump(Function() RCUModule._upgradeDevList("5").DevResult = "校验Flash失败"), RCUModule._upgradeDevList("5").DevResult)

                ClickOn(form.LblLocalIp, 5)    ' the page is first shown after the replies
                form.TabFunction.SelectedIndex = 5
                Application.DoEvents()
                Dim page = CType(GetType(FrmRCU).GetProperty("_add485UpdateForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), Frm485Update)
                Assert.Equal({"5", "App", "校验Flash失败"}, {page.GrdUpdateDev.Cell(1, 1).Text, page.GrdUpdateDev.Cell(1, 2).Text, page.GrdUpdateDev.Cell(1, 4).Text})
                Assert.StartsWith("RCU-APP", page.GrdUpdateDev.Cell(1, 3).Text)
            Finally
                form.Close()
            End Try
        End Using
    End Sub

#Region "Helpers"

    ''' <summary>A host frame as the unit sends it: same framing as the program's own, CRC16/MODBUS included.</summary>
    Private Shared Function Reply(form As FrmRCU, body As Byte()) As Byte()
        Return form.FillSendDataPacket(body)
    End Function

    ''' <summary>Upgrade reply: head, command, length, address at 4, data from 9 (layout of stubs/RcuDeviceStub/Rs485.vb).</summary>
    Private Shared Function UpgradeReply(command As Byte, address As Byte, data As Byte()) As Byte()
        Return New Byte() {&HA5, command, CByte(11 + data.Length), 0, address, 0, 0, 0, 0}.Concat(data).Concat({CByte(0), CByte(0)}).ToArray()
    End Function

    Private Shared Sub Answer(peer As UdpClient, frame As Byte(), unit As IPEndPoint)
        peer.Send(frame, frame.Length, unit)
    End Sub

    ''' <summary>The next frame with this command byte (heartbeats may come between).</summary>
    Private Shared Function ReceiveCommand(peer As UdpClient, command As Byte, ByRef from As IPEndPoint) As Byte()
        Do
            from = New IPEndPoint(IPAddress.Any, 0)
            Dim frame As Byte() = peer.Receive(from)
            If frame.Length > 8 AndAlso frame(8) = command Then Return frame
        Loop
    End Function

    ''' <summary>A socat pseudo-terminal pair: FrmRCU opens one end with its serial button, the test writes on the other.</summary>
    Private NotInheritable Class SerialPair
        Implements IDisposable

        Private ReadOnly _socat As Process
        Private ReadOnly _programEnd As String = Path.Combine(Path.GetTempPath(), $"rcu-test-{Guid.NewGuid():N}")
        Private ReadOnly _deviceEnd As String = _programEnd & "-device"
        Private _device As FileStream

        Public Sub New()
            _socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={_programEnd} pty,raw,echo=0,link={_deviceEnd}") With {.UseShellExecute = False})
            Assert.True(Pump(Function() File.Exists(_programEnd) AndAlso File.Exists(_deviceEnd)), "socat made no pseudo-terminal pair")
            _device = New FileStream(_deviceEnd, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        End Sub

        Public Sub Open(form As FrmRCU)
            form.Show()
            form.RdoPort.Checked = True
            form.CboSerialPort.Items.Add(_programEnd)
            form.CboSerialPort.SelectedItem = _programEnd
            form.BtnSerialPortConnect.PerformClick()
            Assert.True(form.SerialPort.IsOpen, form.RtxRecord.Text)
        End Sub

        Public Sub Write(data As Byte())
            _device.Write(data, 0, data.Length)
            _device.Flush()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _device.Dispose()
            Process.Start("kill", _socat.Id.ToString()).WaitForExit()    ' TERM: socat removes its links
            _socat.WaitForExit()
        End Sub
    End Class

#End Region

End Class
