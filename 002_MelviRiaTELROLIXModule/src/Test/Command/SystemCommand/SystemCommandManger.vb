' Second-level factory for commands of type "System". It picks the executor class by matching the
' command's Name against six fixed names, and throws for any other name before anything runs.
Namespace Test.Command.SystemCommand
''' <summary>
''' 命令控制器类
''' </summary>
Public Class SystemCommandManger
    ''' <summary>
    ''' 创建命令
    ''' </summary>
    Public Shared Function CreateExecutor(command As TestCommand) As TestCommandExecutor
        Dim executor As TestCommandExecutor
        Select Case command.Name
            Case "Check_TELROLIX_Platform"
                ' The ShowTipImage, ShowInputBox and ShowMessageBox executors read parameters in
                ' their constructors, so a short parameter list throws here, at creation.
                executor = New CheckTelrolixPlatformExecutor(command)
            Case "Check_TELROLIX_Version"
                executor = New CheckTelrolixVersionExecutor(command)
            Case "Show_TipImage"
                executor = New ShowTipImageExecutor(command)
            Case "Show_InputBox"
                executor = New ShowInputBoxExecutor(command)
            Case "Show_MessageBox"
                executor = New ShowMessageBoxExecutor(command)
            Case "Delay_mS"
                executor = New DelayMsExecutor(command)
            Case Else
                Throw New Exception($"System集,未知命令 ：{command.Name}")
        End Select

        Return executor
    End Function

End Class

End Namespace
