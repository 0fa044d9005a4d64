' Embeds an editor into a host control that shows one station packet and releases it. Opening the
' editor, or a station change, routes the packet through UpdateStationPacket(packet), which fills
' the controls from the packet. The release button copies the edits back with
' UpdateStationPacket(), calls ReleasePacket, and redisplays imprints, version and title. The form
' stays disabled while StationPacket is Nothing, which keeps its packet-reading handlers out of
' reach. _isAutoAugment, kept in step with ChkAutoAugment, decides whether a release increments
' the version or takes the spinner's value.
Namespace Station
Public Class FrmStationDesign
    ''' <summary>
    ''' Read by UpdateStationPacket() when releasing: True adds one to the stored version, False
    ''' copies NudStationVersion.
    ''' </summary>
    Private _isAutoAugment As Boolean = True
    Public Property StationPacket As StationPacket
    ''' <summary>
    ''' Docks the form as a borderless child filling parentControl, enabled only if a packet was
    ''' already assigned.
    ''' </summary>
    Public Sub ShowForm(parentControl As Control)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Me.Enabled = StationPacket IsNot Nothing
        Me.Show()
    End Sub
    ''' <summary>
    ''' Loads the packet before Show, so the title and fields are filled when the form first
    ''' appears.
    ''' </summary>
    Public Sub ShowForm(parentControl As Control, packet As StationPacket)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        UpdateStationPacket(packet)

        Me.Enabled = StationPacket IsNot Nothing
        Me.Show()
    End Sub
    ''' <summary>
    ''' processStation itself must not be Nothing, but its Packet may be; that case only disables
    ''' the form.
    ''' </summary>
    Public Sub Station_Changed(processStation As ProcessStation)
        UpdateStationPacket(processStation.Packet)
    End Sub
    Private Sub ShowFormTitle()
        Me.Text = $"{My.Application.Info.ProductName} StationDesign"
    End Sub
    Private Sub ShowFormTitle(packetName As String)
        Me.Text = $"{My.Application.Info.ProductName} StationDesign -- {packetName}"
    End Sub

    ''' <summary>
    ''' A Nothing packet disables the form but leaves the previous title and field contents in
    ''' place.
    ''' </summary>
    Private Sub UpdateStationPacket(packet As StationPacket)
        StationPacket = packet
        Me.Enabled = StationPacket IsNot Nothing
        If StationPacket IsNot Nothing Then
            ShowFormTitle(StationPacket.Name)
            LoadProjectInitForm()
        End If
    End Sub
    Private Sub LoadProjectInitForm()

        TxtProjectName.Text = StationPacket.ParentProcessStation.ParentProject.Name
        TxtTestStation.Text = StationPacket.ParentProcessStation.Name
        TxtEditPwd.Text = StationPacket.PassWord
        ShowStationVersion()
        PicStation.Image = StationPacket.StationImage
        RtxHistoryImprint.Text = StationPacket.PacketImprintsToString(StationPacket.HistoryImprints)
        RtxCurrentImprint.Text = StationPacket.CurrentImprint.ToString
        ' Setting a DateTimePicker Value outside MinDate..MaxDate throws, so out-of-range dates
        ' fall back to one month from now. A stored Date.MinValue (year 1) is below the picker's
        ' minimum and becomes Now plus one month; the comparisons are strict, so exactly MinDate
        ' or MaxDate also fall back.
        If StationPacket.ValidDate < DtpValidDate.MaxDate Then
            If StationPacket.ValidDate > DtpValidDate.MinDate Then
                DtpValidDate.Value = StationPacket.ValidDate
            Else
                DtpValidDate.Value = Now.AddMonths(1)
            End If
        Else
            DtpValidDate.Value = Now.AddMonths(1)
        End If

    End Sub

    Private Sub InitForm()
        ShowFormTitle()
    End Sub

    Private Sub FrmStationDesign_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitForm()
    End Sub

    Private Sub PicStation_DoubleClick(sender As Object, e As EventArgs) Handles PicStation.DoubleClick
        Using ofd = New OpenFileDialog()
            ofd.Filter = "设备图像 (*.bmp;*.gif;*.jpg;*.png)|*.bmp;*.gif;*.jpg;*.png"
            If ofd.ShowDialog() = DialogResult.OK Then
                Try
                    Dim filePath = ofd.FileName

                    PicStation.Image = ImageProcessor.ImageProcessor.GetBitmapImage(filePath)
                    ' The first image is saved as "<StationID>.jpg" in the packet's resource
                    ' folder and that name is recorded; later images overwrite the recorded file.
                    If String.IsNullOrEmpty(StationPacket.ImageFileName) Then
                        Dim photoPath = $"{TelrolixPath.StationPacketResourceDirPath(StationPacket.Name)}\{StationPacket.ParentProcessStation.StationID}.jpg"
                        IO.File.WriteAllBytes(photoPath, ImageProcessor.ImageProcessor.ImageToBytes(PicStation.Image))
                        StationPacket.ImageFileName = $"{StationPacket.ParentProcessStation.StationID}.jpg"
                    Else
                        Dim photoPath = $"{TelrolixPath.StationPacketResourceDirPath(StationPacket.Name)}\{StationPacket.ImageFileName}"
                        IO.File.WriteAllBytes(photoPath, ImageProcessor.ImageProcessor.ImageToBytes(PicStation.Image))
                    End If
                Catch ex As Exception
                    MsgBox($"设置项目图像失败，{ex.Message}")
                End Try

            End If
        End Using

    End Sub
    ''' <summary>
    ''' Writes the form's edits into the packet; with auto-increment a stored version of 7 becomes
    ''' 8, otherwise the spinner's value is used.
    ''' </summary>
    Private Sub UpdateStationPacket()
        StationPacket.ModifiedTime = Now
        StationPacket.PassWord = TxtEditPwd.Text
        StationPacket.ValidDate = DtpValidDate.Value
        StationPacket.CurrentImprint = New StationPacketImprint(RtxCurrentImprint.Text)
        If _isAutoAugment Then
            StationPacket.StationVersion += 1
        Else
            StationPacket.StationVersion = NudStationVersion.Value
        End If
    End Sub
    Private Sub AfterReleasePacketSuccess()
        RtxCurrentImprint.Text = StationPacket.CurrentImprint.ToString
        RtxHistoryImprint.Text = StationPacket.PacketImprintsToString(StationPacket.HistoryImprints)
        ShowStationVersion()
        ShowFormTitle(StationPacket.Name)
    End Sub
    Private Sub AfterReleasePacketFail()
        RtxCurrentImprint.Text = StationPacket.CurrentImprint.ToString
        RtxHistoryImprint.Text = StationPacket.PacketImprintsToString(StationPacket.HistoryImprints)
        ShowStationVersion()
        ShowFormTitle(StationPacket.Name)
    End Sub
    ''' <summary>
    ''' The spinner starts with NumericUpDown's default 0 to 100 range, and setting a Value outside
    ''' that range throws, so the maximum is raised to fit the stored version.
    ''' </summary>
    Private Sub ShowStationVersion()
        If StationPacket.StationVersion > NudStationVersion.Maximum Then NudStationVersion.Maximum = StationPacket.StationVersion
        NudStationVersion.Value = StationPacket.StationVersion
    End Sub
    Private Sub TsBtnReleaseStation_Click(sender As Object, e As EventArgs) Handles TsBtnReleaseStation.Click
        Try
            ' Checked before any packet field changes, so an empty description leaves the packet
            ' untouched.
            If String.IsNullOrEmpty(RtxCurrentImprint.Text) Then
                MsgBox("请输入版本说明。。。")
                Exit Sub
            End If
            ' The edits land in the packet before ReleasePacket runs; if it throws, the packet
            ' keeps them, including the new version, and the fail path redisplays whatever the
            ' packet then holds.
            UpdateStationPacket()
            StationPacket.ReleasePacket()
            AfterReleasePacketSuccess()
            MsgBox($"项目站包 {StationPacket.FileName} 发布成功!")
        Catch ex As Exception
            MsgBox($"项目站包发布失败,{ex.Message}")
            AfterReleasePacketFail()
        End Try

    End Sub


    Private Sub ChkAutoAugment_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAutoAugment.CheckedChanged
        _isAutoAugment = ChkAutoAugment.Checked
        ' The spinner can be edited only when auto-increment is off, since its value is otherwise
        ' ignored on release.
        NudStationVersion.Enabled = Not _isAutoAugment
    End Sub

End Class
End Namespace
