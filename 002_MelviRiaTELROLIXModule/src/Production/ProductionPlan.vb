Imports System.Data.Common
Imports MelviRia.Database

Namespace Production
''' <summary>
''' Has no members, so instances carry no state and offer only inherited Object behaviour.
''' </summary>
Public Class ProductionPlan

End Class
End Namespace
