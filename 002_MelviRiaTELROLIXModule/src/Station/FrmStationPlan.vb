' Hosts a station's test-plan tree inside another control and lets the user edit it. The
' StationPlan's own TreeView is shown in GrpStationPlan, selecting a row fills the GrdRowNode
' property grid, and RtxColTip shows help for the grid row under the cursor. Structural edits and
' grid value edits are wrapped in command objects and run through the form's CommandManager so
' they can be undone and redone. Tree handlers share the _suppressTreeEvents flag and grid
' handlers share _cellChanged, so changes made by code do not re-enter the handlers. Load builds
' the command lookup, column help and node styles, and the form stays disabled until a plan is
' assigned.
Imports System.IO
Imports MelviRia.Undo

Namespace Station
Public Class FrmStationPlan
    ''' <summary>
    ''' Lookup of command types, command names and their parameter templates, built from the local
    ''' database on Load; errors there are only written to the console.
    ''' </summary>
    Public Property StationPlanCommand As StationPlanCommandHelpers
    ''' <summary>
    ''' Column help keyed by the text shown in the grid's name column, read by UpdatePlanColNameTip;
    ''' after Load it is at least an empty dictionary.
    ''' </summary>
    Public Property StationPlanColHelpers As Dictionary(Of String, PlanColHelper)
    Public Property StationPlan As StationPlan

    ''' <summary>
    ''' RowNode behind SelectNode, set together with it in AfterSelect and used as the target of
    ''' grid value edits and combo changes.
    ''' </summary>
    Private Property SelectRowNode As RowNode
    ''' <summary>
    ''' Tree row every toolbar button, menu item and shortcut acts on.
    ''' </summary>
    Private Property SelectNode As TreeNode
    ''' <summary>
    ''' Previous selection, kept so its highlight colour can be restored when another row is
    ''' selected.
    ''' </summary>
    Private Property LastSelectNode As TreeNode

    ''' <summary>
    ''' Set while code rebuilds or reloads the tree or propagates check state, so AfterSelect and
    ''' AfterCheck ignore the events those changes raise; AfterCheck also sets it to keep its own
    ''' child and parent updates from re-entering it.
    ''' </summary>
    Private _suppressTreeEvents As Boolean

    ''' <summary>
    ''' A handler claims this only when it is None, and only the handler that claimed it acts and
    ''' resets it, so a CellChange raised while AfterSelectUpdateGrid fills the grid finds
    ''' SelectChange and is not taken as a user edit.
    ''' </summary>
    Private _cellChanged As GridCellChangedEnum = GridCellChangedEnum.None

    ''' <summary>
    ''' Values of _cellChanged; None means no grid update is in progress.
    ''' </summary>
    Enum GridCellChangedEnum
        None
        TestPlan
        RowNodeInfo
        SelectChange
    End Enum
#Region "初始化"
    ''' <summary>
    ''' Embeds the form as a borderless child filling parentControl; it is disabled while no plan is
    ''' assigned, so nothing can be edited before Station_Changed supplies one.
    ''' </summary>
    Public Sub ShowForm(ByVal parentControl As Control)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Me.Enabled = Me.StationPlan IsNot Nothing
        Me.Show()
    End Sub

    ''' <summary>
    ''' Switches the editor to the given station's plan. The plan's TreeView is placed in
    ''' GrpStationPlan, and its handlers are attached and its style applied with tree events
    ''' suppressed, so the AfterSelect and AfterCheck raised during setup do not touch the grid or
    ''' the row data. A packet with no plan disables the form and leaves the previous tree control
    ''' in place.
    ''' </summary>
    Public Sub Station_Changed(ByVal processStation As ProcessStation)
        Me.StationPlan = processStation.Packet.StationPlan
        ' The selected row and the undo history belong to the previous station's plan.
        SelectNode = Nothing
        Me.Manager.ClearCommands()
        Me.Enabled = Me.StationPlan IsNot Nothing
        If Me.StationPlan IsNot Nothing Then
            ' Clearing first ensures only the current plan's tree is hosted in the group box.
            Me.GrpStationPlan.Controls.Clear()
            Me.GrpStationPlan.Controls.Add(Me.StationPlan.TreeView)
            _suppressTreeEvents = True
            Me.InitializeTreeView(Me.StationPlan.TreeView)
            Me.StationPlan.UpdateTreeViewStyle()
            _suppressTreeEvents = False
        End If
    End Sub

    ''' <summary>
    ''' 初始化命令帮助
    ''' </summary>
    Private Sub InitStationPlanCommandHelper()
        Try
            ' The helper is assigned before it is initialized, so a failing InitCommandHelper
            ' still leaves a non-Nothing helper behind.
            Me.StationPlanCommand = New StationPlanCommandHelpers
            Me.StationPlanCommand.InitCommandHelper(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)

        Catch ex As Exception
            Console.WriteLine(String.Format("InitStationPlanCommandHelper Error:{0}", ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' 初始化计划列信息
    ''' </summary>
    Private Sub InitStationPlanColHelper()
        Try
            Me.StationPlanColHelpers = PlanColHelper.InitPlanColHelper(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)

        Catch ex As Exception
            Console.WriteLine(String.Format("InitStationPlanColHelper Error:{0}", ex.Message))
        End Try
        ' A load that throws or returns Nothing falls back to an empty dictionary, so ContainsKey
        ' in UpdatePlanColNameTip always has a dictionary to check.
        If Me.StationPlanColHelpers Is Nothing Then
            Me.StationPlanColHelpers = New Dictionary(Of String, PlanColHelper)
        End If
    End Sub

    ''' <summary>
    ''' 初始化樣式
    ''' </summary>
    Private Sub InitRowNodeStyles()
        ' Styles saved by the style dialog take precedence; without that file RowNode falls back
        ' to InitNodeStyles.
        If File.Exists(TelrolixPath.NodeStylePath) Then
            RowNode.LoadNodeStyles(TelrolixPath.NodeStylePath)
        Else
            RowNode.InitNodeStyles()
        End If
    End Sub

    ''' <summary>
    ''' Runs the database and file lookups once per form; the grid itself is set up later, in Shown.
    ''' </summary>
    Private Sub FrmStationPlan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitStationPlanCommandHelper()
        InitStationPlanColHelper()
        InitRowNodeStyles()
    End Sub

#End Region

#Region "检索"
    '检索节点信息
    Private Function FindRowInfo(ByVal node As TreeNode) As RowNode
        ' Each tree node's Tag holds its RowNode; a Tag of another type makes DirectCast throw,
        ' and a Nothing Tag yields Nothing.
        Return DirectCast(node.Tag, RowNode)
    End Function

    ''' <summary>
    ''' Handlers are removed before being added, so calling this again for the same TreeView, such
    ''' as when the same station is selected twice, attaches each handler only once.
    ''' </summary>
    Private Sub InitializeTreeView(tree As TreeView)
        With tree
            .Dock = DockStyle.Fill
            .AllowDrop = True
            .ShowLines = True
            .CheckBoxes = True
            .ShowNodeToolTips = False
            .HotTracking = True
            .ItemHeight = 20
            .BorderStyle = BorderStyle.None
            .ContextMenuStrip = CmsMain
            RemoveHandler .ItemDrag, AddressOf TvwStationPlan_ItemDrag
            RemoveHandler .DragEnter, AddressOf TvwStationPlan_DragEnter
            RemoveHandler .DragDrop, AddressOf TvwStationPlan_DragDrop
            RemoveHandler .DragOver, AddressOf TvwStationPlan_DragOver
            RemoveHandler .AfterSelect, AddressOf TvwStationPlan_AfterSelect
            RemoveHandler .AfterCheck, AddressOf TvwStationPlan_AfterCheck

            AddHandler .ItemDrag, AddressOf TvwStationPlan_ItemDrag
            AddHandler .DragEnter, AddressOf TvwStationPlan_DragEnter
            AddHandler .DragDrop, AddressOf TvwStationPlan_DragDrop
            AddHandler .DragOver, AddressOf TvwStationPlan_DragOver
            AddHandler .AfterSelect, AddressOf TvwStationPlan_AfterSelect
            AddHandler .AfterCheck, AddressOf TvwStationPlan_AfterCheck
        End With
    End Sub

    ''' <summary>
    ''' Sets up GrdRowNode with no row; it is filled once a tree row is selected.
    ''' </summary>
    Private Sub FrmStationPlan_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        RowNodeGrid.InitializeGrid(Me.GrdRowNode, Nothing)
    End Sub

    ''' <summary>
    ''' Starts a move drag only for rows whose CanChangeLever allows it; other rows cannot be
    ''' dragged at all.
    ''' </summary>
    Private Sub TvwStationPlan_ItemDrag(sender As Object, e As ItemDragEventArgs)
        Dim node As TreeNode = CType(e.Item, TreeNode)
        Dim rowInfo As RowNode = FindRowInfo(node)
        If Not rowInfo.CanChangeLever Then
            Return
        End If
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub TvwStationPlan_DragEnter(sender As Object, e As DragEventArgs)
        ' Only a dragged tree row can be dropped; files and other data are refused.
        e.Effect = If(e.Data.GetDataPresent(GetType(TreeNode)), DragDropEffects.Move, DragDropEffects.None)
    End Sub

    ''' <summary>
    ''' Moves the dragged row so it takes the drop target's place among the target's siblings. Drops
    ''' outside any row, onto the row itself, or onto one of its own descendants are ignored, the
    ''' last because the row would then have to be placed inside its own subtree.
    ''' </summary>
    Private Sub TvwStationPlan_DragDrop(sender As Object, e As DragEventArgs)
        Dim node As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim rowInfo = FindRowInfo(node)
        Dim tree As TreeView = CType(sender, TreeView)

        ' Drag coordinates arrive in screen space and must be converted to the tree's client space
        ' before hit testing.
        Dim tempNode As TreeNode = tree.GetNodeAt(tree.PointToClient(New Point(e.X, e.Y)))

        If IsNothing(tempNode) Then
            Exit Sub
        End If

        Dim tempRowInfo = FindRowInfo(tempNode)

        If tempNode.Equals(node) Then
            Exit Sub
        End If

        ' Walks up from the target; finding the dragged node among its ancestors means the drop
        ' lies inside the dragged subtree.
        Dim tempP As TreeNode = tempNode.Parent

        While tempP IsNot Nothing
            If tempP.Equals(node) Then
                Exit Sub
            End If
            tempP = tempP.Parent
        End While

        ' Compares the row's own level with the level of the target's parent; when they differ the
        ' move goes ahead only if CanChangeLever allows it.
        If rowInfo.RowLever <> tempRowInfo.ParentNode.RowLever Then
            If Not rowInfo.CanChangeLever Then
                Return
            End If
        End If

        ' The row is removed first and then reinserted under the target's parent, and the target's
        ' index is read after the removal: with siblings A, B, C and A dropped on C, C's index is
        ' then 1 and A is inserted at 1. If CanDelete refuses, the drop does nothing.
        If Not DeleteNode(node) Then Exit Sub
        InsertNode(tempRowInfo.ParentNode, rowInfo, tempNode.Index)

        ' Resets the highlight colour the node may still carry before it is selected again.
        node.BackColor = Color.White
        tree.SelectedNode = node
    End Sub

    Private Sub TvwStationPlan_DragOver(sender As Object, e As DragEventArgs)

    End Sub

#End Region

#Region "编辑-单行控件事件"
    ''' <summary>
    ''' 更新单行控件信息
    ''' </summary>
    Private Sub UpdateRowNodeGridFromNode(ByVal node As TreeNode)
        ' Refills the grid from the node's RowNode only when no other grid update is in progress;
        ' if a cell edit is running, the refill is skipped and _cellChanged is left as that
        ' handler set it.
        If node Is Nothing Then
            Exit Sub
        End If
        If _cellChanged = GridCellChangedEnum.None Then
            _cellChanged = GridCellChangedEnum.SelectChange
        End If
        If _cellChanged = GridCellChangedEnum.SelectChange Then
            RowNodeGrid.AfterSelectUpdateGrid(Me.GrdRowNode, FindRowInfo(node))
            _cellChanged = GridCellChangedEnum.None
        End If
    End Sub
    '设置选中颜色
    Private Sub UpdateNodeStyle(ByVal node As TreeNode, ByVal selected As Boolean)
        ' Colour the selected node had before highlighting, restored on unselect. Being Static it
        ' holds a single value for all calls, so the highlight must be removed from one node
        ' before it is put on the next, as AfterSelect does.
        Static lastSelectNodeBackColor As Color = Color.Transparent
        If node Is Nothing Then
            Exit Sub
        End If
        If selected Then
            lastSelectNodeBackColor = node.BackColor
            node.BackColor = Color.DodgerBlue
        Else
            node.BackColor = lastSelectNodeBackColor
        End If
    End Sub
    Private Sub TvwStationPlan_AfterSelect(sender As Object, e As TreeViewEventArgs)
        If _suppressTreeEvents Then
            Return
        End If
        ' The old node's colour is restored before the new node is highlighted, because
        ' UpdateNodeStyle keeps only one saved colour.
        UpdateNodeStyle(LastSelectNode, False)
        SelectNode = StationPlan.TreeView.SelectedNode
        SelectRowNode = FindRowInfo(SelectNode)
        UpdateRowNodeGridFromNode(SelectNode)
        UpdateNodeStyle(SelectNode, True)
        LastSelectNode = SelectNode
    End Sub

    ''' <summary>
    ''' Turns a user edit in the value column into an undoable RowNodeCommand carrying the grid row
    ''' and new text. Edits to other columns are dropped, and edits made while the grid is being
    ''' filled from a selection are skipped because _cellChanged is then SelectChange.
    ''' </summary>
    Private Sub GrdSingleRow_CellChange(sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles GrdRowNode.CellChange
        If SelectNode Is Nothing Then
            Exit Sub
        End If

        If _cellChanged = GridCellChangedEnum.None Then
            _cellChanged = GridCellChangedEnum.RowNodeInfo
        End If
        If _cellChanged = GridCellChangedEnum.RowNodeInfo Then
            If e.Col = RowNodeGrid.ColNameEnum.ColValue Then
                Dim command = New RowNodeCommand(SelectRowNode, e.Row, GrdRowNode.Cell(e.Row, e.Col).Text)
                Manager.RunCommand(command)
            End If
            _cellChanged = GridCellChangedEnum.None
        End If
    End Sub

    ''' <summary>
    ''' Replaces the selected row's parameters with a Clone of each of the chosen command's
    ''' parameter templates and resizes the grid to one row per parameter after the fixed rows.
    ''' Example: a command with three params gives Rows = Parameters + 3, and rows Parameters to
    ''' Parameters + 2 show each param's description and value. With no matching command the grid
    ''' returns to RowNameEnum.Max rows with one blank Parameters row.
    ''' </summary>
    Private Sub GrdSingleRowInfoCommandChanged(ByVal commandType As String, ByVal commandName As String)
        Dim command As StationPlanCommand = Me.StationPlanCommand.GetCommand(commandType, commandName)
        SelectRowNode.Parameters.Clear()
        If command IsNot Nothing Then
            For Each tempParam As CommandParam In command.Params
                SelectRowNode.Parameters.Add(tempParam.Clone)
            Next
            GrdRowNode.Rows = RowNodeGrid.RowNameEnum.Parameters + command.Params.Count
            For i As Integer = 0 To command.Params.Count - 1
                Dim rowIndex As Integer = RowNodeGrid.RowNameEnum.Parameters + i
                GrdRowNode.Cell(rowIndex, RowNodeGrid.ColNameEnum.ColName).Text = command.Params(i).Desc
                GrdRowNode.Cell(rowIndex, RowNodeGrid.ColNameEnum.ColValue).Text = command.Params(i).Value
            Next
        Else
            GrdRowNode.Rows = RowNodeGrid.RowNameEnum.Max
            GrdRowNode.Cell(RowNodeGrid.RowNameEnum.Parameters, RowNodeGrid.ColNameEnum.ColName).Text = RowNodeGrid.RowNameEnum.Parameters.ToString()
            GrdRowNode.Cell(RowNodeGrid.RowNameEnum.Parameters, RowNodeGrid.ColNameEnum.ColValue).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Row and column of the drop-down opened last; ComboClick reads the row to decide which
    ''' property the picked item belongs to.
    ''' </summary>
    Private _grdSingleRowDropRow As Integer
    Private _grdSingleRowDropCol As Integer
    ''' <summary>
    ''' A newly picked command type blanks the command name and reloads parameters for that type
    ''' with an empty name; a newly picked command name loads that command's parameters. Picking the
    ''' value the row already has does nothing.
    ''' </summary>
    Private Sub GrdSingleRow_ComboClick(sender As Object, e As FlexCell.Grid.ComboClickEventArgs) Handles GrdRowNode.ComboClick
        If SelectNode Is Nothing Then
            Exit Sub
        End If
        Select Case _grdSingleRowDropRow
            Case RowNodeGrid.RowNameEnum.CommandType
                Dim commandType As String = GrdRowNode.Cell(RowNodeGrid.RowNameEnum.CommandType, RowNodeGrid.ColNameEnum.ColValue).Text
                If String.Compare(SelectRowNode.CommandType, commandType) <> 0 Then
                    GrdRowNode.Cell(RowNodeGrid.RowNameEnum.Command, RowNodeGrid.ColNameEnum.ColValue).Text = ""
                    GrdSingleRowInfoCommandChanged(commandType, "")
                End If
            Case RowNodeGrid.RowNameEnum.Command
                Dim commandName As String = GrdRowNode.Cell(RowNodeGrid.RowNameEnum.Command, RowNodeGrid.ColNameEnum.ColValue).Text
                If String.Compare(SelectRowNode.Command, commandName) <> 0 Then
                    GrdSingleRowInfoCommandChanged(SelectRowNode.CommandType, commandName)
                End If
            Case RowNodeGrid.RowNameEnum.RowType
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Fills the grid's shared combo box just before it opens, since the choices depend on the row:
    ''' all command types, the command names for the selected row's current type, or the three row
    ''' types.
    ''' </summary>
    Private Sub GrdSingleRow_ComboDropDown(sender As Object, e As FlexCell.Grid.ComboDropDownEventArgs) Handles GrdRowNode.ComboDropDown
        _grdSingleRowDropRow = e.Row
        _grdSingleRowDropCol = e.Col
        Select Case e.Row
            Case RowNodeGrid.RowNameEnum.CommandType
                GrdRowNode.ComboBox(0).Items.Clear()
                GrdRowNode.ComboBox(0).Items.AddRange(Me.StationPlanCommand.GetCommandTypes())
            Case RowNodeGrid.RowNameEnum.Command
                GrdRowNode.ComboBox(0).Items.Clear()
                GrdRowNode.ComboBox(0).Items.AddRange(Me.StationPlanCommand.GetCommandNames(SelectRowNode.CommandType))
            Case RowNodeGrid.RowNameEnum.RowType
                GrdRowNode.ComboBox(0).Items.Clear()
                GrdRowNode.ComboBox(0).Items.Add(RowNode.RowTypeEnum.Control)
                GrdRowNode.ComboBox(0).Items.Add(RowNode.RowTypeEnum.Flow)
                GrdRowNode.ComboBox(0).Items.Add(RowNode.RowTypeEnum.Module)
        End Select
    End Sub

    ''' <summary>
    ''' Shows help for a grid row by its displayed name; a name missing from StationPlanColHelpers
    ''' leaves the previous tip text unchanged.
    ''' </summary>
    Private Sub UpdatePlanColNameTip(ByVal colName As String)
        If Me.StationPlanColHelpers.ContainsKey(colName) Then
            Dim colHelper As PlanColHelper = Me.StationPlanColHelpers(colName)
            Me.RtxColTip.SuspendLayout()
            Me.RtxColTip.Clear()
            Me.RtxColTip.AppendText(String.Format("{0}{1}", colHelper.ColName, vbCrLf))
            Me.RtxColTip.AppendText(String.Format("类型：{0}{1}", colHelper.ColType, vbCrLf))
            Me.RtxColTip.AppendText(String.Format("描述：{0}{1}", colHelper.ColDesc, vbCrLf))
            Me.RtxColTip.ResumeLayout(False)
        End If
    End Sub

    ''' <summary>
    ''' Shows type, limits and description for the parameter at paramIndex of the named command;
    ''' paramIndex must lie within that command's Params, which holds when the grid rows were built
    ''' from the same command.
    ''' </summary>
    Private Sub UpdateCommandTip(ByVal colName As String, ByVal commandType As String, ByVal commandName As String, ByVal paramIndex As Integer)
        Dim command As StationPlanCommand = Me.StationPlanCommand.GetCommand(commandType, commandName)
        If command IsNot Nothing Then
            Me.RtxColTip.SuspendLayout()
            Me.RtxColTip.Clear()
            Me.RtxColTip.AppendText(String.Format("{0}{1}", colName, vbCrLf))
            Me.RtxColTip.AppendText(String.Format("类型：{0}{1}", command.Params(paramIndex).Type, vbCrLf))
            Me.RtxColTip.AppendText(String.Format("上限：{0}{1}", command.Params(paramIndex).UpperLimit, vbCrLf))
            Me.RtxColTip.AppendText(String.Format("下限：{0}{1}", command.Params(paramIndex).LowerLimit, vbCrLf))
            Me.RtxColTip.AppendText(String.Format("描述：{0}{1}", command.Params(paramIndex).Desc, vbCrLf))
            Me.RtxColTip.ResumeLayout(False)
        Else
            Me.RtxColTip.AppendText(String.Format("{0}{1}", colName, vbCrLf))
        End If
    End Sub

    Private Sub UpdateSingleRowTip(ByVal row As Integer)
        Dim colName As String = GrdRowNode.Cell(row, RowNodeGrid.ColNameEnum.ColName).Text
        ' Rows from Parameters down are command parameters, indexed by their offset from
        ' Parameters: the row Parameters + 2 asks for parameter index 2. Without a command name
        ' they fall back to column help, as the fixed rows above always do.
        If row >= RowNodeGrid.RowNameEnum.Parameters Then
            Dim commandType As String = GrdRowNode.Cell(RowNodeGrid.RowNameEnum.CommandType, RowNodeGrid.ColNameEnum.ColValue).Text
            Dim commandName As String = GrdRowNode.Cell(RowNodeGrid.RowNameEnum.Command, RowNodeGrid.ColNameEnum.ColValue).Text
            If String.IsNullOrEmpty(commandName) Then
                UpdatePlanColNameTip(colName)
            Else
                UpdateCommandTip(colName, commandType, commandName, row - RowNodeGrid.RowNameEnum.Parameters)
            End If
        Else
            UpdatePlanColNameTip(colName)
        End If
    End Sub

    ''' <summary>
    ''' Grid row last marked bold; starts at 0.
    ''' </summary>
    Private _lastSingleRowSelRow As Integer

    Private Sub SingleRowSelChange(ByVal row As Integer)
        If _lastSingleRowSelRow = row Then
            Exit Sub
        End If
        ' The previous row may no longer exist after the parameter rows were reduced, so it is
        ' unbolded only while it is still inside the grid.
        If _lastSingleRowSelRow < GrdRowNode.Rows Then
            GrdRowNode.Cell(_lastSingleRowSelRow, RowNodeGrid.ColNameEnum.ColName).FontBold = False
        End If
        GrdRowNode.Cell(row, RowNodeGrid.ColNameEnum.ColName).FontBold = True
        UpdateSingleRowTip(row)
        _lastSingleRowSelRow = row
    End Sub

    Private Sub GrdRowNode_SelChange(sender As Object, e As FlexCell.Grid.SelChangeEventArgs) Handles GrdRowNode.SelChange
        SingleRowSelChange(e.FirstRow)
    End Sub
#End Region

#Region "编程-快捷键"
    ''' <summary>
    ''' Removes the row through an undoable command and reports whether it did; drag-drop and cut
    ''' rely on False to leave the row where it is. Refused for Nothing and for rows whose CanDelete
    ''' is false.
    ''' </summary>
    Private Function DeleteNode(ByVal node As TreeNode) As Boolean
        If node Is Nothing Then
            Return False
        End If
        Dim rowInfo As RowNode = FindRowInfo(node)
        If Not rowInfo.CanDelete Then
            Return False
        End If
        Dim delCommand = New RowNodeCommand2(rowInfo.ParentNode, rowInfo, RowNodeCommand2.ChangeType.Remove, 0)
        Manager.RunCommand(delCommand)
        Return True
    End Function

    ''' <summary>
    ''' Replaces the whole plan; callers clear the command history afterwards, as
    ''' TsBtnClearAll_Click does.
    ''' </summary>
    Private Sub ClearAllNode()
        Me.StationPlan.CreateNewStationPlan()
    End Sub

    ''' <summary>
    ''' The first sibling cannot move up. After the command the row's tree node is selected so the
    ''' moved row stays the selection.
    ''' </summary>
    Private Sub MoveUpNode(ByVal node As TreeNode)
        If node Is Nothing Then Exit Sub
        Dim index As Integer = node.Index
        If index = 0 Then
            Exit Sub
        End If
        Dim rowInfo As RowNode = FindRowInfo(node)
        Dim movCommand = New RowNodeCommand2(rowInfo.ParentNode, rowInfo, RowNodeCommand2.ChangeType.MoveUp, 0)
        Manager.RunCommand(movCommand)
        rowInfo.TreeView.SelectedNode = rowInfo.TreeNode
    End Sub

    ''' <summary>
    ''' Uses the RowNode's child count to detect the last sibling: with 4 siblings, index 3 cannot
    ''' move down.
    ''' </summary>
    Private Sub MoveDownNode(ByVal node As TreeNode)
        If node Is Nothing Then Exit Sub
        Dim index As Integer = node.Index
        Dim rowInfo As RowNode = FindRowInfo(node)
        If index = rowInfo.ParentNode.RowNodes.Count - 1 Then
            Exit Sub
        End If
        Dim movCommand = New RowNodeCommand2(rowInfo.ParentNode, rowInfo, RowNodeCommand2.ChangeType.MoveDown, 0)
        Manager.RunCommand(movCommand)
        rowInfo.TreeView.SelectedNode = rowInfo.TreeNode
    End Sub

    ''' <summary>
    ''' Top-level rows cannot move further left.
    ''' </summary>
    Private Sub MoveLeftNode(ByVal node As TreeNode)
        If node Is Nothing Then Exit Sub
        If node.Level = 0 Then
            Exit Sub
        End If
        Dim rowInfo As RowNode = FindRowInfo(node)
        If Not rowInfo.CanChangeLever Then
            Exit Sub
        End If

        Dim movCommand = New RowNodeCommand2(rowInfo.ParentNode, rowInfo, RowNodeCommand2.ChangeType.MoveLeft, 0)
        Manager.RunCommand(movCommand)
        rowInfo.TreeView.SelectedNode = rowInfo.TreeNode

    End Sub

    ''' <summary>
    ''' The first sibling has no row above it to become its new parent, so it cannot move right.
    ''' </summary>
    Private Sub MoveRightNode(ByVal node As TreeNode)
        If node Is Nothing Then Exit Sub
        Dim index As Integer = node.Index
        If index = 0 Then
            Exit Sub
        End If
        Dim rowInfo As RowNode = FindRowInfo(node)
        If Not rowInfo.CanChangeLever Then
            Exit Sub
        End If
        ' A row above that cannot hold children, such as a Flow row, leaves it in place.
        If Not rowInfo.ParentNode.RowNodes(index - 1).CanAddChildNode Then
            Exit Sub
        End If

        Dim movCommand = New RowNodeCommand2(rowInfo.ParentNode, rowInfo, RowNodeCommand2.ChangeType.MoveRight, 0)
        Manager.RunCommand(movCommand)
        rowInfo.TreeView.SelectedNode = rowInfo.TreeNode
    End Sub

    ''' <summary>
    ''' Setting Checked raises AfterCheck, which updates the row's Action and propagates it through
    ''' the tree.
    ''' </summary>
    Private Sub CheckNode(ByVal node As TreeNode)
        If node Is Nothing Then Exit Sub
        If node.Checked = True Then
            node.Checked = False
        Else
            node.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Only top-level nodes are set here; the AfterCheck each one raises carries the state down to
    ''' its descendants.
    ''' </summary>
    Private Sub CheckAll(ByVal tvw As TreeView, ByVal checked As Boolean)
        For Each node As TreeNode In tvw.Nodes
            node.Checked = checked
        Next
    End Sub

    Private Sub ExpendNode(ByVal node As TreeNode)
        If node Is Nothing Then Exit Sub
        If node.IsExpanded = True Then
            node.Collapse()
        Else
            node.Expand()
        End If
    End Sub

    ''' <summary>
    ''' New rows start as Flow rows. If the selected row accepts children the new row is appended
    ''' under it; otherwise it is inserted right after it among its siblings, at RowIndex + 1 = 3
    ''' for a row at RowIndex 2.
    ''' </summary>
    Private Sub AddNode(ByVal node As TreeNode)
        If node Is Nothing Then
            Exit Sub
        End If
        Dim currentRowNode As RowNode = FindRowInfo(node)
        Dim newRowNode As New RowNode
        newRowNode.RowType = RowNode.RowTypeEnum.Flow
        If currentRowNode.CanAddChildNode Then
            Dim addCommand = New RowNodeCommand2(currentRowNode, newRowNode, RowNodeCommand2.ChangeType.Add, 0)
            Manager.RunCommand(addCommand)
        Else
            Dim command = New RowNodeCommand2(currentRowNode.ParentNode, newRowNode, RowNodeCommand2.ChangeType.Insert, currentRowNode.RowIndex + 1)
            Manager.RunCommand(command)
        End If
    End Sub

    ''' <summary>
    ''' Same placement rule as AddNode(TreeNode), but for a prepared row; used by paste and
    ''' node-file loading.
    ''' </summary>
    Private Sub AddNode(ByVal parentRowNode As RowNode, ByVal childRowNode As RowNode)
        If parentRowNode.CanAddChildNode Then
            Dim addCommand = New RowNodeCommand2(parentRowNode, childRowNode, RowNodeCommand2.ChangeType.Add, 0)
            Manager.RunCommand(addCommand)
        Else
            Dim addCommand = New RowNodeCommand2(parentRowNode.ParentNode, childRowNode, RowNodeCommand2.ChangeType.Insert, parentRowNode.RowIndex + 1)
            Manager.RunCommand(addCommand)
        End If
    End Sub

    ''' <summary>
    ''' Inserts at index under a parent that accepts children; otherwise appends to that parent's
    ''' own parent and ignores index.
    ''' </summary>
    Private Sub InsertNode(ByVal parentRowNode As RowNode, ByVal childRowNode As RowNode, index As Integer)
        If parentRowNode.CanAddChildNode Then
            Dim addCommand = New RowNodeCommand2(parentRowNode, childRowNode, RowNodeCommand2.ChangeType.Insert, index)
            Manager.RunCommand(addCommand)
        Else
            Dim addCommand = New RowNodeCommand2(parentRowNode.ParentNode, childRowNode, RowNodeCommand2.ChangeType.Add, 0)
            Manager.RunCommand(addCommand)
        End If
    End Sub

#End Region

#Region "编辑-工具栏"
    ''' <summary>
    ''' Reloads the station packet's Main.xml with tree events suppressed while the plan rebuilds.
    ''' The command history is cleared only after a successful load; a failed load reports the error
    ''' and replaces the plan through CreateNewStationPlan.
    ''' </summary>
    Private Sub LoadTreeViewFromXml()
        _suppressTreeEvents = True
        ' The selected row belongs to the plan being replaced.
        SelectNode = Nothing
        Dim xmlPath As String = String.Format("{0}\Main.xml", TelrolixPath.StationPacketTestPlanDirPath(StationPlan.ParentPacket.Name))
        Try
            StationPlan.LoadFromXml(xmlPath)
            Me.Manager.ClearCommands()
        Catch ex As Exception
            MsgBox(String.Format("加载测试站流程发生错误,{0}", ex.Message))
            StationPlan.CreateNewStationPlan()

        End Try

        _suppressTreeEvents = False
    End Sub
    ''' <summary>
    ''' Same as the parameterless overload, but for a file the user picked.
    ''' </summary>
    Private Sub LoadTreeViewFromXml(ByVal revStationPlanPath As String)
        _suppressTreeEvents = True
        SelectNode = Nothing
        Try
            StationPlan.LoadFromXml(revStationPlanPath)
            Me.Manager.ClearCommands()
        Catch ex As Exception
            MsgBox(String.Format("加载测试站流程发生错误,{0}", ex.Message))
            StationPlan.CreateNewStationPlan()

        End Try

        _suppressTreeEvents = False
    End Sub
    ''' <summary>
    ''' Writes the plan to the same Main.xml that LoadTreeViewFromXml reads.
    ''' </summary>
    Private Sub ExportTreeViewToXml()
        Dim xmlPath As String = String.Format("{0}\Main.xml", TelrolixPath.StationPacketTestPlanDirPath(StationPlan.ParentPacket.Name))
        StationPlan.ExportToXml(xmlPath)
    End Sub

    Private Sub TsBtnAddNode_Click(sender As Object, e As EventArgs) Handles TsBtnAddNode.Click
        AddNode(SelectNode)
    End Sub

    Private Sub TsBtnDeleteNode_Click(sender As Object, e As EventArgs) Handles TsBtnDeleteNode.Click
        DeleteNode(SelectNode)
    End Sub

    Private Sub TsBtnClearAll_Click(sender As Object, e As EventArgs) Handles TsBtnClearAll.Click
        ' The command history is cleared after the plan is replaced, so this clear cannot be
        ' undone and needs confirmation. The early return skips it while another tree rebuild
        ' holds the flag.
        If MsgBox("该操作无法撤销，是否继续清空节点？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            If _suppressTreeEvents Then
                Return
            End If
            _suppressTreeEvents = True
            ClearAllNode()
            Manager.ClearCommands()
            _suppressTreeEvents = False
            ' Selecting happens after events are re-enabled, so AfterSelect runs and updates
            ' SelectNode and the grid.
            If Me.StationPlan.TreeView.Nodes.Count > 0 Then
                Me.StationPlan.TreeView.SelectedNode = Me.StationPlan.TreeView.Nodes(0)
            End If
        End If


    End Sub
    Private Sub TsBtnMoveUp_Click(sender As Object, e As EventArgs) Handles TsBtnMoveUp.Click
        MoveUpNode(SelectNode)
    End Sub

    Private Sub TsBtnMoveDown_Click(sender As Object, e As EventArgs) Handles TsBtnMoveDown.Click
        MoveDownNode(SelectNode)
    End Sub

    Private Sub TsBtnMoveLeft_Click(sender As Object, e As EventArgs) Handles TsBtnMoveLeft.Click
        MoveLeftNode(SelectNode)
    End Sub

    Private Sub TsBtnMoveRight_Click(sender As Object, e As EventArgs) Handles TsBtnMoveRight.Click
        MoveRightNode(SelectNode)
    End Sub

    Private Sub TsBtnNodeCheck_Click(sender As Object, e As EventArgs) Handles TsBtnNodeCheck.Click
        CheckNode(SelectNode)
    End Sub

    Private Sub TsBtnAllCheck_Click(sender As Object, e As EventArgs) Handles TsBtnAllCheck.Click
        CheckAll(Me.StationPlan.TreeView, True)
    End Sub
    Private Sub TsBtnAllUncheck_Click(sender As Object, e As EventArgs) Handles TsBtnAllUncheck.Click
        CheckAll(Me.StationPlan.TreeView, False)
    End Sub
    Private Sub TsBtnCollapseAll_Click(sender As Object, e As EventArgs) Handles TsBtnCollapseAll.Click
        Me.StationPlan.TreeView.CollapseAll()
    End Sub
    Private Sub TsBtnAllExpend_Click(sender As Object, e As EventArgs) Handles TsBtnExpandAll.Click
        Me.StationPlan.TreeView.ExpandAll()
    End Sub
    Private Sub TsBtnNodeExpend_Click(sender As Object, e As EventArgs) Handles TsBtnNodeExpend.Click
        ExpendNode(SelectNode)
    End Sub

    ''' <summary>
    ''' Loads a plan file chosen anywhere on disk instead of the packet's Main.xml.
    ''' </summary>
    Private Sub TsBtnOpen_Click(sender As Object, e As EventArgs) Handles TsBtnOpen.Click
        Using dlg = New OpenFileDialog()
            dlg.Filter = "流程文件(*.xml)|*.xml"
            If dlg.ShowDialog() = DialogResult.OK Then
                LoadTreeViewFromXml(dlg.FileName)
            End If
        End Using

    End Sub

    Private Sub TsBtnLoad_Click(sender As Object, e As EventArgs) Handles TsBtnLoad.Click
        LoadTreeViewFromXml()
    End Sub

    Private Sub TsBtnSave_Click(sender As Object, e As EventArgs) Handles TsBtnSave.Click
        ExportTreeViewToXml()
    End Sub

#End Region

#Region "插入子节点--更新被选中的状態"
    ''' <summary>
    ''' Pushes a row's Action and its check state down to every descendant, depth first. RowNode
    ''' children and TreeNode children are matched by index, so both lists must be in the same order
    ''' and RowNodes must hold at least as many entries as the tree node has children.
    ''' </summary>
    Private Sub AfterCheckUpdateChildRowNode(ByVal currentRowNode As RowNode, ByVal node As TreeNode)
        For i As Integer = 0 To node.Nodes.Count - 1
            Dim childRowNode As RowNode = currentRowNode.RowNodes(i)
            childRowNode.Action = currentRowNode.Action
            childRowNode.UpdateTreeNodeText(node.Nodes(i))
            node.Nodes(i).Checked = node.Checked

            AfterCheckUpdateChildRowNode(childRowNode, node.Nodes(i))
        Next
    End Sub
    ''' <summary>
    ''' Walks upward: once every sibling shares the row's Action, the parent takes that Action and
    ''' check state, and the test repeats one level higher. It stops at level 0, when the parent
    ''' already matches, or when any sibling differs; checking the last unchecked child of a parent
    ''' whose other children are checked therefore checks the parent too.
    ''' </summary>
    Private Sub AfterCheckUpdateParentRowNode(ByVal currentRowNode As RowNode, ByVal node As TreeNode)
        If currentRowNode.RowLever = 0 Then
            Exit Sub
        End If
        If currentRowNode.ParentNode.Action = currentRowNode.Action Then
            Exit Sub
        End If
        For i As Integer = 0 To currentRowNode.ParentNode.RowNodes.Count - 1
            Dim brotherRowNode As RowNode = currentRowNode.ParentNode.RowNodes(i)
            If brotherRowNode.Action <> currentRowNode.Action Then
                Return
            End If
        Next
        currentRowNode.ParentNode.Action = currentRowNode.Action
        currentRowNode.ParentNode.UpdateTreeNodeText(node.Parent)
        node.Parent.Checked = node.Checked
        AfterCheckUpdateParentRowNode(currentRowNode.ParentNode, node.Parent)
    End Sub

    ''' <summary>
    ''' Applies a user's check change to the row data. Events stay suppressed for the whole
    ''' propagation, so the Checked changes made on children and parents do not start nested
    ''' AfterCheck handling. The grid is refreshed only when the changed node is the selected one,
    ''' since the grid shows only that row.
    ''' </summary>
    Private Sub TvwStationPlan_AfterCheck(sender As Object, e As TreeViewEventArgs)
        If _suppressTreeEvents Then
            Return
        End If
        _suppressTreeEvents = True
        Dim currentRowNode As RowNode = FindRowInfo(e.Node)
        currentRowNode.Action = e.Node.Checked
        currentRowNode.UpdateTreeNodeText(e.Node)
        If (e.Node.Equals(SelectNode)) Then
            UpdateRowNodeGridFromNode(e.Node)
        End If
        AfterCheckUpdateChildRowNode(currentRowNode, e.Node)
        AfterCheckUpdateParentRowNode(currentRowNode, e.Node)

        _suppressTreeEvents = False
    End Sub
#End Region

#Region "节点属性"
    ''' <summary>
    ''' Only a confirmed dialog applies the styles to the current tree and saves them to the file
    ''' InitRowNodeStyles reads on the next Load.
    ''' </summary>
    Private Sub TsBtnStyle_Click(sender As Object, e As EventArgs) Handles TsBtnStyle.Click
        Using dlg = New DlgStationPlanStyle()
            If dlg.ShowDialog() = DialogResult.OK Then
                StationPlan.UpdateTreeViewStyle()
                RowNode.SaveNodeStyles(TelrolixPath.NodeStylePath)
            End If
        End Using
    End Sub
#End Region

#Region "保存-加载节点文件"

    ''' <summary>
    ''' Exports the selected row through RowNode.ExportToXml to a file the user picks; LoadNodeFile
    ''' reads such files back.
    ''' </summary>
    Private Sub SaveNodeFile(ByVal node As TreeNode)
        If node Is Nothing Then
            Exit Sub
        End If
        Using dlg = New SaveFileDialog()
            dlg.Title = "请输入需要保存节点的文件名"
            dlg.AddExtension = True
            dlg.Filter = "节点文件(*.xml)|*.xml"
            If dlg.ShowDialog() = DialogResult.OK Then
                Dim currentRowNode As RowNode = FindRowInfo(node)
                currentRowNode.ExportToXml(dlg.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Loads a row from a node file and places it with AddNode(RowNode, RowNode): as a child when
    ''' the selected row accepts one, otherwise after it. Tree events stay suppressed during the
    ''' insert, and a read error leaves the tree unchanged.
    ''' </summary>
    Private Sub LoadNodeFile(ByVal node As TreeNode)
        If node Is Nothing Then
            Exit Sub
        End If
        Using dlg = New OpenFileDialog()
            dlg.Title = "请选择需要加载的节点文件"
            dlg.Filter = "节点文件(*.xml)|*.xml"
            dlg.Multiselect = False
            If dlg.ShowDialog() = DialogResult.OK Then
                _suppressTreeEvents = True
                Dim currentRowNode As RowNode = FindRowInfo(node)
                Dim loadNode As New RowNode
                Try
                    loadNode.LoadFormXml(dlg.FileName)
                Catch ex As Exception
                    MsgBox(String.Format("加载节点文件发生错误,{0}", ex.Message))
                    ' The flag must be reset on this early exit too, or every later AfterSelect
                    ' and AfterCheck would be ignored.
                    _suppressTreeEvents = False
                    Exit Sub
                End Try
                AddNode(currentRowNode, loadNode)
                If Not node.IsExpanded Then
                    node.Expand()
                End If
                _suppressTreeEvents = False
            End If
        End Using
    End Sub

    Private Sub MsiSaveNodeFile_Click(sender As Object, e As EventArgs) Handles MsiSaveNodeFile.Click
        SaveNodeFile(SelectNode)
    End Sub

    Private Sub MsiLoadNodeFile_Click(sender As Object, e As EventArgs) Handles MsiLoadNodeFile.Click
        LoadNodeFile(SelectNode)
    End Sub
#End Region

#Region "编程--撤销-重做"

    ''' <summary>
    ''' Each form has its own command history. Clearing a plan, loading one or changing the
    ''' station clears it.
    ''' </summary>
    Private Property Manager() As CommandManager = New CommandManager
    ''' <summary>
    ''' After undo the grid is refilled from SelectNode, since the undone command may have changed
    ''' the row it shows.
    ''' </summary>
    Private Sub UndoNode()
        Manager.Undo()
        UpdateRowNodeGridFromNode(SelectNode)
    End Sub

    ''' <summary>
    ''' Refills the grid for the same reason as UndoNode.
    ''' </summary>
    Private Sub RedoNode()
        Manager.Redo()
        UpdateRowNodeGridFromNode(SelectNode)
    End Sub

    Private Sub MsiUndo_Click(sender As Object, e As EventArgs) Handles MsiUndo.Click
        UndoNode()
    End Sub

    Private Sub MsiRedo_Click(sender As Object, e As EventArgs) Handles MsiRedo.Click

        RedoNode()
    End Sub
#End Region

#Region "编程-复制-剪切-粘贴"
    ''' <summary>
    ''' Row held for paste. Copy stores a clone and cut stores the removed row itself; paste always
    ''' inserts a fresh clone, so one clipboard row can be pasted many times.
    ''' </summary>
    Private Property ClipboardRowNode As RowNode

    Private Sub CopyNode(ByVal node As TreeNode)
        If node Is Nothing Then
            Exit Sub
        End If
        ClipboardRowNode = FindRowInfo(node).Clone()
    End Sub

    Private Sub CutNode(ByVal node As TreeNode)
        If node Is Nothing Then
            Exit Sub
        End If

        ' The row is taken only when the delete was allowed, so a refused cut leaves the clipboard
        ' unchanged.
        If DeleteNode(node) Then
            ClipboardRowNode = FindRowInfo(node)
        End If
    End Sub

    Private Sub PasteNode(ByVal node As TreeNode)
        If ClipboardRowNode Is Nothing Then
            Exit Sub
        End If
        If node Is Nothing Then
            Exit Sub
        End If

        ' The pasted row is placed by AddNode(RowNode, RowNode), as a child of the selected row
        ' when it accepts children, otherwise right after it; the selected node is then expanded
        ' so the result is visible.
        Dim currentRowNode As RowNode = FindRowInfo(node)
        Dim loadNode As RowNode = ClipboardRowNode.Clone()
        AddNode(currentRowNode, loadNode)
        If Not node.IsExpanded Then
            node.Expand()
        End If
    End Sub

    Private Sub MsiCopyNode_Click(sender As Object, e As EventArgs) Handles MsiCopyNode.Click
        CopyNode(SelectNode)
    End Sub

    Private Sub MsiCutNode_Click(sender As Object, e As EventArgs) Handles MsiCutNode.Click
        CutNode(SelectNode)
    End Sub

    Private Sub MsiNodePaste_Click(sender As Object, e As EventArgs) Handles MsiNodePaste.Click
        PasteNode(SelectNode)
    End Sub
#End Region


    ''' <summary>
    ''' Ctrl+C, X and V act only while the tree has focus, leaving copy, cut and paste in the grid
    ''' and tip box to those controls. Ctrl+Z and Y undo and redo, O and S load and save the plan,
    ''' the arrows move the selected row, D adds a row and R deletes one. Alt+O and Alt+S load and
    ''' save node files, and Delete or Backspace deletes the row while the tree has focus.
    ''' </summary>
    Private Sub FrmStationPlan_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Modifiers = Keys.Control Then
            Select Case e.KeyCode
                Case Keys.C
                    If Not Me.StationPlan.TreeView.Focused Then
                        Exit Sub
                    End If
                    CopyNode(SelectNode)
                Case Keys.X
                    If Not Me.StationPlan.TreeView.Focused Then
                        Exit Sub
                    End If
                    CutNode(SelectNode)
                Case Keys.V

                    If Not Me.StationPlan.TreeView.Focused Then
                        Exit Sub
                    End If
                    PasteNode(SelectNode)
                Case Keys.Z
                    UndoNode()
                Case Keys.Y
                    RedoNode()
                Case Keys.O
                    LoadTreeViewFromXml()
                Case Keys.S
                    ExportTreeViewToXml()
                Case Keys.Up
                    MoveUpNode(SelectNode)
                Case Keys.Down
                    MoveDownNode(SelectNode)
                Case Keys.Left
                    MoveLeftNode(SelectNode)
                Case Keys.Right
                    MoveRightNode(SelectNode)
                Case Keys.D
                    AddNode(SelectNode)
                Case Keys.R
                    DeleteNode(SelectNode)
            End Select
        ElseIf e.Modifiers = Keys.Alt Then
            Select Case e.KeyCode
                Case Keys.O
                    LoadNodeFile(SelectNode)
                Case Keys.S
                    SaveNodeFile(SelectNode)
            End Select
        ElseIf e.Modifiers = Keys.None Then
            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    If Not Me.StationPlan.TreeView.Focused Then
                        Exit Sub
                    End If
                    DeleteNode(SelectNode)
            End Select
        End If
    End Sub

    Private Sub GrdRowNode_Load(sender As Object, e As EventArgs) Handles GrdRowNode.Load

    End Sub
End Class
End Namespace
