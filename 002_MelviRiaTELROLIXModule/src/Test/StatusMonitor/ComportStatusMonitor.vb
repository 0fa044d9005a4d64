' Tracks serial-port connection state in one shared field, starting at UnConnected, and announces
' changes through a shared event. Setting ComportStatus to its current value does nothing; any
' other value is stored first and then raised with a null sender, so handlers reading
' ComportStatus see the new state.
Namespace Test.StatusMonitor
Public Class ComportStatusChangedEventArgs
    Inherits EventArgs
    Public Property Status As ComportStatusMonitor.ComPortConnectStatusEnum
End Class

Public Class ComportStatusMonitor
    Public Enum ComPortConnectStatusEnum
        Connected
        Connecting
        UnConnected
    End Enum
    Private Shared _comportStatus As ComPortConnectStatusEnum = ComPortConnectStatusEnum.UnConnected
    Public Shared Event ComportStatusChanged(sender As Object, e As ComportStatusChangedEventArgs)
    Public Shared Property ComportStatus As ComPortConnectStatusEnum
        Get
            Return _comportStatus
        End Get
        Set(value As ComPortConnectStatusEnum)
            If _comportStatus = value Then Exit Property
            _comportStatus = value
            RaiseEvent ComportStatusChanged(Nothing, New ComportStatusChangedEventArgs With {.Status = _comportStatus})
        End Set
    End Property
End Class
End Namespace
