' Names the software update table, whose columns hold each package's latest version, release date,
' binary, MD5 value and package name.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 软件升级表
    ''' </summary>
    Public Class SwUpdateTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_SwUpdate"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            SoftwareID
            SoftwareName
            LastVersion
            ReleaseDate
            BinPackage
            BinPackageMd5
            PackageName
        End Enum
    End Class
End Namespace
