Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports MelviRia.TELROLIXModule
Imports MelviRia.TELROLIXModule.DbConnect
Imports MelviRia.TELROLIXModule.Service
Imports Cmd = MelviRia.TELROLIXModule.Service.TaskJsonParam.CmdNamesEnum

Public Class ServiceTaskTests
    Implements IDisposable

    Private ReadOnly _db As New TestDb()
    Private ReadOnly _tasks As New ServiceTasks

    ''' <summary>Stops the tasks and waits out their one-second status check before the files go.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The tasks are cleared before the files are disposed so no running loop touches a deleted
        ' database.
        _tasks.Clear()
        Thread.Sleep(1500)
        _db.Dispose()
    End Sub

    ''' <summary>
    ''' Polls every 200 ms for up to 20 s and returns one last check, so a condition that turns true
    ''' just at the deadline still passes.
    ''' </summary>
    Private Shared Function WaitFor(check As Func(Of Boolean)) As Boolean
        Dim until = Now.AddSeconds(20)
        Do Until check() OrElse Now > until
            Thread.Sleep(200)
        Loop
        Return check()
    End Function

    ''' <summary>
    ''' Arguments come in key, value pairs: ("Type", "DbSync") sets info("Type") = "DbSync". An odd
    ''' count makes keyValues(i + 1) throw.
    ''' </summary>
    Private Function AddTask(ParamArray keyValues As String()) As ServiceTask
        Dim info As New Dictionary(Of String, String)
        For i = 0 To keyValues.Length - 1 Step 2
            info(keyValues(i)) = keyValues(i + 1)
        Next
        Dim task = ServiceTask.CreateServiceTask(info)
        ' Added to _tasks so Dispose stops it with the rest.
        _tasks.Add(task)
        Return task
    End Function

    <Fact>
    Public Sub DbSyncTaskSyncsWhileStartedAndStopsWhenStopped()
        Dim line = TestDb.Unique("Line")
        ' Puts an insert for the remote line table into the local cache table; the sync task
        ' uploads it. The unique line name plus a suffix keeps each round apart.
        Dim queue = Sub(n As String)
                        Using local = _db.Local()
                            DbConnector.SaveCmdStringToCacheTable(local, $"insert into `{TelrolixDb.RemotePrivateDb}`.`TBL_ProductionLine` (`Name`) values ('{line}{n}')")
                        End Using
                    End Sub
        Dim uploaded = Function(n As String)
                           Using remote = _db.Remote()
                               ' Exactly one row must exist, so a duplicate upload also fails the
                               ' check.
                               Return CLng(remote.ExecuteScalar($"select count(*) from `{TelrolixDb.RemotePrivateDb}`.`TBL_ProductionLine` where `Name` = '{line}{n}'")) = 1
                           End Using
                       End Function

        ' Parameters that say Start start the task.
        queue("a")
        Dim task = AddTask("Type", "DbSync", "Name", "Sync", "Status", "Start", "Interval", "0", "LocalDbType", "Sqlite", "LocalConnString", TelrolixDb.LocalConnString)
        Assert.True(WaitFor(Function() uploaded("a")))
        ' After Restart the task still uploads what is queued next.
        task.Restart()
        queue("b")
        Assert.True(WaitFor(Function() uploaded("b")))
        ' Stopping, then waiting 1.5 s before and after queueing "c", gives the loop time to
        ' notice the stop and then to upload if it were still running.
        task.Stop()
        Thread.Sleep(1500)
        queue("c")
        Thread.Sleep(1500)
        Assert.False(uploaded("c"))
    End Sub

    <Fact>
    Public Sub ListenJsonFileTaskStoresDroppedLinesInTheLocalTestLogAndEmptiesTheFile()
        ' The project and station rows a sync copies into the local file.
        Using local = _db.Local()
            ' Project Lamp has ID 3 and station Final ID 7, so the task maps lines for them to
            ' TBL_3_7_TestLog.
            local.ExecuteNonQuery("create table TBL_Project (ProjectID integer, ProjectName varchar(254));
                create table TBL_StationList (StationID integer, ProjectID integer, StationName varchar(254));
                insert into TBL_Project values (3, 'Lamp'); insert into TBL_StationList values (7, 3, 'Final');")
        End Using
        Dim file = Path.Combine(_db.Root, "results.json")
        ' Five lines: SN1 is complete, the second is cut off mid-object, the third names an
        ' unknown project, the fourth has no project, and SN4 has an empty OrderID.
        IO.File.WriteAllLines(file, {
            "{""ProjectName"":""Lamp"",""StationName"":""Final"",""DUT_SN"":""SN1"",""TestResult"":""1"",""AppName"":""C:\Tools\Tester""}",
            "{""ProjectName"":""Lamp"",""StationName"":""Final"",""DUT_SN"":",
            "{""ProjectName"":""Dark"",""StationName"":""Final"",""DUT_SN"":""SN2""}",
            "{""StationName"":""Final"",""DUT_SN"":""SN3""}",
            "{""ProjectName"":""Lamp"",""StationName"":""Final"",""DUT_SN"":""SN4"",""OrderID"":""""}"})

        ' The local file cannot be opened at first: the task goes on and reads once it can.
        Dim localFile = TelrolixDb.LocalConnString
        ' Points the local connection at a directory that does not exist for 1.5 s, then restores
        ' it; the file only empties if the task keeps retrying.
        TelrolixDb.LocalConnString = $"Data Source={Path.Combine(_db.Root, "missing", "local.db")}"
        Dim task = AddTask("Type", "ListenJsonFile", "Name", "Listen", "Status", "Start", "Interval", "0", "Path", file)
        Thread.Sleep(1500)
        TelrolixDb.LocalConnString = localFile
        ' An empty file shows every line was taken.
        Assert.True(WaitFor(Function() New FileInfo(file).Length = 0))
        task.Stop()
        ' The task is stopped and given time to finish before the local file is opened.
        Thread.Sleep(1500)

        ' The malformed line, the unknown project and the line without one are skipped.
        Using local = _db.Local()
            Dim rows = local.ExecuteDataTable("select DUT_SN, AppName from TBL_3_7_TestLog order by ID").Rows
            Assert.Equal({"SN1", "SN4"}, rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()))
            ' The backslashes in AppName are stored as they were in the line.
            Assert.Equal("C:\Tools\Tester", rows(0)(1))
        End Using

        ' A task saved while started (the module's Serializer) starts its loop again when loaded and started.
        Dim saved = Path.Combine(_db.Root, "tasks.xml")
        ' Started before saving, so the XML records the started status.
        task.Start()
        MelviRia.Serialize.Serializer.SerializeToXml(Of ServiceTask)(saved, task)
        ' Removed from the collection, then 1.5 s pass before the saved copy is read back and
        ' added in its place.
        _tasks.Remove(task)
        Thread.Sleep(1500)
        task = MelviRia.Serialize.Serializer.DeserializeFormXml(Of ServiceTask)(saved)
        _tasks.Add(task)
        IO.File.WriteAllLines(file, {"{""ProjectName"":""Lamp"",""StationName"":""Final"",""DUT_SN"":""SN5""}"})
        ' StartAllTasks runs the loaded copy, which takes SN5 and empties the file.
        _tasks.StartAllTasks()
        Assert.True(WaitFor(Function() New FileInfo(file).Length = 0))
        task.Stop()
        Thread.Sleep(1500)

        ' A line that ends the read part way (null) keeps the whole file out of the table, and in the file.
        IO.File.WriteAllLines(file, {"{""ProjectName"":""Lamp"",""StationName"":""Final"",""DUT_SN"":""SN6""}", "null"})
        task.Start()
        Thread.Sleep(2500)
        task.Stop()
        Thread.Sleep(1500)
        Using local = _db.Local()
            Assert.Equal({"SN1", "SN4", "SN5"}, local.ExecuteDataTable("select DUT_SN from TBL_3_7_TestLog order by ID").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()))
        End Using
        Assert.Equal(2, IO.File.ReadAllLines(file).Length)
    End Sub

    ''' <summary>Sends a command with names (String()) or one task's parameters and reads the reply.</summary>
    Private Shared Function Send(client As AutsTcpClient, name As Cmd, Optional tasks As Object = Nothing) As TaskJsonParam
        ' The type of tasks picks where it goes: String() fills TasksName, a dictionary is added
        ' to TasksInfo, and Nothing sends neither.
        Dim command As New TaskJsonParam(name, "tester", "tests")
        If TypeOf tasks Is String() Then command.TasksName.AddRange(tasks)
        If TypeOf tasks Is Dictionary(Of String, String) Then command.TasksInfo.Add(tasks)
        client.WriteJsonString(TaskJsonParam.SerializeToJson(command))
        ' The reply is awaited for up to 10 s.
        Return TaskJsonParam.DeserializeFormJson(client.ReadJsonString(10000))
    End Function

    <Fact>
    Public Sub CommandsSentWithTheClientComeBackWithStatusMessageAndData()
        ' Port 0 lets the system pick a free port, read back from LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim service As New DataServiceStub.DataService()
        Tasks.Task.Run(Sub() service.Serve(listener))
        Using client As New AutsTcpClient(IPAddress.Loopback.ToString(), CType(listener.LocalEndpoint, IPEndPoint).Port)
            client.Open()
            ' Added stopped, with a path that does not exist, so the task has nothing to read.
            Dim listen As New Dictionary(Of String, String) From {{"Type", "ListenJsonFile"}, {"Name", "Listen"}, {"Status", "Stop"}, {"Interval", "5"}, {"Path", Path.Combine(_db.Root, "none.json")}}

            Assert.Equal("Pass", Send(client, Cmd.AddTasks, listen).CmdStatus)
            Assert.Equal("Pass", Send(client, Cmd.StartTasks, {"Listen"}).CmdStatus)
            Dim reply = Send(client, Cmd.GetTasks, {"Listen"})
            Assert.Equal({"Pass", "GetTasks done", "Start", "5"}, {reply.CmdStatus, reply.CmdMsg, reply.TasksInfo(0)("Status"), reply.TasksInfo(0)("Interval")})
            listen("Interval") = "9"
            ' The dictionary still says Stop, so SetTasks changes the interval to 9 and also stops
            ' the task.
            Assert.Equal("Pass", Send(client, Cmd.SetTasks, listen).CmdStatus)
            Assert.Equal("9", Send(client, Cmd.GetAllTasks).TasksInfo.Single()("Interval"))
            Assert.Equal("Stop", Send(client, Cmd.GetTasks, {"Listen"}).TasksInfo(0)("Status"))
            ' RestartAllTasks brings the stopped task back to Start.
            Assert.Equal("Pass", Send(client, Cmd.RestartAllTasks).CmdStatus)
            Assert.Equal("Start", Send(client, Cmd.GetTasks, {"Listen"}).TasksInfo(0)("Status"))
            Assert.Equal("Pass", Send(client, Cmd.DeleteAllTasks).CmdStatus)
            Assert.Empty(Send(client, Cmd.GetAllTasks).TasksInfo)
            ' The service reports the same version as a local ServiceTasks.
            Assert.Equal(_tasks.GetServiceVersion(), Send(client, Cmd.GetServiceVersion).ServiceVersion)

            ' An unknown task name or type fails with the reason.
            reply = Send(client, Cmd.StopTasks, {"Nobody"})
            Assert.Equal({"Fail", "TaskName Nobody is nonexistent!"}, {reply.CmdStatus, reply.CmdMsg})
            listen("Type") = "Ftp"
            Assert.Equal("Invalid taskInfo.Unknown Type:Ftp", Send(client, Cmd.AddTasks, listen).CmdMsg)

            ' A command that never completes gets no reply; the read gives up after its timeout.
            client.WriteJsonString("{""CmdName"":")
            Assert.Equal("", client.ReadJsonString(300))
        End Using
        ' The listener stops only after the client is disposed.
        listener.Stop()
    End Sub

End Class
