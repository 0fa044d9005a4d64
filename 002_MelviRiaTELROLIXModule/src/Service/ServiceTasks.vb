' Holds the named service tasks in one dictionary keyed by TaskName and sends each start, stop,
' restart and parameter call to the task with that name. Calls on one named task throw when the
' name is absent, except Remove and RemoveAt, which return quietly. Each removal stops the task
' before dropping it.
Namespace Service
Public Class ServiceTasks
    Private ReadOnly _tasks As New Dictionary(Of String, ServiceTask)

    Public Function Count() As Integer
        Return _tasks.Count
    End Function

    ''' <summary>
    ''' ToList copies the values, so the returned list does not change when tasks are later added or
    ''' removed.
    ''' </summary>
    Public Function GetAllServiceTasks() As List(Of ServiceTask)
        Return _tasks.Values.ToList
    End Function

    ''' <summary>
    ''' The name is the dictionary key, so it must be non-empty and unique; a task renamed after
    ''' adding stays under its old key.
    ''' </summary>
    Public Sub Add(task As ServiceTask)
        If String.IsNullOrEmpty(task.TaskName) Then Throw New Exception($"TaskName {task.TaskName} is invalid!")
        If _tasks.ContainsKey(task.TaskName) Then Throw New Exception($"TaskName {task.TaskName} already exists!")
        _tasks.Add(task.TaskName, task)
    End Sub


    ''' <summary>
    ''' Unlike Add, this makes no name check: a duplicate or Nothing name makes Dictionary.Add
    ''' throw, and tasks earlier in the list stay added.
    ''' </summary>
    Public Sub AddRange(tasks As List(Of ServiceTask))
        For Each task In tasks
            _tasks.Add(task.TaskName, task)
        Next
    End Sub

    ''' <summary>
    ''' The lookup uses the task's name, so whichever task is stored under that name is stopped and
    ''' removed.
    ''' </summary>
    Public Sub Remove(task As ServiceTask)
        If Not _tasks.ContainsKey(task.TaskName) Then Exit Sub
        _tasks(task.TaskName).Stop()
        _tasks.Remove(task.TaskName)
    End Sub

    Public Sub RemoveAt(taskName As String)
        If Not _tasks.ContainsKey(taskName) Then Exit Sub
        _tasks(taskName).Stop()
        _tasks.Remove(taskName)
    End Sub

    Public Sub Clear()
        For Each task In _tasks
            task.Value.Stop()
        Next
        _tasks.Clear()
    End Sub

    Public Sub SetTaskParams(taskName As String, param As Dictionary(Of String, String))
        If Not _tasks.ContainsKey(taskName) Then Throw New Exception($"TaskName {taskName} is nonexistent!")
        _tasks(taskName).SetParams(param)
    End Sub

    Public Function GetTaskParams(taskName As String) As Dictionary(Of String, String)
        If Not _tasks.ContainsKey(taskName) Then Throw New Exception($"TaskName {taskName} is nonexistent!")
        Return _tasks(taskName).GetParams()
    End Function

    Public Function GetAllTasksParam() As List(Of Dictionary(Of String, String))
        Dim params = New List(Of Dictionary(Of String, String))()
        For Each task In _tasks
            params.Add(task.Value.GetParams)
        Next
        Return params
    End Function

    Public Sub StartTask(taskName As String)
        If Not _tasks.ContainsKey(taskName) Then Throw New Exception($"TaskName {taskName} is nonexistent!")
        _tasks(taskName).Start()
    End Sub

    ''' <summary>
    ''' For ListenJsonFileServiceTask, Start returns without queuing a second loop when the task is
    ''' already running.
    ''' </summary>
    Public Sub StartAllTasks()
        For Each task In _tasks
            task.Value.Start()
        Next
    End Sub

    Public Sub RestartTask(taskName As String)
        If Not _tasks.ContainsKey(taskName) Then Throw New Exception($"TaskName {taskName} is nonexistent!")
        _tasks(taskName).Restart()
    End Sub

    ''' <summary>
    ''' Tasks restart one after another; a ListenJsonFileServiceTask's Restart waits for its old
    ''' loop to end, so this call can block while a read is in progress.
    ''' </summary>
    Public Sub RestartAllTasks()
        For Each task In _tasks
            task.Value.Restart()
        Next
    End Sub

    Public Sub StopTask(taskName As String)
        If Not _tasks.ContainsKey(taskName) Then Throw New Exception($"TaskName {taskName} is nonexistent!")
        _tasks(taskName).Stop()
    End Sub

    Public Sub StopAllTasks()
        For Each task In _tasks
            task.Value.Stop()
        Next
    End Sub

    Public Function GetServiceVersion() As String
        Return Application.ProductVersion
    End Function
End Class
End Namespace
