' Gives the TBL_FlowCtr table name and its column names as enum members.
Namespace DbTableModel.Customer
Public Class FlowCtrTable
    Public Shared Property TableName As String = "TBL_FlowCtr"

    Enum ColNamesEnum
        ID
        ProjectID
        DUT_SN
        ProcessRecord
    End Enum
End Class
End Namespace
