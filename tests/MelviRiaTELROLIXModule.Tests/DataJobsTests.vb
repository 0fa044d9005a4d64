Imports MelviRia.TELROLIXModule
Imports MelviRia.TELROLIXModule.DbConnect
Imports MelviRia.TELROLIXModule.DbSync
Imports MelviRia.TELROLIXModule.Production
Imports MelviRia.TELROLIXModule.Service

Public Class DataJobsTests
    Implements IDisposable

    Private ReadOnly _db As New TestDb()

    Public Sub Dispose() Implements IDisposable.Dispose
        _db.Dispose()
    End Sub

    Private Shared Sub SyncDatabase()
        ' The same parameters LoginForm's Download DB hands to the synchroniser.
        Dim syncParam = New DbSynchronizer.SyncParam With {
            .LocalConnString = TelrolixDb.LocalConnString, .LocalType = TelrolixDb.LocalDbType,
            .RemoteType = TelrolixDb.RemoteDbType, .RemoteConnString = TelrolixDb.RemoteConnString,
            .PublicDb = TelrolixDb.RemotePublicDb, .PrivateDb = TelrolixDb.RemotePrivateDb}
        Dim synchronizer As New DbSynchronizer(syncParam)
        synchronizer.SyncDatabase()
    End Sub

    Private Function LocalCount(table As String, condition As String) As Long
        Using local = _db.Local()
            Return CLng(local.ExecuteScalar(local.CmdHelper.Search("count(*)", table, condition)))
        End Using
    End Function

    Private Function RemoteScalar(sql As String) As Object
        Using remote = _db.Remote()
            Return remote.ExecuteScalar(sql)
        End Using
    End Function

    <Fact>
    Public Sub DownloadDbUploadsQueuedSqlThenCopiesChangedTables()
        Dim line = TestDb.Unique("Line")
        Using local = _db.Local()
            DbConnector.SaveCmdStringToCacheTable(local, $"insert into `{TelrolixDb.RemotePrivateDb}`.`TBL_ProductionLine` (`Name`, `Description`) values ('{line}', 'it''s queued')")
        End Using

        SyncDatabase()

        Assert.Equal("it's queued", RemoteScalar($"select `Description` from `{TelrolixDb.RemotePrivateDb}`.`TBL_ProductionLine` where `Name` = '{line}'"))
        Assert.Equal(0L, LocalCount("TBL_Table_CaChe", ""))
        Assert.Equal(1L, LocalCount("TBL_ProductionLine", $"[Name] = '{line}'"))
        Assert.True(LocalCount("TBL_TELROLIX_Manage_User", "") >= 0)

        ' Production lines are then read from the local file.
        Dim lines As New ProductionLines()
        lines.LoadProductionLines()
        Assert.Contains(line, lines.GetLineNames())

        ' A second sync with nothing changed copies nothing twice.
        SyncDatabase()
        Assert.Equal(1L, LocalCount("TBL_ProductionLine", $"[Name] = '{line}'"))
    End Sub

    <Fact>
    Public Sub AppRegistrationHeartbeatAndLogAreKeptLocallyAndQueuedForTheServer()
        Dim appName = TestDb.Unique("App")
        AppRegister.CreateAppListTable()
        AppRegister.CreateAppLogTable()
        Dim register As New AppRegister(7, appName, "1.2.3")
        register.UpdateAliveTime()
        register.ProjectName = "P"
        register.AppendDebugLog("it's logged")
        register.SaveLogQueueToDb()

        Assert.Equal(1L, LocalCount("TBL_TELROLIX_Manage_AppList", $"[AppName] = '{appName}'"))
        Assert.Equal(1L, LocalCount("TBL_TELROLIX_Manage_AppLog", $"[AppName] = '{appName}' And [ProjectName] = 'P'"))
        Assert.Equal(3L, LocalCount("TBL_Table_CaChe", ""))
        ' Registering again finds the app and queues nothing more.
        Dim again As New AppRegister(7, appName, "1.2.4")
        Assert.Equal(3L, LocalCount("TBL_Table_CaChe", ""))

        SyncDatabase()
        Assert.Equal(1L, RemoteScalar($"select count(*) from `{TelrolixDb.RemotePublicDb}`.`TBL_TELROLIX_Manage_AppList` where `AppName` = '{appName}' and `LastActiveDateTime` is not null"))
        Assert.Equal("it's logged", RemoteScalar($"select `LogText` from `{TelrolixDb.RemotePublicDb}`.`TBL_TELROLIX_Manage_AppLog` where `AppName` = '{appName}'"))
    End Sub

End Class
