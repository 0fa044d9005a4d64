' Names the device log table and its columns.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 设备日志表
    ''' </summary>
    Public Class DevLogTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_DevLog"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            DevID
            ''' <summary>
            ''' The brackets only escape the identifier; the member's text, and so the column name,
            ''' is DateTime.
            ''' </summary>
            [DateTime]
            Public_IP
            Private_IP
            LicFileName
            AppName
            AppVersion
            TestPlan
            UserID
            Operation
        End Enum
    End Class
End Namespace
