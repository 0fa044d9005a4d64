Namespace Test.Command.TelrolixComPortCommand
''' <summary>
''' 命令串口封装器
''' </summary>
Public Class TelrolixComPortCommandManger

    ''' <summary>
    ''' 创建
    ''' </summary>
    Public Shared Function CreateExecutor(command As TestCommand) As TestCommandExecutor
        ' Every Case assigns this and Case Else throws, so it is never returned unassigned.
        Dim executor As TestCommandExecutor
        ' An unknown name throws, and the message names this command set.
        Select Case command.Name
            ' Names must match one of these whole strings, and each maps to one executor built
            ' from the same command object.
            Case "TELROLIX_Write_Text"
                executor = New TelrolixWriteTextExecutor(command)
            Case "TELROLIX_WR_Text_String"
                executor = New TelrolixWrTextStringExecutor(command)
            Case "TELROLIX_WR_Text_Integer"
                executor = New TelrolixWrTextIntegerExecutor(command)
            Case "TELROLIX_WR_Text_Double"
                executor = New TelrolixWrTextDoubleExecutor(command)
            Case "TELROLIX_WR_Text_Bytes"
                executor = New TelrolixWrTextBytesExecutor(command)
            Case Else
                Throw New Exception($"TelrolixComPort集,未知命令 ：{command.Name}")
        End Select

        ' Only builds the executor; the caller still has to call Execute on it to run the command.
        Return executor

    End Function
End Class

End Namespace
