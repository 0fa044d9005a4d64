' Gives the TBL_Log table name and its four column names as enum members.
Namespace DbTableModel.Customer
Public Class LogTable
    Public Shared Property TableName As String = "TBL_Log"

    Enum ColNamesEnum
        ID
        UserID
        DateTime
        Operation
    End Enum
End Class
End Namespace
