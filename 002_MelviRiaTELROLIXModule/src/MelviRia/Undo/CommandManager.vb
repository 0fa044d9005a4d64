' Tracks executed commands on two stacks: Undo pops the newest undo entry, reverts it and moves it
' to the redo stack, and Redo moves it back.
Imports MelviRia.TELROLIXModule
Namespace Global.MelviRia.Undo
Public Class CommandManager
    Protected Property UndoCommands As New Stack(Of ICommand)
    Protected Property RedoCommands As New Stack(Of ICommand)

    Public Sub RunCommand(command As ICommand)
        command.Execute()
        AddUndoCommand(command)
    End Sub
    ''' <summary>
    ''' Pushes without executing, and any new command discards pending redos so that history stays
    ''' linear.
    ''' </summary>
    Public Sub AddUndoCommand(command As ICommand)
        UndoCommands.Push(command)
        If RedoCommands.Count > 0 Then
            ClearRedoCommands()
        End If
    End Sub
    Public Sub ClearUndoCommands()
        UndoCommands.Clear()
    End Sub
    Public Sub ClearRedoCommands()
        RedoCommands.Clear()
    End Sub
    Public Sub ClearCommands()
        ClearUndoCommands()
        ClearRedoCommands()
    End Sub
    Public Sub Undo()
        ' Calling this on an empty stack does nothing.
        If UndoCommands.Count > 0 Then
            Dim command = UndoCommands.Pop()
            command.Undo()
            RedoCommands.Push(command)
        End If
    End Sub
    Public Sub Redo()
        If RedoCommands.Count > 0 Then
            Dim command = RedoCommands.Pop()
            ' Uses the command's own Redo rather than Execute to reapply it.
            command.Redo()
            UndoCommands.Push(command)
        End If
    End Sub

End Class

End Namespace
