' Names the test plan tips table, whose columns hold an ID and a column's name, type, description
' and value.
Namespace DbTableModel.Manage
    ''' <summary>
    ''' 测试计划提示表
    ''' </summary>
    Public Class TestPlanTipsTable
        Public Shared Property TableName As String = "TBL_TELROLIX_Manage_TestPlanTips"

        ''' <summary>
        ''' 字段名称
        ''' </summary>
        Public Enum ColNamesEnum
            ID
            ColName
            ColType
            ColDesc
            ColValue
        End Enum
    End Class
End Namespace
