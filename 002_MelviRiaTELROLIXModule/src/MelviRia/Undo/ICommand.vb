' Contract for an undoable operation: Execute runs it, Undo reverses it, and Redo repeats it.
Imports MelviRia.TELROLIXModule
Namespace Global.MelviRia.Undo
Public Interface ICommand
                Sub Execute()
                Sub Redo()
                Sub Undo()
            End Interface
End Namespace
