' Gives the TBL_ProductionLine table name and its four column names as enum members.
Namespace DbTableModel.Customer
Public Class ProductionLineTable
    Public Shared Property TableName As String = "TBL_ProductionLine"

    Enum ColNamesEnum
        ID
        Name
        Description
        Remark
    End Enum
End Class
End Namespace
