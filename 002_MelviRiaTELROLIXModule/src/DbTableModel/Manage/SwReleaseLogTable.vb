' Defines only the column names for the software release log; unlike the other table classes, it
' declares no table name.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 发布记录表
    ''' </summary>
    Public Class SwReleaseLogTable
        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            SoftwareName
            ReleaseVersion
            ReleaseDate
            UserID
            Remark
        End Enum
    End Class
End Namespace
