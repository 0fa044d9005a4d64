' Runs a DbSynchronizer pass on a background Task again and again while TaskStatus is Start,
' pausing Interval minutes between passes. Start and Stop only change TaskStatus, and the worker
' loop reads it to decide when to end. Settings come from one of the constructors or from
' SetParams. Each pass copies the current properties into a new SyncParam, so changes apply from
' the next pass.
Imports System.Threading
Imports MelviRia.TELROLIXModule.DbSync

Namespace Service
Public Class DbSyncServiceTask
    Inherits ServiceTask


    ''' <summary>
    ''' Interval stays 0 and the local settings stay unset here. With Interval 0, the pause loop
    ''' exits on its first or second check, so passes run almost back to back.
    ''' </summary>
    Public Sub New()
        Me.TaskType = ServiceTaskTypeEnum.DbSync
        Me.TaskName = "DbSync"
        Me.TaskStatus = ServiceTaskStatusEnum.Stop
        Me.RemoteDbType = TelrolixDb.RemoteDbType
        Me.RemoteConnString = TelrolixDb.RemoteConnString
        Me.RemotePublicDb = TelrolixDb.RemotePublicDb
        Me.RemotePrivateDb = TelrolixDb.RemotePrivateDb
    End Sub

    ''' <summary>
    ''' Sets a 5-minute pause between passes.
    ''' </summary>
    Public Sub New(name As String, syncParam As DbSynchronizer.SyncParam)
        Me.TaskType = ServiceTaskTypeEnum.DbSync
        Me.TaskName = name
        Me.Interval = 5
        Me.TaskStatus = ServiceTaskStatusEnum.Stop
        Me.LocalDbType = syncParam.LocalType
        Me.LocalConnString = syncParam.LocalConnString
        Me.RemoteDbType = syncParam.RemoteType
        Me.RemoteConnString = syncParam.RemoteConnString
        Me.RemotePublicDb = syncParam.PublicDb
        Me.RemotePrivateDb = syncParam.PrivateDb
    End Sub

    ''' <summary>
    ''' SetParams ends by calling Start or Stop. A "Status" value of Start launches the worker from
    ''' this constructor, and without a "Status" key the task stays stopped.
    ''' </summary>
    Public Sub New(name As String, param As Dictionary(Of String, String))
        Me.TaskType = ServiceTaskTypeEnum.DbSync
        Me.TaskName = name
        Me.TaskStatus = ServiceTaskStatusEnum.Stop
        Me.RemoteDbType = TelrolixDb.RemoteDbType
        Me.RemoteConnString = TelrolixDb.RemoteConnString
        Me.RemotePublicDb = TelrolixDb.RemotePublicDb
        Me.RemotePrivateDb = TelrolixDb.RemotePrivateDb
        ' Remote settings start from the TelrolixDb defaults and may be overridden. Interval and local
        ' settings come only from params.
        SetParams(param)
    End Sub

    Public Property Interval As Integer
    Public Property RemoteDbType As Database.DbExecutor.DbTypeEnum
    Public Property RemoteConnString As String
    Public Property RemotePublicDb As String
    Public Property RemotePrivateDb As String
    Public Property LocalDbType As Database.DbExecutor.DbTypeEnum
    Public Property LocalConnString As String
    ''' <summary>
    ''' Holds the running loop, so Start can wait for a stopped loop to end before it queues a new
    ''' one.
    ''' </summary>
    Private _worker As Task

    Private Sub StartCallback(stat As Object)
        DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Trace, $"On StartCallback")
        Do While Me.TaskStatus = ServiceTaskStatusEnum.Start
            DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Trace, $"On SyncTask")
            Try
                Dim syncParam As DbSynchronizer.SyncParam
                syncParam.LocalConnString = LocalConnString
                syncParam.LocalType = LocalDbType
                syncParam.RemoteType = RemoteDbType
                syncParam.RemoteConnString = RemoteConnString
                syncParam.PublicDb = RemotePublicDb
                syncParam.PrivateDb = RemotePrivateDb

                Dim dbSync As New DbSynchronizer(syncParam)
                dbSync.SyncDatabase()
                DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Trace, $"DbSynchronizer Succeeded！")
            Catch ex As Exception
                ' A failed pass is logged, and the loop still waits and tries again.
                DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Error, $"TaskName:{Me.TaskName},SyncDatabase Error:{ex.Message}")
            End Try


            ' The pause starts after the pass ends. With Interval 5, the next pass starts about 5
            ' minutes and 1 second later, because the check uses a strict greater-than and runs
            ' once a second.
            Dim lastSyncTime = Now
            Do While Me.TaskStatus = ServiceTaskStatusEnum.Start
                If (Now - lastSyncTime).TotalMinutes > Me.Interval Then Exit Do
                ' Stop is noticed within about a second during the pause, but not while
                ' SyncDatabase is running.
                Thread.Sleep(1000)
            Loop
        Loop
    End Sub

    Public Overrides Sub Start()
        DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Trace, $"Befor StartCallback")
        ' A running loop is left as it is. Otherwise the wait below can block the caller until a
        ' pass in progress finishes and the next one-second check sees the Stop.
        If Me.TaskStatus = ServiceTaskStatusEnum.Start AndAlso _worker IsNot Nothing Then Return
        ' A stopped worker ends before the new one is queued, so only one loop runs.
        _worker?.Wait()
        Me.TaskStatus = ServiceTaskStatusEnum.Start
        ' 同步数据库
        _worker = Task.Run(Sub() StartCallback(Nothing))
        DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Trace, $"After StartCallback")
    End Sub

    Public Overrides Sub [Stop]()
        Me.TaskStatus = ServiceTaskStatusEnum.[Stop]
    End Sub

    Public Overrides Sub Restart()
        ' Start waits for the old worker to end, so Restart can block for the rest of a running
        ' pass.
        Me.[Stop]()
        Start()
    End Sub

    Public Overrides Sub SetParams(params As Dictionary(Of String, String))
        ' Values are parsed into locals first, so an invalid entry throws before any property
        ' changes.
        Dim newTaskStatus As ServiceTask.ServiceTaskStatusEnum = Me.TaskStatus
        Dim newInterval As Integer = Me.Interval
        Dim newLocalDbType As Database.DbExecutor.DbTypeEnum = Me.LocalDbType
        Dim newLocalConnString As String = Me.LocalConnString
        Dim newRemoteDbType As Database.DbExecutor.DbTypeEnum = Me.RemoteDbType
        Dim newRemoteConnString As String = Me.RemoteConnString
        Dim newRemotePublicDb As String = Me.RemotePublicDb
        Dim newRemotePrivateDb As String = Me.RemotePrivateDb

        For Each param In params
            Select Case param.Key
                Case "Status"
                    If Not [Enum].TryParse(Of ServiceTaskStatusEnum)(param.Value, newTaskStatus) Then Throw New Exception($"Error TaskStatus :{param.Value}")
                ' Keys are the property names, except for "Status", "PublicDb" and "PrivateDb".
                ' Keys this method does not know are printed and ignored.
                Case NameOf(Me.Interval)
                    If Not Integer.TryParse(param.Value, newInterval) Then Throw New Exception($"Error TaskStatus :{param.Value}")
                Case NameOf(Me.LocalDbType)
                    If Not [Enum].TryParse(param.Value, newLocalDbType) Then Throw New Exception($"Error LocalDbType :{param.Value}")
                Case NameOf(Me.LocalConnString)
                    newLocalConnString = param.Value
                Case NameOf(Me.RemoteDbType)
                    If Not [Enum].TryParse(param.Value, newRemoteDbType) Then Throw New Exception($"Error RemoteDbType :{param.Value}")
                Case NameOf(Me.RemoteConnString)
                    newRemoteConnString = param.Value
                Case "PublicDb"
                    newRemotePublicDb = param.Value
                Case "PrivateDb"
                    newRemotePrivateDb = param.Value
                Case Else
                    Console.WriteLine($"Unknown param name :{param.Key}")
            End Select
        Next

        Me.Interval = newInterval
        Me.LocalDbType = newLocalDbType
        Me.LocalConnString = newLocalConnString

        Me.RemoteDbType = newRemoteDbType
        Me.RemoteConnString = newRemoteConnString
        Me.RemotePublicDb = newRemotePublicDb
        Me.RemotePrivateDb = newRemotePrivateDb
        ' Status is applied last through Start or Stop, so Start runs the worker with the new values.
        If newTaskStatus = ServiceTaskStatusEnum.Start Then Start() Else [Stop]()
    End Sub

    ''' <summary>
    ''' Remote settings are not returned. Passing this result back to SetParams leaves them as they
    ''' are, and its "Type" and "Name" keys fall into the unknown-key branch.
    ''' </summary>
    Public Overrides Function GetParams() As Dictionary(Of String, String)
        DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Warning, $"DbSync GetParams!")

        Dim params As New Dictionary(Of String, String)
        params.Add("Type", Me.TaskType.ToString())
        params.Add("Name", Me.TaskName)
        params.Add("Status", Me.TaskStatus.ToString())
        DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Warning, $"DbSync GetParams ing!")
        params.Add(NameOf(Me.Interval), Me.Interval.ToString())
        params.Add(NameOf(Me.LocalDbType), Me.LocalDbType.ToString())
        ' A Nothing connection string is returned as an empty string.
        params.Add(NameOf(Me.LocalConnString), If(Me.LocalConnString, String.Empty))

        DebugLog.ApplicationLog.WriteLog(DebugLog.ApplicationLog.LogType.Warning, $"DbSync GetParams Over!")
        Return params
    End Function
End Class
End Namespace
