Namespace Test.StatusMonitor
Public Class TelrolixKeyDownEventArgs
    Inherits EventArgs
    Public Property KeyValue As TelrolixKeyValueMonitor.TelrolixKeyValueEnum
End Class

Public Class TelrolixKeyValueMonitor
    Public Enum TelrolixKeyValueEnum
        None
        Start
        Yes
        No
    End Enum
    Private Shared _telrolixKeyValue As TelrolixKeyValueEnum = TelrolixKeyValueEnum.None
    Public Shared Event TelrolixKeyDown(sender As Object, e As TelrolixKeyDownEventArgs)
    Public Shared Property TelrolixKeyValue As TelrolixKeyValueEnum
        Get
            Return _telrolixKeyValue
        End Get
        Set(value As TelrolixKeyValueEnum)
            ' There is no equality check, so pressing the same key twice raises TelrolixKeyDown each
            ' time. Setting None only clears the stored value.
            _telrolixKeyValue = value
            If value <> TelrolixKeyValueEnum.None Then RaiseEvent TelrolixKeyDown(Nothing, New TelrolixKeyDownEventArgs With {.KeyValue = _telrolixKeyValue})
        End Set
    End Property
End Class
End Namespace
