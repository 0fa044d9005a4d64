' Names the user permission table, which links a user to a database ID through three access
' columns: full, read-write and read-only.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 用户操作权限
    ''' </summary>
    Public Class UserOperationAuthTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_UserAuth_Operation"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            UserID
            DatabaseID
            FullAccess
            ReadWriteAccess
            ReadOnlyAccess
        End Enum
    End Class
End Namespace
