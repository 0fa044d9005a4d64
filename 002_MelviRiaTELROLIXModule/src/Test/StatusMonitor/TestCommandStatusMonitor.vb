' Holds the current command send/receive stage as a shared property, defaulting to None, with no
' change event.
Namespace Test.StatusMonitor
Public Class TestCommandStatusMonitor
    Public Enum TestCommandStatusEnum
        None
        WaitingToSend
        SendingFailure
        WaitingToReceive
        ReceiveTimeout
        ReceiveCompleted
    End Enum
    Public Shared Property TestCommandStatus As TestCommandStatusEnum
End Class
End Namespace
