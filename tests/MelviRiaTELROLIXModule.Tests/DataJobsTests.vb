Imports MelviRia.TELROLIXModule
Imports MelviRia.TELROLIXModule.DbConnect
Imports MelviRia.TELROLIXModule.DbSync
Imports MelviRia.TELROLIXModule.Production
Imports MelviRia.TELROLIXModule.Service

''' <summary>
''' xUnit builds a new instance of this class for each test and disposes it afterwards, so every
''' test gets its own TestDb through the field initialiser.
''' </summary>
Public Class DataJobsTests
    Implements IDisposable

    Private ReadOnly _db As New TestDb()

    Public Sub Dispose() Implements IDisposable.Dispose
        _db.Dispose()
    End Sub

    ''' <summary>
    ''' Runs one whole synchronisation between the local and remote databases; tests call it again
    ''' to check that a repeat does not duplicate data.
    ''' </summary>
    Private Shared Sub SyncDatabase()
        ' The same parameters LoginForm's Download DB hands to the synchroniser.
        Dim syncParam = New DbSynchronizer.SyncParam With {
            .LocalConnString = TelrolixDb.LocalConnString, .LocalType = TelrolixDb.LocalDbType,
            .RemoteType = TelrolixDb.RemoteDbType, .RemoteConnString = TelrolixDb.RemoteConnString,
            .PublicDb = TelrolixDb.RemotePublicDb, .PrivateDb = TelrolixDb.RemotePrivateDb}
        Dim synchronizer As New DbSynchronizer(syncParam)
        synchronizer.SyncDatabase()
    End Sub

    ''' <summary>
    ''' Local conditions quote column names in square brackets, whereas the remote SQL in this class
    ''' uses backticks, so conditions are not interchangeable between the two helpers.
    ''' </summary>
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
            ' The insert is saved to the local cache table rather than run; the doubled quote
            ' checks that escaping survives being queued and replayed on the server.
            DbConnector.SaveCmdStringToCacheTable(local, $"insert into `{TelrolixDb.RemotePrivateDb}`.`TBL_ProductionLine` (`Name`, `Description`) values ('{line}', 'it''s queued')")
        End Using

        SyncDatabase()

        ' After one sync the queued insert has reached the server, the cache is empty, and the new
        ' row has come back into the local copy of the table.
        Assert.Equal("it's queued", RemoteScalar($"select `Description` from `{TelrolixDb.RemotePrivateDb}`.`TBL_ProductionLine` where `Name` = '{line}'"))
        Assert.Equal(0L, LocalCount("TBL_Table_CaChe", ""))
        Assert.Equal(1L, LocalCount("TBL_ProductionLine", $"[Name] = '{line}'"))
        ' A count of zero or more only requires the user table to exist locally after the sync.
        Assert.True(LocalCount("TBL_TELROLIX_Manage_User", "") >= 0)

        ' Production lines are then read from the local file.
        Dim lines As New ProductionLines()
        lines.LoadProductionLines()
        Assert.Contains(line, lines.GetLineNames())

        ' A second sync with nothing changed copies nothing twice.
        SyncDatabase()
        ' The row is still there once, so the repeated sync did not copy the table on top of
        ' itself.
        Assert.Equal(1L, LocalCount("TBL_ProductionLine", $"[Name] = '{line}'"))
    End Sub

    <Fact>
    Public Sub TheServersTestLogIsCopiedWholeOnEachSyncAndTheLocalOneKeptWhileTheServerLacksIt()
        Const testLog As String = "TBL_3_20_TestLog"
        Using local = _db.Local()
            DbConnector.TelrolixCreateTestLogTableToLocal(local, testLog)
            local.ExecuteNonQuery($"insert into `{testLog}` (`DUT_SN`) values ('local')")
        End Using
        ' The server has no such table yet, so the sync leaves the local table and its row alone.
        SyncDatabase()
        Assert.Equal(1L, LocalCount(testLog, "[DUT_SN] = 'local'"))

        Using remote = _db.Remote()
            remote.ExecuteNonQuery(DbTableModel.Customer.TestLogTable.CreateTableString(TelrolixDb.RemotePrivateDb, testLog))
            remote.ExecuteNonQuery($"insert into `{TelrolixDb.RemotePrivateDb}`.`{testLog}` (`DUT_SN`) values ('remote')")
        End Using
        Try
            SyncDatabase()
            SyncDatabase()
            ' After the server gains the table, two syncs leave exactly one local row, the
            ' server's: the local row is replaced and the copy is not appended twice.
            Assert.Equal(1L, LocalCount(testLog, ""))
            Assert.Equal(1L, LocalCount(testLog, "[DUT_SN] = 'remote'"))
        Finally
            ' Drops the server table even when an assertion fails, so other tests start without
            ' it.
            Using remote = _db.Remote()
                remote.ExecuteNonQuery($"drop table `{TelrolixDb.RemotePrivateDb}`.`{testLog}`")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub AppRegistrationHeartbeatAndLogAreKeptLocallyAndQueuedForTheServer()
        Dim appName = TestDb.Unique("App")
        AppRegister.CreateAppListTable()
        AppRegister.CreateAppLogTable()
        Dim register As New AppRegister(7, appName, "1.2.3")
        register.UpdateAliveTime()
        register.ProjectName = "P"
        register.AppendDebugLog("it's logged in C:\log")
        register.SaveLogQueueToDb()

        Assert.Equal(1L, LocalCount("TBL_TELROLIX_Manage_AppList", $"[AppName] = '{appName}'"))
        Assert.Equal(1L, LocalCount("TBL_TELROLIX_Manage_AppLog", $"[AppName] = '{appName}' And [ProjectName] = 'P'"))
        ' The calls above leave three statements in the cache table for the server.
        Assert.Equal(3L, LocalCount("TBL_Table_CaChe", ""))
        ' Registering again finds the app and queues nothing more.
        Dim again As New AppRegister(7, appName, "1.2.4")
        ' Building a second register with the same id and name but another version is expected to
        ' find the app and queue nothing.
        Assert.Equal(3L, LocalCount("TBL_Table_CaChe", ""))

        SyncDatabase()
        Assert.Equal(1L, RemoteScalar($"select count(*) from `{TelrolixDb.RemotePublicDb}`.`TBL_TELROLIX_Manage_AppList` where `AppName` = '{appName}' and `LastActiveDateTime` is not null"))
        Assert.Equal("it's logged in C:\log", RemoteScalar($"select `LogText` from `{TelrolixDb.RemotePublicDb}`.`TBL_TELROLIX_Manage_AppLog` where `AppName` = '{appName}'"))
    End Sub

    ''' <summary>
    ''' last_insert_id is read on the same connection as the insert, since the server reports it per
    ''' connection; a new connection would not see it.
    ''' </summary>
    Private Function RemoteInsert(table As String, values As String) As Integer
        Using remote = _db.Remote()
            remote.ExecuteNonQuery($"insert into `{TelrolixDb.RemotePrivateDb}`.`{table}` {values}")
            Return CInt(remote.ExecuteScalar("select last_insert_id()"))
        End Using
    End Function

    <Fact>
    Public Sub CommitTestResultFindsTheOrderSavesTheRecordAndSetsTheStatus()
        ' An order with its SN rule for the first station of a project, on the remote server.
        Dim project = TestDb.Unique("Proj")
        ' Builds on the server a project, its first station, an order with an internal order, and
        ' an SN rule with prefix SN and numbers 0001 to 0010 for that station.
        Dim projectId = RemoteInsert("TBL_Project", $"(`ProjectName`, `Price`) values ('{project}', '0')")
        Dim stationId = RemoteInsert("TBL_StationList", $"(`ProjectID`, `StationName`, `StationType`, `ArtworkOrder`, `PacketName`) values ({projectId}, 'ST1', 'Test', 1, '')")
        Dim orderId = RemoteInsert("TBL_Orders", $"(`CompanyID`, `ProductID`, `OrderNo`, `OrderCount`, `DeliveryTime`, `CreateTime`, `CostPrice`, `TransactPrice`, `OrderStatus`) " &
                                   $"values (1, {projectId}, 'PO-1', 10, '2027-01-01', '2026-12-01', 1.5, 2.5, 4)")
        RemoteInsert("TBL_OrderInternal", $"(`OrderID`, `InternalNo`, `CreateTime`, `ObjectiveYield`, `ObjectiveYieldTotal`) values ({orderId}, 'MO-1', '2026-12-01', 5, 10)")
        RemoteInsert("TBL_SnRules", $"(`OrderID`, `ProductID`, `StationIDs`, `CreateTime`, `Sn_Prefix`, `Sn_Start`, `Sn_End`) values ({orderId}, {projectId}, '{stationId}', '2026-12-01', 'SN', '0001', '0010')")
        ' The test log table name is derived from the project and station ids and created on the
        ' server so the sync copies it.
        Dim logTable = DbTableModel.Customer.TestLogTable.TableName(projectId, stationId)
        Using remote = _db.Remote()
            remote.ExecuteNonQuery(DbTableModel.Customer.TestLogTable.CreateTableString(TelrolixDb.RemotePrivateDb, logTable))
        End Using
        ' The sync brings these rows down so the local database holds them before the station is
        ' loaded.
        SyncDatabase()

        ' The session as a host has it after sign-in; its sign-in steps are private and run behind the licence.
        Dim user As New DataTable()
        For Each col In {"UserID", "CompanyID", "UserName", "Password", "IsValid", "Email", "Mobile", "CreateTime", "WeiXin"}
            user.Columns.Add(col)
        Next
        user.Rows.Add(3, 1, "tester", "", 1, "", "", "", "")
        TelrolixRegistry.DataServiceIndex = "7"
        Using app As New TelrolixAppForm
            Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            ' Reflection sets the private user info and calls the private RegisterApp in place of
            ' the sign-in.
            GetType(TelrolixAppForm).GetField("_userInfo", flags).SetValue(app, New Login.UserInfo(user))
            GetType(TelrolixAppForm).GetMethod("RegisterApp", flags).Invoke(app, Nothing)
            app.LoadStation(project, "ST1")
            Assert.Equal(logTable, app.TestLogTableName)

            app.TestResult.DUT_SN = "SN0011"
            ' SN0011 lies past the rule's range 1..10, so committing throws and the message names
            ' the range as [1,10].
            Assert.Contains("[1,10]", Assert.ThrowsAny(Of Exception)(Sub() app.CommitTestResult()).Message)

            app.TestResult.DUT_SN = "SN0005"
            app.TestResult.AddCustomRecord("Voltage", "3.3")
            app.CommitTestResult(uniqueRecord:=True)
            ' Committed twice with uniqueRecord, the record is expected only once locally, and the
            ' order found through the serial is kept on the result.
            app.CommitTestResult(uniqueRecord:=True)
            Assert.Equal(orderId, app.TestResult.OrderID)
        End Using

        Assert.Equal(1L, LocalCount(logTable, "[DUT_SN] = 'SN0005' And [Voltage] = '3.3'"))
        ' Committing also moves the order to InProduction locally; the next sync carries both the
        ' record and the status to the server.
        Assert.Equal(1L, LocalCount("TBL_Orders", $"[OrderID] = {orderId} And [OrderStatus] = {CInt(OrderStatusEnum.InProduction)}"))
        SyncDatabase()
        Assert.Equal(1L, RemoteScalar($"select count(*) from `{TelrolixDb.RemotePrivateDb}`.`{logTable}` where `DUT_SN` = 'SN0005' and `Voltage` = '3.3'"))
        Assert.Equal(CInt(OrderStatusEnum.InProduction), RemoteScalar($"select `OrderStatus` from `{TelrolixDb.RemotePrivateDb}`.`TBL_Orders` where `OrderID` = {orderId}"))
    End Sub

    <Fact>
    Public Sub LookupsReportWhatIsMissing()
        SyncDatabase()
        Using local = _db.Local()
            ' Project and station lookups throw with "not found" for a name or id that matches
            ' nothing.
            Assert.Contains("not found", Assert.ThrowsAny(Of Exception)(Function() DbConnector.SearchProjectIndex(local, TestDb.Unique("none"))).Message)
            Assert.Contains("not found", Assert.ThrowsAny(Of Exception)(Function() DbConnector.SearchStationIndex(local, -1, "ST1")).Message)
        End Using
        ' The SN rule and order lookups instead return an uninitialised result.
        Assert.False(DbConnector.SearchSnRulesByBarcodeSn(-1, -1, "SN0001").IsInitialized())
        Assert.False(DbConnector.SearchCustomerOrder(-1).IsInitialized())
        Assert.False(DbConnector.SearchInternalOrder(-1).IsInitialized())
    End Sub

End Class
