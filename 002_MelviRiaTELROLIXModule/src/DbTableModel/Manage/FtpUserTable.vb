' Names the FTP user table, with an ID column and the FtpService, FtpPort, FtpUser and FtpPassword
' columns.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' FTP 用户列表
    ''' </summary>
    Public Class FtpUserTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_FtpList"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            FtpService
            FtpPort
            FtpUser
            FtpPassword
        End Enum
    End Class
End Namespace
