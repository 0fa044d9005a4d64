' System command that shows a modal TelrolixMsgBox and records "Yes" when it closes with OK and
' "No" otherwise. Only a lower limit, from parameter 3, is set, and the upper limit is always
' empty. The outcome is therefore judged by the lower limit alone, in case-insensitive text order.
Imports MelviRia.TELROLIXModule.Test.Controls

Namespace Test.Command.SystemCommand

Public Class ShowMessageBoxExecutor
    Inherits TestCommandExecutor


    Private ReadOnly _msgText As String
    Private ReadOnly _msgType As TelrolixMsgBox.TelrolixMsgBoxTypeEnum
    Private ReadOnly _msgTitle As String

    ''' <summary>
    ''' 当前类继承功能
    ''' 重写执行函数
    ''' </summary>
    Public Sub New(command As TestCommand)
        MyBase.New(command)
        ''0 显示文本 1显示类型 0 OkOnly 4 YesNo 2 标题TitleText 3 下限Lower 
        Select Case TestCommand.Parameter(1)
            Case "0"
                _msgType = TelrolixMsgBox.TelrolixMsgBoxTypeEnum.OkOnly
            Case "4"
                _msgType = TelrolixMsgBox.TelrolixMsgBoxTypeEnum.YesNo

            ' Any type code other than "4" falls back to an OK-only box.
            Case Else
                _msgType = TelrolixMsgBox.TelrolixMsgBoxTypeEnum.OkOnly
        End Select

        _msgText = TestCommand.Parameter(0)
        _msgTitle = TestCommand.Parameter(2)

        ' Parameters are read up to index 3, so a command with fewer than four throws when
        ' constructed.
        Me.CommandReturn.LowerLimit = TestCommand.Parameter(3)
        ' Because "No" sorts before "Yes", lower "Yes" passes only on OK, while lower "No" or a
        ' blank lower passes either answer.
        Me.CommandReturn.UpperLimit = String.Empty
        Me.CommandReturn.RecordValue = String.Empty
        Me.CommandReturn.ExecuteResultTipString = String.Empty
        Me.CommandReturn.ExecuteResult = True
    End Sub
    ''' <summary>
    ''' 重写执行函数
    ''' </summary>
    Public Overrides Function Execute() As TestCommandReturn
        Using messageDialog As New TelrolixMsgBox()
            messageDialog.MsgType = _msgType
            messageDialog.MsgTitle = _msgTitle
            messageDialog.MsgText = _msgText
            messageDialog.StartPosition = FormStartPosition.CenterScreen
            If messageDialog.ShowDialog() = DialogResult.OK Then
                CommandReturn.RecordValue = "Yes"
            Else
                CommandReturn.RecordValue = "No"
            End If
            CommandReturn.ExecuteResult = CompareFunction.StringCompare(CommandReturn.RecordValue, CommandReturn.LowerLimit, CommandReturn.UpperLimit)
            If CommandReturn.ExecuteResult Then
                CommandReturn.ExecuteResultTipString = "显示消息框执行成功"
            Else
                CommandReturn.ExecuteResultTipString = $"返回值 {CommandReturn.RecordValue} 不在 {CommandReturn.LowerLimit} ~ {CommandReturn.UpperLimit} 之间"
            End If
        End Using


        Return CommandReturn
    End Function

End Class

End Namespace
