Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.Production

Namespace DbTableModel.Production
Public Class WorkCellTable
    ''' <summary>
    ''' Shared but not Const or ReadOnly, so any reassignment changes the name process-wide.
    ''' </summary>
    Public Shared TableName As String = "work_cell"

End Class
End Namespace
