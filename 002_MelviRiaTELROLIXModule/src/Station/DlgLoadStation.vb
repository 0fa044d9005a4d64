' A dialog that lets a user pick a project and then one of its process stations, both read from
' the local database, and hands back the choice in ProcessStation with its UserId set from
' UserInfo. UserInfo must be set before either entry point runs. InitProjectStationWithoutShow
' makes the same choice by name with no UI. The ShowDialog overload stores the preferred names;
' then the Load event fills the project list. Selecting a project rebuilds the station list and
' its description box, and selecting a station sets ProcessStation and highlights that station's
' description line.
Namespace Station
''' <summary>
''' 加载站位
''' </summary>
''' <remarks></remarks>
Public Class DlgLoadStation
    ''' <summary>
    ''' The chosen station; each time a station is chosen its UserId is overwritten with
    ''' UserInfo.UserId.
    ''' </summary>
    Property ProcessStation As ProcessStation

    Property UserInfo As Login.UserInfo
    ''' <summary>
    ''' Rebuilt on every project selection; the station handler indexes its Station list, so it must
    ''' belong to the project whose stations fill CboStation.
    ''' </summary>
    Private _projectInfo As Project.ProjectInfo
    ''' <summary>
    ''' Preferred names read during Load to preselect items; when empty, the first item is chosen
    ''' instead.
    ''' </summary>
    Private _projectName As String
    Private _stationName As String
    ''' <summary>
    ''' 不显示UI加载指定计划，主要用于批量数据处理时
    ''' </summary>
    ''' <param name="projectName">项目名称</param>
    ''' <param name="stationName">工序名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InitProjectStationWithoutShow(ByVal projectName As String, ByVal stationName As String) As Boolean

        Dim projectList = Project.ProjectInfo.LoadProjectList(Project.ProjectInfo.InitializeModeEnum.LocalDatabaseLoad)
        ' The name must match a listed project exactly; on a miss this returns False and leaves
        ' any earlier ProcessStation unchanged.
        If projectList.Contains(projectName) = False Then
            Return False
        End If

        _projectInfo = New Project.ProjectInfo(UserInfo.UserId, projectName, Project.ProjectInfo.InitializeModeEnum.LocalDatabaseLoad)

        ' Cleared so that a missing station name yields False rather than an earlier station.
        Me.ProcessStation = Nothing
        For Each item In _projectInfo.Station

            ' The first station with a matching name wins; later duplicates are ignored.
            If item.Name = stationName Then
                Me.ProcessStation = item
                Me.ProcessStation.UserId = UserInfo.UserId
                Exit For
            End If
        Next

        Return Me.ProcessStation IsNot Nothing

    End Function

    ''' <summary>
    ''' 传入项目名称，显示项目选择对话框
    ''' </summary>
    ''' <param name="projectName">项目名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function ShowDialog(ByVal projectName As String, ByVal stationName As String) As System.Windows.Forms.DialogResult
        ' Stored before MyBase.ShowDialog because the Load event raised inside it reads them.
        _projectName = projectName
        _stationName = stationName
        Return MyBase.ShowDialog()
    End Function


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#Region "初始化块 UI设计需要，不需要的话可删除"
    Private Sub InitPreviewImage()
        PicStationPreview.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    ''' <summary>
    ''' 加载窗体的标题等信息
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeForm()
        Me.Text = "请选择需要加载的项目"
    End Sub

    '初始化备选项目列表
    Private Sub DlgLoadStation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeForm()
        InitPreviewImage()
        ' Setting the project SelectedIndex here raises CboProject_SelectedIndexChanged, which
        ' loads the project and fills the stations in turn.
        UpdateProjectList()
    End Sub

    ''' <summary>
    ''' 初始化项目列表，处理项目及站位默认选择事件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateProjectList()
        With CboProject
            .Items.Clear()

            .Items.AddRange(Project.ProjectInfo.LoadProjectList(Project.ProjectInfo.InitializeModeEnum.LocalDatabaseLoad))

            '优先选择传入的项目
            If Not String.IsNullOrEmpty(_projectName) Then
                ' If no project name matches, nothing is selected, so the station list stays empty
                ' and ProcessStation is not set.
                For i As Integer = 0 To .Items.Count - 1
                    If .Items(i).ToString() = _projectName Then
                        .SelectedIndex = i
                        Exit For
                    End If
                Next
            Else '默认选择第一个项目
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' 更新工序列表，默认选择第一项，或传入的具体项目
    ''' </summary>
    ''' <param name="stations">工序列表</param>
    ''' <remarks></remarks>
    Private Sub UpdateProjectStation(ByVal stations As List(Of ProcessStation))

        With CboStation

            ' Combo items and description lines are added in the same station order, so combo
            ' index i, text line i and Station(i) all refer to one station.
            .Items.Clear()
            For Each item As ProcessStation In stations
                .Items.Add(item.Name)
            Next

            With RtxStationDesc
                .SuspendLayout()
                .Clear()


                For Each item As ProcessStation In stations

                    ' Line breaks become spaces so each station fills exactly one line, and & ""
                    ' turns a Nothing description into an empty string. For example, station S1
                    ' described as "Cut" CRLF "Weld" becomes "S1:Cut Weld". CRLF is replaced
                    ' first, so it gives one space, not two.
                    .AppendText(String.Format("{0}:{1}{2}", item.Name, (item.Description & "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "), vbCrLf))
                Next

                .ResumeLayout(False)
                .PerformLayout()
            End With

            ' Setting SelectedIndex here raises CboStation_SelectedIndexChanged, which sets
            ' ProcessStation.
            If Not String.IsNullOrEmpty(_stationName) Then
                For i As Integer = 0 To .Items.Count - 1
                    If .Items(i).ToString() = _stationName Then
                        .SelectedIndex = i
                        Exit For
                    End If
                Next
            Else '默认选择第一个工序
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End If


        End With
    End Sub

    Private Sub CboProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboProject.SelectedIndexChanged
        ' CboProject.Text holds the selected project name, so the project is reloaded from the
        ' local database on every selection.
        _projectInfo = New Project.ProjectInfo(UserInfo.UserId, CboProject.Text, Project.ProjectInfo.InitializeModeEnum.LocalDatabaseLoad)

        '更新项目描述及项目图片
        RtxProjectDesc.Text = _projectInfo.Description
        ' When the new project has no image, the preview is cleared.
        If _projectInfo.PreviewImage IsNot Nothing Then
            PicStationPreview.Image = _projectInfo.PreviewImage
        Else
            PicStationPreview.Image = Nothing
        End If

        UpdateProjectStation(_projectInfo.Station)


    End Sub

    Private Sub CboStation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStation.SelectedIndexChanged

        Dim index = CboStation.SelectedIndex

        Me.ProcessStation = _projectInfo.Station(index)
        Me.ProcessStation.UserId = UserInfo.UserId

        ' A Static local keeps the last highlighted line between calls, starting at 0.
        Static Dim preIndex As Integer = 0

        '还原颜色
        If preIndex < RtxStationDesc.Lines.Length Then
            RtxStationDesc.Select(RtxStationDesc.GetFirstCharIndexFromLine(preIndex), RtxStationDesc.Lines(preIndex).Length)
            RtxStationDesc.SelectionColor = Color.Gray
        End If

        ' Updated before the new line is highlighted, so the next call restores this line to gray.
        preIndex = index

        RtxStationDesc.Select(RtxStationDesc.GetFirstCharIndexFromLine(index), RtxStationDesc.Lines(index).Length)
        RtxStationDesc.SelectionColor = Color.Blue

    End Sub

#End Region

End Class
End Namespace
