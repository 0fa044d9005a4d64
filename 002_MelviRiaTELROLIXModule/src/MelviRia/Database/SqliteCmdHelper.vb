Imports System.Text
Namespace Global.MelviRia.Database

''' <summary>
''' SQLite command helper; identifiers are quoted with square brackets.
''' </summary>
Public Class SqliteCmdHelper
    Inherits DbCmdHelper

    Public Sub New()
        MyBase.New()
        FiledSuffix = "]"c
        FiledPrefix = "["c
    End Sub

    Public Overrides Function SearchTableInfo(ByVal tableName As String) As String
        ' Single quotes are doubled so the name stays one literal, e.g. a'b becomes 'a''b'.
        Return String.Format("select * from sqlite_master where tbl_name = '{0}';", Replace(tableName, "'", "''"))
    End Function

End Class

''' <summary>
''' Describes one SQLite column, turned into a column definition by ToAddColString.
''' </summary>
Public Class SqliteDataParam

    Public Enum DataTypeEnum
        'Sqlite 数据类型及大小
        'Null        0 byte
        'Integer     1，2，3，4，6，8 bytes
        'Real        8 bytes
        'Text        根据编码，1，2，3，4个byte
        'Blob        不同类型，大小不同

        Varchar
        Nchar
        Blob
        Bit
        Datetime
        [Decimal]
        Real
        UniqueIdentifier
        Int
        [Integer]
        TinyInt
        [Single]
        Nvarchar
        SmallInt
        SmallUint
        Uint
        UnsignedInteger
    End Enum

    ''' <summary>
    ''' 列名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property ColumnName As String
    ''' <summary>
    ''' 值
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Value As String
    ''' <summary>
    ''' 默认值
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DefaultValue As String
    ''' <summary>
    ''' 数据类型
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DataType As DataTypeEnum
    ''' <summary>
    ''' 数据类型长度
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DataTypeLength As Integer
    ''' <summary>
    ''' 可否为空
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsNull As Boolean = True
    ''' <summary>
    ''' 是自增列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsAutoIncrement As Boolean
    ''' <summary>
    ''' 是主键列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsPrimaryKey As Boolean
    ''' <summary>
    ''' 唯一约束
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsUnique As Boolean

    ''' <summary>
    ''' Example: ColumnName "name", DataType Nvarchar, length 20, IsNull True gives "`name`
    ''' Nvarchar(20)  Default Null".
    ''' </summary>
    Public Function ToAddColString() As String
        Dim builder As New StringBuilder
        ' SQLite also accepts backticks around identifiers.
        builder.Append(String.Format("`{0}`", ColumnName))
        Select Case DataType
            Case DataTypeEnum.Varchar, DataTypeEnum.Nchar, DataTypeEnum.Nvarchar
                builder.Append(String.Format(" {0}({1}) ", DataType, DataTypeLength))
            Case DataTypeEnum.Int, DataTypeEnum.[Integer]
                builder.Append(String.Format(" {0}", IIf(IsAutoIncrement AndAlso IsPrimaryKey, "Integer", DataType)))
            Case Else
                builder.Append(String.Format(" {0}", DataType))
        End Select
        builder.Append(IIf(IsNull, " Default Null", " Not Null"))
        If IsPrimaryKey Then builder.Append(" PRIMARY KEY")
        ' Added after PRIMARY KEY, only for an Int or Integer key column written as Integer,
        ' when IsAutoIncrement is set.
        If IsAutoIncrement AndAlso IsPrimaryKey AndAlso (DataType = DataTypeEnum.Int OrElse DataType = DataTypeEnum.[Integer]) Then builder.Append(" AUTOINCREMENT")
        Return builder.ToString()
    End Function

End Class
End Namespace
