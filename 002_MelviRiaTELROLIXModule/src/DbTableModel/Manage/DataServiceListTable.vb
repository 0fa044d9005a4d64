' Names the data service list table and its columns, covering the license, terminal identity and
' service activity fields, each spelled as its enum member.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 数据服务列表
    ''' </summary>
    Public Class DataServiceListTable
        ''' <summary>
        ''' Shared and writable; a new value applies to every later use.
        ''' </summary>
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_DataServiceList"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ServiceID
            LicenseID
            LicenseValidDateTime
            CompanyName
            TerminalOS
            TerminalType
            TerminalName
            TerminalAlias
            TerminalMAC
            ServiceVersion
            ServiceRegisterDateTime
            ServiceLastActiveDateTime
            ServiceValid
        End Enum
    End Class
End Namespace
