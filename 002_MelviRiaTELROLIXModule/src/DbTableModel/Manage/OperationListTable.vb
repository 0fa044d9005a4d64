' Names the operation list table, whose columns give each operation an ID, name, description and
' level.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 操作表格
    ''' </summary>
    Public Class OperationListTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_OperationList"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            OperationID
            OperationName
            OperationDesc
            OperationLevel
        End Enum
    End Class
End Namespace
