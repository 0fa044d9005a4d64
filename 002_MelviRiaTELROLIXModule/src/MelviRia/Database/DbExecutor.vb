' Wraps one ADO.NET connection, one reusable command and one data adapter for MySQL, SQLite or SQL
' Server, with the provider chosen once in the constructor. The Execute methods all rewrite the
' same shared command's CommandText, so calls run one after another and each new query replaces
' the previous one. The expected order is: construct, Open, optionally BeginTransaction, run
' commands, Commit or Rollback, then Close or Dispose. Parameters can build up on the shared
' command through AddDbParameter. The overloads taking a DbParameterCollection clear existing
' parameters first and then copy the given ones in.
Imports System.Data.Common

Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Namespace Global.MelviRia.Database

''' <summary>
''' 数据库执行器
''' </summary>
''' <remarks></remarks>
Public Class DbExecutor
    Implements IDisposable

    ''' <summary>
    ''' 数据库类型
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum DbTypeEnum
        ''' <summary>
        ''' Explicit values fix the numbering, so a stored or configured integer keeps mapping to
        ''' the same provider.
        ''' </summary>
        Mysql = 0
        Sqlite = 1
        Mssql = 2
    End Enum

    ''' <summary>
    ''' 数据库连接字符串
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _connectionString As String
    ''' <summary>
    ''' 数据库类型
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _dbType As DbTypeEnum
    ''' <summary>
    ''' 数据库连接对象
    ''' </summary>
    ''' <remarks></remarks>
    Private _connection As DbConnection
    ''' <summary>
    ''' 数据库命令
    ''' </summary>
    ''' <remarks></remarks>
    Private _command As DbCommand
    ''' <summary>
    ''' 数据适配器
    ''' </summary>
    ''' <remarks></remarks>
    Private _dataAdapter As DbDataAdapter
    ''' <summary>
    ''' 数据库事务
    ''' </summary>
    ''' <remarks></remarks>
    Private _transaction As DbTransaction
    ''' <summary>
    ''' 命令帮助类
    ''' </summary>
    ''' <remarks></remarks>
    Private _commandHelper As DbCmdHelper

    ''' <summary>
    ''' 构造函数
    ''' </summary>
    ''' <param name="type">数据库类型</param>
    ''' <param name="connectionString">连接字符串</param>
    ''' <remarks></remarks>
    Sub New(ByVal type As DbTypeEnum, ByVal connectionString As String)
        ' The type is stored before InitByDbType, so DatabaseType reports it even when no provider
        ' branch matched.
        _dbType = type
        _connectionString = connectionString
        ' Provider objects are built here, but the connection string is only applied in Open, so
        ' construction does not contact the database.
        InitByDbType(_dbType)
    End Sub

#Region "  属性  "
    ''' <summary>
    ''' 初始化数据库类型支持对象
    ''' </summary>
    ''' <param name="type">数据库类型</param>
    ''' <remarks></remarks>
    Private Sub InitByDbType(ByVal type As DbTypeEnum)
        ' There is no Case Else: a value outside the three members leaves the connection, command,
        ' adapter and helper as Nothing, and Open then returns False.
        Select Case type
            Case DbTypeEnum.Mysql
                _connection = New MySqlConnection
                ' The shared command is created by the connection itself, so it is already bound
                ' to it; the Connection and Command properties expose these same instances.
                _command = _connection.CreateCommand
                ' AddWithKey makes Fill also load primary-key information into the table;
                ' ExecuteDataTable may switch this per call.
                _dataAdapter = New MySqlDataAdapter With {
                    .MissingSchemaAction = MissingSchemaAction.AddWithKey
                }
                ' The helper matches the provider; for example, MysqlCmdHelper uses backticks as
                ' its field prefix and suffix.
                _commandHelper = New MysqlCmdHelper
            Case DbTypeEnum.Sqlite
                _connection = New SQLiteConnection
                _command = _connection.CreateCommand
                _dataAdapter = New SQLiteDataAdapter With {
                    .MissingSchemaAction = MissingSchemaAction.AddWithKey
                }
                _commandHelper = New SqliteCmdHelper
            Case DbTypeEnum.Mssql
                _connection = New Data.SqlClient.SqlConnection
                _command = _connection.CreateCommand
                _dataAdapter = New Data.SqlClient.SqlDataAdapter With {
                    .MissingSchemaAction = MissingSchemaAction.AddWithKey
                }
                _commandHelper = New MssqlCmdHelper
        End Select
    End Sub

    ''' <summary>
    ''' 数据库类型
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DatabaseType As DbTypeEnum
        Get
            Return _dbType
        End Get
    End Property

    ''' <summary>
    ''' 数据库连接
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Connection As DbConnection
        Get
            ' This is the executor's own instance, so closing or disposing it through this
            ' property affects every later call.
            Return _connection
        End Get
    End Property

    ''' <summary>
    ''' 数据库命令
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Command As DbCommand
        Get
            ' Every Execute method uses this command, so changing its text or parameters here
            ' changes what the next call runs unless that call overwrites them.
            Return _command
        End Get
    End Property

    ''' <summary>
    ''' 获取命令帮助对象
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CmdHelper As DbCmdHelper
        Get
            Return _commandHelper
        End Get
    End Property
#End Region

#Region "  连接  "
    ''' <summary>
    ''' 打开数据库连接
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Open() As Boolean
        ' Returns False instead of throwing when no provider was created or no connection string
        ' was given; only a real open failure raises an exception.
        If _connection Is Nothing Then
            Return False
        End If
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return False
        End If
        Try
            ' The string is assigned on every Open, so the same executor can be reopened after
            ' Close.
            _connection.ConnectionString = _connectionString
            _connection.Open()
        Catch ex As Exception
            Throw
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 关闭数据库
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close()
        If _connection Is Nothing Then
            Return
        End If

        ' An already closed connection is left alone; any other state, such as Open or Broken,
        ' goes through Close.
        If _connection.State = ConnectionState.Closed Then
            Return
        End If

        _connection.Close()
    End Sub
#End Region

#Region "  命令  "
    ''' <summary>
    ''' 创建命令
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateCommand() As DbCommand
        ' Unlike Command, this returns a new command on the same connection, independent of the
        ' shared command's text and parameters, and without the transaction set by
        ' BeginTransaction.
        Return _connection.CreateCommand
    End Function

    ''' <summary>
    ''' 执行数据库命令（CUD）
    ''' </summary>
    ''' <param name="commandText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteNonQuery(ByVal commandText As String) As Integer
        Dim result As Integer
        Try
            ' Parameters already on the shared command are kept, so values added with
            ' AddDbParameter apply to this text; call ClearDbParameter first to drop parameters
            ' left from an earlier query.
            _command.CommandText = commandText
            result = _command.ExecuteNonQuery()
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 执行数据库命令（CUD）
    ''' </summary>
    ''' <param name="commandText"></param>
    ''' <param name="commandParams">命令参数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteNonQuery(ByVal commandText As String, ByVal commandParams As DbParameterCollection) As Integer
        Dim result As Integer
        Try
            _command.CommandText = commandText
            ' Clearing first means only the given parameters apply, discarding any added by
            ' AddDbParameter or by an earlier call.
            _command.Parameters.Clear()
            For Each parameter As DbParameter In commandParams
                _command.Parameters.Add(parameter)
            Next
            result = _command.ExecuteNonQuery()
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 执行数据库命令（R）
    ''' </summary>
    ''' <param name="commandText">命令</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteReader(ByVal commandText As String) As DbDataReader
        Dim result As DbDataReader
        Try
            _command.CommandText = commandText
            ' The reader stays open on the shared connection; the caller owns it and should close
            ' it before running further commands through this executor.
            result = _command.ExecuteReader()
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 执行数据库命令（R）
    ''' </summary>
    ''' <param name="commandText">命令</param>
    ''' <param name="commandParams">命令参数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteReader(ByVal commandText As String, ByVal commandParams As DbParameterCollection) As DbDataReader
        Dim result As DbDataReader
        Try
            _command.CommandText = commandText
            _command.Parameters.Clear()
            For Each parameter As DbParameter In commandParams
                _command.Parameters.Add(parameter)
            Next
            result = _command.ExecuteReader()
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 执行数据库命令（R）
    ''' </summary>
    ''' <param name="commandText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteScalar(ByVal commandText As String) As Object
        Dim result As Object
        Try
            _command.CommandText = commandText
            ' Returns the first column of the first row, or Nothing when the query yields no rows.
            result = _command.ExecuteScalar()
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 执行数据库命令（R）
    ''' </summary>
    ''' <param name="commandText"></param>
    ''' <param name="commandParams">命令参数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteScalar(ByVal commandText As String, ByVal commandParams As DbParameterCollection) As Object
        Dim result As Object
        Try
            _command.CommandText = commandText
            _command.Parameters.Clear()
            For Each parameter As DbParameter In commandParams
                _command.Parameters.Add(parameter)
            Next
            result = _command.ExecuteScalar()
        Catch ex As Exception
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 执行数据库命令（R）
    ''' </summary>
    ''' <param name="commandText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteDataTable(ByVal commandText As String, Optional ByVal withKey As Boolean = True) As DataTable
        Dim dataTable = New DataTable()
        Try
            _command.CommandText = commandText
            ' The key mode is written into the shared adapter and stays in effect for later calls,
            ' including the parameter overload, which never sets it.
            If withKey Then
                _dataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Else
                _dataAdapter.MissingSchemaAction = MissingSchemaAction.Add
            End If
            _dataAdapter.SelectCommand = _command
            ' Fill opens and closes the connection itself if it is closed, and leaves an already
            ' open connection open.
            _dataAdapter.Fill(dataTable)
        Catch ex As Exception
        End Try
        Return dataTable
    End Function

    ''' <summary>
    ''' 执行数据库命令（R）
    ''' </summary>
    ''' <param name="commandText"></param>
    ''' <param name="commandParams">命令参数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteDataTable(ByVal commandText As String, ByVal commandParams As DbParameterCollection) As DataTable
        Dim dataTable = New DataTable()
        Try
            _command.CommandText = commandText
            _command.Parameters.Clear()
            For Each parameter As DbParameter In commandParams
                _command.Parameters.Add(parameter)
            Next
            ' Uses whatever MissingSchemaAction the adapter last had: AddWithKey from
            ' construction, unless an earlier call with withKey False switched it to Add.
            _dataAdapter.SelectCommand = _command
            _dataAdapter.Fill(dataTable)
        Catch ex As Exception
            Throw
        End Try
        Return dataTable
    End Function
#End Region

#Region "  事务  "
    ''' <summary>
    ''' 开始事务
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BeginTransaction() As DbTransaction
        ' Requires an open connection. The shared command is enlisted, so Execute calls run inside
        ' the transaction, while commands from CreateCommand are not.
        _transaction = _connection.BeginTransaction()
        _command.Transaction = _transaction
        Return _transaction
    End Function

    ''' <summary>
    ''' 提交事务
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CommitTransaction()
        Try
            ' Only valid after BeginTransaction, because _transaction starts as Nothing and is
            ' assigned only there.
            _transaction.Commit()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 回滚事务
    ''' </summary>
    Public Sub RollbackTransaction()
        Try
            ' Has the same precondition as CommitTransaction; exceptions from the provider
            ' propagate unchanged.
            _transaction.Rollback()
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "  DbParameter  "
    ''' <summary>
    ''' 生成一个数据库参数
    ''' </summary>
    ''' <param name="type">参数类型</param>
    ''' <param name="parameterName">参数名</param>
    ''' <param name="value">值</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateDbParameter(ByVal type As DbType, ByVal parameterName As String, ByVal value As Object) As DbParameter
        ' Creates a provider-specific parameter from the shared command without attaching it, so
        ' it can go into a collection passed to the parameter overloads.
        Dim param As DbParameter = _command.CreateParameter
        param.DbType = type
        param.ParameterName = parameterName
        param.Value = value
        Return param
    End Function

    ''' <summary>
    ''' 添加数据库参数
    ''' </summary>
    ''' <param name="type">参数类型</param>
    ''' <param name="parameterName">参数名</param>
    ''' <param name="value">值</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddDbParameter(ByVal type As DbType, ByVal parameterName As String, ByVal value As Object) As DbParameter
        Dim param As DbParameter = _command.CreateParameter
        param.DbType = type
        param.ParameterName = parameterName
        param.Value = value
        ' The parameter is attached to the shared command, so it applies to later Execute calls
        ' without a collection argument and stays until cleared.
        _command.Parameters.Add(param)
        Return param
    End Function

    ''' <summary>
    ''' 清空数据库参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearDbParameter()
        _command.Parameters.Clear()
    End Sub
#End Region

#Region " IDisposable 成员 "
    ''' <summary>
    ''' 释放资源
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _connection IsNot Nothing Then
            ' The connection is closed before it is disposed; the command and adapter are then
            ' disposed too, so the executor cannot be used afterwards.
            If _connection.State = ConnectionState.Open Then _connection.Close()
            _connection.Dispose()
        End If
        If _command IsNot Nothing Then _command.Dispose()
        If _dataAdapter IsNot Nothing Then _dataAdapter.Dispose()

        GC.Collect()
    End Sub
#End Region
End Class
End Namespace
