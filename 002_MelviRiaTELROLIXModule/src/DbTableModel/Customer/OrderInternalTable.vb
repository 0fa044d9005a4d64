' Gives the TBL_OrderInternal table name, a shared settable property, and its six column names as
' enum members.
Namespace DbTableModel.Customer
Public Class OrderInternalTable
    Public Shared Property TableName As String = "TBL_OrderInternal"

    Enum ColNamesEnum
        ID
        OrderID
        InternalNo
        CreateTime
        ObjectiveYield
        ObjectiveYieldTotal
    End Enum
End Class
End Namespace
