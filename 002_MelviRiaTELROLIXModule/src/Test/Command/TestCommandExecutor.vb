' Base executor for all commands. The constructor keeps the command and creates a fresh
' TestCommandReturn. Subclass constructors then set limits and defaults, and an override of
' Execute fills in the result. The getters only read CommandReturn, so before Execute they report
' the constructor's defaults.
Imports MelviRia.TELROLIXModule.Test.Command.SystemCommand
Imports MelviRia.TELROLIXModule.Test.Command.TelrolixComPortCommand

Namespace Test.Command
''' <summary>
''' 测试命令原型
''' </summary>
Public Class TestCommandExecutor
    Implements ITestExecutor
    ''' <summary>
    ''' 操作指令
    ''' </summary>
    Public ReadOnly Property TestCommand As TestCommand
    Protected Property CommandReturn As TestCommandReturn

    ''' <summary>
    ''' 指令 Command
    ''' </summary>
    Public Sub New(command As TestCommand)
        ' Subclass constructors read TestCommand right after MyBase.New, so the backing field must
        ' be set here first.
        _TestCommand = command
        CommandReturn = New TestCommandReturn

    End Sub

    ''' <summary>
    ''' 执行函数
    ''' </summary>
    Public Overridable Function Execute() As TestCommandReturn Implements ITestExecutor.Execute
        ' Calling Execute on a plain TestCommandExecutor throws; each concrete command must
        ' override it.
        Throw New NotSupportedException()
    End Function

    ''' <summary>
    ''' 获取结果
    ''' </summary>
    Public Function GetResult() As Boolean Implements ITestExecutor.GetResult
        Return CommandReturn.ExecuteResult
    End Function
    ''' <summary>
    ''' 获取记录值
    ''' </summary>
    Public Function GetRecordValue() As String Implements ITestExecutor.GetRecordValue
        Return CommandReturn.RecordValue
    End Function
    ''' <summary>
    ''' 获取下限值
    ''' </summary>
    Public Function GetLowerLimit() As String Implements ITestExecutor.GetLowerLimit
        Return CommandReturn.LowerLimit
    End Function
    ''' <summary>
    ''' 获取上限制
    ''' </summary>
    Public Function GetUpperLimit() As String Implements ITestExecutor.GetUpperLimit
        Return CommandReturn.UpperLimit
    End Function
End Class


End Namespace
