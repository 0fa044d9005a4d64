' Gives the TBL_SnRules table name and its nine column names, including the Sn_Prefix, Sn_Start
' and Sn_End columns.
Namespace DbTableModel.Customer
Public Class SnRulesTable
    Public Shared Property TableName As String = "TBL_SnRules"

    Enum ColNamesEnum
        ID
        OrderID
        OrderInternalID
        ProductID
        StationIDs
        CreateTime
        Sn_Prefix
        Sn_Start
        Sn_End
    End Enum
End Class
End Namespace
