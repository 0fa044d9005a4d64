Imports System.Text
Namespace Global.MelviRia.Database

''' <summary>
''' 数据库命令构建帮助类：生成查询、插入、更新、删除语句的文本，名称用 FiledPrefix/FiledSuffix 包围
''' </summary>
Public Class DbCmdHelper

    ''' <summary>
    ''' 名称前缀
    ''' </summary>
    Public Property FiledPrefix As Char = "`"c
    ''' <summary>
    ''' 名称后缀
    ''' </summary>
    Public Property FiledSuffix As Char = "`"c

    ''' <summary>
    ''' 按数据库类型创建命令帮助对象
    ''' </summary>
    Public Shared Function CreateCmdHelper(ByVal type As DbExecutor.DbTypeEnum) As DbCmdHelper
        ' Any type other than Sqlite or Mssql, including Mysql, falls to the MySQL helper.
        Select Case type
            Case DbExecutor.DbTypeEnum.Sqlite
                Return New SqliteCmdHelper
            Case DbExecutor.DbTypeEnum.Mssql
                Return New MssqlCmdHelper
            Case Else
                Return New MysqlCmdHelper
        End Select
    End Function

    ''' <summary>
    ''' 用前后缀包围名称
    ''' </summary>
    Private Function QuoteName(ByVal name As String) As String
        ' With the default backticks, "user" becomes `user`; subclasses can change the quote
        ' characters through FiledPrefix and FiledSuffix.
        Return $"{FiledPrefix}{name}{FiledSuffix}"
    End Function

    Private Function TableText(ByVal dbName As String, ByVal tableName As String) As String
        ' A null or empty dbName gives just the quoted table; otherwise the result is
        ' `db`.`table`.
        If String.IsNullOrEmpty(dbName) Then Return QuoteName(tableName)
        Return $"{QuoteName(dbName)}.{QuoteName(tableName)}"
    End Function

    Private Shared Function WhereText(ByVal condition As String) As String
        ' The condition is raw SQL inserted as given. Null, empty or whitespace-only input drops
        ' the where clause, so the statement applies to the whole table.
        If String.IsNullOrWhiteSpace(condition) Then Return String.Empty
        Return $" where {condition}"
    End Function

    Private Function ColumnsText(ByVal cols As IEnumerable(Of String)) As String
        ' Columns keep the enumeration order of cols.
        Return String.Join(",", cols.Select(Function(col) QuoteName(col)))
    End Function

    ''' <summary>
    ''' 值的文本：加单引号，内部单引号加倍
    ''' </summary>
    Protected Overridable Function ValueText(ByVal value As String) As String
        ' Nothing becomes the unquoted keyword Null, while an empty string becomes ''. O'Neil
        ' becomes 'O''Neil'.
        If value Is Nothing Then Return "Null"
        Return $"'{value.Replace("'", "''")}'"
    End Function

#Region "  查询  "
    ''' <summary>
    ''' 查询表结构信息
    ''' </summary>
    Public Overridable Function SearchTableInfo(ByVal tableName As String) As String
        ' Goes through ValueText, so a subclass that overrides it changes how the table name is
        ' quoted here too.
        Return $"select * from information_schema.tables where table_name = {ValueText(tableName)};"
    End Function

    ''' <summary>
    ''' 查询：cols 为已写好的列文本（如 count(*)）
    ''' </summary>
    Public Function Search(ByVal cols As String, ByVal tableName As String, ByVal condition As String) As String
        ' cols is inserted verbatim with no quoting, and no database prefix is added.
        Return $"select {cols} from {TableText(Nothing, tableName)}{WhereText(condition)};"
    End Function

    ''' <summary>
    ''' 查询：cols 为列名列表
    ''' </summary>
    Public Function Search(ByVal cols As IEnumerable(Of String), ByVal tableName As String, ByVal condition As String) As String
        Return Search(ColumnsText(cols), tableName, condition)
    End Function

    Public Function SearchAll(ByVal tableName As String, Optional ByVal condition As String = "") As String
        Return Search("*", tableName, condition)
    End Function

    Public Function DbSearch(ByVal dbName As String, ByVal cols As String, ByVal tableName As String, ByVal condition As String) As String
        Return $"select {cols} from {TableText(dbName, tableName)}{WhereText(condition)};"
    End Function

    Public Function DbSearch(ByVal dbName As String, ByVal cols As IEnumerable(Of String), ByVal tableName As String, ByVal condition As String) As String
        Return DbSearch(dbName, ColumnsText(cols), tableName, condition)
    End Function

    Public Function DbSearchAll(ByVal dbName As String, ByVal tableName As String, Optional ByVal condition As String = "") As String
        Return DbSearch(dbName, "*", tableName, condition)
    End Function
#End Region

#Region "  插入  "
    ''' <summary>
    ''' 插入：值加引号
    ''' </summary>
    Public Function Insert(ByVal tableName As String, ByVal values As Dictionary(Of String, String)) As String
        Return DbInsert(Nothing, tableName, values)
    End Function

    Public Function DbInsert(ByVal dbName As String, ByVal tableName As String, ByVal values As Dictionary(Of String, String)) As String
        ' Keys and Values enumerate the dictionary in the same order, so each column lines up with
        ' its value: {"a":"x","b":Nothing} gives insert into `t` (`a`,`b`) values ('x',Null);.
        Return $"insert into {TableText(dbName, tableName)} ({ColumnsText(values.Keys)}) values ({String.Join(",", values.Values.Select(AddressOf ValueText))});"
    End Function

    ''' <summary>
    ''' 参数化插入：字典的值为参数名（如 @P0），原样写入
    ''' </summary>
    Public Function InsertParam(ByVal tableName As String, ByVal params As Dictionary(Of String, String)) As String
        ' Values skip ValueText and are written as given, so they must already be parameter names
        ' or valid SQL.
        Return $"insert into {TableText(Nothing, tableName)} ({ColumnsText(params.Keys)}) values ({String.Join(",", params.Values)});"
    End Function

    ''' <summary>
    ''' 参数化插入：每列的参数名为 @列名
    ''' </summary>
    Public Function DbInsertParam(ByVal dbName As String, ByVal tableName As String, ByVal cols As List(Of String)) As String
        ' Parameters are named after the bare column, so cols {"id","name"} gives (`id`,`name`)
        ' values (@id,@name); the caller must bind parameters with exactly those names.
        Return $"insert into {TableText(dbName, tableName)} ({ColumnsText(cols)}) values ({String.Join(",", cols.Select(Function(col) $"@{col}"))});"
    End Function
#End Region

#Region "  更新  "
    Public Function Update(ByVal tableName As String, ByVal values As Dictionary(Of String, String), ByVal condition As String) As String
        Return DbUpdate(Nothing, tableName, values, condition)
    End Function

    Public Function DbUpdate(ByVal dbName As String, ByVal tableName As String, ByVal values As Dictionary(Of String, String), ByVal condition As String) As String
        ' Each pair becomes `col` = 'value', with values quoted through ValueText.
        Dim sets = values.Select(Function(kv) $"{QuoteName(kv.Key)} = {ValueText(kv.Value)}")
        Return $"update {TableText(dbName, tableName)} set {String.Join(",", sets)}{WhereText(condition)};"
    End Function

    ''' <summary>
    ''' 参数化更新：每列的参数名为 @列名
    ''' </summary>
    Public Function DbUpdateParam(ByVal dbName As String, ByVal tableName As String, ByVal cols As List(Of String), ByVal condition As String) As String
        Dim sets = cols.Select(Function(col) $"{QuoteName(col)} = @{col}")
        ' Set parameters use the same @column naming as DbInsertParam; the where condition is
        ' still raw text.
        Return $"update {TableText(dbName, tableName)} set {String.Join(",", sets)}{WhereText(condition)};"
    End Function
#End Region

#Region "  删除  "
    Public Function DeleteRows(ByVal tableName As String, ByVal condition As String) As String
        Return DbDeleteRows(Nothing, tableName, condition)
    End Function

    Public Function DbDeleteRows(ByVal dbName As String, ByVal tableName As String, ByVal condition As String) As String
        ' An empty condition produces a delete with no where clause, which removes every row.
        Return $"delete from {TableText(dbName, tableName)}{WhereText(condition)};"
    End Function

    Public Function DropTableWhenExists(ByVal tableName As String) As String
        ' The "if exists" form depends on the target dialect accepting it.
        Return $"drop table if exists {TableText(Nothing, tableName)};"
    End Function
#End Region

End Class
End Namespace
