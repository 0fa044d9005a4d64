' Undo command that swaps a RowNode row's info string. Each Redo or Undo first saves the string
' currently at that row, then writes the stored one. This lets the command toggle back and forth
' any number of times with both sides kept current.
Namespace Station
Public Class RowNodeCommand
    Implements MelviRia.Undo.ICommand
    ReadOnly _row As Integer
    ReadOnly _rowNode As RowNode
    Private _undoString As String
    Private _redoString As String
    Public Sub New(rowNode As RowNode, row As Integer, redoString As String)
        _row = row
        _rowNode = rowNode
        _redoString = redoString
    End Sub
    Public Sub Redo() Implements Undo.ICommand.Redo
        _undoString = _rowNode.GetRowInfoFromRow(_row)
        _rowNode.UpdateRowInfoFromRow(_row, _redoString)
    End Sub

    Public Sub Undo() Implements Undo.ICommand.Undo
        _redoString = _rowNode.GetRowInfoFromRow(_row)
        _rowNode.UpdateRowInfoFromRow(_row, _undoString)
    End Sub

    Public Sub Execute() Implements Undo.ICommand.Execute
        Redo()
    End Sub
End Class
End Namespace
