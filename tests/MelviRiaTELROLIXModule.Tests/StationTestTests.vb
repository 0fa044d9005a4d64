Imports System.Drawing
Imports System.Windows.Forms
Imports MelviRia.TELROLIXModule.Project
Imports MelviRia.TELROLIXModule.Station
Imports MelviRia.TELROLIXModule.Test
Imports MelviRia.TELROLIXModule.Test.Command
Imports MelviRia.TELROLIXModule.Test.Command.SystemCommand
Imports MelviRia.TELROLIXModule.Test.StatusMonitor

''' <summary>
''' The station test jobs against a fixture line of the tests' own (FixtureLine): the link, a test
''' run from FrmStationTest, and the command executors.
''' </summary>
Public Class StationTestTests
    Implements IClassFixture(Of FixtureLine)

    ''' <summary>
    ''' One FixtureLine is shared by every test in this class, so its Received list keeps growing
    ''' from test to test; each check first notes Received.Count and then looks only at the lines
    ''' after it.
    ''' </summary>
    Private ReadOnly _fixture As FixtureLine

    Public Sub New(fixture As FixtureLine)
        _fixture = fixture
        ' Each test starts only once the port monitor reports Connected, waiting at most 10 s;
        ' otherwise the test fails with the given message.
        Assert.True(FixtureLine.WaitFor(Function() ComportStatusMonitor.ComportStatus = ComportStatusMonitor.ComPortConnectStatusEnum.Connected, 10000), "the *IDN? scan found no fixture")
    End Sub

    ''' <summary>
    ''' Returns the lines received after the first count lines. For example, with 8 lines received
    ''' and count 5, it returns the last 3.
    ''' </summary>
    Private Function ReceivedSince(count As Integer) As String()
        Return _fixture.Received.Skip(count).ToArray()
    End Function

    ''' <summary>
    ''' Builds a Flow row that is not in any plan. The values become its parameters in the given
    ''' order, and each CommandParam carries only its Value, so the order must match the command's
    ''' parameter list.
    ''' </summary>
    Private Shared Function FlowStep(commandType As String, command As String, ParamArray values() As String) As RowNode
        Dim node As New RowNode(RowNode.RowTypeEnum.Flow) With {.CommandType = commandType, .Command = command}
        For Each value In values
            node.Parameters.Add(New CommandParam With {.Value = value})
        Next
        Return node
    End Function

    ''' <summary>
    ''' Returns the first open modal form, or Nothing. The timers below poll it to tell when a
    ''' dialog is up.
    ''' </summary>
    Private Shared Function ModalForm() As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
    End Function

    ''' <summary>
    ''' Runs one row synchronously on the calling thread through the same executor factory the plan
    ''' uses, and returns the executor's result.
    ''' </summary>
    Private Shared Function Run(node As RowNode) As TestCommandReturn
        Return TestCommandManger.CreateExecutor(New TestCommand(node)).Execute()
    End Function

    <Fact>
    Public Sub FixtureLinkSendsTheTestStatusEverySecondAndAtOnceOnAChangeAndTakesKeys()
        ' Sleeping 2100 ms spans two one-second syncs of the idle status. The range of 2 to 3
        ' allows one more line, from a send on the change or from where the ticks happen to fall.
        TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.WaitForTest
        Dim start = _fixture.Received.Count
        Threading.Thread.Sleep(2100)
        Assert.InRange(ReceivedSince(start).Count(Function(l) l = "00:01:TEST_STATUS:IDEL"), 2, 3)

        ' Changed just after a periodic sync, the status goes out well before the next one.
        start = _fixture.Received.Count
        ' Waiting for a fresh IDEL line means the change below comes just after a periodic sync. A
        ' FAIL line within 500 ms therefore shows it was sent on the change, not on the next tick.
        Assert.True(FixtureLine.WaitFor(Function() ReceivedSince(start).Contains("00:01:TEST_STATUS:IDEL"), 2000))
        start = _fixture.Received.Count
        Dim changedAt = Stopwatch.StartNew()
        TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.TestFail
        Assert.True(FixtureLine.WaitFor(Function() ReceivedSince(start).Contains("00:01:TEST_STATUS:FAIL"), 2000))
        Assert.InRange(changedAt.ElapsedMilliseconds, 0, 500)

        ' The handler collects key values as the monitor raises them. It is removed after the loop
        ' so that keys sent by later tests do not reach this list.
        Dim keys As New List(Of TelrolixKeyValueMonitor.TelrolixKeyValueEnum)
        Dim onKey = Sub(sender As Object, e As TelrolixKeyDownEventArgs) keys.Add(e.KeyValue)
        AddHandler TelrolixKeyValueMonitor.TelrolixKeyDown, onKey
        start = _fixture.Received.Count
        ' Each key sent must bring exactly one more KEY_EVENT:TRUE acknowledgement since start.
        ' The lowercase no still arrives as No in the joined list.
        For Each key In {"START", "no"}
            _fixture.SendKey(key)
            Dim acks = keys.Count + 1
            Assert.True(FixtureLine.WaitFor(Function() ReceivedSince(start).Count(Function(l) l = "00:01:KEY_EVENT:TRUE") = acks, 2000))
        Next
        RemoveHandler TelrolixKeyValueMonitor.TelrolixKeyDown, onKey
        Assert.Equal("Start,No", String.Join(",", keys))
    End Sub

    <Fact>
    Public Sub ExecutorsRunTheirStepsAndJudgeTheFixtureRepliesAgainstTheLimits()
        Dim sys = "System", port = "TelrolixComPort"
        ' Platform check passes with True and fails with 0. Version check passes with a minimum of
        ' 0.0 and fails with 9999.0. The second argument of Assert.True is only the failure
        ' message, taken from a second run's LowerLimit.
        Assert.True(Run(FlowStep(sys, "Check_TELROLIX_Platform", "True")).ExecuteResult)
        Assert.False(Run(FlowStep(sys, "Check_TELROLIX_Platform", "0")).ExecuteResult)
        Assert.True(Run(FlowStep(sys, "Check_TELROLIX_Version", "0.0")).ExecuteResult, Run(FlowStep(sys, "Check_TELROLIX_Version", "0.0")).LowerLimit)
        Assert.False(Run(FlowStep(sys, "Check_TELROLIX_Version", "9999.0")).ExecuteResult)
        Dim timer = Stopwatch.StartNew()
        ' The step must block for at least its 300 ms. The upper bound of 2000 ms leaves room for
        ' a slow machine.
        Assert.True(Run(FlowStep(sys, "Delay_mS", "300")).ExecuteResult)
        Assert.InRange(timer.ElapsedMilliseconds, 300, 2000)

        ' TestDb gives a fresh temporary folder, and it also resets TelrolixPath and TelrolixDb's
        ' static connection fields. The 4x4 bitmap is just some readable image file.
        Using db As New TestDb(), pic As New PictureBox
            Using blank As New Bitmap(4, 4)
                blank.Save(Path.Combine(db.Root, "tip.png"))
            End Using
            ' The executor reads its folder and target control from shared static fields, so they
            ' are set before the run.
            ShowTipImageExecutor.TipImageDirPath = db.Root
            ShowTipImageExecutor.TipImageControl = pic
            Dim tip = Run(FlowStep(sys, "Show_TipImage", "tip.png"))
            Assert.True(tip.ExecuteResult, tip.ExecuteResultTipString)
            Assert.NotNull(pic.Image)
            Assert.False(Run(FlowStep(sys, "Show_TipImage", "none.png")).ExecuteResult)
        End Using

        ' The dialogs are answered by the fixture's Yes key, as an operator at the station would.
        Using yesWhenShown As New Timer With {.Interval = 200}
            AddHandler yesWhenShown.Tick, Sub()
                                              If ModalForm() IsNot Nothing Then _fixture.SendKey("YES") : yesWhenShown.Stop()
                                          End Sub
            yesWhenShown.Start()
            Dim msg = Run(FlowStep(sys, "Show_MessageBox", "Unit in place?", "4", "Check", "Yes"))
            Assert.Equal("Yes", msg.RecordValue)
            Assert.True(msg.ExecuteResult)
            yesWhenShown.Start()
            ' The input of 42 lies within the limits 40 and 49, so the step records it and passes.
            Dim input = Run(FlowStep(sys, "Show_InputBox", "Batch", "Input", "42", "40", "49"))
            Assert.Equal("42", input.RecordValue)
            Assert.True(input.ExecuteResult)
        End Using

        ' The fixture keeps what Write_Text sends, and the WR_Text steps read it back.
        Dim start = _fixture.Received.Count
        ' The fixture keeps volt=1000 from this write. The reads below depend on it, so this step
        ' must run first.
        Assert.True(Run(FlowStep(port, "TELROLIX_Write_Text", "01", "WRITE", "volt:1000")).ExecuteResult)
        Assert.True(FixtureLine.WaitFor(Function() ReceivedSince(start).Contains("00:01:WRITE:volt:1000"), 2000))
        Assert.True(Run(FlowStep(port, "TELROLIX_WR_Text_Double", "01", "READ", "volt", "500", "999.5", "1000.5")).ExecuteResult)
        ' The read gives 1000, below the lower limit of 1001, so the value is recorded but the
        ' step fails.
        Dim integer1 = Run(FlowStep(port, "TELROLIX_WR_Text_Integer", "01", "READ", "volt", "500", "1001", "2000"))
        Assert.Equal("1000", integer1.RecordValue)
        Assert.False(integer1.ExecuteResult)
        Assert.True(Run(FlowStep(port, "TELROLIX_WR_Text_String", "01", "READ", "volt", "500", "1000", "1000")).ExecuteResult)
        ' The reply bytes 03 E8 give 3*256 + 232 = 1000 through the expression B0*256+B1, which
        ' equals both limits.
        Dim bytes = Run(FlowStep(port, "TELROLIX_WR_Text_Bytes", "01", "BYTES", "volt", "500", "B0*256+B1", "1000", "1000"))
        Assert.Equal("03 E8", bytes.RecordValue)
        Assert.True(bytes.ExecuteResult)
        ' A final B with no byte number gives no value, so the step fails instead of throwing.
        Assert.False(Run(FlowStep(port, "TELROLIX_WR_Text_Bytes", "01", "BYTES", "volt", "500", "B0*256+B", "1000", "1000")).ExecuteResult)
        ' A name the fixture never kept reads back as no value, and BYTES of it gets no reply at all.
        Assert.False(Run(FlowStep(port, "TELROLIX_WR_Text_Double", "01", "READ", "current", "500", "0", "1")).ExecuteResult)
        ' With no reply, nothing is recorded, so RecordValue stays empty.
        Dim missing = Run(FlowStep(port, "TELROLIX_WR_Text_Bytes", "01", "BYTES", "current", "300", "B0", "0", "1"))
        Assert.False(missing.ExecuteResult)
        Assert.Equal("", missing.RecordValue)
    End Sub

    <Fact>
    Public Sub StationTestRunsSetupMainAndPassOrFailSavesTheRecordAndRefusesAnExpiredPacket()
        Using db As New TestDb(), host As New Form With {.Size = New Size(1000, 700)}, form As New FrmStationTest
            ' Project Index 7 and StationID 3 name the log table TBL_7_3_TestLog read below, and
            ' UserId 5 appears in each row.
            Dim station As New ProcessStation(New ProjectInfo(5, TestDb.Unique("P")) With {.Index = 7}) With {.StationID = 3, .UserId = 5}
            station.Packet.FileName = "TP_7_3_REV_01_20240101000000.telrolix"
            Dim plan = station.Packet.StationPlan
            ' The plan is keyed by stage label (Setup, Main, Pass, Fail, Cleanup).
            Dim modules = plan.RowNodes.Cast(Of RowNode).ToDictionary(Function(n) n.Label)
            modules("Setup").RowNodes.Add(FlowStep("System", "Check_TELROLIX_Platform", "True"))
            modules("Main").RowNodes.Add(FlowStep("TelrolixComPort", "TELROLIX_WR_Text_Double", "01", "READ", "volt", "500", "4.5", "5.5"))
            ' Empty limits with RecordName Volt make this step only store the reading, in the log
            ' table's Volt column.
            Dim record = FlowStep("TelrolixComPort", "TELROLIX_WR_Text_String", "01", "READ", "volt", "500", "", "")
            record.RecordName = "Volt"
            modules("Main").RowNodes.Add(record)
            ' Pass and Fail each write the verdict to the fixture. runTest checks that the last
            ' WRITE line matches the verdict.
            modules("Pass").RowNodes.Add(FlowStep("TelrolixComPort", "TELROLIX_Write_Text", "01", "WRITE", "verdict:PASS"))
            modules("Fail").RowNodes.Add(FlowStep("TelrolixComPort", "TELROLIX_Write_Text", "01", "WRITE", "verdict:FAIL"))
            ' As in the example host, the station reaches the form before the form is first shown.
            form.ShowForm(host)
            form.Station_Changed(station)
            host.Show()
            Dim start = CType(form.Controls.Find("BtnStartTest", True)(0), Button)
            Dim grid = CType(form.Controls.Find("grdStepTestRecord", True)(0), FlexCell.Grid)
            ' A run ends when the fixture is told the verdict. The button or the fixture's start key begins it.
            Dim runTest = Sub(volt As String, verdict As String, recorded As String, press As Action)
                              _fixture.Store("volt") = volt
                              Dim sent = _fixture.Received.Count
                              press()
                              Assert.True(FixtureLine.WaitFor(Function() ReceivedSince(sent).Contains($"00:01:TEST_STATUS:{verdict}") AndAlso start.Text = "Start(&S)", 15000))
                              Assert.Equal($"00:01:WRITE:verdict:{verdict}", ReceivedSince(sent).Last(Function(l) l.Contains("WRITE")))
                              Assert.Equal(recorded, grid.Cell(1, TestRecordGrid.ColNameEnum.Result).Text)
                          End Sub

            ' A valid date of tomorrow lets the packet run. Past it, the runs are refused, as
            ' tested below.
            station.Packet.ValidDate = Now.AddDays(1)
            ' 5.02 lies within 4.5 to 5.5, so Main passes and the record step stores 5.02.
            runTest("5.02", "PASS", "5.02", AddressOf start.PerformClick)
            Assert.Equal(TestStatusMonitor.TestStatusEnum.TestPass, TestStatusMonitor.TestStatus)
            ' Main stops at the failing measurement, so its record step does not run this time.
            runTest("7", "FAIL", "", Sub() _fixture.SendKey("START"))
            Assert.Equal(TestStatusMonitor.TestStatusEnum.TestFail, TestStatusMonitor.TestStatus)
            Using local = db.Local()
                ' Rows come in run order. TestResult is 1 or 0, Volt is empty for the failed run,
                ' and the last column is 1 because UsedTime is above zero.
                Dim records = local.ExecuteDataTable("select TestResult, Volt, UserID, TestPlan, CAST(UsedTime AS REAL) > 0 from TBL_7_3_TestLog order by StartTime")
                Assert.Equal({$"1|5.02|5|{station.Packet.FileName}|1", $"0||5|{station.Packet.FileName}|1"}, records.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
            End Using

            ' Past its valid date the packet is refused with a message, by the button and the start key alike, and nothing but the key's answer is sent.
            station.Packet.ValidDate = Now.AddMinutes(-1)
            ' Counts the refusal messages the timer closes, one for the button and one for the
            ' start key.
            Dim refusals = 0
            Using closeMessage As New Timer With {.Interval = 200}
                AddHandler closeMessage.Tick, Sub()
                                                  If ModalForm() IsNot Nothing Then ModalForm().Close() : refusals += 1
                                              End Sub
                closeMessage.Start()
                Dim sent = _fixture.Received.Count
                start.PerformClick()
                _fixture.SendKey("START")
                Assert.True(FixtureLine.WaitFor(Function() refusals = 2, 3000))
                ' The extra 600 ms checks that no third message turns up after the two expected
                ' ones.
                Threading.Thread.Sleep(600)
                Assert.Equal(2, refusals)
                ' Only status syncs and key acknowledgements may appear, so neither verdict WRITE
                ' was sent.
                Assert.All(ReceivedSince(sent), Sub(l) Assert.Matches("TEST_STATUS|KEY_EVENT:TRUE", l))
            End Using
            ' The refused runs leave the status as the last run set it.
            Assert.Equal(TestStatusMonitor.TestStatusEnum.TestFail, TestStatusMonitor.TestStatus)
            ' Closing it ends its listening to the start key, which the other tests send.
            form.Close()
        End Using
    End Sub
End Class
