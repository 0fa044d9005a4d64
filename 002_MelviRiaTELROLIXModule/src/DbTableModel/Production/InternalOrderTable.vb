' Holds the database table name under which internal order records are stored.
Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.Production


Namespace DbTableModel.Production
Public Class InternalOrderTable
    Public Shared TableName As String = "internal_order"


End Class
End Namespace
