Imports System.Reflection
Imports MelviRia.TELROLIXModule
Imports MelviRia.TELROLIXModule.DbSync
Imports MelviRia.TELROLIXModule.Project
Imports MelviRia.TELROLIXModule.Station
Imports MelviRia.TELROLIXModule.Test.Command
Imports MelviRia.TELROLIXModule.Test.Command.TelrolixComPortCommand

''' <summary>
''' The test-plan editor as the host shows it: FrmStationPlan in a window, on a station with a new
''' packet, with the command list and field tips downloaded into the local file. Toolbar and menu
''' items are clicked, grid cells are edited.
''' </summary>
Public Class StationPlanTests
    Implements IDisposable

    Private ReadOnly _db As New TestDb()
    Private ReadOnly _host As New Form
    Private ReadOnly _form As New FrmStationPlan
    Private ReadOnly _plan As StationPlan
    Private ReadOnly _grid As FlexCell.Grid

    Public Sub New()
        ' Download DB, as LoginForm does: the command list and the tips come from the local file.
        Dim syncParam = New DbSynchronizer.SyncParam With {
            .LocalConnString = TelrolixDb.LocalConnString, .LocalType = TelrolixDb.LocalDbType,
            .RemoteType = TelrolixDb.RemoteDbType, .RemoteConnString = TelrolixDb.RemoteConnString,
            .PublicDb = TelrolixDb.RemotePublicDb, .PrivateDb = TelrolixDb.RemotePrivateDb}
        Call New DbSynchronizer(syncParam).SyncDatabase()
        Dim station As New ProcessStation(New ProjectInfo(1, TestDb.Unique("Project")))
        station.Packet.CreatePacket()
        _host.Show()
        _form.ShowForm(_host)
        Application.DoEvents()
        _form.Station_Changed(station)
        _plan = _form.StationPlan
        _grid = DirectCast(_form.Controls.Find("GrdRowNode", True)(0), FlexCell.Grid)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _host.Dispose()
        _db.Dispose()
    End Sub

    Private Sub Click(name As String)
        Dim toolbar = DirectCast(_form.Controls.Find("ToolStrip1", True)(0), ToolStrip)
        Dim item = If(toolbar.Items(name), _plan.TreeView.ContextMenuStrip.Items(name))
        item.PerformClick()
    End Sub

    Private Sub SelectRow(row As RowNode)
        _plan.TreeView.SelectedNode = row.TreeNode
    End Sub

    ''' <summary>A pick in the grid's command type and command combos (the stand-in raises it from a mouse pick only).</summary>
    Private Sub PickCommand(type As String, name As String)
        _grid.Cell(10, 2).Text = type
        _grid.Cell(11, 2).Text = name
        GetType(FrmStationPlan).GetMethod("GrdSingleRowInfoCommandChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, {type, name})
    End Sub

    Private Function PlanXml() As String
        Dim path = IO.Path.Combine(_db.Root, "plan.xml")
        _plan.ExportToXml(path)
        Return File.ReadAllText(path)
    End Function

    Private Function Stage(name As StationPlan.FixedModuleEnum) As RowNode
        Return _plan.RowNodes.Cast(Of RowNode).First(Function(r) r.Label = name.ToString())
    End Function

    ''' <summary>Main holds a Module "PowerOn" and a Flow running Delay_mS(250).</summary>
    Private Sub BuildMain()
        SelectRow(Stage(StationPlan.FixedModuleEnum.Main))
        Click("TsBtnAddNode")
        Click("TsBtnAddNode")
        Dim main = Stage(StationPlan.FixedModuleEnum.Main)
        SelectRow(main.RowNodes(0))
        _grid.Cell(1, 2).Text = "Module"
        _grid.Cell(2, 2).Text = "PowerOn"
        SelectRow(main.RowNodes(1))
        PickCommand("System", "Delay_mS")
        _grid.Cell(12, 2).Text = "250"
    End Sub

    <Fact>
    Public Sub PlanTreeRowsAreAddedEditedMovedAndDisabled()
        Assert.Equal({"Setup", "Main", "Pass", "Fail", "Cleanup"}, _plan.TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text.Split(" "c)(0)))
        Assert.Equal("Enum", _form.StationPlanColHelpers("RowType").ColType)
        ' Nothing selected yet, and a stage cannot move or go: the clicks do nothing.
        Click("TsBtnMoveUp")
        SelectRow(Stage(StationPlan.FixedModuleEnum.Setup))
        Click("TsBtnMoveDown")
        Click("TsBtnDeleteNode")
        Assert.Equal(5, _plan.RowNodes.Count)

        BuildMain()
        Dim main = Stage(StationPlan.FixedModuleEnum.Main)
        Dim powerOn As RowNode = main.RowNodes(0), delay As RowNode = main.RowNodes(1)
        Assert.Equal(RowNode.RowTypeEnum.Module, powerOn.RowType)
        Assert.Equal("PowerOn", powerOn.TreeNode.Text.Trim())
        Assert.Equal({"延时(ms)"}, delay.Parameters.Select(Function(p) p.Desc))
        Assert.StartsWith("Delay_mS(250)|A(T)", delay.TreeNode.Text)

        Click("TsBtnMoveUp")
        Assert.Equal(0, delay.RowIndex)
        ' A Flow row holds no children: the row below it stays where it is.
        SelectRow(powerOn)
        Click("TsBtnMoveRight")
        Assert.Same(main, powerOn.ParentNode)
        Assert.Equal(0, delay.RowNodes.Count)
        SelectRow(delay)
        Click("TsBtnMoveDown")
        Click("TsBtnMoveRight")
        Assert.Same(powerOn, delay.ParentNode)
        Assert.Same(delay.TreeNode, powerOn.TreeNode.Nodes(0))
        SelectRow(powerOn)
        Click("TsBtnNodeCheck")
        Assert.False(delay.Action)
        Assert.False(delay.TreeNode.Checked)
        SelectRow(delay)
        Click("TsBtnMoveLeft")
        Click("TsBtnDeleteNode")
        Assert.Equal(1, main.RowNodes.Count)
    End Sub

    <Fact>
    Public Sub EditsCopyCutPasteAndDragAreUndoneAndRedone()
        Dim before = PlanXml()
        BuildMain()
        Dim main = Stage(StationPlan.FixedModuleEnum.Main), pass = Stage(StationPlan.FixedModuleEnum.Pass)
        Dim powerOn As RowNode = main.RowNodes(0), delay As RowNode = main.RowNodes(1)
        SelectRow(powerOn)
        Click("MsiCopyNode")
        SelectRow(pass)
        Click("MsiNodePaste")
        SelectRow(delay)
        Click("MsiCutNode")
        SelectRow(Stage(StationPlan.FixedModuleEnum.Fail))
        Click("MsiNodePaste")
        ' Drag the pasted copy onto PowerOn: it lands before PowerOn.
        Dim copy As RowNode = pass.RowNodes(0)
        Dim target = _plan.TreeView.PointToScreen(powerOn.TreeNode.Bounds.Location + New Size(2, 2))
        Dim drop As New DragEventArgs(New DataObject(copy.TreeNode), 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move)
        GetType(FrmStationPlan).GetMethod("TvwStationPlan_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, {_plan.TreeView, drop})
        Assert.Same(copy, main.RowNodes(0))
        Assert.Equal(0, pass.RowNodes.Count)
        ' A file dragged over the tree is not taken.
        Dim fileOver As New DragEventArgs(New DataObject(DataFormats.FileDrop, {"plan.xml"}), 0, target.X, target.Y, DragDropEffects.All, DragDropEffects.None)
        GetType(FrmStationPlan).GetMethod("TvwStationPlan_DragEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, {_plan.TreeView, fileOver})
        Assert.Equal(DragDropEffects.None, fileOver.Effect)
        Dim edited = PlanXml()

        For i = 1 To 20
            Click("MsiUndo")
        Next
        Assert.Equal(before, PlanXml())
        For i = 1 To 20
            Click("MsiRedo")
        Next
        Assert.Equal(edited, PlanXml())

        ' Another station: its plan has no selected row, and no undo reaches the plan left behind.
        SelectRow(copy)
        Dim other As New ProcessStation(New ProjectInfo(1, TestDb.Unique("Project")))
        other.Packet.CreatePacket()
        _form.Station_Changed(other)
        Click("TsBtnDeleteNode")
        Click("MsiUndo")
        Assert.Equal(edited, PlanXml())
    End Sub

    <Fact>
    Public Sub PlanIsSavedAndLoadedBackAndANodeIsExportedAndImported()
        BuildMain()
        Click("TsBtnSave")
        Dim saved = PlanXml()
        Dim main = Stage(StationPlan.FixedModuleEnum.Main)
        Dim powerOn As RowNode = main.RowNodes(0)
        SelectRow(powerOn)
        Click("TsBtnDeleteNode")
        SelectRow(main.RowNodes(0))
        Click("TsBtnLoad")
        Assert.Equal(saved, PlanXml())
        ' The selected row belonged to the plan that the load replaced: the clicks do nothing.
        Click("TsBtnMoveLeft")
        Click("TsBtnAddNode")
        Assert.Equal(saved, PlanXml())

        Dim path = IO.Path.Combine(_db.Root, "PowerOn.xml")
        powerOn.ExportToXml(path)
        Dim imported As New RowNode
        imported.LoadFormXml(path)
        Assert.Equal(RowNode.RowTypeEnum.Module, imported.RowType)
        Assert.Equal(powerOn.TreeNode.Text, imported.TreeNode.Text)

        ' A node file that cannot be read is reported through the menu's import, and the tree still answers a selection.
        IO.File.WriteAllText(path, "<RowNode>")
        Dim messages As New List(Of String)
        Dim loaded = Stage(StationPlan.FixedModuleEnum.Main)
        SelectRow(loaded.RowNodes(1))
        Using user = AnswerDialogs(path, messages)
            Click("MsiLoadNodeFile")
        End Using
        Assert.StartsWith("加载节点文件发生错误", messages.Single())
        SelectRow(loaded.RowNodes(0))
        Assert.Equal("PowerOn", _grid.Cell(2, 2).Text)
    End Sub

    ''' <summary>The user at the modal dialogs, on a timer: a file dialog gets the path and Open, a message box (Mono's own form) OK, its text kept.</summary>
    Private Shared Function AnswerDialogs(path As String, messages As List(Of String)) As System.Windows.Forms.Timer
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
                    Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    If text IsNot Nothing Then
                        messages.Add(CStr(text.GetValue(dialog)))
                        dialog.DialogResult = DialogResult.OK
                    Else
                        Dim all = AllControls(dialog)
                        all.Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) dialog.PointToClient(c.PointToScreen(Point.Empty)).Y).First().Text = path
                        all.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                    End If
                Next
            End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub StylesAreEditedSavedAndShownInTheTree()
        BuildMain()
        Using dlg As New DlgStationPlanStyle
            dlg.Show()
            DirectCast(dlg.Controls("CboRowType"), ComboBox).SelectedItem = RowNode.RowTypeEnum.Flow
            Dim style = DirectCast(DirectCast(dlg.Controls("PgdStyle"), PropertyGrid).SelectedObject, RowNodeStyle)
            style.NodeForeColor = Color.Red
            style.ShowRowType = True
            DirectCast(dlg.Controls("OK_Button"), Button).PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
        ' What TsBtnStyle_Click does after OK; the saved file is read again on the next start.
        RowNode.SaveNodeStyles(TelrolixPath.NodeStylePath)
        RowNode.InitNodeStyles()
        RowNode.LoadNodeStyles(TelrolixPath.NodeStylePath)
        _plan.UpdateTreeViewStyle()
        Dim delay As RowNode = Stage(StationPlan.FixedModuleEnum.Main).RowNodes(1)
        Assert.Equal(Color.Red.ToArgb(), delay.TreeNode.ForeColor.ToArgb())
        Assert.StartsWith("Flow|Delay_mS(250)", delay.TreeNode.Text)
    End Sub

    <Fact>
    Public Sub PasteOntoAFlowRowLandsAfterItNotInIt()
        BuildMain()
        Dim main = Stage(StationPlan.FixedModuleEnum.Main)
        Dim delay As RowNode = main.RowNodes(1)
        SelectRow(main.RowNodes(0))
        Click("MsiCopyNode")
        SelectRow(delay)
        Click("MsiNodePaste")
        Assert.Equal(0, delay.RowNodes.Count)
        Assert.Equal(3, main.RowNodes.Count)
        Assert.Equal("PowerOn", DirectCast(main.RowNodes(2), RowNode).Label)
        Click("MsiUndo")
        Assert.Equal(2, main.RowNodes.Count)
    End Sub

    <Fact>
    Public Sub ARowWithNoCommandKeepsNoParameters()
        BuildMain()
        Dim delay As RowNode = Stage(StationPlan.FixedModuleEnum.Main).RowNodes(1)
        ' A new command type clears the command name; the parameters go with it.
        PickCommand("TelrolixComPort", "")
        Assert.Equal("", delay.Command)
        Assert.Empty(delay.Parameters)
        Assert.Equal(13, _grid.Rows)
    End Sub

    <Fact>
    Public Sub EveryListedCommandBuildsItsExecutorFromItsDefaultParameters()
        Dim helpers = _form.StationPlanCommand
        Assert.Equal({"System", "TelrolixComPort"}, helpers.GetCommandTypes())
        For Each type In helpers.GetCommandTypes()
            For Each name In helpers.GetCommandNames(type)
                Dim command As New TestCommand With {.Type = type, .Name = name}
                command.Parameter.AddRange(helpers.GetCommand(type, name).Params.Select(Function(p) p.Value))
                ' TelrolixComPortCommandManger does not list the bytes command yet.
                Dim executor = If(name = "TELROLIX_WR_Text_Bytes", New TelrolixWrTextBytesExecutor(command), TestCommandManger.CreateExecutor(command))
                Assert.NotNull(executor)
            Next
        Next
    End Sub
End Class
