Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.DbTableModel
Imports MelviRia.TELROLIXModule.Production

Namespace DbConnect
''' <summary>
''' 数据库连接器：在 TelrolixDb 的本地/远端连接上查询与写入。本地写入的同时，远端语句存入本地缓存表，
''' 由 DbSynchronizer 上传。
''' </summary>
Public Class DbConnector

    ''' <summary>
    ''' Each call builds and opens a new executor from TelrolixDb's local type and connection
    ''' string; the caller owns it, and every caller here wraps it in Using so it is closed when the
    ''' method leaves.
    ''' </summary>
    Private Shared Function LocalExecutor() As DbExecutor
        Dim db As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
        db.Open()
        Return db
    End Function

#Region "用户"
    ''' <summary>
    ''' 在本地库中按账号与密码查询用户；无匹配时返回空表
    ''' </summary>
    Public Shared Function TelrolixGetUserInfo(ByVal userAccount As String, ByVal userPassword As String) As DataTable
        ' The Return inside Using still disposes the executor, and the DataTable is already filled
        ' by then. Account and password are bound as @Account and @Password rather than written
        ' into the command text.
        Using db = LocalExecutor()
            db.AddDbParameter(DbType.String, "@Account", userAccount)
            db.AddDbParameter(DbType.String, "@Password", userPassword)
            Return db.ExecuteDataTable(db.CmdHelper.SearchAll(UserListTable.TableName,
                $"`{UserListTable.ColNamesEnum.UserName}` = @Account And `{UserListTable.ColNamesEnum.Password}` = @Password"))
        End Using
    End Function
#End Region

#Region "缓存"
    ''' <summary>
    ''' 将发往远端的语句存入本地缓存表
    ''' </summary>
    Public Shared Sub SaveCmdStringToCacheTable(ByVal executor As DbExecutor, ByVal cmdString As String)
        ' Only the executor's Command object is passed on; the cached text itself is the finished
        ' remote statement.
        LocalPrivate.CacheTable.SaveCommandToCacheTable(executor.Command, cmdString)
    End Sub
#End Region

#Region "项目与工位"
    ''' <summary>
    ''' Passes Nothing as dbName to the three-argument overload, which forwards it unchanged to
    ''' DbSearch.
    ''' </summary>
    Public Shared Function SearchProjectIndex(ByVal db As DbExecutor, ByVal projectName As String) As Integer
        Return SearchProjectIndex(db, Nothing, projectName)
    End Function

    ''' <summary>
    ''' 按项目名查询项目序号；未找到时抛出异常
    ''' </summary>
    Public Shared Function SearchProjectIndex(ByVal db As DbExecutor, ByVal dbName As String, ByVal projectName As String) As Integer
        ' The condition only names @ProjectName; SearchIndex binds the value before the query
        ' runs.
        Dim condition As String = $"`{Customer.ProjectTable.ColNamesEnum.ProjectName}` = @ProjectName"
        Dim cmdText As String = db.CmdHelper.DbSearch(dbName, $"`{Customer.ProjectTable.ColNamesEnum.ProjectID}`", Customer.ProjectTable.TableName, condition)
        Return SearchIndex(db, cmdText, {"@ProjectName", projectName}, $"Project {projectName} not found!")
    End Function

    Public Shared Function SearchStationIndex(ByVal db As DbExecutor, ByVal projectIndex As Integer, ByVal stationName As String) As Integer
        Return SearchStationIndex(db, Nothing, projectIndex, stationName)
    End Function

    ''' <summary>
    ''' 按项目序号与工位名查询工位序号；未找到时抛出异常
    ''' </summary>
    Public Shared Function SearchStationIndex(ByVal db As DbExecutor, ByVal dbName As String, ByVal projectIndex As Integer, ByVal stationName As String) As Integer
        Dim condition As String = $"`{Customer.StationListTable.ColNamesEnum.ProjectID}` = @ProjectID And `{Customer.StationListTable.ColNamesEnum.StationName}` = @StationName"
        Dim cmdText As String = db.CmdHelper.DbSearch(dbName, $"`{Customer.StationListTable.ColNamesEnum.StationID}`", Customer.StationListTable.TableName, condition)
        Return SearchIndex(db, cmdText, {"@ProjectID", projectIndex, "@StationName", stationName}, $"Station {stationName} of project {projectIndex} not found!")
    End Function

    Private Shared Function SearchIndex(ByVal db As DbExecutor, ByVal cmdText As String, ByVal params As Object(), ByVal notFound As String) As Integer
        ' Clearing first drops parameters left on the shared executor by an earlier command, so
        ' only this query's pairs are bound.
        db.ClearDbParameter()
        For i As Integer = 0 To params.Length - 1 Step 2
            db.AddDbParameter(If(TypeOf params(i + 1) Is Integer, DbType.Int32, DbType.String), params(i), params(i + 1))
        Next
        Dim result As Object = db.ExecuteScalar(cmdText)
        db.ClearDbParameter()
        ' ExecuteScalar yields Nothing when no row matches and DBNull when the first column is
        ' null. Both cases raise the notFound message instead of returning an index.
        If result Is Nothing OrElse IsDBNull(result) Then Throw New Exception(notFound)
        Return CInt(result)
    End Function
#End Region

#Region "插入"
    ''' <summary>
    ''' 直接插入远端库 dbName 的表
    ''' </summary>
    Public Shared Sub TelrolixInsertToRemote(ByVal db As DbExecutor, ByVal dbName As String, ByVal tableName As String, ByVal keyValue As Dictionary(Of String, String))
        InsertParam(db, dbName, tableName, keyValue)
    End Sub

    ''' <summary>
    ''' 插入本地表；isSyncToRemote 为 True 时同一插入语句（远端库 dbName）存入缓存表
    ''' </summary>
    Public Shared Sub TelrolixInsertToLocal(ByVal db As DbExecutor, ByVal dbName As String, ByVal tableName As String, ByVal keyValue As Dictionary(Of String, String), ByVal isSyncToRemote As Boolean)
        ' Nothing as dbName makes the insert target the local table. When syncing, the remote
        ' statement is built by the remote helper's DbInsert from the values themselves, since a
        ' cached string carries no bound parameters.
        InsertParam(db, Nothing, tableName, keyValue)
        If isSyncToRemote Then
            SaveCmdStringToCacheTable(db, DbCmdHelper.CreateCmdHelper(TelrolixDb.RemoteDbType).DbInsert(dbName, tableName, keyValue))
        End If
    End Sub

    ''' <summary>
    ''' Each value is bound as a String parameter named @ plus its key. The same Keys list gives the
    ''' column list to DbInsertParam, so the parameter names and the columns come from one source.
    ''' </summary>
    Private Shared Sub InsertParam(ByVal db As DbExecutor, ByVal dbName As String, ByVal tableName As String, ByVal keyValue As Dictionary(Of String, String))
        db.ClearDbParameter()
        For Each kv In keyValue
            db.AddDbParameter(DbType.String, $"@{kv.Key}", kv.Value)
        Next
        db.ExecuteNonQuery(db.CmdHelper.DbInsertParam(dbName, tableName, keyValue.Keys.ToList()))
        db.ClearDbParameter()
    End Sub
#End Region

#Region "测试记录"
    Public Shared Sub TelrolixCreateTestLogTableToLocal(ByVal db As DbExecutor, ByVal tableName As String)
        db.ExecuteNonQuery(Customer.TestLogTable.CreateTableString(String.Empty, tableName, db.DatabaseType))
    End Sub

    Public Shared Sub TelrolixCreateTestLogTableToLocal(ByVal tableName As String)
        Using db = LocalExecutor()
            TelrolixCreateTestLogTableToLocal(db, tableName)
        End Using
    End Sub

    ''' <summary>
    ''' The table name is derived from the project and station through TestLogTable.TableName, so
    ''' callers need not build it.
    ''' </summary>
    Public Shared Sub TelrolixCreateTestLogTableToLocal(ByVal projectIndex As Integer, ByVal stationId As Integer)
        TelrolixCreateTestLogTableToLocal(Customer.TestLogTable.TableName(projectIndex, stationId))
    End Sub

    ''' <summary>
    ''' 保存测试记录到本地测试记录表，并缓存远端语句；记录中表里没有的列（自定义记录）先以
    ''' RecordColType 加入两端的表
    ''' </summary>
    Public Shared Sub SaveTestRecord(ByVal tableName As String, ByVal record As Dictionary(Of String, String))
        SaveTestRecord(tableName, record, False)
    End Sub

    ''' <summary>
    ''' 同 SaveTestRecord，但先删去同一 DUT_SN 的旧记录，每个产品只留一条
    ''' </summary>
    Public Shared Sub SaveUniqueTestRecord(ByVal tableName As String, ByVal record As Dictionary(Of String, String))
        SaveTestRecord(tableName, record, True)
    End Sub

    ''' <summary>
    ''' All local steps run in one transaction on one executor: ensure the table exists, add missing
    ''' columns, optionally delete old rows, then insert. Each local change is mirrored as a cached
    ''' remote statement, so the remote table receives the same sequence in the same order.
    ''' </summary>
    Private Shared Sub SaveTestRecord(ByVal tableName As String, ByVal record As Dictionary(Of String, String), ByVal unique As Boolean)
        Dim remoteHelper = DbCmdHelper.CreateCmdHelper(TelrolixDb.RemoteDbType)
        ' Qualifies the table with the remote private database, quoted field by field, so cached
        ' ALTER statements address the remote copy.
        Dim remoteTable As String = $"`{TelrolixDb.RemotePrivateDb}`.`{tableName}`"
        Using db = LocalExecutor()
            db.BeginTransaction()
            TelrolixCreateTestLogTableToLocal(db, tableName)
            ' The condition 1 = 0 returns no rows but still gives the table's columns, which tell
            ' which record keys are new.
            Dim columns = db.ExecuteDataTable(db.CmdHelper.SearchAll(tableName, "1 = 0")).Columns
            For Each key In record.Keys
                If columns.Contains(key) Then Continue For
                Dim addCol As String = $" Add Column `{key}` {Customer.TestLogTable.RecordColType} DEFAULT NULL;"
                db.ExecuteNonQuery($"Alter Table `{tableName}`{addCol}")
                ' The same column clause goes to the remote table, so a later insert there finds
                ' the column too.
                SaveCmdStringToCacheTable(db, $"Alter Table {remoteTable}{addCol}")
            Next
            If unique Then
                ' The record must contain a DUT_SN entry; otherwise the dictionary lookup throws
                ' before anything is deleted.
                Dim sn As String = record($"{Customer.TestLogTable.ColNamesEnum.DUT_SN}")
                Dim condition As String = $"`{Customer.TestLogTable.ColNamesEnum.DUT_SN}` = "
                db.AddDbParameter(DbType.String, "@DUT_SN", sn)
                db.ExecuteNonQuery(db.CmdHelper.DeleteRows(tableName, condition & "@DUT_SN"))
                db.ClearDbParameter()
                ' The remote delete inlines the serial number with single quotes doubled. For
                ' example, O'K becomes 'O''K', because the cached text cannot carry the @DUT_SN
                ' parameter used locally.
                SaveCmdStringToCacheTable(db, remoteHelper.DbDeleteRows(TelrolixDb.RemotePrivateDb, tableName, $"{condition}'{sn.Replace("'", "''")}'"))
            End If
            ' True here makes the insert also cache a remote insert into the remote private
            ' database.
            TelrolixInsertToLocal(db, TelrolixDb.RemotePrivateDb, tableName, record, True)
            ' Commit runs last; an exception in any earlier step skips it.
            db.CommitTransaction()
        End Using
    End Sub
#End Region

#Region "订单"
    ''' <summary>
    ''' 查询本地 SN 规则：产品、工位、前缀、长度与序号范围都匹配的规则；只有范围不符时返回该规则，
    ''' 以便调用者提示范围；都不匹配时返回未初始化的规则
    ''' </summary>
    Public Shared Function SearchSnRulesByBarcodeSn(ByVal projectIndex As Integer, ByVal stationId As Integer, ByVal sn As String) As SnRule
        ' Holds the first rule that passes CheckOrder but fails CheckSn, so it can be returned
        ' when no rule passes both checks.
        Dim outOfRange As SnRule = Nothing
        Using db = LocalExecutor()
            db.AddDbParameter(DbType.Int32, "@ProductID", projectIndex)
            Dim dt = db.ExecuteDataTable(db.CmdHelper.SearchAll(Customer.SnRulesTable.TableName,
                $"`{Customer.SnRulesTable.ColNamesEnum.ProductID}` = @ProductID"))
            For Each row As DataRow In dt.Rows
                Dim rule As New SnRule With {
                    .ID = CInt(row($"{Customer.SnRulesTable.ColNamesEnum.ID}")),
                    .OrderID = CInt(row($"{Customer.SnRulesTable.ColNamesEnum.OrderID}")),
                    .OrderInternalID = CInt(If(IsDBNull(row($"{Customer.SnRulesTable.ColNamesEnum.OrderInternalID}")), -1, row($"{Customer.SnRulesTable.ColNamesEnum.OrderInternalID}"))),
                    .ProductID = CInt(row($"{Customer.SnRulesTable.ColNamesEnum.ProductID}")),
                    .StationIDString = row($"{Customer.SnRulesTable.ColNamesEnum.StationIDs}").ToString,
                    .SnPrefixString = row($"{Customer.SnRulesTable.ColNamesEnum.Sn_Prefix}").ToString,
                    .SnStartString = row($"{Customer.SnRulesTable.ColNamesEnum.Sn_Start}").ToString,
                    .SnEndString = row($"{Customer.SnRulesTable.ColNamesEnum.Sn_End}").ToString
                }
                ' The length is prefix plus end string. For example, a prefix of "AB" with an end
                ' of "000999" gives 8.
                rule.SnLength = rule.SnPrefixString.Length + rule.SnEndString.Length
                ' Rules failing CheckOrder are skipped entirely and are never kept as the
                ' fallback.
                If Not rule.CheckOrder(projectIndex, stationId, sn) Then Continue For
                ' The first rule in table order that passes both checks wins, even if later rules
                ' would also match.
                If rule.CheckSn(sn) Then Return rule
                If outOfRange Is Nothing Then outOfRange = rule
            Next
        End Using
        ' Returns the kept fallback rule, or a new empty SnRule when no rule passed CheckOrder.
        Return If(outOfRange, New SnRule())
    End Function

    ''' <summary>
    ''' 查询本地客户订单；未找到时返回未初始化的订单
    ''' </summary>
    Public Shared Function SearchCustomerOrder(ByVal orderId As Integer) As CustomerOrder
        Dim order As New CustomerOrder
        Dim row As DataRow = SearchOrderRow(Customer.OrdersTable.TableName, $"{Customer.OrdersTable.ColNamesEnum.OrderID}", orderId)
        ' A missing order yields the default-constructed object rather than Nothing, so callers
        ' see no null.
        If row Is Nothing Then Return order
        With order
            ' The conversions do not check for DBNull, so a null in any of these columns throws
            ' InvalidCastException.
            .OrderID = CInt(row($"{Customer.OrdersTable.ColNamesEnum.OrderID}"))
            .OrderNo = row($"{Customer.OrdersTable.ColNamesEnum.OrderNo}").ToString
            .OrderStatus = CType(CInt(row($"{Customer.OrdersTable.ColNamesEnum.OrderStatus}")), OrderStatusEnum)
            .OrderCount = CInt(row($"{Customer.OrdersTable.ColNamesEnum.OrderCount}"))
            .ProductID = CInt(row($"{Customer.OrdersTable.ColNamesEnum.ProductID}"))
            .CompanyID = CInt(row($"{Customer.OrdersTable.ColNamesEnum.CompanyID}"))
            .DeliveryTime = CDate(row($"{Customer.OrdersTable.ColNamesEnum.DeliveryTime}"))
            .CreateTime = CDate(row($"{Customer.OrdersTable.ColNamesEnum.CreateTime}"))
            .CostPrice = CDbl(row($"{Customer.OrdersTable.ColNamesEnum.CostPrice}"))
            .TransactPrice = CDbl(row($"{Customer.OrdersTable.ColNamesEnum.TransactPrice}"))
        End With
        Return order
    End Function

    ''' <summary>
    ''' 查询本地内部订单；未找到时返回未初始化的订单
    ''' </summary>
    Public Shared Function SearchInternalOrder(ByVal orderId As Integer) As InternalOrder
        Dim order As New InternalOrder
        Dim row As DataRow = SearchOrderRow(Customer.OrderInternalTable.TableName, $"{Customer.OrderInternalTable.ColNamesEnum.OrderID}", orderId)
        If row Is Nothing Then Return order
        With order
            .ID = CInt(row($"{Customer.OrderInternalTable.ColNamesEnum.ID}"))
            .OrderID = CInt(row($"{Customer.OrderInternalTable.ColNamesEnum.OrderID}"))
            .InternalNo = row($"{Customer.OrderInternalTable.ColNamesEnum.InternalNo}").ToString
            .CreateTime = CDate(row($"{Customer.OrderInternalTable.ColNamesEnum.CreateTime}"))
            .ObjectiveYield = CInt(row($"{Customer.OrderInternalTable.ColNamesEnum.ObjectiveYield}"))
            .ObjectiveYieldTotal = CInt(row($"{Customer.OrderInternalTable.ColNamesEnum.ObjectiveYieldTotal}"))
        End With
        Return order
    End Function

    ''' <summary>
    ''' The returned DataRow stays readable after the executor is disposed, because a filled
    ''' DataTable holds its data without a connection. When several rows match, only the first is
    ''' used.
    ''' </summary>
    Private Shared Function SearchOrderRow(ByVal tableName As String, ByVal idCol As String, ByVal orderId As Integer) As DataRow
        Using db = LocalExecutor()
            db.AddDbParameter(DbType.Int32, "@OrderID", orderId)
            Dim dt = db.ExecuteDataTable(db.CmdHelper.SearchAll(tableName, $"`{idCol}` = @OrderID"))
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Using
    End Function

    ''' <summary>
    ''' 设置本地订单状态，并缓存远端语句
    ''' </summary>
    Public Shared Sub UpdateOrderStatus(ByVal orderId As Integer, ByVal status As OrderStatusEnum)
        ' One column is updated. The local statement gets it from the key list and the
        ' @OrderStatus parameter; the remote statement gets the value itself from the dictionary.
        Dim values As New Dictionary(Of String, String) From {{$"{Customer.OrdersTable.ColNamesEnum.OrderStatus}", CInt(status).ToString}}
        ' orderId is an Integer, so it is written straight into the condition shared by both
        ' statements.
        Dim condition As String = $"`{Customer.OrdersTable.ColNamesEnum.OrderID}` = {orderId}"
        Using db = LocalExecutor()
            db.AddDbParameter(DbType.Int32, "@OrderStatus", CInt(status))
            db.ExecuteNonQuery(db.CmdHelper.DbUpdateParam(Nothing, Customer.OrdersTable.TableName, values.Keys.ToList(), condition))
            db.ClearDbParameter()
            ' This runs outside a transaction: if caching fails, the local update has already been
            ' applied.
            SaveCmdStringToCacheTable(db, DbCmdHelper.CreateCmdHelper(TelrolixDb.RemoteDbType).DbUpdate(TelrolixDb.RemotePrivateDb, Customer.OrdersTable.TableName, values, condition))
        End Using
    End Sub
#End Region

End Class
End Namespace
