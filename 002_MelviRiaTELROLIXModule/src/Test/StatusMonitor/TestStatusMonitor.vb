' Holds the overall test state in a shared field, starting at WaitForTest, and raises
' TestStatusChanged only on a real change. The new value is stored before the event fires with a
' null sender, so handlers reading TestStatus see it.
Namespace Test.StatusMonitor
Public Class TestStatusChangedEventArgs
    Inherits EventArgs
    Public Property Status As TestStatusMonitor.TestStatusEnum
End Class

Public Class TestStatusMonitor
    Public Enum TestStatusEnum
        WaitForTest
        Testing
        TestPass
        TestFail
        DeviceError
    End Enum
    Private Shared _testStatus As TestStatusEnum = TestStatusEnum.WaitForTest
    Public Shared Event TestStatusChanged(sender As Object, e As TestStatusChangedEventArgs)
    Public Shared Property TestStatus As TestStatusEnum
        Get
            Return _testStatus
        End Get
        Set(value As TestStatusEnum)
            If _testStatus = value Then Exit Property
            _testStatus = value
            RaiseEvent TestStatusChanged(Nothing, New TestStatusChangedEventArgs With {.Status = _testStatus})
        End Set
    End Property

End Class
End Namespace
