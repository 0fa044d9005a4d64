' Configures the base helper with square brackets as the field prefix and suffix.
Namespace Global.MelviRia.Database
Public Class MssqlCmdHelper
    Inherits DbCmdHelper

    Public Sub New()
        MyBase.New()
        FiledSuffix = "]"c
        FiledPrefix = "["c
    End Sub

End Class
End Namespace
