' Holds the database table name under which customer order records are stored.
Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.Production

Namespace DbTableModel.Production
Public Class CustomerOrderTable
    Public Shared TableName As String = "customer_order"


End Class
End Namespace
