' Gives the TBL_Orders table name, a shared settable property, and its ten column names as enum
' members.
Namespace DbTableModel.Customer
Public Class OrdersTable
    Public Shared Property TableName As String = "TBL_Orders"

    Enum ColNamesEnum
        OrderID
        CompanyID
        ProductID
        OrderNo
        OrderCount
        DeliveryTime
        CreateTime
        CostPrice
        TransactPrice
        OrderStatus
    End Enum
End Class
End Namespace
