Imports System.Reflection
Imports MelviRia.TELROLIXModule
Imports MelviRia.TELROLIXModule.DbSync
Imports MelviRia.TELROLIXModule.Project
Imports MelviRia.TELROLIXModule.Service
Imports MelviRia.TELROLIXModule.Station

''' <summary>
''' Registered with each session through AddStatisticsObserver, so _stationChanges counts
''' StationChanged calls across every session in a test.
''' </summary>
Public Class StationPacketTests
    Implements IDisposable, IProcessStation

    Private ReadOnly _db As New TestDb()
    Private _stationChanges As Integer

    Public Sub Dispose() Implements IDisposable.Dispose
        _db.Dispose()
    End Sub

    Public Sub StationChanged() Implements IProcessStation.StationChanged
        _stationChanges += 1
    End Sub

    ''' <summary>
    ''' A session signed in as user 1. Sign-in (LoginForm) needs a licence, so the account and the
    ''' register that Initialize would set are put into TelrolixAppForm's private fields.
    ''' </summary>
    Private Function NewSession() As TelrolixAppForm
        Dim user As New DataTable()
        ' Columns take the enum's names in its order; Rows.Add fills them by position, so the
        ' values must follow the same order, IsValid last as "1".
        For Each col In [Enum].GetNames(GetType(DbTableModel.UserListTable.ColNamesEnum))
            user.Columns.Add(col)
        Next
        user.Rows.Add(1, "tester", "pw", 1, "2024-01-01", "", "", "", "1")
        ' The app list and log tables are created before the form is built.
        AppRegister.CreateAppListTable()
        AppRegister.CreateAppLogTable()
        Dim app As New TelrolixAppForm()
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
        GetType(TelrolixAppForm).GetField("_userInfo", flags).SetValue(app, New Login.UserInfo(user))
        GetType(TelrolixAppForm).GetField("_register", flags).SetValue(app, New AppRegister(1, "Tests", "1.0"))
        app.AddStatisticsObserver(Me)
        Return app
    End Function

    ''' <summary>Download DB, as after sign-in: the released rows reach the local file.</summary>
    Private Shared Sub SyncDatabase()
        ' Settings come from TelrolixDb, so the sync reads and writes the same databases the tests
        ' use.
        Dim syncParam = New DbSynchronizer.SyncParam With {
            .LocalConnString = TelrolixDb.LocalConnString, .LocalType = TelrolixDb.LocalDbType,
            .RemoteType = TelrolixDb.RemoteDbType, .RemoteConnString = TelrolixDb.RemoteConnString,
            .PublicDb = TelrolixDb.RemotePublicDb, .PrivateDb = TelrolixDb.RemotePrivateDb}
        Call New DbSynchronizer(syncParam).SyncDatabase()
    End Sub

    Private Function ReleasedProject() As ProjectInfo
        Dim name = TestDb.Unique("Proj")
        Dim project = ProjectTests.NewProject(name)
        ' Released to the server, then synced down, so the local file holds the project's rows
        ' before any session loads a station.
        project.Release(TelrolixPath.ProjectFilePath(name))
        SyncDatabase()
        Return project
    End Function

    <Fact>
    Public Sub PacketIsReleasedAndLoadedBackAsTheCurrentStation()
        Dim project = ReleasedProject()
        Dim designer = NewSession()
        designer.LoadStation(project.Name, "Final")
        ' One load, one StationChanged call.
        Assert.Equal(1, _stationChanges)
        Dim packet = designer.ProcessStation.Packet

        ' What FrmStationDesign hands over; the valid date is already past.
        packet.PassWord = "secret"
        packet.ValidDate = Today.AddDays(-1)
        packet.StationVersion += 1
        packet.ModifiedTime = Now
        packet.CurrentImprint = New StationPacketImprint($"first{vbLf}release")
        ' The second top-level row takes a flow node labelled Step1, checked again after
        ' reloading.
        CType(packet.StationPlan.RowNodes(1), RowNode).AddNode(New RowNode(RowNode.RowTypeEnum.Flow, "Step1", "a step"))
        packet.ReleasePacket()

        ' The name joins project index, station ID, revision 02 (version 1 raised to 2) and the
        ' modified time: index 4, station 9 gives TP_4_9_REV_02_ then the timestamp.
        Dim fileName = $"TP_{project.Index}_{project.Station(1).StationID}_REV_02_{packet.ModifiedTime:yyyyMMddHHmmss}.telrolix"
        Assert.Equal(fileName, packet.FileName)
        Assert.True(File.Exists(TelrolixPath.StationPacketPath(project.Index, project.Station(1).StationID, fileName)))
        Using local = _db.Local()
            ' The local station row takes the new name, and exactly one cached command mentions
            ' it; the following SyncDatabase sends it up.
            Assert.Equal(fileName, local.ExecuteScalar(local.CmdHelper.Search("PacketName", "TBL_StationList", $"StationID = {project.Station(1).StationID}")))
            Assert.Equal(1L, local.ExecuteScalar(local.CmdHelper.Search("count(*)", "TBL_Table_CaChe", $"SqlCmd like '%{fileName}%'")))
        End Using
        SyncDatabase()

        ' Another station loads it from a clean design folder.
        Directory.Delete(TelrolixPath.StationDesignDirPath(), True)
        Dim tester = NewSession()
        tester.LoadStation(project.Name, "Final")
        Dim loaded = tester.ProcessStation.Packet
        Assert.Equal(fileName, loaded.FileName)
        Assert.Equal("secret", loaded.PassWord)
        ' A valid date already past still loads.
        Assert.True(loaded.ValidDate < Now)
        Assert.Equal(2, loaded.StationVersion)
        ' The imprint text split on the line feed is kept as two lines in the first history
        ' imprint.
        Assert.Equal({"first", "release"}, loaded.HistoryImprints(0).Imprints)
        Assert.Equal("Step1", CType(CType(loaded.StationPlan.RowNodes(1), RowNode).RowNodes(0), RowNode).Label)
        Assert.Equal(DbTableModel.Customer.TestLogTable.TableName(project.Index, project.Station(1).StationID), tester.TestLogTableName)
        ' The second session reports to this test too, so the count reaches 2.
        Assert.Equal(2, _stationChanges)
    End Sub

    <Fact>
    Public Sub AMissingPacketFileIsReportedAndTheSessionKeepsItsStation()
        Dim project = ProjectTests.NewProject(TestDb.Unique("Proj"))
        ' The Assembly station is released naming a packet file that does not exist.
        project.Station(0).Packet.FileName = "TP_missing.telrolix"
        project.Release(TelrolixPath.ProjectFilePath(project.Name))
        SyncDatabase()
        Dim app = NewSession()
        app.LoadStation(project.Name, "Final")
        ' Loading Assembly throws with the missing file's name, and the session stays on Final,
        ' loaded just before.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() app.LoadStation(project.Name, "Assembly"))
        Assert.Contains("TP_missing.telrolix", ex.Message)
        Assert.Equal("Final", app.ProcessStation.Name)
    End Sub

End Class
