' Names the operation log table: a row ID, the acting user, the time and the operation.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 操作日志记录
    ''' </summary>
    Public Class LogTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_Log"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            UserID
            [DateTime]
            Operation
        End Enum
    End Class
End Namespace
