' Sends one serial command without waiting for a reply, so the step's outcome depends only on the
' send status. The constructor reads the address, command and parameter text from the first three
' step parameters. It clears both limits because no value is ever compared.
Imports MelviRia.TELROLIXModule.Test

Namespace Test.Command.TelrolixComPortCommand
    ''' <summary>
    ''' 串口命令(不接收命令返回)
    ''' </summary>
    Public Class TelrolixWriteTextExecutor
        Inherits TestCommandExecutor

        Private ReadOnly _receiverAddress As String

        Private ReadOnly _telrolixCommand As String

        Private ReadOnly _telrolixParamString As String
        Public Sub New(command As TestCommand)
            MyBase.New(command)
            _receiverAddress = Me.TestCommand.Parameter(0)
            _telrolixCommand = Me.TestCommand.Parameter(1)
            _telrolixParamString = Me.TestCommand.Parameter(2)
            Me.CommandReturn.LowerLimit = String.Empty
            Me.CommandReturn.UpperLimit = String.Empty
            Me.CommandReturn.RecordValue = String.Empty
            Me.CommandReturn.ExecuteResultTipString = String.Empty
            Me.CommandReturn.ExecuteResult = True
        End Sub

        Public Overrides Function Execute() As TestCommandReturn
            '创建串口发送数据
            Dim _telrolixSendData As TelrolixComportData = New TelrolixComportData(_receiverAddress, _telrolixCommand, _telrolixParamString)
            '发送信息
            Dim _sendResult As StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum = TestComportTask.SendTestCommand(_telrolixSendData)
            ' Any status other than SendingFailure counts as a success with a "send completed"
            ' tip, and RecordValue stays empty in both branches.
            Select Case _sendResult
                Case StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum.SendingFailure
                    Me.CommandReturn.RecordValue = String.Empty
                    Me.CommandReturn.ExecuteResult = False
                    Me.CommandReturn.ExecuteResultTipString = "执行串口通讯发送异常"
                Case Else
                    Me.CommandReturn.RecordValue = String.Empty
                    Me.CommandReturn.ExecuteResult = True
                    Me.CommandReturn.ExecuteResultTipString = "执行串口通讯发送完成"
            End Select
            Return Me.CommandReturn
        End Function
    End Class
End Namespace
