' Records whether the station is unedited, changed or saved, in one shared field starting at None.
' Assigning a different value updates the field and then raises StationEditStatusChanged with a
' null sender; assigning the same value raises nothing, so a second Changed while already Changed
' is not announced.
Namespace Test.StatusMonitor
Public Class StationEditStatusChangedEventArgs
    Inherits EventArgs
    Public Property Status As StationEditStatusMonitor.StationEditStatusEnum
End Class

Public Class StationEditStatusMonitor

    Public Enum StationEditStatusEnum
        None
        Changed
        Saved
    End Enum
    Private Shared _stationEditStatus As StationEditStatusEnum = StationEditStatusEnum.None
    Public Shared Event StationEditStatusChanged(sender As Object, e As StationEditStatusChangedEventArgs)
    Public Shared Property StationEditStatus As StationEditStatusEnum
        Get
            Return _stationEditStatus
        End Get
        Set(value As StationEditStatusEnum)
            If _stationEditStatus = value Then Exit Property
            _stationEditStatus = value
            RaiseEvent StationEditStatusChanged(Nothing, New StationEditStatusChangedEventArgs With {.Status = _stationEditStatus})
        End Set
    End Property

End Class
End Namespace
