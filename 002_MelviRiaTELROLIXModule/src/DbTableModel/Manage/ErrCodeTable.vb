' Names the error code table, whose columns pair each code with a message and a colour.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 错误代码
    ''' </summary>
    Public Class ErrCodeTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_ErrCode"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ErrCode
            ErrMsg
            ErrColor
        End Enum
    End Class
End Namespace
