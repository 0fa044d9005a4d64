' Loads command definitions into a two-level lookup, from command type to command name to
' StationPlanCommand. The source is either a given table or the database command list table. The
' getters read that lookup by type, by type and position, or by type and name, and return empty
' results or Nothing when the type or name is unknown. InitCommandHelper must run before any
' getter returns data, and each call discards whatever was loaded before.
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.DbTableModel
Imports MelviRia.TELROLIXModule.Station

Namespace Station
Public Class StationPlanCommandHelpers
    ''' <summary>
    ''' The outer key is the command type and the inner key is the command name; only
    ''' InitCommandHelper fills it.
    ''' </summary>
    ReadOnly _command As New Dictionary(Of String, Dictionary(Of String, StationPlanCommand))
    ''' <summary>
    ''' 获取命令大类
    ''' </summary>
    ''' <returns></returns>
    Public Function GetCommandTypes() As String()
        Return _command.Keys.ToArray()
    End Function
    ''' <summary>
    ''' 获取大类下所有命令名称
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    Public Function GetCommandNames(type As String) As String()
        If _command.ContainsKey(type) Then
            Return _command(type).Keys.ToArray()
        Else
            Return {}
        End If
    End Function
    ''' <summary>
    ''' 获取大类下命令个数
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    Public Function GetCommandCount(type As String) As Integer
        If _command.ContainsKey(type) Then
            Return _command(type).Count
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' 获取指定大类,指定序号下的命令
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="index"></param>
    ''' <returns>未找到会返回Nothing</returns>
    Public Function GetCommand(type As String, index As Integer) As StationPlanCommand
        Dim cmd As StationPlanCommand = Nothing
        Try
            ' An unknown type gives a count of 0, so every index fails this check and Nothing is
            ' returned. A negative index passes the check and makes ElementAt throw; the Catch
            ' logs that to the console and Nothing is returned.
            If index < GetCommandCount(type) Then
                cmd = _command(type).Values.ElementAt(index)
            End If
        Catch ex As Exception
            Console.WriteLine($"未查询到 type：{type} index{index} 命令存在！")
        End Try


        Return cmd
    End Function
    ''' <summary>
    ''' 获取指令大类及名称获取StationPlanCommand
    ''' </summary>
    ''' <param name="type"></param>
    ''' <param name="name"></param>
    ''' <returns></returns>
    Public Function GetCommand(type As String, name As String) As StationPlanCommand
        Dim cmd As StationPlanCommand = Nothing
        If _command.ContainsKey(type) AndAlso _command(type).ContainsKey(name) Then
            cmd = _command(type)(name)
        End If
        Return cmd
    End Function
    Private Function SearchCommand(type As DbExecutor.DbTypeEnum, connString As String) As DataTable
        Using dbExecuter As New DbExecutor(type, connString)
            dbExecuter.Open()
            Dim cmdTableName = Manage.TelrolixCmdListTable.TableName

            Return dbExecuter.ExecuteDataTable(dbExecuter.CmdHelper.SearchAll(cmdTableName, ""))
        End Using
    End Function


    Public Sub InitCommandHelper(dtCommand As DataTable)
        _command.Clear()
        For rowIndex As Integer = 0 To dtCommand.Rows.Count - 1
            Dim cmd As New StationPlanCommand()
            cmd.InitCommand(dtCommand.Rows(rowIndex))
            ' The first row seen for a type creates that type's inner dictionary.
            If Not _command.ContainsKey(cmd.CommandType) Then
                _command.Add(cmd.CommandType, New Dictionary(Of String, StationPlanCommand))
            End If
            ' A repeated name within one type makes Dictionary.Add throw, which stops the load
            ' with the earlier rows already stored.
            _command(cmd.CommandType).Add(cmd.CommandName, cmd)
        Next
    End Sub
    Public Sub InitCommandHelper(type As DbExecutor.DbTypeEnum, connString As String)
        ' Queries the command table using the given provider type and connection string, then
        ' builds the lookup from the result.
        Dim dt = SearchCommand(type, connString)
        InitCommandHelper(dt)
    End Sub


End Class
End Namespace
