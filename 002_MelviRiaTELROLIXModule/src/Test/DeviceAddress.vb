' Holds fixed two-character address strings; LocalAddress always returns the window address.
Namespace Test
Public Class DeviceAddress
    Public Shared ReadOnly WindowAddress As String = "00"
    Public Shared ReadOnly TelrolixHw03Address As String = "01"
    Public Shared Function LocalAddress() As String
        LocalAddress = WindowAddress
    End Function
End Class

End Namespace
