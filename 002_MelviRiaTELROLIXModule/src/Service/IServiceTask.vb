' Lifecycle contract for a background task: start, stop, restart, and a string-keyed parameter set
' that can be set and read back.
Namespace Service
Public Interface IServiceTask
                Sub Start()
                Sub [Stop]()
                Sub Restart()
                Sub SetParams(params As Dictionary(Of String, String))
                Function GetParams() As Dictionary(Of String, String)
            End Interface
End Namespace
