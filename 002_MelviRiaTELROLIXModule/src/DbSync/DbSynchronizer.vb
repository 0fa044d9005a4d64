Imports System.Text
Imports MelviRia.Database
Imports MelviRia.DebugLog
Imports MelviRia.TELROLIXModule.DbTableModel

Namespace DbSync
    ''' <summary>
    ''' Keeps a local database in step with a remote one. Pending SQL from the local cache table is
    ''' replayed on the remote side, then the remote tables named in the sync lists are copied down
    ''' whole. The local version table records which revision of each table is held.
    ''' </summary>
    Public Class DbSynchronizer
        ''' <summary>
        ''' Read on every SyncDatabase call. Because SyncParam is a structure, this property returns
        ''' a copy, so callers must assign a whole new value to change a setting.
        ''' </summary>
        Public Property Parameters As SyncParam

        Public Sub New(param As SyncParam)
            Parameters = param
        End Sub


        ''' <summary>
        ''' The remote connection is opened before the local one. The nested Using blocks dispose
        ''' the local connection first and the remote one last, even when a sync step throws.
        ''' </summary>
        Public Sub SyncDatabase()

            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"RemoteConnString:{Parameters.RemoteConnString}")
            Using remoteDb As New DbExecutor(Parameters.RemoteType, Parameters.RemoteConnString)

                remoteDb.Open()
                ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"LocalConnString:{Parameters.LocalConnString}")
                Using localDb As New DbExecutor(Parameters.LocalType, Parameters.LocalConnString)
                    localDb.Open()
                    ' Any exception from the private overload leaves this method before the Close
                    ' calls. The Using blocks still dispose both executors.
                    SyncDatabase(localDb, remoteDb, Parameters.PublicDb, Parameters.PrivateDb)
                    localDb.Close()
                End Using

                remoteDb.Close()

            End Using

        End Sub

        ''' <summary>
        ''' Runs three steps, each with its own commit: upload the cache, download the public list,
        ''' download the private list. A failure in a later step does not undo a step already
        ''' committed.
        ''' </summary>
        Private Sub SyncDatabase(localDb As DbExecutor, remoteDb As DbExecutor, publicDb As String, privateDb As String)
            ' A missing executor makes the whole sync a silent no-op, with no log entry.
            If Nothing Is remoteDb Then Exit Sub
            If Nothing Is localDb Then Exit Sub

            ' The upload step needs both transactions, because it writes to the remote side and
            ' deletes cache rows locally. The remote side commits first, so a failure on the local
            ' commit can leave uploaded rows still cached, and they are sent again on the next
            ' run.
            remoteDb.BeginTransaction()
            localDb.BeginTransaction()

            UploadCacheData(remoteDb, localDb)

            remoteDb.CommitTransaction()
            localDb.CommitTransaction()

            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"UploadCacheData Successded!")
            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"Begin Download Puclic SyncTable Successded!,publicDb：{publicDb}，TbName:{Manage.SyncListTable.TableName}")


            ' The download steps only read from the remote side, so only the local side is wrapped
            ' in a transaction. UpdateTables places its per-table savepoints inside it.
            localDb.BeginTransaction()

            ' The public list is read from the remote database named by PublicDb. It is still
            ' compared against the single local version table, as CompareVersionTable shows.
            DownloadSyncTable(remoteDb, localDb, publicDb, Manage.SyncListTable.TableName)

            localDb.CommitTransaction()
            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"Download Puclic SyncTable Successded!")


            localDb.BeginTransaction()

            DownloadSyncTable(remoteDb, localDb, privateDb, Customer.SyncListTable.TableName)

            localDb.CommitTransaction()

            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"Download Private SyncTable Successded!")

        End Sub

#Region "Upload"

        ''' <summary>
        ''' Creates the cache table before reading it, so a first run on a fresh local database
        ''' finds zero pending rows instead of failing. All pending rows are loaded into memory
        ''' before any upload starts.
        ''' </summary>
        Private Sub UploadCacheData(remoteDb As DbExecutor, localDb As DbExecutor)
            Dim dataTable As DataTable
            CreateCacheTableWhenNotExists(localDb)
            dataTable = SearchCacheData(localDb)

            UploadCacheData(remoteDb, localDb, dataTable)
        End Sub

        ''' <summary>
        ''' Runs the cache table's own DDL on every sync. The statement must tolerate the table
        ''' already existing, or the upload step throws on every run after the first.
        ''' </summary>
        Private Sub CreateCacheTableWhenNotExists(localDb As DbExecutor)
            localDb.ExecuteNonQuery(LocalPrivate.CacheTable.CreateTableString)
        End Sub

        Private Function SearchCacheData(localDb As DbExecutor) As DataTable
            Dim tbName As String = LocalPrivate.CacheTable.TableName
            ' Sn is selected first on purpose. The upload loops read the cache key back with
            ' ordinal 0, so reordering these columns would delete the wrong value.
            Dim selectCol As String = $"`{LocalPrivate.CacheTable.ColNamesEnum.Sn}`,`{LocalPrivate.CacheTable.ColNamesEnum.SqlCmd}`"
            ' Only rows flagged as not uploaded are picked up. Successful rows are deleted
            ' afterwards rather than re-flagged.
            Dim where As String = $"`{LocalPrivate.CacheTable.ColNamesEnum.IsUpload}` = '{LocalPrivate.CacheTable.IsNotUploadString}'"
            Dim cmdString As String
            cmdString = localDb.CmdHelper.Search(selectCol, tbName, where)
            Return localDb.ExecuteDataTable(cmdString)
        End Function

        ''' <summary>
        ''' Streaming form of SearchCacheData. It feeds the reader overload of UploadCacheData,
        ''' which works through the rows while the reader is still open on the local connection.
        ''' </summary>
        Private Function SearchCacheDataReader(localDb As DbExecutor) As Data.Common.DbDataReader
            Dim tbName As String = LocalPrivate.CacheTable.TableName
            Dim selectCol As String = $"`{LocalPrivate.CacheTable.ColNamesEnum.Sn}`,`{LocalPrivate.CacheTable.ColNamesEnum.SqlCmd}`"
            Dim where As String = $"`{LocalPrivate.CacheTable.ColNamesEnum.IsUpload}` = '{LocalPrivate.CacheTable.IsNotUploadString}'"
            Dim cmdString As String
            cmdString = localDb.CmdHelper.Search(selectCol, tbName, where)
            Return localDb.ExecuteReader(cmdString)
        End Function

        ''' <summary>
        ''' Each cached statement runs on its own. A failed statement is logged and skipped, and its
        ''' cache row stays for the next sync. Only statements that succeed, or fail with the
        ''' duplicate-field error, reach the delete step.
        ''' </summary>
        Private Sub UploadCacheData(remoteDb As DbExecutor, localDb As DbExecutor, dataTable As DataTable)
            For Each row As DataRow In dataTable.Rows
                Try
                    Dim cmdString As String
                    cmdString = row(LocalPrivate.CacheTable.ColNamesEnum.SqlCmd.ToString).ToString
                    ' Every double quote in the stored SQL becomes a single quote before the
                    ' statement runs remotely. A literal double quote inside a value is therefore
                    ' changed too.
                    cmdString = cmdString.Replace("""", "'")
                    remoteDb.ExecuteNonQuery(cmdString)

                Catch mysqlEx As MySql.Data.MySqlClient.MySqlException
                    ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UploadData Error:{mysqlEx.Message},ErrorNumber:{mysqlEx.Number}")
                    ' For the duplicate-field error, control falls out of the Catch and the row is
                    ' deleted as if it had succeeded. For every other MySQL error number, Continue
                    ' For keeps the row.
                    Select Case mysqlEx.Number
                        Case 1060 'DuplicateFieldName
                            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"DuplicateFieldName,Ignore the error!")
                        Case Else
                            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"Unknown,Continue to perform!")
                            Continue For
                    End Select

                Catch ex As Exception
                    ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UploadData Error:{ex.Message}")
                    Continue For
                End Try

                Try
                    ' row(0) is the Sn column, because of the select order in SearchCacheData. If
                    ' the delete fails, the statement has already run remotely and will be
                    ' replayed on the next sync.
                    DeleteUploadData(localDb, row(0).ToString)

                Catch ex As Exception
                    ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UpdateCacheTable Error:{ex.Message}")
                    Continue For
                End Try
            Next

        End Sub

        ''' <summary>
        ''' Same rules as the DataTable overload. It reads one row at a time from the open reader,
        ''' and dataReader(0) is again Sn.
        ''' </summary>
        Private Sub UploadCacheData(remoteDb As DbExecutor, localDb As DbExecutor, dataReader As Data.Common.DbDataReader)
            While dataReader.Read

                Try
                    Dim cmdString As String
                    cmdString = dataReader(LocalPrivate.CacheTable.ColNamesEnum.SqlCmd.ToString).ToString
                    cmdString = cmdString.Replace("""", "'")
                    remoteDb.ExecuteNonQuery(cmdString)

                Catch mysqlEx As MySql.Data.MySqlClient.MySqlException
                    ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UploadData Error:{mysqlEx.Message},ErrorNumber:{mysqlEx.Number}")
                    Select Case mysqlEx.Number
                        Case 1060 'DuplicateFieldName
                            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"DuplicateFieldName,Ignore the error!")
                        Case Else
                            ApplicationLog.WriteLog(ApplicationLog.LogType.Trace, $"Unknown,Continue to perform!")
                            Continue While
                    End Select

                Catch ex As Exception
                    ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UploadData Error:{ex.Message}")
                    Continue While
                End Try

                Try
                    DeleteUploadData(localDb, dataReader(0).ToString)

                Catch ex As Exception
                    ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UpdateCacheTable Error:{ex.Message}")
                    Continue While
                End Try

            End While
        End Sub

        Private Sub DeleteUploadData(localDb As DbExecutor, sn As String)
            Dim tbName As String = LocalPrivate.CacheTable.TableName
            ' Single quotes in the key are doubled so the literal stays valid. For example, a key
            ' of a'b becomes 'a''b'.
            Dim where As String = $"{LocalPrivate.CacheTable.ColNamesEnum.Sn} = '{sn.Replace("'", "''")}'"
            Dim cmdString As String
            cmdString = localDb.CmdHelper.DeleteRows(tbName, where)
            localDb.ExecuteNonQuery(cmdString)
        End Sub
#End Region

#Region "Download"
        ''' <summary>
        ''' Works out which tables changed, then rebuilds each of them locally. For the database
        ''' named telrolix_dtl, one extra table is always appended, so it is rebuilt on every sync
        ''' whatever its revision.
        ''' </summary>
        Public Sub DownloadSyncTable(remoteDb As DbExecutor, localDb As DbExecutor, dbName As String, tbName As String)
            Dim syncTables As List(Of SyncTableScheme)
            syncTables = CompareVersionTable(remoteDb, localDb, dbName, tbName)

            If dbName = "telrolix_dtl" Then
                ' IsExistsTable True makes UpdateTableForAll drop the local copy first. It also
                ' makes UpdateVersionTable issue an UPDATE, which changes nothing if no version
                ' row for this table exists.
                syncTables.Add(New SyncTableScheme With {.TableName = "TBL_3_20_TestLog", .SyncType = "All", .RevisionID = "0", .IsExistsTable = True})
            End If

            UpdateTables(remoteDb, localDb, dbName, syncTables)
        End Sub

#Region "CheckVersionTable"

        ''' <summary>
        ''' The local version table is always Customer.SyncListTable, even when tableName is the
        ''' public list. Both downloads therefore compare against the same local revisions.
        ''' </summary>
        Private Function CompareVersionTable(remoteDb As DbExecutor, localDb As DbExecutor, dbName As String, tableName As String) As List(Of SyncTableScheme)
            Dim localDataTable As DataTable
            Dim remoteDataTable As DataTable

            CreateVersionTableWhenNotExists(localDb)
            'search the version table of local sqlite3 database
            localDataTable = localDb.ExecuteDataTable(localDb.CmdHelper.SearchAll(Customer.SyncListTable.TableName))
            'search the version table of remote mysql database
            remoteDataTable = remoteDb.ExecuteDataTable(remoteDb.CmdHelper.DbSearchAll(dbName, tableName))

            ' Local rows are passed as the source and remote rows as the destination. The remote
            ' list decides which tables are considered.
            Return CompareVersionTable(localDataTable, remoteDataTable)
        End Function

        ''' <summary>
        ''' Failures here are only logged. If the table is really absent, the SearchAll that follows
        ''' throws and aborts the download step.
        ''' </summary>
        Private Sub CreateVersionTableWhenNotExists(localDb As DbExecutor)
            Try
                localDb.ExecuteNonQuery(Customer.SyncListTable.CreateString(localDb.DatabaseType))
            Catch ex As Exception
                ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"CreateVersionTableWhenNotExists Error:{ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Walks every remote row and searches the local rows linearly for the same table name,
        ''' ignoring case. A table listed only locally is never returned.
        ''' </summary>
        Private Function CompareVersionTable(srcDataTable As DataTable, destDataTable As DataTable) As List(Of SyncTableScheme)
            Dim syncTablesModel As New List(Of SyncTableScheme)
            Dim srcTableName As String
            Dim destTableName As String
            Dim isExists As Boolean
            Dim srcVersion As String = String.Empty
            Dim destVersion As String

            For i As Integer = 0 To destDataTable.Rows.Count - 1
                ' Interpolating the cell turns DBNull into an empty string. A null name or
                ' revision therefore compares as empty instead of throwing.
                destTableName = $"{destDataTable.Rows.Item(i).Item($"{Customer.SyncListTable.ColNamesEnum.TableName}")}"
                isExists = False
                For j As Integer = 0 To srcDataTable.Rows.Count - 1
                    srcTableName = $"{srcDataTable.Rows.Item(j).Item($"{Customer.SyncListTable.ColNamesEnum.TableName}")}"
                    ' Names match without regard to case, so a local entry tbl_a pairs with a
                    ' remote entry TBL_A.
                    If String.Compare(destTableName, srcTableName, True) = 0 Then
                        srcVersion = $"{srcDataTable.Rows.Item(j).Item($"{Customer.SyncListTable.ColNamesEnum.RevisionID}")}"
                        isExists = True

                        Exit For
                    End If
                Next

                If isExists Then
                    ' 存在同名表
                    destVersion = $"{destDataTable.Rows.Item(i).Item($"{Customer.SyncListTable.ColNamesEnum.RevisionID}")}"
                    ' Revisions are compared as text, ignoring case, not as numbers. For example,
                    ' local "4" and remote "5" differ, so the table is queued with RevisionID "5"
                    ' and IsExistsTable True. Local "05" and remote "5" also count as different.
                    If String.Compare(srcVersion, destVersion, True) = 0 Then
                        ' 版本號一样，不需更新
                    Else
                        ' 版本號不一样，需要更新
                        syncTablesModel.Add(
                            New SyncTableScheme With {.TableName = destTableName, .SyncType = $"{destDataTable.Rows.Item(i).Item($"{Customer.SyncListTable.ColNamesEnum.SyncType}")}", .RevisionID = destVersion, .IsExistsTable = True})

                    End If
                Else
                    ' 不存在同名表
                    syncTablesModel.Add(
                        New SyncTableScheme With {.TableName = destTableName, .SyncType = $"{destDataTable.Rows.Item(i).Item($"{Customer.SyncListTable.ColNamesEnum.SyncType}")}", .RevisionID = $"{destDataTable.Rows.Item(i).Item($"{Customer.SyncListTable.ColNamesEnum.RevisionID}")}", .IsExistsTable = False})

                End If
            Next

            Return syncTablesModel
        End Function
#End Region

#Region "UpdateTable"

        ''' <summary>
        ''' Every sync type, whether all, new or anything else, currently takes the same full
        ''' drop-and-copy path. The version row is written only after the copy returns without
        ''' error.
        ''' </summary>
        Private Sub UpdateTables(remoteDb As DbExecutor, localDb As DbExecutor, dbName As String, tables As List(Of SyncTableScheme))
            For Each table As SyncTableScheme In tables
                ' A table that fails is rolled back to its state before the drop; the others still sync.
                localDb.ExecuteNonQuery("SAVEPOINT SyncTable")
                Try
                    If String.Compare(table.SyncType, "all", True) = 0 Then
                        UpdateTableForAll(remoteDb, localDb, dbName, table)

                    ElseIf String.Compare(table.SyncType, "new", True) = 0 Then
                        UpdateTableForAll(remoteDb, localDb, dbName, table)
                    Else
                        UpdateTableForAll(remoteDb, localDb, dbName, table)
                    End If
                    ' UpdateVersionTable logs and swallows its own errors. A failed version write
                    ' therefore does not roll back the copied table, and the table is copied again
                    ' on the next sync.
                    UpdateVersionTable(localDb, table)

                Catch ex As Exception
                    ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UpdateTables Error:{ex.Message}")
                    ' The savepoint name is reused for every table. The RELEASE after the Catch
                    ' runs on both the success and failure paths, so each loop pass opens and
                    ' closes exactly one savepoint.
                    localDb.ExecuteNonQuery("ROLLBACK TO SAVEPOINT SyncTable")
                End Try
                localDb.ExecuteNonQuery("RELEASE SAVEPOINT SyncTable")
            Next
        End Sub

        ''' <summary>
        ''' Creates only the empty table structure, and only when no local version row exists. It
        ''' fetches every remote row just to learn the column types, and copies no data.
        ''' </summary>
        Private Sub UpdateTableForNew(remoteDb As DbExecutor, localDb As DbExecutor, table As SyncTableScheme)

            If Not table.IsExistsTable Then
                Dim dataTable As DataTable
                Dim createTableString As String
                dataTable = remoteDb.ExecuteDataTable(remoteDb.CmdHelper.SearchAll(table.TableName))
                createTableString = CreateTableStringByDataTable(table.TableName, dataTable)
                localDb.ExecuteNonQuery(createTableString)
            End If

        End Sub

        Private Sub UpdateTableForAll(remoteDb As DbExecutor, localDb As DbExecutor, dbName As String, table As SyncTableScheme)
            Dim remoteDataTable As DataTable
            Dim createTableString As String

            If table.IsExistsTable Then
                ' The local table is dropped before it is recreated, so the new definition always
                ' follows the remote column types.
                localDb.ExecuteNonQuery(localDb.CmdHelper.DropTableWhenExists(table.TableName))
            End If

            ' The always-false filter returns no rows but still fills in the column schema.
            ' CreateTableStringByDataTable can then build the DDL without loading the data.
            remoteDataTable = remoteDb.ExecuteDataTable(remoteDb.CmdHelper.DbSearchAll(dbName, table.TableName, "1 = 0"))
            createTableString = CreateTableStringByDataTable(table.TableName, remoteDataTable)
            localDb.ExecuteNonQuery(createTableString)

            ' The rows are streamed from the remote reader straight into local inserts, so a large
            ' table is never held in memory at once.
            Using remoteDataReader As Data.Common.DbDataReader = remoteDb.ExecuteReader(remoteDb.CmdHelper.DbSearchAll(dbName, table.TableName))
                InsertDataByDataReader(localDb, table.TableName, remoteDataReader)
                remoteDataReader.Close()
            End Using

        End Sub

        Private Sub InsertDataByDataReader(localDb As DbExecutor, tableName As String, dbReader As Data.Common.DbDataReader)
            Dim dic As New Dictionary(Of String, String)

            While dbReader.Read
                Using localCmd As Data.Common.DbCommand = localDb.CreateCommand
                    For i As Integer = 0 To dbReader.FieldCount - 1
                        ' Dictionary.Add throws if the reader returns two columns with the same
                        ' name. The error rolls back this table's savepoint in UpdateTables.
                        dic.Add(dbReader.GetName(i), $"@P{i}")
                        Dim param As Data.Common.DbParameter = localCmd.CreateParameter
                        param.DbType = System.Data.DbType.Object
                        param.ParameterName = $"@P{i}"
                        param.Value = dbReader.Item(i)
                        localCmd.Parameters.Add(param)

                    Next

                    localCmd.CommandText = localDb.CmdHelper.InsertParam(tableName, dic)
                    localCmd.ExecuteNonQuery()
                End Using

                ' The map is cleared after every row. Otherwise the next row's Add calls would
                ' find the same column names already present and throw.
                dic.Clear()
            End While

        End Sub

        ''' <summary>
        ''' The DataTable counterpart of InsertDataByDataReader. It names each parameter after its
        ''' column and uses the shared localDb.Command. The parameters are cleared after each row so
        ''' the next row can reuse the same names.
        ''' </summary>
        Private Sub InsertDataByDataTable(localDb As DbExecutor, tableName As String, dataTable As DataTable)
            Dim dic As New Dictionary(Of String, String)
            Dim cmdString As String

            For Each row As DataRow In dataTable.Rows

                For Each dataColumn As DataColumn In dataTable.Columns
                    dic.Add(dataColumn.ColumnName, $"@{dataColumn.ColumnName}")
                    Dim param As Data.Common.DbParameter
                    param = localDb.Command.CreateParameter()
                    param.DbType = Data.DbType.Object
                    param.ParameterName = $"@{dataColumn.ColumnName}"
                    param.Value = row(dataColumn.ColumnName)
                    localDb.Command.Parameters.Add(param)
                Next

                cmdString = localDb.CmdHelper.Insert(tableName, dic)
                localDb.ExecuteNonQuery(cmdString)
                localDb.Command.Parameters.Clear()
                dic.Clear()
            Next
        End Sub

        ''' <summary>
        ''' Keeps the local version table in step with what was just copied. An existing entry gets
        ''' only its RevisionID changed. A new entry gets its name, revision and sync type inserted.
        ''' </summary>
        Private Sub UpdateVersionTable(localDb As DbExecutor, table As SyncTableScheme)
            Dim cmdStr As String
            Dim dic As Dictionary(Of String, String)
            Dim where As String
            Dim dicUpdate As Dictionary(Of String, String)
            Dim tbName As String = Customer.SyncListTable.TableName

            'check Version，if need update, then update
            If table.IsExistsTable Then
                dicUpdate = New Dictionary(Of String, String)
                dicUpdate.Add($"{Customer.SyncListTable.ColNamesEnum.RevisionID}", table.RevisionID)
                dic = dicUpdate
                ' The table name is escaped by doubling single quotes, as in DeleteUploadData.
                where = $"{Customer.SyncListTable.ColNamesEnum.TableName} = '{table.TableName.Replace("'", "''")}'"

                cmdStr = localDb.CmdHelper.Update(tbName, dic, where)
            Else
                dicUpdate = New Dictionary(Of String, String)
                dicUpdate.Add($"{Customer.SyncListTable.ColNamesEnum.TableName}", table.TableName)
                dicUpdate.Add($"{Customer.SyncListTable.ColNamesEnum.RevisionID}", table.RevisionID)
                dicUpdate.Add($"{Customer.SyncListTable.ColNamesEnum.SyncType}", table.SyncType)
                dic = dicUpdate

                cmdStr = localDb.CmdHelper.Insert(tbName, dic)
            End If

            Try
                localDb.ExecuteNonQuery(cmdStr)
            Catch ex As Exception
                ApplicationLog.WriteLog(ApplicationLog.LogType.Error, $"UpdateVersionTable Error:{ex.Message}")
            End Try

        End Sub


#Region "ConvertDataType"
        ''' <summary>
        ''' Matches a .NET type name, such as DataColumn.DataType.Name, against the enum's member
        ''' names and returns a SQLite column type name. For example, Int32 and Int64 both map to
        ''' Integer, and TimeSpan maps to Datetime.
        ''' </summary>
        Public Shared Function ConvertSystemTypeToSqliteType(dataType As String) As String
            Dim retType As String

            Select Case dataType
                Case SystemTypeEnum.AnsiString.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Varchar.ToString
                Case SystemTypeEnum.AnsiStringFixedLength.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Nchar.ToString
                Case SystemTypeEnum.Binary.ToString, SystemTypeEnum.Byte.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Blob.ToString
                Case SystemTypeEnum.Boolean.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Bit.ToString
                Case SystemTypeEnum.DateTime.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Datetime.ToString
                Case SystemTypeEnum.Decimal.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Decimal.ToString
                Case SystemTypeEnum.Double.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Real.ToString
                Case SystemTypeEnum.Guid.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.UniqueIdentifier.ToString
                Case SystemTypeEnum.Int16.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.SmallInt.ToString
                Case SystemTypeEnum.Int32.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Integer.ToString
                Case SystemTypeEnum.Int64.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Integer.ToString
                Case SystemTypeEnum.SByte.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.TinyInt.ToString
                Case SystemTypeEnum.Single.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Single.ToString
                Case SystemTypeEnum.String.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Nvarchar.ToString
                Case SystemTypeEnum.TimeSpan.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Datetime.ToString
                Case SystemTypeEnum.UInt16.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.SmallUint.ToString
                Case SystemTypeEnum.UInt32.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.Uint.ToString
                Case SystemTypeEnum.UInt64.ToString
                    retType = Database.SqliteDataParam.DataTypeEnum.UnsignedInteger.ToString
                ' Byte arrays report their type name as Byte[], which has no enum member, so it is
                ' matched as a literal.
                Case "Byte[]"
                    retType = Database.SqliteDataParam.DataTypeEnum.Blob.ToString
                ' Any other type name throws. Inside UpdateTables this rolls back the current
                ' table and moves on to the next one.
                Case Else
                    Throw New Exception($"ConvertSystemTypeToSqliteType，UnDealType:{dataType}{vbNewLine}")
            End Select

            Return retType
        End Function

        ''' <summary>
        ''' Only the member names matter. ConvertSystemTypeToSqliteType compares them as strings, so
        ''' renaming a member changes which types are accepted. The brackets let names that are VB
        ''' keywords be used as members.
        ''' </summary>
        Public Enum SystemTypeEnum
            AnsiString
            AnsiStringFixedLength
            Binary
            [Boolean]
            [Byte]
            [DateTime]
            [Decimal]
            [Double]
            [Guid]
            Int16
            Int32
            Int64
            [SByte]
            [Single]
            [String]
            TimeSpan
            UInt16
            UInt32
            UInt64
        End Enum

        ''' <summary>
        ''' Builds only column names and types from the reader's provider type names. It omits the
        ''' length, NOT NULL and key clauses that the DataTable form adds.
        ''' </summary>
        Private Function CreateTableStringByDataReader(tableName As String, reader As Data.Common.DbDataReader) As String
            Dim sqlstr As New StringBuilder

            sqlstr.Append($"CREATE TABLE If Not Exists [{tableName}] (")
            For i As Integer = 0 To reader.FieldCount - 1
                If i = 0 Then
                    sqlstr.Append($"[{reader.GetName(i)}]  {ConvertSystemTypeToSqliteType(reader.GetDataTypeName(i))}")
                Else
                    sqlstr.Append($", [{reader.GetName(i)}]  {ConvertSystemTypeToSqliteType(reader.GetDataTypeName(i))}")
                End If
            Next
            sqlstr.Append(" )")

            Return sqlstr.ToString
        End Function

        ''' <summary>
        ''' Builds the column list one column at a time, adding the length, NOT NULL and
        ''' auto-increment clauses where they apply. For example, a String column with MaxLength 50
        ''' that disallows nulls becomes [Name]  Nvarchar(50) NOT NULL.
        ''' </summary>
        Private Function CreateTableStringByDataTable(tableName As String, destTable As DataTable) As String
            Dim sqlstr As New StringBuilder

            sqlstr.Append($"CREATE TABLE If Not Exists [{tableName}] (")
            For i As Integer = 0 To destTable.Columns.Count - 1
                If i = 0 Then
                    sqlstr.Append($"[{destTable.Columns.Item(i).ColumnName}]  {ConvertSystemTypeToSqliteType(destTable.Columns.Item(i).DataType.Name)}")
                Else
                    sqlstr.Append($", [{destTable.Columns.Item(i).ColumnName}]  {ConvertSystemTypeToSqliteType(destTable.Columns.Item(i).DataType.Name)}")
                End If

                ' A MaxLength of -1 means no limit was recorded, so no length suffix is written.
                If destTable.Columns.Item(i).MaxLength > -1 Then
                    sqlstr.Append($"({destTable.Columns.Item(i).MaxLength})")
                End If

                If True <> destTable.Columns.Item(i).AllowDBNull Then
                    sqlstr.Append($" NOT NULL")
                End If

                ' Each auto-increment column is made the primary key. More than one such column
                ' would produce DDL that SQLite rejects.
                If destTable.Columns.Item(i).AutoIncrement Then
                    sqlstr.Append($" PRIMARY KEY AutoIncrement")
                End If
            Next
            sqlstr.Append(" )")

            Return sqlstr.ToString
        End Function

#End Region

#End Region

#End Region

#Region "Custom Type"

        ''' <summary>
        ''' Settings for one SyncDatabase run. The two database names select the remote databases
        ''' that hold the public and private sync lists. The type and connection string pairs build
        ''' the two executors.
        ''' </summary>
        Public Structure SyncParam
            Dim PublicDb As String
            Dim PrivateDb As String

            Dim RemoteType As DbExecutor.DbTypeEnum
            Dim RemoteConnString As String
            Dim LocalType As DbExecutor.DbTypeEnum
            Dim LocalConnString As String
        End Structure

        ''' <summary>
        ''' One table queued for copying. IsExistsTable means a local version row was found, and it
        ''' controls both the drop before the rebuild and whether the version row is updated or
        ''' inserted.
        ''' </summary>
        Public Structure SyncTableScheme
            Dim TableName As String
            Dim SyncType As String
            Dim IsExistsTable As Boolean
            Dim RevisionID As String
        End Structure
#End Region

    End Class

End Namespace
