Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The RF page (RF无线功能) of the program's own FrmRCU, opened as a user opens it, over UDP: the
''' test plays the room control unit with its RF gateway, reads the RF packets the page's buttons
''' pass through (command 03) and answers with the gateway's and devices' packets (0x71 reports).
''' </summary>
Public Class FrmRFFunctionTests

    ''' <summary>Pairing: enter (09 01), keep (09 03 on Timer1), leave (09 02); a device's pairing report is listed and acknowledged (41).</summary>
    <Fact>
    Public Sub PairingIsEnteredKeptAndLeftAndReportsAreAcknowledged()
        Using rf As New RfPage()
            rf.Page.BtnPairing.PerformClick()
            Assert.Equal(New Byte() {&H9, &H1}, rf.Sent().Skip(5))
            Assert.False(rf.Page.BtnReadRFDevList.Enabled)
            GetType(FrmRFFunction).GetMethod("Timer1_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(rf.Page, {Nothing, EventArgs.Empty})
            Assert.Equal(New Byte() {&H9, &H3}, rf.Sent().Skip(5))

            Dim report As Byte() = Text.Encoding.UTF8.GetBytes("RF_EC2012".PadRight(22))
            report(21) = 6
            rf.Answer(RfPacket(&HB, 6, &H1A, report))
            Assert.Equal(New Byte() {1, 0, 0, &H43, 1, &H41, 0}, rf.Sent(ack:=True))
            Assert.True(Pump(Function() rf.Page.GrdRFcfg.Rows = 2))
            Assert.Equal({"电动窗帘_6", "电动窗帘", "6"}, {rf.Page.GrdRFcfg.Cell(1, 1).Text, rf.Page.GrdRFcfg.Cell(1, 2).Text, rf.Page.GrdRFcfg.Cell(1, 3).Text})

            rf.Page.BtnPairing.PerformClick()
            Assert.Equal(New Byte() {&H9, &H2}, rf.Sent().Skip(5))
            Assert.True(rf.Page.BtnReadRFDevList.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Before the page is first shown (five clicks on 本地IP show it): a device-list report (15) is
    ''' listed, and closing the program saves the curtain command and data the page holds.
    ''' </summary>
    <Fact>
    Public Sub PageIsReadyBeforeItIsFirstShown()
        Using unit As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0)), kept As New SettingsKept()
            Dim settingsFile As FieldInfo = GetType(SettingsProvider).Assembly.GetType("System.Configuration.CustomizableFileSettingsProvider").GetField("userLocalPath", BindingFlags.Static Or BindingFlags.NonPublic)
            IO.File.Delete(IO.Path.Combine(CStr(settingsFile.GetValue(Nothing)), "user.config"))    ' a first start: Mono's user.config is not there yet
            Dim form As New FrmRCU()
            Try
                ConnectUdp(form, unit)
                Dim page = CType(GetType(FrmRCU).GetProperty("_addRFWifiForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), FrmRFFunction)
                RCUModule._devList.Clear()
                Dim report As Byte() = form.FillSendDataPacket(New Byte() {&H71, 0, 0, 0, 0, 0, 1, 1, 0}.Concat(RfPacket(0, 0, &H15, {0, 7, 2, 1})).ToArray())
                unit.Send(report, report.Length, New IPEndPoint(IPAddress.Loopback, CInt(form.NudLocalPort.Value)))
                Assert.True(Pump(Function() page.GrdRFcfg.Rows = 2), form.RtxRecord.Text)
                Assert.Equal("开关面板_2", page.GrdRFcfg.Cell(1, 1).Text)
                Assert.Equal({"06", "27 01"}, {page.TextBox1.Text, page.TxtCurtainData.Text})
            Finally
                form.Close()
            End Try
            Global.RCU.My.MySettings.Default.Reload()    ' what the next start reads
            Assert.Equal({"06", "27 01"}, {Global.RCU.My.MySettings.Default.CurtainsCMD, Global.RCU.My.MySettings.Default.CurtainsData})
        End Using
    End Sub

    ''' <summary>转发数据 on the voice page sends the typed bytes (06 data); input the program refuses sends nothing.</summary>
    <Fact>
    Public Sub ForwardingSendsNothingForRefusedInput()
        Using rf As New RfPage(), user As New UserAtDialogs()
            rf.ReadList({&H8, 3, 1})
            rf.Choose(1)
            rf.Page.TxtForwardingData.Text = "ZZ 01"
            rf.Page.BtnForwardingData.PerformClick()
            Assert.Equal("数据输入格式有误", user.Messages.Single())
            rf.Page.TxtForwardingData.Text = "01 02"
            rf.Page.BtnForwardingData.PerformClick()
            Assert.Equal(New Byte() {&H8, 3}, rf.Sent().Skip(1).Take(2))    ' the first packet sent is the accepted one
            Assert.Equal(New Byte() {&H6, 1, 2}, rf.Last.Skip(5))
        End Using
    End Sub

    ''' <summary>读取RF网络 (03) shows the network of the answer (13); 设置RF网络 sends the typed one (07) and shows the result (17).</summary>
    <Fact>
    Public Sub NetworkIsReadAndSet()
        Using rf As New RfPage()
            rf.Page.BtnReadRFWifi.PerformClick()
            Assert.Equal(New Byte() {0, 0, 0, 3, 0, 3}, rf.Sent())
            rf.Answer(RfPacket(0, 0, &H13, {0, 6, 5, 7, 11, 15, 20}))
            Assert.True(Pump(Function() rf.Page.TboNetworkAddress.Text = "7"), rf.Log)

            rf.Page.TboNetworkAddress.Text = "12"
            rf.Page.BtnSetRFWifi.PerformClick()
            Assert.Equal(New Byte() {&H7, 12}, rf.Sent().Skip(5))
            rf.Answer(RfPacket(0, 0, &H17, {0}))
            Assert.True(Pump(Function() rf.Log.Contains("设置RF网络成功")), rf.Log)
        End Using
    End Sub

    ''' <summary>读设备列表 (05) fills the grid from the answer (15); 清空列表 empties it and the cache.</summary>
    <Fact>
    Public Sub DeviceListIsReadIntoTheGridAndCleared()
        Using rf As New RfPage()
            rf.ReadList({&H7, 2, 1, &H5, 1, 0})
            Assert.Equal({"开关面板_2", "开关面板", "2", "在线"}, Enumerable.Range(1, 4).Select(Function(c) rf.Page.GrdRFcfg.Cell(1, c).Text))
            Assert.Equal({"插卡取电_1", "离线"}, {rf.Page.GrdRFcfg.Cell(2, 1).Text, rf.Page.GrdRFcfg.Cell(2, 4).Text})

            rf.Page.BtnClearList.PerformClick()
            Assert.Equal(1, rf.Page.GrdRFcfg.Rows)
            Assert.Empty(RCUModule._devList)
        End Using
    End Sub

    ''' <summary>
    ''' Card sector (19, sector in hex) and its answer (16); the switch panel: indicators (06 23), local
    ''' control (06 24, mask bit 4 on every click), and each report counted once in its own row.
    ''' </summary>
    <Fact>
    Public Sub CardSectorAndSwitchPanelSendTheirSettings()
        Using rf As New RfPage()
            rf.ReadList({&H7, 2, 1, &H5, 1, 1})
            rf.Choose(2)
            rf.Page.CboInsertSet.SelectedIndex = 1
            rf.Page.NudRFSector.Value = 10
            rf.Page.BtnRFInsertCalorie.PerformClick()
            Assert.Equal(New Byte() {&H5, 1}, rf.Sent().Skip(1).Take(2))
            Assert.Equal(New Byte() {&H19, 1, &HA}, rf.Last.Skip(5))
            rf.Answer(RfPacket(&H5, 1, &H16, {&H19, &HA, 1}))
            Assert.True(Pump(Function() rf.Page.GrdRFcfg.Cell(2, 6).Text = "当前扇区地址为: A, 插卡状态：卡插入"), rf.Log)

            rf.Choose(1)
            Assert.False(rf.Page.BtnSetLocalControl.Enabled)
            rf.Page.CheckBox1.Checked = False
            rf.Page.BtnSwitch1.PerformClick()
            Assert.Equal(New Byte() {&H7, 2}, rf.Sent().Skip(1).Take(2))
            Assert.Equal(New Byte() {&H6, &H23, 1, 0}, rf.Last.Skip(5))
            rf.Page.BtnSetLocalControl.PerformClick()
            Assert.Equal(New Byte() {&H6, &H24, &H10, 0, 0, 0, 0, 1}, rf.Sent().Skip(5))
            rf.Page.BtnSetLocalControl.PerformClick()
            Assert.Equal(New Byte() {&H6, &H24, &H10, 0, 0, 0, 0, 0}, rf.Sent().Skip(5))

            rf.Answer(RfPacket(&H7, 2, &H51, {&H24, 6, 1, 0, 0}))
            Assert.True(Pump(Function() rf.Page.GrdRFcfg.Cell(1, 6).Text.StartsWith("开关按键数: 6 键")), rf.Log)
            Assert.Equal("1", rf.Page.GrdRFcfg.Cell(1, 5).Text)
        End Using
    End Sub

    ''' <summary>
    ''' Thermostat keys send the panel's state in the report's layout (06 25) and the report updates
    ''' the panel; curtain (06 27) and lock (06 28) reports show in their rows; the one-key test asks
    ''' every listed device (06 06) and shows each one's result; the typed curtain command is sent, and
    ''' kept on closing.
    ''' </summary>
    <Fact>
    Public Sub ThermostatCurtainLockAndCommTestsShowTheDevicesAnswers()
        Using rf As New RfPage()
            rf.ReadList({&H9, 4, 1, &HB, 6, 1, &HA, 5, 1})
            rf.Choose(1)
            rf.Page.BtnTempControlSwitch.PerformClick()
            Assert.Equal(New Byte() {&H6, &H25, &H60, &HA6}, rf.Sent().Skip(5))    ' 19 degrees, valve open, auto, cold, on
            rf.Page.BtnTempControlAdd.PerformClick()
            Assert.Equal(New Byte() {&H6, &H25, &H80, &HA6}, rf.Sent().Skip(5))
            rf.Answer(RfPacket(&H9, 4, &H51, {&H25, &H9A, &HA2}))    ' room 26, set 20, valve closed
            Assert.True(Pump(Function() rf.Page.GrdRFcfg.Cell(1, 6).Text = "室内温度:26, 设置温度:20, 关阀, 自动, 制冷, 开机"), rf.Log)
            Assert.Equal({"20", "关阀"}, {rf.Page.LblTempControlValue.Text, rf.Page.BtnTempControlValve.Text.Trim})

            rf.Choose(2)
            rf.Page.BtnCurtainStart.PerformClick()
            Assert.Equal(New Byte() {&HB, 6}, rf.Sent().Skip(1).Take(2))
            Assert.Equal(New Byte() {&H6, &H27, 1}, rf.Last.Skip(5))
            rf.Answer(RfPacket(&HB, 6, &H16, New Byte() {&H27}.Concat(New Byte(12) {}).Concat({CByte(1)}).ToArray()))
            Assert.True(Pump(Function() rf.Page.GrdRFcfg.Cell(2, 6).Text = "窗帘打开"), rf.Log)
            rf.Page.TextBox1.Text = "06"
            Using user As New UserAtDialogs()
                rf.Page.TxtCurtainData.Text = "27 ZZ"
                rf.Page.BtnCurtainData.PerformClick()    ' refused: nothing sent
            End Using
            rf.Page.TxtCurtainData.Text = "27 02"
            rf.Page.BtnCurtainData.PerformClick()
            Assert.Equal(New Byte() {&H6, &H27, 2}, rf.Sent().Skip(5))

            rf.Choose(3)
            rf.Page.BtnOpenLock.PerformClick()
            Assert.Equal(New Byte() {&H6, &H28}, rf.Sent().Skip(5))
            rf.Answer(RfPacket(&HA, 5, &H51, {&H28, 1, &HC, &H1C}))
            Assert.True(Pump(Function() rf.Page.GrdRFcfg.Cell(3, 6).Text = "锁状态:开锁, 电池电量：3100 mV"), rf.Log)

            rf.Page.BtnAKeyTest.PerformClick()
            Dim requests As Byte()() = {rf.Sent(), rf.Sent(), rf.Sent()}
            Assert.Equal({"09 04 06 06", "0B 06 06 06", "0A 05 06 06"}, requests.Select(Function(r) $"{r(1):X2} {r(2):X2} {r(5):X2} {r(6):X2}"))
            For Each request As Byte() In requests
                rf.Answer(RfPacket(request(1), request(2), &H16, {&H6, CByte(90 + request(2))}))
            Next
            Assert.True(Pump(Function() rf.Page.GrdRFcfg.Cell(3, 7).Text = "95%"), rf.Log)
            Assert.Equal({"94%", "96%"}, {rf.Page.GrdRFcfg.Cell(1, 7).Text, rf.Page.GrdRFcfg.Cell(2, 7).Text})
            Assert.Equal("通讯成功率  95%", rf.Page.LblCommTestWeChat.Text)

            rf.Form.Close()
            Assert.Equal({"06", "27 02"}, {Global.RCU.My.MySettings.Default.CurtainsCMD, Global.RCU.My.MySettings.Default.CurtainsData})
        End Using
    End Sub

    ''' <summary>
    ''' The program's main window (FrmRCU's default instance, which the RF page sends through) linked
    ''' over UDP to a loopback socket that plays the room control unit, with the RF page shown.
    ''' </summary>
    Private NotInheritable Class RfPage
        Implements IDisposable

        Public ReadOnly Form As FrmRCU = Global.RCU.My.MyProject.Forms.FrmRCU
        Public ReadOnly Page As FrmRFFunction
        ''' <summary>The RF packet of the last pass-through frame read.</summary>
        Public Last As Byte()
        Private ReadOnly _unit As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        Private ReadOnly _settings As New SettingsKept()
        Private _program As IPEndPoint

        Public Sub New()
            ConnectUdp(Form, _unit)
            ClickOn(Form.LblLocalIp, 5)
            Form.TabFunction.SelectedIndex = 4
            Page = CType(GetType(FrmRCU).GetProperty("_addRFWifiForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form), FrmRFFunction)
            RCUModule._devList.Clear()
            RCUModule._pairingModel = False
        End Sub

        Public ReadOnly Property Log As String
            Get
                Return Form.RtxRecord.Text
            End Get
        End Property

        ''' <summary>The RF packet of the next pass-through frame (03 port timeout packet) the program sends: an acknowledgement (41) or not.</summary>
        Public Function Sent(Optional ack As Boolean = False) As Byte()
            Do
                Assert.True(Pump(Function() _unit.Available > 0), $"nothing sent{vbCrLf}{Log}")    ' the window answers while the test waits
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim frame As Byte() = _unit.Receive(from)
                _program = from
                If frame.Length > 18 AndAlso frame(8) = &H3 AndAlso (frame(16) = &H41) = ack Then
                    Last = frame.Skip(11).Take(frame.Length - 13).ToArray()
                    Return Last
                End If
            Loop
        End Function

        ''' <summary>What the RF gateway on port 1 sends: the host's 0x71 report around it.</summary>
        Public Sub Answer(packet As Byte())
            Dim frame As Byte() = Form.FillSendDataPacket(New Byte() {&H71, 0, 0, 0, 0, 0, 1, 1, 0}.Concat(packet).ToArray())
            _unit.Send(frame, frame.Length, _program)
        End Sub

        ''' <summary>读设备列表 answered with these devices (type, address, state each).</summary>
        Public Sub ReadList(devices As Byte())
            Page.BtnReadRFDevList.PerformClick()
            Assert.Equal(New Byte() {&H5}, Sent().Skip(5))
            Answer(RfPacket(0, 0, &H15, New Byte() {0}.Concat(devices).ToArray()))
            Assert.True(Pump(Function() Page.GrdRFcfg.Rows = devices.Length \ 3 + 1), Log)
        End Sub

        ''' <summary>A click on a row of the device list, which opens that device's page.</summary>
        Public Sub Choose(row As Integer)
            Page.GrdRFcfg.Cell(row, 1).SetFocus()
            ClickOn(Page.GrdRFcfg)
            Application.DoEvents()
        End Sub

        ''' <summary>Closes the window (it saves its fields into the user's settings), then puts the settings back.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If Not Form.IsDisposed Then Form.Close()
            _unit.Dispose()
            _settings.Dispose()
        End Sub
    End Class

End Class
