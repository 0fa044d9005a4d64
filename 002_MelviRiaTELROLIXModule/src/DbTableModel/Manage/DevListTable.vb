' Names the device list table and its columns, recording identity, MAC, first login, last online
' date, online status and validity per device.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 设备列表
    ''' </summary>
    Public Class DevListTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_DevList"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            DevID
            DevName
            DevType
            MAC
            FirstLoginDate
            LastOnlineDate
            OnlineStatus
            Valid
        End Enum
    End Class
End Namespace
