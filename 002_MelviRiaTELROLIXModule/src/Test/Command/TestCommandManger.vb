' Top-level factory that routes a command by its Type to the System or TelrolixComPort manager,
' which then chooses by Name. Any other Type, including an empty one, throws.
Imports MelviRia.TELROLIXModule.Test.Command.SystemCommand
Imports MelviRia.TELROLIXModule.Test.Command.TelrolixComPortCommand

Namespace Test.Command
Public Class TestCommandManger

    ''' <summary>
    ''' 根据命令创建测试执行器
    ''' </summary>
    Public Shared Function CreateExecutor(command As TestCommand) As TestCommandExecutor
        Select Case command.Type

            Case "System"
                Return SystemCommandManger.CreateExecutor(command)
            Case "TelrolixComPort"
                Return TelrolixComPortCommandManger.CreateExecutor(command)
            Case Else
                Throw New Exception($"Unknown CommandType :{command.Type}")
        End Select

    End Function
End Class

End Namespace
