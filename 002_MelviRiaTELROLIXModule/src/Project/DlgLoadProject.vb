Imports MelviRia.EnumExtend

Namespace Project
''' <summary>
''' Picks a load mode (remote database, local XML folder or local database) and one of the projects
''' that mode lists.
''' </summary>
Public Class DlgLoadProject
    ''' <summary>
    ''' CboLoadMode's items are built from this array in this order, and SelectedIndex is mapped
    ''' back through it, so the two must stay aligned.
    ''' </summary>
    Private Shared ReadOnly LoadModes As ProjectInfo.InitializeModeEnum() = {
        ProjectInfo.InitializeModeEnum.RemoteDatabaseLoad,
        ProjectInfo.InitializeModeEnum.LocalXmlLoad,
        ProjectInfo.InitializeModeEnum.LocalDatabaseLoad}

    Public Property ProjectName As String
    Public Property LoadMode As ProjectInfo.InitializeModeEnum

    Private Sub DlgLoadProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CboLoadMode.Items.AddRange(LoadModes.Select(Function(mode) EnumExtender.GetEnumDescription(mode)).ToArray())
        ' Setting SelectedIndex raises SelectedIndexChanged, which fills the project list for the
        ' first mode.
        CboLoadMode.SelectedIndex = 0
    End Sub

    Private Sub CboLoadMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboLoadMode.SelectedIndexChanged
        CboProjectName.Items.Clear()
        Try
            ' If loading fails, the project list stays empty after the message, so OK is refused
            ' until another mode lists projects.
            CboProjectName.Items.AddRange(ProjectInfo.LoadProjectList(LoadModes(CboLoadMode.SelectedIndex)))
        Catch ex As Exception
            MsgBox($"Load Project List Error:{ex.Message}")
        End Try
        ' An empty list leaves no selection, so the combo box text stays blank.
        If CboProjectName.Items.Count > 0 Then CboProjectName.SelectedIndex = 0
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The check uses Text rather than SelectedIndex, which blocks OK both when nothing was
        ' chosen and when the list is empty.
        If String.IsNullOrWhiteSpace(CboProjectName.Text) Then
            MsgBox("请选择测试项目!")
            Return
        End If
        ProjectName = CboProjectName.Text
        ' Both properties are set only on OK, so callers should read them only after
        ' DialogResult.OK.
        LoadMode = LoadModes(CboLoadMode.SelectedIndex)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
