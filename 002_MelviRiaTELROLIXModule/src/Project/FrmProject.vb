' Hosts the project editor as a child form. A user creates, loads or clones a ProjectInfo through
' dialogs, then edits its name, description, remark, price, preview image and station grid, and
' finally saves it to XML or releases it. _userProject is the state the handlers share. Grid rows
' 1 onward map one to one onto its Station list at index row minus one, so each add, remove and
' move updates both together. Editing controls stay disabled until a project is on the form.
' Saving first validates the grid, then copies grid and text values back onto the project,
' flagging what differs.
Imports MelviRia.ImageProcessor
Imports MelviRia.TELROLIXModule.Station

Namespace Project
Public Class FrmProject
    ''' <summary>
    ''' Project being edited. It is Nothing until New, Load or Clone succeeds. Load and Clone
    ''' replace it only after the form has accepted the new project, while New assigns it before
    ''' loading.
    ''' </summary>
    Private _userProject As ProjectInfo
    ''' <summary>
    ''' Signed-in user passed to ShowForm; its UserId is stamped onto the project and onto each
    ''' station when saving.
    ''' </summary>
    Private _userInfo As Login.UserInfo

    Public Sub ShowForm(parentControl As Control, userInfo As Login.UserInfo)
        Me.FormBorderStyle = FormBorderStyle.None
        ' TopLevel must be False before Parent is set, because WinForms refuses to parent a
        ' top-level form.
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        _userInfo = userInfo
        Me.Show()
    End Sub

    ''' <summary>
    ''' Toggles the save and release buttons and the name, description, grid and picture editors
    ''' together. It is called with False at load and with True once a project is on the form, so
    ''' save and release cannot run while _userProject is unset.
    ''' </summary>
    Private Sub EnabledSaveProject(isEnabled As Boolean)
        TsBtnSaveProject.Enabled = isEnabled
        TsBtnReleaseProject.Enabled = isEnabled

        TxtProjectName.Enabled = isEnabled
        TxtDescription.Enabled = isEnabled
        GrdStations.Enabled = isEnabled
        PicProject.Enabled = isEnabled
    End Sub

    Private Sub InitializeForm()
        EnabledSaveProject(False)
    End Sub

    Private Sub FrmProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeForm()
    End Sub

    Private Sub LoadProjectInitForm(project As ProjectInfo)
        ' NudPrice.Value throws if Price is outside the control's Minimum to Maximum range. For
        ' load and clone, that error is caught and shown; it is set first, so the form still
        ' shows the previous project.
        NudPrice.Value = project.Price
        TxtProjectName.Text = project.Name
        TxtDescription.Text = project.Description
        TxtRemark.Text = project.Remark
        PicProject.Image = project.PreviewImage

        EnabledSaveProject(True)
        ' The grid is built from the project last, after the editors are enabled; its rows must
        ' line up with project.Station for the row-to-index arithmetic used elsewhere.
        ProjectStationGrid.InitTestStationGrid(GrdStations, project)
    End Sub

    Private Sub TsBtnNewProject_Click(sender As Object, e As EventArgs) Handles TsBtnNewProject.Click
        Using dlgCreateProject As DlgCreateProject = New DlgCreateProject()
            If dlgCreateProject.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            ' A new project is assigned to _userProject before the form is filled, unlike Load and
            ' Clone.
            _userProject = New ProjectInfo(_userInfo.UserId, dlgCreateProject.ProjectName)
            LoadProjectInitForm(_userProject)
        End Using
    End Sub

    Private Sub TsBtnLoadProject_Click(sender As Object, e As EventArgs) Handles TsBtnLoadProject.Click
        Using dlgLoadProject As DlgLoadProject = New DlgLoadProject()
            If dlgLoadProject.ShowDialog <> DialogResult.OK Then
                Exit Sub
            End If
            Try
                Dim loadedProject As ProjectInfo = New ProjectInfo(_userInfo.UserId, dlgLoadProject.ProjectName, dlgLoadProject.LoadMode)
                LoadProjectInitForm(loadedProject)
                ' Assigned only after LoadProjectInitForm succeeds, so an exception leaves the
                ' previous project in place.
                _userProject = loadedProject
            Catch ex As Exception
                MsgBox($"Load Project Error:{ex.Message}")
            End Try
        End Using
    End Sub

    Private Sub TsBtnCloneProject_Click(sender As Object, e As EventArgs) Handles TsBtnCloneProject.Click
        Using dlgLoadProject As DlgLoadProject = New DlgLoadProject()
            If dlgLoadProject.ShowDialog <> DialogResult.OK Then
                Exit Sub
            End If

            Try
                Dim clonedProject As ProjectInfo = New ProjectInfo(_userInfo.UserId, dlgLoadProject.ProjectName, dlgLoadProject.LoadMode)
                LoadProjectInitForm(clonedProject)
                ' The clone is loaded exactly like Load; only its Index is reset to -1 afterwards,
                ' and only if loading succeeded.
                clonedProject.Index = -1
                _userProject = clonedProject
            Catch ex As Exception
                MsgBox($"Clone Project Error:{ex.Message}")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Validation that runs before any project field is changed. It throws on an empty project
    ''' name, or on the first grid row with an empty station name after moving focus to that cell;
    ''' the caller's Catch shows the message.
    ''' </summary>
    Private Sub CheckUserAlter()
        If String.IsNullOrEmpty(TxtProjectName.Text) Then
            Throw New Exception("项目名称不能空，请重新输入！")
        End If

        For i As Integer = 1 To GrdStations.Rows - 1
            If String.IsNullOrEmpty(GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.Name).Text) Then
                GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.Name).SetFocus()
                Throw New Exception("项目站名不能为空，如若未使用，请右键删除该站！")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies form values back onto the project and its stations, setting InfoChanged only on
    ''' fields whose value differs, so an unedited project stays unflagged.
    ''' </summary>
    Private Sub UpdateProjectInfo(project As ProjectInfo)
        project.UserId = _userInfo.UserId

        If String.Compare(project.Name, TxtProjectName.Text) <> 0 Then
            project.Name = TxtProjectName.Text
            project.InfoChanged = True
        End If

        If String.Compare(project.Description, TxtDescription.Text) <> 0 Then
            project.Description = TxtDescription.Text
            project.InfoChanged = True
        End If

        If String.Compare(project.Remark, TxtRemark.Text) <> 0 Then
            project.Remark = TxtRemark.Text
            project.InfoChanged = True
        End If

        If Not project.Price = NudPrice.Value Then
            project.Price = NudPrice.Value
            project.InfoChanged = True
        End If

        For i As Integer = 1 To GrdStations.Rows - 1
            ' Grid row i maps to Station(i - 1); row 0 is not read as a station.
            Dim currentStation As ProcessStation = project.Station(i - 1)
            With currentStation
                .UserId = _userInfo.UserId

                ' ArtworkOrder follows the current grid row, so reordering shows up here: a
                ' station moved from row 3 to row 2 gets ArtworkOrder 2 and is flagged.
                If Not .ArtworkOrder = i Then
                    .ArtworkOrder = i
                    .InfoChanged = True
                End If

                Dim flxName As String = GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.Name).Text
                If String.Compare(.Name, flxName) <> 0 Then
                    .Name = flxName
                    .InfoChanged = True
                End If

                Dim flxDescription As String = GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.Description).Text
                If String.Compare(.Description, flxDescription) <> 0 Then
                    .Description = flxDescription
                    .InfoChanged = True
                End If

                ' Enum.Parse throws if the Type cell text is not a StationTypeEnum name. The save
                ' or release Catch then reports it, with earlier stations in the loop already
                ' updated.
                Dim flxType As ProcessStation.StationTypeEnum = [Enum].Parse(GetType(ProcessStation.StationTypeEnum),
                                                                 GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.Type).Text)
                If Not .StationType = flxType Then
                    .StationType = flxType
                    .InfoChanged = True
                End If

                Dim flxDevType As String = GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.DevType).Text
                If String.Compare(.DevType, flxDevType) <> 0 Then
                    .DevType = flxDevType
                    .InfoChanged = True
                End If

                Dim flxDevApp As String = GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.DevApp).Text
                If String.Compare(.DevApp, flxDevApp) <> 0 Then
                    .DevApp = flxDevApp
                    .InfoChanged = True
                End If

                Dim flxFileName As String = GrdStations.Cell(i, ProjectStationGrid.ColNameEnum.PacketName).Text
                If String.Compare(.Packet.FileName, flxFileName) <> 0 Then
                    .Packet.FileName = flxFileName
                    .InfoChanged = True
                End If
            End With
        Next
    End Sub

    Private Sub TsBtnSaveProject_Click(sender As Object, e As EventArgs) Handles TsBtnSaveProject.Click
        Try
            CheckUserAlter()
            UpdateProjectInfo(_userProject)

            ' The path is taken after UpdateProjectInfo, so a renamed project is written under its
            ' new name.
            Dim proPath As String = TelrolixPath.ProjectFilePath(_userProject.Name)
            _userProject.ExportToXml(proPath)
            MsgBox($"Save {_userProject.Name} Project Succes!")

        Catch ex As Exception
            MsgBox($"Save {_userProject.Name} Project Fail,{ex.Message}")
        End Try
    End Sub

    Private Sub TsBtnReleaseProject_Click(sender As Object, e As EventArgs) Handles TsBtnReleaseProject.Click
        Try
            CheckUserAlter()
            UpdateProjectInfo(_userProject)

            Dim proPath As String = TelrolixPath.ProjectFilePath(_userProject.Name)
            ' Same validate-and-update sequence as saving; only this final call differs.
            _userProject.Release(proPath)
            MsgBox($"Release {_userProject.Name} Project Succes!")

        Catch ex As Exception
            MsgBox($"Release {_userProject.Name} Project Fail,{ex.Message}")
        End Try
    End Sub

    Private Sub GrdStations_ButtonClick(sender As Object, e As FlexCell.Grid.ButtonClickEventArgs) Handles GrdStations.ButtonClick
        Select Case e.Col
            Case ProjectStationGrid.ColNameEnum.PacketName
        End Select
    End Sub

    Private Sub TsmAddStation_Click(sender As Object, e As EventArgs) Handles TsmAddStation.Click
        ' A blank grid row and a new station are appended together to keep row i and Station(i -
        ' 1) paired.
        GrdStations.AddItem(String.Empty, True)
        _userProject.Station.Add(New ProcessStation(_userProject))
    End Sub

    Private Sub TsmRemoveStation_Click(sender As Object, e As EventArgs) Handles TsmRemoveStation.Click
        If GrdStations.Selection Is Nothing Then
            Exit Sub
        End If

        ' Row FirstRow maps to list index FirstRow - 1; for example, selecting row 3 removes
        ' Station(2).
        Dim delIndex As Integer = GrdStations.Selection.FirstRow - 1
        ' A station with no name is dropped without confirmation and is not queued in
        ' DeleteStation; a named one asks first and is queued.
        If GrdStations.Cell(GrdStations.Selection.FirstRow, ProjectStationGrid.ColNameEnum.Name).Text.Length = 0 Then
            GrdStations.Selection.DeleteByRow()
            _userProject.Station.RemoveAt(delIndex)
        Else
            Dim mbrResult As MsgBoxResult
            mbrResult = MsgBox("数据库会删除对应测试站，该操作不可逆，是否继续此操作？", MsgBoxStyle.OkCancel)
            If Not mbrResult = MsgBoxResult.Ok Then
                Exit Sub
            End If

            GrdStations.Selection.DeleteByRow()
            ' The list index is read before the grid row is deleted, since Selection.FirstRow can
            ' change afterwards. Any reordering here must keep the grid and the Station
            ' list pointing at the same station.
            _userProject.DeleteStation.Add(_userProject.Station(delIndex))
            _userProject.Station.RemoveAt(delIndex)
        End If
    End Sub

    Private Sub TsmMoveUpStation_Click(sender As Object, e As EventArgs) Handles TsmMoveUpStation.Click
        Dim fRow As Integer = GrdStations.Selection.FirstRow
        Dim curStation As ProcessStation

        ' Row 1 is the first station row, so it cannot move up.
        If fRow = 1 Then
            '已是第一行
            Exit Sub
        End If

        '更新Grid
        GrdStations.Row(fRow).Position -= 1

        '更新ProcessStations
        curStation = _userProject.Station(fRow - 1)
        ' The swap mirrors the grid move: for fRow = 3, Station(2) and Station(1) trade places.
        _userProject.Station(fRow - 1) = _userProject.Station(fRow - 2)
        _userProject.Station(fRow - 2) = curStation
    End Sub

    Private Sub TsmMoveDownStation_Click(sender As Object, e As EventArgs) Handles TsmMoveDownStation.Click
        Dim fRow As Integer = GrdStations.Selection.FirstRow
        Dim curStation As ProcessStation

        ' Rows - 1 is the last station row, so it cannot move down.
        If fRow = GrdStations.Rows - 1 Then
            '已是最后一行
            Exit Sub
        End If

        '更新Grid
        GrdStations.Row(fRow).Position += 1

        '更新ProcessStations
        curStation = _userProject.Station(fRow - 1)
        ' For fRow = 2, Station(1) and Station(2) trade places, matching the grid row moving down
        ' to 3.
        _userProject.Station(fRow - 1) = _userProject.Station(fRow)
        _userProject.Station(fRow) = curStation
    End Sub

    Private Sub TsBtnDeleteProject_Click(sender As Object, e As EventArgs) Handles TsBtnDeleteProject.Click
        If _userProject Is Nothing Then
            Exit Sub
        End If

        ' Only the project object is told to delete; the form and _userProject keep their current
        ' content.
        _userProject.Delete()
    End Sub


    Private Sub PicProject_DoubleClick(sender As Object, e As EventArgs) Handles PicProject.DoubleClick
        Using openfiledlg As OpenFileDialog = New OpenFileDialog()
            With openfiledlg
                .Filter = "设备图像 (*.bmp;*.gif;*.jpg;*.png)|*.bmp;*.gif;*.jpg;*.png"

                If Not .ShowDialog() = DialogResult.OK Then
                    Exit Sub
                End If

                Dim imgFilePath As String = .FileName

                ' The chosen file is loaded as a bitmap and compressed with a 400 by 400 size
                ' before being stored on the project and shown.
                _userProject.PreviewImage = ImageProcessor.ImageProcessor.CompressImageWithSize(ImageProcessor.ImageProcessor.GetBitmapImage(imgFilePath), 400, 400)
                PicProject.Image = _userProject.PreviewImage
                If _userProject.PreviewImageChanged = False Then
                    _userProject.PreviewImageChanged = True
                End If

            End With
        End Using
    End Sub

    Private Sub MsiStationPreview_Click(sender As Object, e As EventArgs) Handles MsiStationPreview.Click
        Dim fRow As Integer = GrdStations.Selection.FirstRow

        ' Guards against a selection outside the station rows, since fRow - 1 indexes the Station
        ' list.
        If fRow >= GrdStations.Rows OrElse fRow < 1 Then
            Exit Sub
        End If

        Using openfiledlg As OpenFileDialog = New OpenFileDialog()
            With openfiledlg
                .Filter = "设备图像 (*.bmp;*.gif;*.jpg;*.png)|*.bmp;*.gif;*.jpg;*.png"

                If Not .ShowDialog() = DialogResult.OK Then
                    Exit Sub
                End If

                Dim imgFilePath As String = .FileName

                _userProject.Station(fRow - 1).PreViewImage = ImageProcessor.ImageProcessor.CompressImageWithSize(ImageProcessor.ImageProcessor.GetBitmapImage(imgFilePath), 400, 400)
                If Not _userProject.Station(fRow - 1).PreviewImageChanged Then
                    _userProject.Station(fRow - 1).PreviewImageChanged = True
                End If

                Dim imgKey As String
                ' A cell without an image gets a key from the current image count, for example "3"
                ' when three images exist. A cell that already has one reuses its key, with the
                ' old image removed first, so the cell keeps pointing at the same key.
                If String.IsNullOrEmpty(GrdStations.Cell(fRow, ProjectStationGrid.ColNameEnum.Preview).ImageKey) Then
                    imgKey = GrdStations.Images.Count().ToString()
                Else
                    imgKey = GrdStations.Cell(fRow, ProjectStationGrid.ColNameEnum.Preview).ImageKey
                    GrdStations.Images.Remove(imgKey)
                End If
                GrdStations.Images.Add(_userProject.Station(fRow - 1).PreViewImage, imgKey)
                GrdStations.Cell(fRow, ProjectStationGrid.ColNameEnum.Preview).SetImage(imgKey)
            End With
        End Using
    End Sub

End Class
End Namespace
