Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.Production

Namespace DbTableModel.Production
Public Class WorkshopTable
    ''' <summary>
    ''' Stored name has an underscore, unlike the class name; it is also reassignable, shared state.
    ''' </summary>
    Public Shared TableName As String = "work_shop"

End Class
End Namespace
