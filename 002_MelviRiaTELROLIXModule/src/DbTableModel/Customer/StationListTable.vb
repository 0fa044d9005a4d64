' Gives the TBL_StationList table name and its thirteen column names, including LogTableName,
' BinPackage and BinPackageMd5; nothing here builds SQL, so the enum only supplies names.
Namespace DbTableModel.Customer
Public Class StationListTable
    Public Shared Property TableName As String = "TBL_StationList"

    Enum ColNamesEnum
        StationID
        ProjectID
        StationName
        StationType
        ArtworkOrder
        StationDesc
        LastUpdateDate
        LogTableName
        BinPackage
        BinPackageMd5
        PreviewImage
        Remark
        PacketName
    End Enum
End Class

End Namespace
