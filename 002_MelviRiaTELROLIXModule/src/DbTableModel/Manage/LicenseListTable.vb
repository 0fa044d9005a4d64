' Names the license list table, whose columns record each license with its company, release date,
' validity date and remark.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' License 授权文件清单
    ''' </summary>
    Public Class LicenseListTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_LicenseList"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            LicenseID
            CompanyName
            ReleaseDate
            ValidDateTime
            Remark
        End Enum
    End Class
End Namespace
