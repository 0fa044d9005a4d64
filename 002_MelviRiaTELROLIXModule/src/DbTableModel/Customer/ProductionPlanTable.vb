' Gives the TBL_ProductionPlan table name and the eight column names of a plan row, OrderID and
' ProductionLineID among them.
Namespace DbTableModel.Customer
Public Class ProductionPlanTable
    Public Shared Property TableName As String = "TBL_ProductionPlan"

    Enum ColNamesEnum
        ID
        OrderID
        ProductionLineID
        ProductionNumber
        ProductionTime
        ActualOutput
        ObjectiveYield
        Remark
    End Enum
End Class
End Namespace
