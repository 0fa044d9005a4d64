' System command that asks the operator for text in a modal TelrolixInputBox. It passes when the
' entered text lies within the limits from parameters 3 and 4, using
' CompareFunction.StringCompare's case-insensitive text order. The constructor reads prompt,
' title, default text and limits, so a command with fewer than five parameters throws when
' constructed.
Imports MelviRia.TELROLIXModule.Test.Controls

Namespace Test.Command.SystemCommand

Public Class ShowInputBoxExecutor
    Inherits TestCommandExecutor
    Private ReadOnly _tipText As String
    Private ReadOnly _title As String
    Private ReadOnly _defaultText As String
    ''' <summary>
    ''' 当前类继承功能
    ''' 重写执行函数
    ''' </summary>
    Public Sub New(command As TestCommand)
        MyBase.New(command)
        '0 提示文本  1标题 2 默认 3 下限 4 上限
        _tipText = TestCommand.Parameter(0)
        _title = TestCommand.Parameter(1)
        _defaultText = TestCommand.Parameter(2)
        Me.CommandReturn.LowerLimit = TestCommand.Parameter(3)
        Me.CommandReturn.UpperLimit = TestCommand.Parameter(4)
        Me.CommandReturn.RecordValue = String.Empty
        Me.CommandReturn.ExecuteResultTipString = String.Empty
        Me.CommandReturn.ExecuteResult = True

    End Sub
    ''' <summary>
    ''' 重写执行函数
    ''' </summary>
    Public Overrides Function Execute() As TestCommandReturn
        Using inputDialog As New TelrolixInputBox()
            inputDialog.DefaultText = _defaultText
            inputDialog.TipText = _tipText
            inputDialog.Title = _title
            inputDialog.StartPosition = FormStartPosition.CenterScreen
            If inputDialog.ShowDialog() = DialogResult.OK Then
                CommandReturn.RecordValue = inputDialog.InputText
            Else
                ' A cancelled dialog records an empty string, which still passes unless the lower
                ' limit is non-blank.
                CommandReturn.RecordValue = String.Empty
            End If
        End Using

        ' Example: limits "A" and "Z" pass "m", but "Zebra" fails because it sorts after "Z".
        CommandReturn.ExecuteResult = CompareFunction.StringCompare(CommandReturn.RecordValue, CommandReturn.LowerLimit, CommandReturn.UpperLimit)

        If CommandReturn.ExecuteResult Then
            CommandReturn.ExecuteResultTipString = "输入框显示成功"
        Else
            CommandReturn.ExecuteResultTipString = $"返回值 {CommandReturn.RecordValue} 不在 {CommandReturn.LowerLimit} ~ {CommandReturn.UpperLimit} 之间"
        End If

        Return CommandReturn
    End Function
End Class

End Namespace
