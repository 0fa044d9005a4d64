' Part of DataServiceStub, the stand-in for the data service: carries out TaskJsonParam commands on a ServiceTasks.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Stand-in data service (stubs/DataServiceStub): reads TaskJsonParam commands from each connection,
''' carries each out on one ServiceTasks of the module and answers with the serialized reply plus CRLF,
''' the end AutsTcpClient.ReadJsonString waits for. A command that fails answers Fail with the error.
''' </summary>
Public Class DataService
    ReadOnly _tasks As New ServiceTasks

    ''' <summary>
    ''' Accepts connections until the listener stops; each one is served on a thread-pool task.
    ''' </summary>
    Public Sub Serve(listener As TcpListener)
        Do
            Dim client = listener.AcceptTcpClient()
            Threading.Tasks.Task.Run(Sub() ServeClient(client))
        Loop
    End Sub

    ''' <summary>
    ''' The client adds no line end, so commands are read as consecutive JSON objects. Text that is not
    ''' a command ends the connection.
    ''' </summary>
    Private Sub ServeClient(client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New JsonTextReader(New IO.StreamReader(stream)) With {.SupportMultipleContent = True, .DateParseHandling = DateParseHandling.None}
            Try
                While reader.Read()
                    Dim json = JToken.ReadFrom(reader).ToString(Formatting.None)
                    Console.WriteLine($"<- {json}")
                    Dim reply = TaskJsonParam.SerializeToJson(Execute(TaskJsonParam.DeserializeFormJson(json)))
                    Console.WriteLine($"-> {reply}")
                    Dim bytes = Text.Encoding.UTF8.GetBytes(reply & vbCrLf)
                    stream.Write(bytes, 0, bytes.Length)
                End While
            Catch ex As Exception
                Console.WriteLine($"Connection closed: {ex.Message}")
            End Try
        End Using
    End Sub

    Public Function Execute(cmd As TaskJsonParam) As TaskJsonParam
        Dim reply As New TaskJsonParam(cmd.CmdName, True)
        Try
            SyncLock _tasks
                Select Case cmd.CmdName
                    Case TaskJsonParam.CmdNamesEnum.AddTasks
                        For Each info In cmd.TasksInfo
                            ' A task whose parameters say Start runs from creation, so one that cannot be added is stopped.
                            Dim task = ServiceTask.CreateServiceTask(info)
                            Try
                                _tasks.Add(task)
                            Catch
                                task.Stop()
                                Throw
                            End Try
                        Next
                    Case TaskJsonParam.CmdNamesEnum.SetTasks
                        cmd.TasksInfo.ForEach(Sub(info) _tasks.SetTaskParams(info("Name"), info))
                    Case TaskJsonParam.CmdNamesEnum.GetTasks
                        reply.TasksInfo = cmd.TasksName.Select(AddressOf _tasks.GetTaskParams).ToList()
                    Case TaskJsonParam.CmdNamesEnum.GetAllTasks
                        reply.TasksInfo = _tasks.GetAllTasksParam()
                    Case TaskJsonParam.CmdNamesEnum.DeleteTasks
                        cmd.TasksName.ForEach(AddressOf _tasks.RemoveAt)
                    Case TaskJsonParam.CmdNamesEnum.DeleteAllTasks
                        _tasks.Clear()
                    Case TaskJsonParam.CmdNamesEnum.StartTasks
                        cmd.TasksName.ForEach(AddressOf _tasks.StartTask)
                    Case TaskJsonParam.CmdNamesEnum.StartAllTasks
                        _tasks.StartAllTasks()
                    Case TaskJsonParam.CmdNamesEnum.StopTasks
                        cmd.TasksName.ForEach(AddressOf _tasks.StopTask)
                    Case TaskJsonParam.CmdNamesEnum.StopAllTasks
                        _tasks.StopAllTasks()
                    Case TaskJsonParam.CmdNamesEnum.RestartTasks
                        cmd.TasksName.ForEach(AddressOf _tasks.RestartTask)
                    Case TaskJsonParam.CmdNamesEnum.RestartAllTasks
                        _tasks.RestartAllTasks()
                    Case TaskJsonParam.CmdNamesEnum.GetServiceVersion
                        reply.ServiceVersion = _tasks.GetServiceVersion()
                End Select
            End SyncLock
            reply.CmdStatus = $"{TaskJsonParam.CmdStatusEnum.Pass}"
            reply.CmdMsg = $"{cmd.CmdName} done"
        Catch ex As Exception
            reply.CmdStatus = $"{TaskJsonParam.CmdStatusEnum.Fail}"
            reply.CmdMsg = ex.Message
        End Try
        Return reply
    End Function
End Class
