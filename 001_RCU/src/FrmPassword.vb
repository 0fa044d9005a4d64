Imports System.Data.Common

''' <summary>
''' 删除密码：删除红外数据库中的记录前询问（FrmInfraredFunction.ExecuteDelete）
''' </summary>
Public Class FrmPassword

    ''' <summary>
    ''' True when the password typed is the password of the remote database connection
    ''' (RCUModule.ConnSQLString), the only password the program holds. A connection without a
    ''' password lets no delete pass.
    ''' </summary>
    Public Function IsDelete() As Boolean
        Dim builder As New DbConnectionStringBuilder With {.ConnectionString = ConnSQLString()}
        Dim password As Object = Nothing
        If Not builder.TryGetValue("Pwd", password) Then
            builder.TryGetValue("Password", password)
        End If
        Return Not String.IsNullOrEmpty(CStr(password)) AndAlso TxtPassword.Text = CStr(password)
    End Function

End Class
