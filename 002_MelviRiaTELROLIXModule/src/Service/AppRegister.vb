' Registers an application instance, keyed by service index and app name, in a local app list
' table. Remote work is never run directly: RegisterApp, UpdateAliveTime and SaveLogQueueToDb each
' build a SQL command string and store it through DbConnector.SaveCmdStringToCacheTable. The
' constructor queries the app list table, so CreateAppListTable has to have run against the local
' database first. Log entries wait in an in-memory queue shared under _logLock and are written
' only when SaveLogQueueToDb runs.
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.DbConnect
Imports MelviRia.TELROLIXModule.DbTableModel

Namespace Service
Public Class AppRegister
    Implements IDisposable

    Public Enum LogTypeEnum
        Debug
        Info
        Warn
        [Error]
        Fatal
    End Enum

    ''' <summary>
    ''' Guards _logQueue, which the Append methods fill and SaveLogQueueToDb drains, possibly from
    ''' different threads.
    ''' </summary>
    ReadOnly _logLock As New Object
    ReadOnly _logQueue As New Queue(Of Dictionary(Of String, String))

    Public ReadOnly ServiceIndex As Integer
    Public ReadOnly AppName As String
    Public ReadOnly AppVersion As String
    Public Property ProjectName As String
    Public Property StationName As String
    Public Property TestPlan As String

    Public Sub New(serviceIndex As Integer, appName As String, appVersion As String)
        Me.ServiceIndex = serviceIndex
        Me.AppName = appName
        Me.AppVersion = appVersion

        ' Runs during construction, so a failed registration makes the constructor throw.
        InitApp()
    End Sub

    ''' <summary>
    ''' Doubles single quotes for use inside quoted SQL literals: O'Neil becomes O''Neil. Nothing
    ''' becomes an empty string.
    ''' </summary>
    Private Shared Function EscapeSql(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace("'", "''")
    End Function

    Private Sub InitApp()
        ' Registration is inserted only once for each service index and app name. A later run with
        ' a new AppVersion keeps the old local row.
        If AppRegistered() Then Return

        Try
            RegisterApp()
        Catch ex As Exception
            ' Only the message of the original exception is carried into the new one.
            Throw New Exception($"RegisterApp Error: {ex.Message}")
        End Try
    End Sub

    Private Function AppRegistered() As Boolean
        Dim retCount As Integer

        Dim cols As String = "count(*)"
        Dim table As String = $"{Manage.AppListTable.TableName}"
        Dim condition As String = $"`{Manage.AppListTable.ColNamesEnum.ServiceID}` = {ServiceIndex} and 
                                    `{Manage.AppListTable.ColNamesEnum.AppName}` = '{EscapeSql(AppName)}'"

        Using executor As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
            executor.Open()

            Dim selCmd = executor.CmdHelper.Search(cols, table, condition)
            retCount = executor.ExecuteScalar(selCmd)

            executor.Close()
        End Using

        ' A count of 1 or more means this service index and app name pair already has a row.
        Return retCount > 0
    End Function

    Private Sub RegisterApp()
        Dim tableName = $"{Manage.AppListTable.TableName}"
        ' Both timestamps are text in yyyy-MM-dd HH:mm:ss form, written as the registration time
        ' and the first active time.
        Dim insertKvs As New Dictionary(Of String, String) From {
            {$"{Manage.AppListTable.ColNamesEnum.ServiceID}", ServiceIndex.ToString},
            {$"{Manage.AppListTable.ColNamesEnum.AppName}", AppName},
            {$"{Manage.AppListTable.ColNamesEnum.AppVersion}", AppVersion},
            {$"{Manage.AppListTable.ColNamesEnum.RegisterDateTime}", Now.ToString("yyyy-MM-dd HH:mm:ss")},
            {$"{Manage.AppListTable.ColNamesEnum.LastActiveDateTime}", Now.ToString("yyyy-MM-dd HH:mm:ss")}
        }

        Using executor As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
            executor.Open()
            ' 本地注册
            Dim insertCmd = executor.CmdHelper.Insert(tableName, insertKvs)
            executor.ExecuteNonQuery(insertCmd)
            ' 远端注册
            insertCmd = $"call `telrolix_manage`.`RegisterApp` ({ServiceIndex},'{EscapeSql(AppName)}','{EscapeSql(AppVersion)}','{Now:yyyy-MM-dd HH:mm:ss}')"
            DbConnector.SaveCmdStringToCacheTable(executor, insertCmd)
            executor.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Only queues the remote stored procedure call. The local LastActiveDateTime column is not
    ''' changed here.
    ''' </summary>
    Public Sub UpdateAliveTime()
        Using executor As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
            executor.Open()
            Dim cmdStr = $"call `{TelrolixDb.RemotePublicDb}`.UpdataTimeTo_TBL_TELROLIX_Manage_AppList({ServiceIndex},'{EscapeSql(AppName)}')"
            DbConnector.SaveCmdStringToCacheTable(executor, cmdStr)
            executor.Close()
        End Using
    End Sub

    Public Shared Sub CreateAppLogTable()
        Try
            Using executor As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
                executor.Open()
                ' Both create methods pass Sqlite as the dialect and an empty first argument,
                ' whatever TelrolixDb.LocalDbType is set to.
                Dim tableCmd = Manage.AppLogTable.CreateTableString("", DbExecutor.DbTypeEnum.Sqlite)
                executor.ExecuteNonQuery(tableCmd)
                executor.Close()
            End Using
        Catch ex As Exception
            Throw New Exception($"CreateAppLogTable Error:{ex.Message}")
        End Try
    End Sub

    Public Shared Sub CreateAppListTable()
        Try
            Using executor As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
                executor.Open()
                Dim tableCmd = Manage.AppListTable.CreateTableString("", DbExecutor.DbTypeEnum.Sqlite)
                executor.ExecuteNonQuery(tableCmd)
                executor.Close()
            End Using
        Catch ex As Exception
            Throw New Exception($"CreateAppListTable Error:{ex.Message}")
        End Try
    End Sub

    Public Sub AppendDebugLog(logText As String)
        AppendLogToLogQueue(LogTypeEnum.Debug, logText)
    End Sub

    Public Sub AppendTraceLog(logText As String)
        ' Trace logs are stored with the Info level. LogTypeEnum has no Trace member.
        AppendLogToLogQueue(LogTypeEnum.Info, logText)
    End Sub

    Public Sub AppendWarningLog(logText As String)
        AppendLogToLogQueue(LogTypeEnum.Warn, logText)
    End Sub

    Public Sub AppendErrorLog(logText As String)
        AppendLogToLogQueue(LogTypeEnum.Error, logText)
    End Sub

    Public Sub AppendFatalLog(logText As String)
        AppendLogToLogQueue(LogTypeEnum.Fatal, logText)
    End Sub

    Public Sub AppendLogToLogQueue(logType As LogTypeEnum, logText As String)
        ' The time is captured when the entry is queued, not when it is flushed.
        Dim logCol As New Dictionary(Of String, String) From {
            {$"{Manage.AppLogTable.ColNamesEnum.DateTime}", $"{Now:yyyy-MM-dd HH:mm:ss}"},
            {$"{Manage.AppLogTable.ColNamesEnum.LogType}", $"{logType}"},
            {$"{Manage.AppLogTable.ColNamesEnum.LogText}", $"{logText}"}
        }

        SyncLock _logLock
            _logQueue.Enqueue(logCol)
        End SyncLock
    End Sub

    Public Sub SaveLogQueueToDb()
        ' An empty queue returns before any connection is opened.
        If _logQueue.Count = 0 Then Return

        Dim tableName = $"{Manage.AppLogTable.TableName}"

        Using localDbExecutor As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
            localDbExecutor.Open()
            localDbExecutor.BeginTransaction()

            ' Local inserts use the local executor's helper. The cached copy is built for
            ' RemoteDbType and aimed at RemotePublicDb.
            Dim cmdHelper = DbCmdHelper.CreateCmdHelper(TelrolixDb.RemoteDbType)
            ' The lock is held for the whole drain, so Append calls from other threads wait until
            ' every queued entry is processed.
            SyncLock _logLock
                While _logQueue.Count > 0
                    ' 通用
                    Dim logKvs = _logQueue.Dequeue()
                    ' These fields are added at flush time. Entries queued before a change to
                    ' ProjectName, StationName or TestPlan are stamped with the values current at
                    ' the flush.
                    logKvs.Add($"{Manage.AppLogTable.ColNamesEnum.ServiceID}", $"{ServiceIndex}")
                    logKvs.Add($"{Manage.AppLogTable.ColNamesEnum.AppName}", $"{AppName}")
                    logKvs.Add($"{Manage.AppLogTable.ColNamesEnum.AppVersion}", $"{AppVersion}")

                    logKvs.Add($"{Manage.AppLogTable.ColNamesEnum.ProjectName}", $"{ProjectName}")
                    logKvs.Add($"{Manage.AppLogTable.ColNamesEnum.StationName}", $"{StationName}")
                    logKvs.Add($"{Manage.AppLogTable.ColNamesEnum.TestPlan}", $"{TestPlan}")

                    ' 本地数据库
                    Dim insertCmd As String
                    Try
                        insertCmd = localDbExecutor.CmdHelper.Insert(tableName, logKvs)
                        localDbExecutor.ExecuteNonQuery(insertCmd)
                    Catch ex As Exception
                        Console.WriteLine($"Write LogQueue To Local DB Error: {ex.Message}")
                        ' The entry is already dequeued, so a failed local insert drops it and
                        ' also skips its cached remote copy.
                        Continue While
                    End Try

                    ' 远程缓存数据库
                    Try
                        insertCmd = cmdHelper.DbInsert(TelrolixDb.RemotePublicDb, tableName, logKvs)
                        DbConnector.SaveCmdStringToCacheTable(localDbExecutor, insertCmd)
                    Catch ex As Exception
                        Console.WriteLine($"Write LogQueue To Chche DB Error: {ex.Message}")
                    End Try
                End While
            End SyncLock

            ' One transaction covers every local insert and cache write from this flush, and it is
            ' committed after the loop.
            localDbExecutor.CommitTransaction()
            localDbExecutor.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Holds no resources. Queued log entries are not saved here, so call SaveLogQueueToDb before
    ''' dropping the instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
End Namespace
