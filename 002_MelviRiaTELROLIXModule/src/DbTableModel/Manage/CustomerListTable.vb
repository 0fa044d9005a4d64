' Names the customer list table and its columns; each column name is the text of an enum member,
' such as CompanyName.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 客户名表
    ''' </summary>
    Public Class CustomerListTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_CustomerList"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            CompanyID
            CompanyName
            CreateTime
        End Enum
    End Class
End Namespace
