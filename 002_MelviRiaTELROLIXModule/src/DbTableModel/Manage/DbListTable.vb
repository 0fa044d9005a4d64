' Names the database list table and its three columns: an identifier, a name and a description,
' each spelled as its enum member.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 数据库表
    ''' </summary>
    Public Class DbListTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_DBList"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            DatabaseID
            DatabaseName
            DatabaseDesc
        End Enum


    End Class
End Namespace
