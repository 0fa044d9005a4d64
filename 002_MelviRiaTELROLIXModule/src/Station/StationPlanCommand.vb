' Holds one command of a station plan, filled from a data row of the command list table.
' InitCommand copies the fixed header columns first. It then reads one group of numbered parameter
' columns for each declared parameter into Params. The constructor creates Params, so InitCommand
' can rely on it.
Imports MelviRia.TELROLIXModule.DbTableModel.Manage

Namespace Station
''' <summary>
''' 计划执行命令列表
''' </summary>
Public Class StationPlanCommand

    ''' <summary>
    ''' 命令顺序
    ''' </summary>
    Public Property CommandIndex As String

    ''' <summary>
    ''' 命令类型
    ''' </summary>
    Public Property CommandType As String

    ''' <summary>
    ''' 命令名称
    ''' </summary>
    Public Property CommandName As String

    ''' <summary>
    ''' 命令描述
    ''' </summary>
    Public Property CommandDesc As String

    ''' <summary>
    ''' 入参个数
    ''' </summary>
    Public Property ParamCount As Integer

    ''' <summary>
    ''' 入参列表
    ''' </summary>
    Public Property Params As List(Of CommandParam)

    ''' <summary>
    ''' 加载命令
    ''' </summary>
    Public Function InitCommand(dtRow As DataRow) As Boolean
        CommandIndex = dtRow(TelrolixCmdListTable.ColNamesEnum.CmdID.ToString()).ToString()
        CommandType = dtRow(TelrolixCmdListTable.ColNamesEnum.CmdType.ToString()).ToString()
        CommandName = dtRow(TelrolixCmdListTable.ColNamesEnum.CmdName.ToString()).ToString()
        CommandDesc = dtRow(TelrolixCmdListTable.ColNamesEnum.CmdDesc.ToString()).ToString()
        ParamCount = CInt(dtRow(TelrolixCmdListTable.ColNamesEnum.ParamCount.ToString()))

        ' Clearing first means a repeated InitCommand call on the same object replaces the
        ' parameters instead of appending to them.
        Params.Clear()

        ' Columns are numbered from 1: with ParamCount 2 the loop reads ParamDesc1 to ParamValue1,
        ' then ParamDesc2 to ParamValue2; with 0 it reads none.
        For Index = 1 To ParamCount
            Try
                Dim param As New CommandParam()
                param.Desc = dtRow("ParamDesc" & Index).ToString()
                param.Type = dtRow("ParamType" & Index).ToString()
                param.LowerLimit = dtRow("ParamLower" & Index).ToString()
                param.UpperLimit = dtRow("ParamUpper" & Index).ToString()
                param.Value = dtRow("ParamValue" & Index).ToString()
                Params.Add(param)
            Catch ex As Exception
                MsgBox($"CommandName :{CommandName},ParamCount:{ParamCount},Error:{ex.Message}")

                ' A failing group stops the loop and leaves the groups already read in Params, and
                ' the function still returns True.
                Exit For
            End Try

        Next


        Return True

    End Function

    Public Sub New()
        Params = New List(Of CommandParam)
    End Sub
End Class


End Namespace
