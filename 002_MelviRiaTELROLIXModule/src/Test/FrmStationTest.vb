' Hosts the test screen for one process station and runs that station's plan on a worker thread.
' Station_Changed runs the Cleanup module of the old plan, loads the new plan, indexes its
' labelled module rows into _testModules, and runs Setup. The Start button or the fixture Start
' key calls StartTest, which clears the screen and launches TestFunction. TestFunction runs Setup,
' then Main, then Pass or Fail, and saves the result. Rows are executed recursively through
' ExecutePlan, and TestStatusMonitor.TestStatus holds the shared status that both threads read and
' set.
Imports System.Threading
Imports MelviRia.TELROLIXModule.DbConnect
Imports MelviRia.TELROLIXModule.DbTableModel.Customer
Imports MelviRia.TELROLIXModule.Station
Imports MelviRia.TELROLIXModule.Test.Command
Imports MelviRia.TELROLIXModule.Test.StatusMonitor

Namespace Test
Public Class FrmStationTest
    ' 测试过程中缺陷引起的失败处理 
    Enum TestFailModeEnum
        StepFail ' 当前步骤测试失败后停止测试
        AllFail  ' 当前步骤失败后继续测试
    End Enum

    ''' <summary>
    ''' Set to StepFail on load and read only by ExecuteModuleNode. StepFail stops a module at its
    ''' first failing child. AllFail still runs the remaining children, but the module result stays
    ''' False.
    ''' </summary>
    Public Property TestFailMode As TestFailModeEnum
    Private _testThread As Thread
    Private _testResult As New TestResult
    Public TestProcessStation As ProcessStation  ' 需要从主窗体获取
    ''' <summary>
    ''' Maps a row Label to its module row, filled depth-first by UpdateTestModule. The fixed
    ''' modules must be labelled with the FixedModuleEnum names, because ExecuteFixedModule and
    ''' CheckFixedModule look them up by name.
    ''' </summary>
    Private _testModules As New Dictionary(Of String, RowNode)

    ' 测试窗体显示，窗体 Dock 显示在父控件中 
    Public Sub ShowForm(parentControl As Control)
        FormBorderStyle = FormBorderStyle.None
        TopLevel = False
        Dock = DockStyle.Fill
        Parent = parentControl
        Show()
    End Sub

    ' 测试站改变后需要的设置项目： 初始化控件，固定控件
    Public Sub Station_Changed(processStation As ProcessStation)
        ' Runs Cleanup from the previously indexed plan before the station is replaced. On the
        ' first selection the dictionary is empty, so the lookup fails and nothing runs.
        ExecuteFixedModule(StationPlan.FixedModuleEnum.Cleanup)
        TestProcessStation = processStation
        _testResult.InitTestResult(TestProcessStation.UserId)
        _testResult.TestPlan = TestProcessStation.Packet.FileName
        ' 初始化测试记录表格 
        TestRecordGrid.InitStepTestRecord(grdStepTestRecord, TestProcessStation.Packet.StationPlan)
        ' 请示图片初始化 
        SystemCommand.ShowTipImageExecutor.TipImageControl = PicStepTip
        ' Tip images for steps are resolved relative to this station packet's resource directory.
        SystemCommand.ShowTipImageExecutor.TipImageDirPath = TelrolixPath.StationPacketResourceDirPath(TestProcessStation.Packet.Name)
        ' 测试状态
        TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.WaitForTest
        UpdateTestStatus(TestStatusMonitor.TestStatus)
        ' 站图片显示 
        PicStepTip.Image = TestProcessStation.Packet.StationImage
        ' 测试步骤 
        LstTestStep.Items.Clear()
        TssBarTestProgress.Value = 0
        BtnStartTest.Text = "Start(&S)"
        '创建此测试站的测试记录表
        DbConnector.TelrolixCreateTestLogTableToLocal(TestProcessStation.ParentProject.Index, TestProcessStation.StationID)
        ' 将动态模块存储到 _testModules 中 
        '  前置处理模块
        '  产品测试 Flow等
        '  后置处理模块：评估结果Pass\Fail等
        UpdateTestModule(TestProcessStation.Packet.StationPlan.RowNodes)
        '测试运行初始化
        If Not ExecuteFixedModule(StationPlan.FixedModuleEnum.Setup) Then
            ' Also shown when the plan has no Setup label, because ExecuteFixedModule returns
            ' False for a missing module. Setup runs here and again at the start of every test
            ' run.
            MsgBox(String.Format("测试 {0} 模块执行发生异常,请重新选择项目后再尝试！", StationPlan.FixedModuleEnum.Setup))
        End If
    End Sub

    ' 窗体加载函数 
    Private Sub FrmStationTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TestFailMode = TestFailModeEnum.StepFail
        ' The handler is on a shared monitor, so FormClosing removes it again and the closed form
        ' no longer receives key events.
        AddHandler TelrolixKeyValueMonitor.TelrolixKeyDown, AddressOf TelrolixKeyDownCallback
    End Sub

    Private Sub FrmStationTest_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' 窗体关闭，清除测试资源 
        If _testThread IsNot Nothing AndAlso _testThread.IsAlive Then
            MsgBox("测试线程未完全退出，请稍等后重试！")
            ' Closing is refused while the worker runs, so Cleanup never executes alongside a plan
            ' that is still in progress.
            e.Cancel = True
            Return
        End If
        ExecuteFixedModule(StationPlan.FixedModuleEnum.Cleanup)
        RemoveHandler TelrolixKeyValueMonitor.TelrolixKeyDown, AddressOf TelrolixKeyDownCallback
    End Sub

    ' 治具 Start 按键：在界面线程上与 Start 按钮相同处理（按键事件来自串口线程）
    Private Sub TelrolixKeyDownCallback(sender As Object, e As TelrolixKeyDownEventArgs)
        ' The key event arrives on the serial thread. BeginInvoke queues the click on the UI
        ' thread without blocking the serial thread, and passes the button as sender.
        If e.KeyValue = TelrolixKeyValueMonitor.TelrolixKeyValueEnum.Start Then BeginInvoke(New EventHandler(AddressOf Btn_StartTest_Click), BtnStartTest, EventArgs.Empty)
    End Sub

    ' Start 按键控制模块

    Private Sub Btn_StartTest_Click(sender As Object, e As EventArgs) Handles BtnStartTest.Click
        ' 已经测试，点击停止测试
        If TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.Testing Then
            ' StopTest only resets the shared status and the button label. Answering No falls
            ' through to the start checks, which then stop at the running-thread check.
            If MsgBox("当前已处于测试状态中,是否结束测试！", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                StopTest()
                Return
            End If
        End If

        ' 当前未曾测试，点击开始测试 
        If TestProcessStation Is Nothing Then
            MsgBox("请选择测试站再尝试进行测试！")
            Return
        End If

        If Not CheckValidDate(TestProcessStation.Packet.ValidDate) Then
            MsgBox("测试功能已超过使用期限,请联系管理员！")
            Return
        End If

        If _testThread IsNot Nothing AndAlso _testThread.IsAlive Then
            MsgBox("测试线程未完全退出，请稍等后重试！")
            Return
        End If

        StartTest()
    End Sub

    '  测试站包有效期检查，有效期内返回 true 
    Private Function CheckValidDate(validDate As Date) As Boolean
        ' True only when the current local time is strictly earlier than validDate. A validDate
        ' equal to Now gives CompareTo 0 and therefore False.
        Return (Now.CompareTo(validDate) < 0)
    End Function

    ' 更新测试状态控件
    Private Sub UpdateTestStatus(status As TestStatusMonitor.TestStatusEnum)
        ' Called from both the UI thread and the worker. Invoke re-runs this method synchronously
        ' on the label's thread.
        If LblTestStatus.InvokeRequired Then
            LblTestStatus.Invoke(New Action(Of TestStatusMonitor.TestStatusEnum)(AddressOf UpdateTestStatus), status)
            Return
        End If

        Select Case status
            Case TestStatusMonitor.TestStatusEnum.WaitForTest
                LblTestStatus.ForeColor = Color.Gray
                LblTestStatus.Text = "未测试"
            Case TestStatusMonitor.TestStatusEnum.Testing
                LblTestStatus.ForeColor = Color.Blue
                LblTestStatus.Text = "测试中"
            Case TestStatusMonitor.TestStatusEnum.TestPass
                LblTestStatus.ForeColor = Color.Green
                LblTestStatus.Text = "测试成功"
            Case TestStatusMonitor.TestStatusEnum.TestFail
                LblTestStatus.ForeColor = Color.Red
                LblTestStatus.Text = "测试失败"
            Case TestStatusMonitor.TestStatusEnum.DeviceError
                LblTestStatus.ForeColor = Color.DarkRed
                LblTestStatus.Text = "设备错误"
            Case Else
                Console.WriteLine($"UpdateTestStatus Unknown:{status}")
        End Select
    End Sub

    ''' <summary>
    ''' Every name in FixedModuleEnum must appear as a key. Keys are compared with the dictionary's
    ''' default case-sensitive string comparer, so a label of "setup" does not match Setup.
    ''' </summary>
    Private Function CheckFixedModule(fixedModules As Dictionary(Of String, RowNode)) As Boolean
        Dim fixedEnums = System.Enum.GetNames(GetType(StationPlan.FixedModuleEnum))
        For Each fixedEnum In fixedEnums
            If Not fixedModules.ContainsKey(fixedEnum) Then
                MsgBox($"未索引到 {fixedEnum} 模块,请检查测试流程后重试！")
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub UpdateTestModule(rowNodes As RowNodeCollection)
        _testModules.Clear()
        GetTestModule(_testModules, rowNodes)
    End Sub

    ''' <summary>
    ''' Pre-order, depth-first walk. Children are searched under every row type, so modules nested
    ''' inside flow or control rows are indexed too. Blank labels are skipped, and for a duplicate
    ''' label the first row found wins.
    ''' </summary>
    Private Sub GetTestModule(modules As Dictionary(Of String, RowNode), nodes As RowNodeCollection)
        For Each node As RowNode In nodes
            If node.RowType = RowNode.RowTypeEnum.FixedModule OrElse node.RowType = RowNode.RowTypeEnum.Module Then
                If String.IsNullOrWhiteSpace(node.Label) Then
                    Continue For
                End If
                If modules.ContainsKey(node.Label) Then
                    Continue For
                End If
                modules.Add(node.Label, node)
            End If

            If node.RowNodes.Count > 0 Then
                GetTestModule(modules, node.RowNodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns False both when the module is missing and when it runs and fails.
    ''' </summary>
    Private Function ExecuteFixedModule(moduleName As StationPlan.FixedModuleEnum) As Boolean
        If Not _testModules.ContainsKey(moduleName.ToString) Then
            Return False
        End If
        Return ExecutePlan(_testModules(moduleName.ToString))
    End Function

    Private Sub StartTest()
        _testResult.ResetTestResult()

        TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.Testing
        UpdateTestStatus(TestStatusMonitor.TestStatus)
        PicStepTip.Image = TestProcessStation.Packet.StationImage
        LstTestStep.Items.Clear()
        ' Emptied, so a step that does not run this time shows no value from the last unit.
        TestRecordGrid.InitStepTestRecord(grdStepTestRecord, TestProcessStation.Packet.StationPlan)
        TssBarTestProgress.Value = 0
        BtnStartTest.Text = "Stop(&S)"

        ' A new thread is created for each run. A Thread is a foreground thread by default.
        _testThread = New Thread(AddressOf TestFunction)
        _testThread.Start()
    End Sub

    Private Sub StopTest()
        TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.WaitForTest
        UpdateTestStatus(TestStatusMonitor.TestStatus)
        BtnStartTest.Text = "Start(&S)"
    End Sub

    ''' <summary>
    ''' Only restores the button label, marshalled to the UI thread. Callers set and display the
    ''' final status before calling it.
    ''' </summary>
    Private Sub EndTest()
        If BtnStartTest.InvokeRequired Then
            BtnStartTest.Invoke(New Action(AddressOf EndTest))
            Return
        End If
        BtnStartTest.Text = "Start(&S)"
    End Sub

    ' 执行流程控制
    Private Function ExecuteFlowNode(node As RowNode) As Boolean
        ' A row with no command, or with Action turned off, counts as passed, so it never fails
        ' its module.
        If String.IsNullOrWhiteSpace(node.Command) Then
            Return True
        End If
        If node.Action = False Then
            Return True
        End If

        ' 生成测试命令
        Dim cmm As New TestCommand(node)
        Dim exe As TestCommandExecutor = TestCommandManger.CreateExecutor(cmm)
        Dim commandReturn As New TestCommandReturn
        ' 执行命令 重试逻辑
        For i As Integer = 0 To node.Retry
            commandReturn = exe.Execute()
            If commandReturn.ExecuteResult Then
                Exit For
            End If
            Thread.Sleep(node.RetryInterval)
            Console.WriteLine($"重试第 {i} 次测试!")
        Next

        ' 更新记录
        If Not String.IsNullOrWhiteSpace(node.RecordName) Then
            ' Stores the value from the last attempt, even when that attempt failed.
            If Not _testResult.AddCustomRecord(node.RecordName, commandReturn.RecordValue) Then
                Console.WriteLine("AddCustomRecord Error:RecordName Exists!")
            End If
            If Not TestRecordGrid.UpdateTestRecord(grdStepTestRecord, node.RecordName, commandReturn.RecordValue) Then
                Console.WriteLine("UpdateTestRecord Error: UnSearch RecordName!")
            End If
        End If

        Return commandReturn.ExecuteResult
    End Function

    ' 执行控制节点 
    Private Function ExecuteControlNode(node As RowNode) As Boolean
        If String.IsNullOrWhiteSpace(node.Label) Then
            Return True
        End If

        Return True
    End Function

    ' 执行模块节点
    ' 对定制的模块执行操作
    Private Function ExecuteModuleNode(node As RowNode) As Boolean
        ' Starts as True, so a module with no child rows passes.
        Dim result As Boolean = True
        For Each n As RowNode In node.RowNodes
            If ExecutePlan(n) Then
                Continue For
            End If
            If result Then
                result = False
            End If
            If TestFailMode = TestFailModeEnum.StepFail Then
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Dispatches on the row type. Module and fixed-module rows recurse into their children through
    ''' ExecuteModuleNode, and an unknown type is logged and counted as a pass.
    ''' </summary>
    Private Function ExecutePlan(node As RowNode) As Boolean
        ' 运行节点
        '  判断节点属性：流程，控制 自定义模块
        Dim result = True
        Select Case node.RowType
            Case RowNode.RowTypeEnum.Module, RowNode.RowTypeEnum.FixedModule
                result = ExecuteModuleNode(node)
            Case RowNode.RowTypeEnum.Control
                result = ExecuteControlNode(node)
            Case RowNode.RowTypeEnum.Flow
                result = ExecuteFlowNode(node)
            Case Else
                Console.WriteLine($"ExecutePlan Unknown RowType:{node.RowType}")
        End Select
        Return result
    End Function

    Private Function SaveTestLogToDatabase(result As TestResult) As Boolean
        Try
            ' Uses the same project index and station ID that Station_Changed used when creating
            ' the local log table.
            Dim tableName As String = TestLogTable.TableName(TestProcessStation.ParentProject.Index, TestProcessStation.StationID)
            DbConnector.SaveTestRecord(tableName, result.ToStringDictionary)
        Catch ex As Exception
            MsgBox($"SaveTestLogToDatabase Error:{ex.Message}")
            Return False

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs on the worker thread in a fixed order: module check, Setup, Main, Pass or Fail, then
    ''' save. A failed check or a failed Setup ends the run as TestFail without saving a record.
    ''' </summary>
    Private Sub TestFunction()
        ' 模块自检
        If Not CheckFixedModule(_testModules) Then
            ' 模块加载失败
            TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.TestFail
            UpdateTestStatus(TestStatusMonitor.TestStatus)
            EndTest()
            Return
        End If

        ' 设置测试过程环境
        If Not ExecuteFixedModule(StationPlan.FixedModuleEnum.Setup) Then
            MsgBox($"测试 {StationPlan.FixedModuleEnum.Setup} 模块执行发生异常,请重新选择项目后再尝试！")
            TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.TestFail
            UpdateTestStatus(TestStatusMonitor.TestStatus)
            EndTest()
            Return
        End If

        ' 运行定制测试过程
        If ExecuteFixedModule(StationPlan.FixedModuleEnum.Main) Then
            ' 测试成功
            TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.TestPass
            _testResult.TestResult = TestResult.TestResultEnum.Pass
            ' The results of the Pass and Fail modules are ignored. Only Main decides the outcome.
            ExecuteFixedModule(StationPlan.FixedModuleEnum.Pass)
        Else
            ' 测试失败
            TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.TestFail
            _testResult.TestResult = TestResult.TestResultEnum.Fail
            ExecuteFixedModule(StationPlan.FixedModuleEnum.Fail)
        End If

        ' The elapsed time is measured from _testResult.StartTime to the moment after the Pass or
        ' Fail module finishes.
        _testResult.UsedTime = Now - _testResult.StartTime
        If Not SaveTestLogToDatabase(_testResult) Then
            ' A save failure changes only the displayed status to TestFail. _testResult.TestResult
            ' keeps the outcome from Main.
            TestStatusMonitor.TestStatus = TestStatusMonitor.TestStatusEnum.TestFail
        End If

        UpdateTestStatus(TestStatusMonitor.TestStatus)
        EndTest()
    End Sub

End Class
End Namespace
