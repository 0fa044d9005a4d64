' Names the user table and lists its columns as an enum; unlike the command table, TableName here
' is settable.
Namespace DbTableModel
    Public Class UserListTable

        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_User"

        Public Enum ColNamesEnum
            UserID
            UserName
            Password
            CompanyID
            CreateTime '注册时间
            Mobile
            WeiXin
            Email
            IsValid
        End Enum

    End Class

End Namespace
