' Gives the TBL_Project table name and its eight column names, from ProjectID through Price, as
' enum members.
Namespace DbTableModel.Customer
Public Class ProjectTable
    Public Shared Property TableName As String = "TBL_Project"

    Public Enum ColNamesEnum
        ProjectID
        ProjectName
        Description
        UserID
        CreateTime
        Remark
        PreviewImage
        Price
    End Enum

End Class
End Namespace
