' Keeps a tree of RowNode objects and its on-screen tree in step, and shows one node's fields in a
' FlexCell name/value grid. RowNodeCollection stores nothing itself. Every list operation works on
' the owning node's Children list and then makes the same change in either the tree view's root
' nodes or the owner's tree node, so the two lists must stay index-aligned. RowNodeGrid lays out
' the grid, fills it from a selected RowNode and passes edited cell text back to that node.
' InitializeGrid has to run first, because it creates the rows and columns the other two address.
Imports FlexCell

Namespace Station

    Public Class RowNodeCollection
        Implements IList, ICollection, IEnumerable
        ''' <summary>
        ''' The owning node's Children list is the real storage, and every member reads and writes
        ''' it directly, so changes made through Children show up here too.
        ''' </summary>
        Private ReadOnly _owner As RowNode

        Friend Sub New(node As RowNode)
            _owner = node
        End Sub

        Public Sub Clear() Implements IList.Clear
            ' An owner at level -1 is a head node with no tree node of its own, so its children
            ' sit directly in the tree view's root collection; any other owner keeps them under
            ' its own TreeNode.
            If _owner.RowLever = -1 Then
                _owner.TreeView.Nodes.Clear()
            Else
                _owner.TreeNode.Nodes.Clear()
            End If
            _owner.Children.Clear()
        End Sub

        ''' <summary>
        ''' Walks the subtree below parentRowNode depth-first and gives every descendant the
        ''' parent's TreeView, so a branch brought in from elsewhere points at this view;
        ''' descendants' levels and indexes are left as they were.
        ''' </summary>
        Private Sub UpdateChildNodes(parentRowNode As RowNode)
            For Each child As RowNode In parentRowNode.RowNodes
                child.TreeView = parentRowNode.TreeView
                If child.RowNodes.Count > 0 Then
                    UpdateChildNodes(child)
                End If
            Next
        End Sub

        Public Sub Insert(index As Integer, value As Object) Implements IList.Insert
            Dim newBlock As RowNode = CType(value, RowNode)
            ' Children is updated and the new node's parent, level, index and view are set before
            ' its TreeNode goes into the visible tree.
            _owner.Children.Insert(index, newBlock)
            newBlock.ParentNode = _owner
            newBlock.RowLever = _owner.RowLever + 1
            newBlock.RowIndex = index
            newBlock.TreeView = _owner.TreeView
            ' Nodes after the insertion point shift up by one: inserting N at 1 into A,B,C gives
            ' A,N,B,C, with B renumbered 2 and C renumbered 3.
            For i As Integer = index + 1 To _owner.Children.Count - 1
                _owner.Children(i).RowIndex = i
            Next
            UpdateChildNodes(newBlock)
            If _owner.RowLever = -1 Then
                _owner.TreeView.Nodes.Insert(index, newBlock.TreeNode)
            Else
                _owner.TreeNode.Nodes.Insert(index, newBlock.TreeNode)
            End If
        End Sub

        Public Sub Remove(value As Object) Implements IList.Remove
            Dim rmBlock As RowNode = CType(value, RowNode)
            _owner.Children.Remove(rmBlock)
            ' Every remaining child is renumbered from 0, since the removed node's old position is
            ' not known here; removing B from A,B,C leaves A=0, C=1.
            For i As Integer = 0 To _owner.Children.Count - 1
                _owner.Children(i).RowIndex = i
            Next
            If _owner.RowLever = -1 Then
                _owner.TreeView.Nodes.Remove(rmBlock.TreeNode)
            Else
                _owner.TreeNode.Nodes.Remove(rmBlock.TreeNode)
            End If
        End Sub

        Public Sub RemoveAt(index As Integer) Implements IList.RemoveAt
            _owner.Children.RemoveAt(index)
            ' Only children from index onward change position: RemoveAt(1) on A,B,C leaves A,C and
            ' renumbers C to 1. The tree node at the same index is then removed, which relies on
            ' both lists holding the same order.
            For i As Integer = index To _owner.Children.Count - 1
                _owner.Children(i).RowIndex = i
            Next
            If _owner.RowLever = -1 Then
                _owner.TreeView.Nodes.RemoveAt(index)
            Else
                _owner.TreeNode.Nodes.RemoveAt(index)
            End If
        End Sub

        Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
            ' The target must be a RowNode array; any other array type makes the CType cast throw
            ' InvalidCastException.
            _owner.Children.CopyTo(CType(array, RowNode()), index)
        End Sub

        Public Function Add(value As Object) As Integer Implements IList.Add
            ' Any failure, including a value that is not a RowNode, returns -1 instead of raising
            ' an exception.
            Try
                Dim newBlock As RowNode = CType(value, RowNode)
                _owner.Children.Add(newBlock)
                newBlock.ParentNode = _owner
                newBlock.RowLever = _owner.RowLever + 1
                newBlock.RowIndex = _owner.Children.Count - 1
                newBlock.TreeView = _owner.TreeView
                UpdateChildNodes(newBlock)
                If _owner.RowLever = -1 Then
                    _owner.TreeView.Nodes.Add(newBlock.TreeNode)
                Else
                    _owner.TreeNode.Nodes.Add(newBlock.TreeNode)
                End If
            Catch ex As Exception
                ' The Children append is undone only when the failing node is already the last
                ' entry, so a failure in the cast leaves the list untouched. The node's parent,
                ' level, index and view keep whatever was set before the failure.
                If _owner.Children.Count > 0 AndAlso _owner.Children(_owner.Children.Count - 1) Is value Then
                    _owner.Children.RemoveAt(_owner.Children.Count - 1)
                End If
                Return -1
            End Try
            ' Returns the added item's RowIndex; the first add returns 0.
            Return _owner.Children.Count - 1
        End Function

        Public Function Contains(value As Object) As Boolean Implements IList.Contains
            ' A non-RowNode argument throws on the cast instead of returning False; IndexOf
            ' behaves the same way.
            Return _owner.Children.Contains(CType(value, RowNode))
        End Function

        Public Function IndexOf(value As Object) As Integer Implements IList.IndexOf
            Return _owner.Children.IndexOf(CType(value, RowNode))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _owner.Children.GetEnumerator()
        End Function

        Public ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Public Default Property Item(index As Integer) As Object Implements IList.Item
            Get
                Return _owner.Children(index)
            End Get
            Set(ByVal value As Object)
                ' The old entry and its tree node are removed, then the new block is inserted at
                ' the same position in both lists.
                Dim newBlock As RowNode = CType(value, RowNode)
                RemoveAt(index)
                Insert(index, newBlock)
            End Set
        End Property

        Public ReadOnly Property Count As Integer Implements ICollection.Count
            Get
                Return _owner.Children.Count
            End Get
        End Property

        Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
            Get
                Return _owner.Children
            End Get
        End Property

        Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Static helpers for a three-column grid: the row number, the field name and the editable
    ''' value, with one row per RowNode field.
    ''' </summary>
    Public Class RowNodeGrid

        Enum ColNameEnum As Integer
            [Sn] = 0
            [ColName] = 1
            [ColValue] = 2
            [Max] = 3
        End Enum

        ''' <summary>
        ''' Grid row numbers: row 0 (ColName) is the header, rows 1 to 11 hold single fields, and
        ''' row 12 onward holds one row per parameter.
        ''' </summary>
        Enum RowNameEnum As Integer
            [ColName] = 0
            [RowType] = 1
            [Label] = 2
            [Description] = 3
            [Action] = 4
            [RecordName] = 5
            [Retry] = 6
            [RetryInterval] = 7
            [ErrorCode] = 8
            [ErrorMessage] = 9
            [CommandType] = 10
            [Command] = 11
            [Parameters] = 12
            [Max] = 13
        End Enum

        Public Shared Sub InitializeGrid(grd As FlexCell.Grid, Optional commands As String() = Nothing)
            With grd
                .AutoRedraw = False
                .NewFile()
                ' The Max members give the counts: 13 rows (0 to 12) and 3 columns.
                .Rows = RowNodeGrid.RowNameEnum.Max
                .Cols = RowNodeGrid.ColNameEnum.Max
                .DisplayRowNumber = True
                .ExtendLastCol = True
                .MultiSelect = False
                .BorderStyle = BorderStyleEnum.None
                .DefaultFont = New Font("微软雅黑", 8)
                .Range(0, 0, 0, .Cols - 1).Font = New Font("幼圆", 8)
                For co As Integer = 0 To RowNodeGrid.ColNameEnum.Max - 1
                    .Cell(0, co).Text = System.Enum.GetName(GetType(RowNodeGrid.ColNameEnum), co)
                Next
                ' For row 0 this writes ColName into the header cell of column 1, the same text
                ' the header loop put there; rows 1 to 12 get their field names.
                For ro As Integer = 0 To RowNodeGrid.RowNameEnum.Max - 1
                    .Cell(ro, RowNodeGrid.ColNameEnum.ColName).Text = System.Enum.GetName(GetType(RowNodeGrid.RowNameEnum), ro)
                Next

                Dim col As RowNodeGrid.ColNameEnum = ColNameEnum.ColValue
                .Column(RowNodeGrid.ColNameEnum.ColName).Locked = True
                ' Only value-column cells get editors: drop-down lists for row type, command and
                ' command type, and a check box for Action.
                .Cell(RowNameEnum.RowType, col).CellType = FlexCell.CellTypeEnum.ComboBox
                .Cell(RowNameEnum.Command, col).CellType = FlexCell.CellTypeEnum.ComboBox
                .Cell(RowNameEnum.CommandType, col).CellType = FlexCell.CellTypeEnum.ComboBox
                .Cell(RowNameEnum.Action, col).CellType = FlexCell.CellTypeEnum.CheckBox
                .AutoRedraw = True
                .Refresh()
            End With
        End Sub

        Public Shared Sub AfterSelectUpdateGrid(grd As FlexCell.Grid, rowNodeInfo As RowNode)
            Dim col As RowNodeGrid.ColNameEnum = ColNameEnum.ColValue
            With grd
                .SuspendLayout()
                ' A node that cannot be changed locks the whole value column, covering both field
                ' rows and parameter rows.
                .Column(col).Locked = Not rowNodeInfo.CanChangeContent
                If rowNodeInfo.Parameters.Count > 0 Then
                    ' Parameters take the place of the single Parameters row. With 3 parameters,
                    ' Rows becomes 12 + 3 = 15, and rows 12, 13 and 14 show each parameter's Desc
                    ' as the name.
                    .Rows = RowNodeGrid.RowNameEnum.Parameters + rowNodeInfo.Parameters.Count
                    For rowp As Integer = 0 To rowNodeInfo.Parameters.Count - 1
                        .Cell(RowNodeGrid.RowNameEnum.Parameters + rowp, RowNodeGrid.ColNameEnum.ColName).Text = rowNodeInfo.Parameters(rowp).Desc
                        .Cell(RowNodeGrid.RowNameEnum.Parameters + rowp, col).Text = rowNodeInfo.Parameters(rowp).Value
                    Next
                Else
                    ' Without parameters the grid goes back to 13 rows and the name in row 12 is
                    ' restored, because an earlier node may have overwritten it with a parameter
                    ' description.
                    .Rows = RowNodeGrid.RowNameEnum.Max
                    .Cell(RowNodeGrid.RowNameEnum.Parameters, RowNodeGrid.ColNameEnum.ColName).Text = RowNodeGrid.RowNameEnum.Parameters.ToString
                    .Cell(RowNodeGrid.RowNameEnum.Parameters, col).Text = ""
                End If

                .Cell(RowNodeGrid.RowNameEnum.RowType, col).Text = rowNodeInfo.RowType.ToString
                .Cell(RowNodeGrid.RowNameEnum.Label, col).Text = rowNodeInfo.Label.ToString
                .Cell(RowNodeGrid.RowNameEnum.Description, col).Text = rowNodeInfo.Description.ToString
                .Cell(RowNodeGrid.RowNameEnum.Action, col).Text = rowNodeInfo.Action.ToString
                .Cell(RowNodeGrid.RowNameEnum.RecordName, col).Text = rowNodeInfo.RecordName.ToString
                .Cell(RowNodeGrid.RowNameEnum.Retry, col).Text = rowNodeInfo.Retry.ToString
                .Cell(RowNodeGrid.RowNameEnum.RetryInterval, col).Text = rowNodeInfo.RetryInterval.ToString
                .Cell(RowNodeGrid.RowNameEnum.ErrorCode, col).Text = rowNodeInfo.ErrorCode.ToString
                .Cell(RowNodeGrid.RowNameEnum.ErrorMessage, col).Text = rowNodeInfo.ErrorMessage.ToString
                .Cell(RowNodeGrid.RowNameEnum.Command, col).Text = rowNodeInfo.Command.ToString
                .Cell(RowNodeGrid.RowNameEnum.CommandType, col).Text = rowNodeInfo.CommandType.ToString
                .ResumeLayout(False)
                .PerformLayout()
            End With
        End Sub

        Public Shared Sub AfterCellChangedUpdateRowInfo(grd As FlexCell.Grid, row As Integer, rowNodeInfo As RowNode)
            Dim col As RowNodeGrid.ColNameEnum = ColNameEnum.ColValue
            ' Only the row number and the value column's text are passed, so which field a row
            ' maps to is decided inside UpdateRowInfoFromRow and must agree with RowNameEnum.
            rowNodeInfo.UpdateRowInfoFromRow(row, grd.Cell(row, col).Text)
        End Sub
    End Class
End Namespace
