' System command that turns a flag parameter into a pass or fail. Execute fails with "False" only
' when the first parameter equals "False" or "0", ignoring case. Anything else passes with "True",
' including an empty string.
Namespace Test.Command.SystemCommand

Public Class CheckTelrolixPlatformExecutor
    Inherits TestCommandExecutor
    ''' <summary>
    ''' 当前类继承功能
    ''' 重写执行函数
    ''' </summary>
    Public Sub New(command As TestCommand)
        MyBase.New(command)
        Me.CommandReturn.LowerLimit = "True"
        Me.CommandReturn.UpperLimit = "True"
        Me.CommandReturn.RecordValue = String.Empty
        Me.CommandReturn.ExecuteResultTipString = String.Empty
        Me.CommandReturn.ExecuteResult = True
    End Sub
    ''' <summary>
    ''' 重写执行函数
    ''' </summary>
    Public Overrides Function Execute() As TestCommandReturn

        Dim control = TestCommand.Parameter(0)
        ' Example: "false" or "FALSE" fail, while "no" or "1" pass, since only those two spellings
        ' are matched.
        If String.Compare(control, "False", True) = 0 Then
            CommandReturn.ExecuteResult = False
            CommandReturn.RecordValue = "False"
            CommandReturn.ExecuteResultTipString = "流程未允许在当前平台测试"
        ElseIf String.Compare(control, "0", True) = 0 Then
            CommandReturn.ExecuteResult = False
            CommandReturn.RecordValue = "False"
            CommandReturn.ExecuteResultTipString = "流程未允许在当前平台测试"
        Else
            CommandReturn.ExecuteResult = True
            CommandReturn.RecordValue = "True"
            CommandReturn.ExecuteResultTipString = "当前平台测试允许测试"

        End If

        Return CommandReturn
    End Function

End Class

End Namespace
