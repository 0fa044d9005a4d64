Namespace Service
''' <summary>
''' Reads FilePath into the local database, then waits Interval minutes and repeats while TaskStatus
''' is Start.
''' </summary>
Public Class ListenJsonFileServiceTask
    Inherits ServiceTask
    Private ReadOnly _jsonFile As New FileListen.JsonFileListen
    Public Property Interval As Integer
    Public Property FilePath As String
    Private _worker As Task

    Public Sub New()
        TaskType = ServiceTaskTypeEnum.ListenJsonFile
        TaskName = "ListenJsonFile"
        TaskStatus = ServiceTaskStatusEnum.Stop
    End Sub

    Public Sub New(name As String)
        TaskType = ServiceTaskTypeEnum.ListenJsonFile
        TaskName = name
        TaskStatus = ServiceTaskStatusEnum.Stop
    End Sub

    Public Sub New(name As String, param As Dictionary(Of String, String))
        TaskType = ServiceTaskTypeEnum.ListenJsonFile
        TaskName = name
        TaskStatus = ServiceTaskStatusEnum.Stop
        SetParams(param)
    End Sub

    Private Sub StartCallback(stat As Object)
        ' The loop exits only when another thread sets TaskStatus to something other than Start.
        While TaskStatus = ServiceTaskStatusEnum.Start
            Using db As New Database.DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
                ' The read and the commit share one transaction. An open or read error is only
                ' logged; the commit is skipped, so closing the connection rolls the read back and
                ' the loop tries again after the interval.
                Try
                    db.Open()
                    db.BeginTransaction()
                    _jsonFile.ReadFile(db, FilePath)
                    db.CommitTransaction()
                Catch ex As Exception
                    Console.WriteLine($"TaskName:{TaskName},SyncDatabase Error:{ex.Message}")
                End Try
                db.Close()
            End Using

            Dim lastRunDatetime = Now
            ' Checks the status once a second, so a Stop takes effect within about a second
            ' instead of after the whole Interval.
            While TaskStatus = ServiceTaskStatusEnum.Start
                ' The comparison is strictly greater. With Interval 5 the next read starts just
                ' after 5 minutes; with Interval 0 it starts after about 1 second.
                If (Now - lastRunDatetime).TotalMinutes > Interval Then Exit While
                Threading.Thread.Sleep(1000)
            End While
        End While
    End Sub

    Public Overrides Sub Start()
        ' A task already at Start with its loop queued returns here, so a second loop is not
        ' queued for it.
        If TaskStatus = ServiceTaskStatusEnum.Start AndAlso _worker IsNot Nothing Then Exit Sub
        ' A stopped worker ends before the new one is queued, so only one loop runs.
        _worker?.Wait()
        TaskStatus = ServiceTaskStatusEnum.Start
        _worker = Task.Run(Sub() StartCallback(Nothing))
    End Sub

    Public Overrides Sub [Stop]()
        TaskStatus = ServiceTaskStatusEnum.Stop
    End Sub

    Public Overrides Sub Restart()
        [Stop]()
        Start()
    End Sub

    Public Overrides Sub SetParams(params As Dictionary(Of String, String))
        ' A key missing from params resets its value: Status becomes Start (the first enum
        ' member), Interval becomes 0 and Path becomes empty.
        Dim status As ServiceTaskStatusEnum
        Dim interval As Integer
        Dim path As String = String.Empty

        For Each param In params
            Select Case param.Key
                Case "Status"
                    ' A parse failure throws before any property is assigned, so the task keeps
                    ' its previous settings.
                    If Not [Enum].TryParse(param.Value, status) Then Throw New Exception($"Error TaskStatus :{param.Value}")
                Case "Interval"
                    If Not Integer.TryParse(param.Value, interval) Then Throw New Exception($"Error TaskStatus :{param.Value}")
                Case "Path"
                    path = param.Value
            End Select
        Next

        Me.Interval = interval
        FilePath = path
        If status = ServiceTaskStatusEnum.Start Then Start() Else [Stop]()
    End Sub

    ''' <summary>
    ''' The keys match those that SetParams and CreateServiceTask read, so this output can recreate
    ''' the task.
    ''' </summary>
    Public Overrides Function GetParams() As Dictionary(Of String, String)
        Dim params = New Dictionary(Of String, String)
        params.Add("Type", TaskType.ToString())
        params.Add("Name", TaskName)
        params.Add("Status", TaskStatus.ToString())
        params.Add("Interval", Interval.ToString())
        params.Add("Path", FilePath)
        Return params
    End Function
End Class
End Namespace
