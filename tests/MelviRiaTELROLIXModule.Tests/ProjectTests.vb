Imports System.Drawing
Imports MelviRia.TELROLIXModule
Imports MelviRia.TELROLIXModule.Project
Imports MelviRia.TELROLIXModule.Station

Public Class ProjectTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own TestDb, disposed in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly _db As New TestDb()

    Public Sub Dispose() Implements IDisposable.Dispose
        _db.Dispose()
    End Sub

    ''' <summary>A project with a picture and two stations, one of them without a picture.</summary>
    Friend Shared Function NewProject(name As String) As ProjectInfo
        ' The apostrophe in the description checks quoting on the way to the server and back; the
        ' 20-pixel preview width is checked after loading.
        Dim project As New ProjectInfo(1, name) With {.Description = "it's new", .PreviewImage = New Bitmap(20, 10)}
        For Each stationName In {"Assembly", "Final"}
            ' ArtworkOrder takes the count before the add plus one, so the stations get 1 and 2.
            project.Station.Add(New ProcessStation(project) With {.Name = stationName, .ArtworkOrder = project.Station.Count + 1})
        Next
        ' Only the first station gets an 8-pixel picture; the second checks that a missing picture
        ' loads back as Nothing.
        project.Station(0).PreViewImage = New Bitmap(8, 8)
        Return project
    End Function

    Private Function RemoteScalar(sql As String) As Object
        ' Each query opens its own remote connection and disposes it before returning.
        Using remote = _db.Remote()
            Return remote.ExecuteScalar(sql)
        End Using
    End Function

    <Fact>
    Public Sub ProjectIsSavedReleasedAndLoadedBack()
        Dim name = TestDb.Unique("Proj")
        Dim project = NewProject(name)
        Dim path = TelrolixPath.ProjectFilePath(name)
        project.ExportToXml(path)

        ' Reloading by name in LocalXmlLoad mode reads the file ExportToXml just wrote.
        Dim fromXml As New ProjectInfo(1, name, ProjectInfo.InitializeModeEnum.LocalXmlLoad)
        Assert.Equal({"Assembly", "Final"}, fromXml.Station.Select(Function(s) s.Name))
        Assert.Equal(20, fromXml.PreviewImage.Width)
        Assert.Equal(8, fromXml.Station(0).PreViewImage.Width)
        Assert.Null(fromXml.Station(1).PreViewImage)
        Assert.Contains(name, ProjectInfo.LoadProjectList(ProjectInfo.InitializeModeEnum.LocalXmlLoad))

        ' Release gives the project a server index above zero, writes one station row per station
        ' and creates each station's test log table.
        project.Release(path)
        Assert.True(project.Index > 0)
        Dim db = TelrolixDb.RemotePrivateDb
        Assert.Equal(2L, RemoteScalar($"select count(*) from `{db}`.`TBL_StationList` where `ProjectID` = {project.Index}"))
        ' The log table name is built from the project index and the station ID.
        Dim logTable = DbTableModel.Customer.TestLogTable.TableName(project.Index, project.Station(1).StationID)
        Assert.Equal(1L, RemoteScalar($"select count(*) from information_schema.tables where table_schema = '{db}' and table_name = '{logTable}'"))

        ' A removed station is deleted from the server on the next release.
        project.DeleteStation.Add(project.Station(1))
        project.Station.RemoveAt(1)
        project.Release(path)

        Dim fromRemote As New ProjectInfo(1, name, ProjectInfo.InitializeModeEnum.RemoteDatabaseLoad)
        Assert.Equal(project.Index, fromRemote.Index)
        Assert.Equal("it's new", fromRemote.Description)
        Assert.Equal({"Assembly"}, fromRemote.Station.Select(Function(s) s.Name))
        Assert.Contains(name, ProjectInfo.LoadProjectList(ProjectInfo.InitializeModeEnum.RemoteDatabaseLoad))
    End Sub

    <Fact>
    Public Sub ANewProjectUnderATakenNameIsNotReleased()
        Dim name = TestDb.Unique("Proj")
        Dim first = NewProject(name)
        first.Release(TelrolixPath.ProjectFilePath(name))

        ' Same name, different first argument: releasing it throws, and the server keeps the first
        ' project's index and both its stations.
        Dim second As New ProjectInfo(2, name)
        second.Station.Add(New ProcessStation(second) With {.Name = "Other"})
        Assert.ThrowsAny(Of Exception)(Sub() second.Release(TelrolixPath.ProjectFilePath(name)))

        Dim loaded As New ProjectInfo(1, name, ProjectInfo.InitializeModeEnum.RemoteDatabaseLoad)
        Assert.Equal(first.Index, loaded.Index)
        Assert.Equal({"Assembly", "Final"}, loaded.Station.Select(Function(s) s.Name))
    End Sub

End Class
