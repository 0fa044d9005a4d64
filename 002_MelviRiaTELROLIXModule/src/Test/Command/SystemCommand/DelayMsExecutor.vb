' System command that pauses for the number of milliseconds in its first parameter and always
' reports success with "True".
Namespace Test.Command.SystemCommand

Public Class DelayMsExecutor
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

        Dim delay = CInt(TestCommand.Parameter(0))
        ' Sleep blocks the calling thread for the whole delay; text that CInt cannot convert
        ' throws before any result is set.
        Threading.Thread.Sleep(delay)
        CommandReturn.ExecuteResult = True
        CommandReturn.RecordValue = "True"
        CommandReturn.ExecuteResultTipString = $"成功延时 {delay} ms"

        Return CommandReturn
    End Function
End Class


End Namespace
