Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The 红外功能 page of FrmRCU, driven through its own buttons: the test plays the room control unit
''' with its infrared module on a loopback UDP socket, and the user at the page's modal dialogs (message
''' boxes answered OK, the password typed, a path typed into the file dialog). The code database is
''' this machine's MariaDB (database rcu, 001_RCU/schema/rcu.sql).
''' </summary>
Public Class FrmInfraredFunctionTests

    ''' <summary>空调: a key; the burn asks the firmware version, then the host, then sends the file block by block.</summary>
    <Fact>
    Public Sub AirConditionerKeyAndBurnReachTheDevice()
        Using rig As New Rig(), user As New UserAtDialogs()
            Dim page As FrmInfraredFunction = rig.Page
            Dim packet As Byte() = rig.DatFile("air.dat", 300)
            rig.Responder = Function(f)
                                Select Case f(5)
                                    Case &HA3 : Return {0, 12, 1, 0}
                                    Case &HA6 : Return {1, 0}
                                    Case &HA7 : Return {1, f(8), 1}
                                    Case Else : Return {1, 1}
                                End Select
                            End Function
            page.BtnAirSwitch.PerformClick()
            Assert.True(Pump(Function() rig.Frames.Count = 1))
            Assert.True(page.BtnAirAdd.Enabled)

            page.TBoAirImport.Text = Path.Combine(rig.Folder, "air.dat")
            page.BtnAirBurn.PerformClick()
            Assert.True(Pump(Function() user.Messages.Contains("空调烧录完成!")), String.Join("|", user.Messages))
            Dim frames = rig.Frames.Select(Function(f) f.Skip(5).ToArray()).ToArray()
            Assert.Equal(New Byte() {&H1, 0, 1}, frames(0).Take(3).ToArray())
            Assert.Equal(New Byte() {&HA3, 0, 0}, frames(1).Take(3).ToArray())
            Assert.Equal(New Byte() {&HA6, 0, 1, 3, 1, 44}, frames(2).Take(6).ToArray())    ' 3 blocks, 300 bytes
            Assert.Equal({"A7 00 01 01", "A7 00 01 02", "A7 00 01 03"}, frames.Skip(3).Select(Function(f) BitConverter.ToString(f, 0, 4).Replace("-", " ")))
            Assert.Equal(packet, frames.Skip(3).SelectMany(Function(f) f.Skip(4).Take(f.Length - 6)).ToArray())
            Assert.Equal(12, page.Fw_Ver)
            Assert.Contains("开始发送第3包数据", rig.Form.RtxRecord.Text)

            ' A minimum version that is not a number stops the burn before the file goes out.
            Dim sent As Integer = rig.Frames.Count
            page.Label6.Text = "V1"
            page.BtnAirBurn.PerformClick()
            Assert.True(Pump(Function() user.Messages.Any(Function(m) m.StartsWith("获取版本异常"))), String.Join("|", user.Messages))
            Assert.DoesNotContain(rig.Frames.Skip(sent), Function(f) f(5) = &HA6)
        End Using
    End Sub

    ''' <summary>电视: a key; a file that needs newer firmware burns after the user agrees, a block with no answer is sent again.</summary>
    <Fact>
    Public Sub TvBurnResendsABlockThatGotNoAnswer()
        Using rig As New Rig(), user As New UserAtDialogs()
            Dim page As FrmInfraredFunction = rig.Page
            page.TabControl3.SelectedTab = page.PageTV
            Dim packet As Byte() = rig.DatFile("tv.dat", 200)
            Dim dropped As Boolean = False
            rig.Responder = Function(f)
                                Select Case f(5)
                                    Case &HA3 : Return {0, 12, 1, 0}
                                    Case &HA6 : Return {2, 0}
                                    Case &HA7
                                        If Not dropped Then dropped = True : Return Nothing
                                        Return {2, f(8), 1}
                                    Case Else : Return {1}
                                End Select
                            End Function
            page.BtnTVMute.PerformClick()
            page.TextBox1.Text = Path.Combine(rig.Folder, "tv.dat")
            page.Label5.Text = "15"
            page.BtnTVBurn.PerformClick()
            Assert.True(Pump(Function() user.Messages.Contains("电视烧录完成!")), String.Join("|", user.Messages))
            Assert.StartsWith("强制烧录", user.Messages(0))
            Dim frames = rig.Frames.Select(Function(f) f.Skip(5).ToArray()).ToArray()
            Assert.Equal(New Byte() {&H2, 0, 2}, frames(0).Take(3).ToArray())
            Assert.Equal(New Byte() {&HA6, 0, 2, 2, 0, 200}, frames(2).Take(6).ToArray())
            Assert.Equal(frames(3), frames(4))    ' no answer: the same block again
            Assert.Equal(packet, frames.Skip(4).SelectMany(Function(f) f.Skip(4).Take(f.Length - 6)).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' 导出: blocks are read back (A4) up to the last one the device holds and saved as a .dat file that
    ''' 导入 reads as the held code; a block that gets no answer ends the export with nothing saved.
    ''' </summary>
    <Fact>
    Public Sub ExportSavesTheHeldBlocksAsADatFile()
        Using rig As New Rig(), user As New UserAtDialogs()
            Dim page As FrmInfraredFunction = rig.Page
            Dim held As Byte() = rig.DatFile("held.dat", 300)
            rig.Responder = Function(f) New Byte() {f(7), f(8), 3}.Concat(held.Skip((f(8) - 1) * 128).Take(128)).ToArray()
            user.FilePath = Path.Combine(rig.Folder, "exported.dat")
            page.BtnAKeyToRead.PerformClick()
            Assert.Equal({"A4 00 01 01", "A4 00 01 02", "A4 00 01 03"}, rig.Frames.Select(Function(f) BitConverter.ToString(f, 5, 4).Replace("-", " ")))
            Dim readDat As MethodInfo = GetType(FrmInfraredFunction).GetMethod("ReadDATFile", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Equal(held, CType(readDat.Invoke(page, {user.FilePath}), Byte()))

            File.Delete(user.FilePath)
            rig.Responder = Function(f) If(f(8) = 1, New Byte() {f(7), 1, 3}.Concat(held.Take(128)).ToArray(), Nothing)
            page.BtnAKeyToRead.PerformClick()
            Assert.Contains("导出第2包数据失败!", rig.Form.RtxRecord.Text)
            Assert.Equal(5, rig.Frames.Count)
            Assert.False(File.Exists(user.FilePath))
        End Using
    End Sub

    ''' <summary>
    ''' 数据入库: an empty field and a file name not of the form type_brand_model_version are refused; a
    ''' file goes into the database (again: overwritten after the prompt), its brand, model and version
    ''' fill the 空调 lists, it downloads with the MD5 it was stored with, and it is deleted after the
    ''' password.
    ''' </summary>
    <Fact>
    Public Sub CodePacketGoesIntoTheDatabaseAndComesBackWithItsMd5()
        Using rig As New Rig(), user As New UserAtDialogs()
            Dim page As FrmInfraredFunction = rig.Page
            rig.DatFile("空调_TestBrand_T1_V9.dat", 150)
            rig.DatFile("bad-name.dat", 10)
            Dim rows = Function() Enumerable.Range(1, page.GrdSqlData.Rows - 1).Count(Function(r) page.GrdSqlData.Cell(r, 2).Text = "TestBrand")
            ClickOn(page.Label89, 5)    ' the page shows after five clicks on 电视品牌
            page.TabControl3.SelectedTab = page.TabPage2
            Try
                page.BtnEntry.PerformClick()
                Assert.Equal("录入信息不完整，请填写完整信息!", user.Messages.Last())

                user.FilePath = Path.Combine(rig.Folder, "bad-name.dat")
                page.BtnSelectFile.PerformClick()
                Assert.Equal("文件名格式错误! 请重新选择文件", user.Messages.Last())
                Assert.Equal("", page.TboxType.Text)

                user.FilePath = Path.Combine(rig.Folder, "空调_TestBrand_T1_V9.dat")
                page.BtnSelectFile.PerformClick()
                Assert.Equal({"空调", "TestBrand", "T1", "V9"}, {page.TboxType.Text, page.TboxBrand.Text, page.TboxModel.Text, page.TboxVersion.Text})
                page.TextBox4.Text = "11"
                page.BtnEntry.PerformClick()
                page.BtnEntry.PerformClick()
                Assert.Contains("文件已存在! 是否覆盖？", user.Messages)
                Assert.Equal(1, rows())

                page.TabControl3.SelectedTab = page.PageAirConditioner
                Dim dropDown As MethodInfo = GetType(ComboBox).GetMethod("OnDropDown", BindingFlags.Instance Or BindingFlags.NonPublic)
                dropDown.Invoke(page.CBoAirBrand, {EventArgs.Empty})
                page.CBoAirBrand.SelectedItem = "TestBrand"
                dropDown.Invoke(page.CBoAirType, {EventArgs.Empty})
                page.CBoAirType.SelectedItem = "T1"
                dropDown.Invoke(page.CboVersion, {EventArgs.Empty})
                page.CboVersion.SelectedItem = "V9"
                Assert.Equal("11", page.Label6.Text)
                page.BtnAirDownload.PerformClick()
                Assert.Equal("校验完成,文件无误,已导入成功!", user.Messages.Last())
                Assert.Equal(File.ReadAllBytes(user.FilePath), File.ReadAllBytes(page.TBoAirImport.Text))

                page.TabControl3.SelectedTab = page.TabPage2
                Dim before As Integer = page.GrdSqlData.Rows
                page.GrdSqlData.Cell(Enumerable.Range(1, before - 1).First(Function(r) page.GrdSqlData.Cell(r, 2).Text = "TestBrand"), 1).SetFocus()
                page.删除记录ToolStripMenuItem.PerformClick()
                Assert.Equal(before - 1, page.GrdSqlData.Rows)
                page.BtnRefresh.PerformClick()
                Assert.Equal(0, rows())
            Finally
                GetType(FrmInfraredFunction).GetMethod("DelRecord", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(page, {"空调", "TestBrand", "T1", "V9"})
            End Try
        End Using
    End Sub

#Region "Helpers"

    ''' <summary>
    ''' FrmRCU as the program opens it (the default instance, which the page calls) on its 红外功能 page,
    ''' linked over UDP to a loopback socket that plays the unit; a pass-through timeout of 0.3 s; a
    ''' folder for the test's files. The user's settings, which FrmRCU saves on closing, are put back.
    ''' </summary>
    Private NotInheritable Class Rig
        Implements IDisposable

        Public ReadOnly Form As FrmRCU = Global.RCU.My.MyProject.Forms.FrmRCU
        Public ReadOnly Page As FrmInfraredFunction
        Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), $"rcu-ir-{Guid.NewGuid():N}")
        Private ReadOnly _peer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        Private ReadOnly _settings As New SettingsKept()
        Private ReadOnly _frames As New List(Of Byte())
        ''' <summary>The module's answer data to an infrared frame.</summary>
        Public Responder As Func(Of Byte(), Byte()) = Function(f) Nothing

        Public Sub New()
            Directory.CreateDirectory(Folder)
            ConnectUdp(Form, _peer)
            Form.NudTimeOut3.Value = 3
            Form.TabFunction.SelectedIndex = 2
            Page = CType(GetType(FrmRCU).GetProperty("_addInfraredForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form), FrmInfraredFunction)
            Call New Thread(AddressOf Serve) With {.IsBackground = True}.Start()
        End Sub

        ''' <summary>A .dat file of count random bytes in the test's folder, as hex words; returns the bytes.</summary>
        Public Function DatFile(name As String, count As Integer) As Byte()
            Dim bytes(count - 1) As Byte
            Dim random As New Random(count)
            random.NextBytes(bytes)
            File.WriteAllText(Path.Combine(Folder, name), String.Join(",", bytes.Select(Function(b) $"0x{b:X2}")))
            Return bytes
        End Function

        ''' <summary>The infrared frames the program passed through (03), in order.</summary>
        Public ReadOnly Property Frames As List(Of Byte())
            Get
                SyncLock _frames
                    Return _frames.ToList()
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' The unit, on its own thread (the page waits for answers on the window's thread): each
        ''' infrared frame passed through is kept, and the data Responder gives for it comes back as
        ''' the module's answer (built as the program builds its frames) in a 0x71 report; Nothing: no answer.
        ''' </summary>
        Private Sub Serve()
            Dim build As MethodInfo = GetType(FrmInfraredFunction).GetMethod("FillInfraredPackage", BindingFlags.Instance Or BindingFlags.NonPublic)
            Try
                Do
                    Dim unit As IPEndPoint = Nothing
                    Dim received As Byte() = _peer.Receive(unit)
                    If received(8) <> &H3 Then Continue Do
                    Dim frame As Byte() = received.Skip(11).Take(received.Length - 13).ToArray()
                    SyncLock _frames
                        _frames.Add(frame)
                    End SyncLock
                    Dim data As Byte() = Responder(frame)
                    If data Is Nothing Then Continue Do
                    Dim answer = CType(build.Invoke(Page, {frame(5), frame(6), data}), Byte())
                    Dim report As Byte() = Form.FillSendDataPacket(New Byte() {&H71, 0, 0, 0, 0, 0, 1, 1, 0}.Concat(answer).ToArray())
                    _peer.Send(report, report.Length, unit)
                Loop
            Catch ex As ObjectDisposedException
            Catch ex As SocketException
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Form.Close()
            _peer.Dispose()
            Directory.Delete(Folder, True)
            _settings.Dispose()
        End Sub
    End Class

#End Region

End Class
