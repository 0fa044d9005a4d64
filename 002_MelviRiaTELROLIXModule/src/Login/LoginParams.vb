' Process-wide login switches shared by all code; the login form is shown by default.
Namespace Login
Public Class LoginParams
    Public Shared IsRecordPassWord As Boolean
    Public Shared IsAutoLogin As Boolean
    Public Shared IsShowLoginForm As Boolean = True
End Class

End Namespace
