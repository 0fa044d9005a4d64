' Undo command for structural edits on a RowNode tree. The change type decides which parent or
' node method Redo calls, and Undo calls the inverse. Execute only runs Redo. For additions and
' removals the row index is recorded during Redo, so Undo can put the node back at the same
' position or remove it from there.
Namespace Station
Public Class RowNodeCommand2
    Implements MelviRia.Undo.ICommand

    Private _parentNode As RowNode
    Private _rowNode As RowNode
    Private _index As Integer
    Private _type As ChangeType
    ''' <summary>
    ''' index is read as given only for Insert; the Add and removal types overwrite it during Redo.
    ''' </summary>
    Public Sub New(parentNode As RowNode, rowNode As RowNode, type As ChangeType, Optional index As Integer = 0)
        _parentNode = parentNode
        _rowNode = rowNode
        _index = index
        _type = type
    End Sub
    Public Enum ChangeType
        Add
        Remove
        Insert
        RemoveChildAt
        RemoveChildNode
        MoveUp
        MoveDown
        MoveLeft
        MoveRight
        TextChanged
    End Enum
    Public Sub Execute() Implements Undo.ICommand.Execute
        Redo()
    End Sub

    Public Sub Redo() Implements Undo.ICommand.Redo
        Select Case _type
            Case ChangeType.Add
                _parentNode.AddNode(_rowNode)
                ' Recorded after AddNode, so it is the row position the node actually took.
                _index = _rowNode.RowIndex
            Case ChangeType.Insert
                _parentNode.InsertNode(_index, _rowNode)
            Case ChangeType.Remove
                ' Captured before removal, while RowIndex still reports the node's place, so Undo
                ' can reinsert it there. For example, removing the node at row 2 stores 2, and
                ' Undo then calls InsertNode(2, node).
                _index = _rowNode.RowIndex
                _parentNode.RemoveChildNode(_rowNode)
            Case ChangeType.RemoveChildAt
                _index = _rowNode.RowIndex
                _parentNode.RemoveChildAt(_index)
            Case ChangeType.RemoveChildNode
                _index = _rowNode.RowIndex
                _parentNode.RemoveChildNode(_rowNode)
            Case ChangeType.MoveUp
                _rowNode.MoveUp()
            Case ChangeType.MoveDown
                _rowNode.MoveDown()
            Case ChangeType.MoveLeft
                _rowNode.MoveLeft()
            Case ChangeType.MoveRight
                _rowNode.MoveRight()
            Case ChangeType.TextChanged
        End Select

    End Sub
    Public Sub Undo() Implements Undo.ICommand.Undo
        Select Case _type
            Case ChangeType.Add
                _parentNode.RemoveChildNode(_rowNode)
            Case ChangeType.Insert
                _parentNode.RemoveChildAt(_index)
            Case ChangeType.Remove
                _parentNode.InsertNode(_index, _rowNode)
            Case ChangeType.RemoveChildAt
                _parentNode.InsertNode(_index, _rowNode)
            Case ChangeType.RemoveChildNode
                _parentNode.InsertNode(_index, _rowNode)
            ' Each move is reversed by the opposite one; MoveUp is undone with MoveDown, and
            ' MoveLeft with MoveRight.
            Case ChangeType.MoveUp
                _rowNode.MoveDown()
            Case ChangeType.MoveDown
                _rowNode.MoveUp()
            Case ChangeType.MoveLeft
                _rowNode.MoveRight()
            Case ChangeType.MoveRight
                _rowNode.MoveLeft()
            Case ChangeType.TextChanged
        End Select
    End Sub

End Class
End Namespace
