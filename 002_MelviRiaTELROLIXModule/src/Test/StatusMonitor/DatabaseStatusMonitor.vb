' Keeps the database sync state in a shared field, starting at Completed, and raises a shared
' event only when the value actually changes. The setter stores the new value before raising,
' passing it through the event args constructor with a null sender, so handlers can read it from
' either the args or the property.
Namespace Test.StatusMonitor
Public Class DatabaseStatusChangedEventArgs
    Inherits EventArgs
    Sub New(dbStatus As DatabaseStatusMonitor.DatabaseSyncStatusEnum)
        Status = dbStatus
    End Sub
    Public Property Status As DatabaseStatusMonitor.DatabaseSyncStatusEnum
End Class

Public Class DatabaseStatusMonitor
    Public Enum DatabaseSyncStatusEnum
        Completed
        Completing
        UnCompleted
    End Enum
    Private Shared _dbSyncStatus As DatabaseSyncStatusEnum = DatabaseSyncStatusEnum.Completed
    Public Shared Event DatabaseSyncStatusChanged(sender As Object, e As DatabaseStatusChangedEventArgs)
    Public Shared Property DatabaseSyncStatus As DatabaseSyncStatusEnum
        Get
            Return _dbSyncStatus
        End Get
        Set(value As DatabaseSyncStatusEnum)
            If _dbSyncStatus = value Then Exit Property
            _dbSyncStatus = value
            RaiseEvent DatabaseSyncStatusChanged(Nothing, New DatabaseStatusChangedEventArgs(_dbSyncStatus))
        End Set
    End Property
End Class
End Namespace
