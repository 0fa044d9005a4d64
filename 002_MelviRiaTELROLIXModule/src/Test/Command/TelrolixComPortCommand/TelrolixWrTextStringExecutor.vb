' Sends one serial command, waits for the reply, and compares the received parameters as text
' against the step's limits. The constructor reads six step parameters in a fixed order and
' presets a passing, empty return. Execute returns early only when sending fails or the reply
' times out. Otherwise the raw parameters are recorded and CompareFunction.ParamStringListCompare
' decides the result.
Imports MelviRia.TELROLIXModule.Test.StatusMonitor

Namespace Test.Command.TelrolixComPortCommand
    ''' <summary>
    ''' 串口通讯返回字符串命令(wrts)
    ''' </summary>
    Public Class TelrolixWrTextStringExecutor
        Inherits TestCommandExecutor

        Private ReadOnly _receiverAddress As String

        Private ReadOnly _telrolixCommand As String

        Private ReadOnly _telrolixParamString As String

        Private ReadOnly _timeout As Integer
        ''' <summary>
        ''' Step parameter order: 0 address, 1 command, 2 parameter text, 3 timeout, 4 lower limit,
        ''' 5 upper limit.
        ''' </summary>
        Public Sub New(command As TestCommand)
            MyBase.New(command)
            _receiverAddress = Me.TestCommand.Parameter(0)
            _telrolixCommand = Me.TestCommand.Parameter(1)
            _telrolixParamString = Me.TestCommand.Parameter(2)
            _timeout = Me.TestCommand.Parameter(3)
            Me.CommandReturn.LowerLimit = Me.TestCommand.Parameter(4)
            Me.CommandReturn.UpperLimit = Me.TestCommand.Parameter(5)
            Me.CommandReturn.RecordValue = String.Empty
            Me.CommandReturn.ExecuteResultTipString = String.Empty
            Me.CommandReturn.ExecuteResult = True
        End Sub

        Public Overrides Function Execute() As TestCommandReturn
            '创建串口发送数据
            Dim _telrolixSendData As TelrolixComportData = New TelrolixComportData(_receiverAddress, _telrolixCommand, _telrolixParamString)
            '发送信息
            Dim _sendResult As StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum = TestComportTask.SendTestCommand(_telrolixSendData)
            ' Send statuses other than SendingFailure continue to the receive step.
            Select Case _sendResult
                Case StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum.SendingFailure
                    Me.CommandReturn.RecordValue = String.Empty
                    Me.CommandReturn.ExecuteResult = False
                    Me.CommandReturn.ExecuteResultTipString = "执行串口通讯发送异常"
                    Return Me.CommandReturn
            End Select
            '接收命令返回
            Dim _telrolixReceivedData As TelrolixComportData = Nothing
            Dim _receivedResult As StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum = TestComportTask.ReceivedTestCommandReturn(_timeout, _telrolixReceivedData)
            ' Receive statuses other than ReceiveTimeout continue with the received data.
            Select Case _receivedResult
                Case StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum.ReceiveTimeout
                    Me.CommandReturn.RecordValue = String.Empty
                    Me.CommandReturn.ExecuteResult = False
                    Me.CommandReturn.ExecuteResultTipString = "执行串口通讯接收异常"
                    Return Me.CommandReturn
            End Select
            '处理收到的命令
            Me.CommandReturn.RecordValue = _telrolixReceivedData.ParamListToString()
            ' Here the limits are compared as strings rather than as numbers.
            Me.CommandReturn.ExecuteResult = CompareFunction.ParamStringListCompare(_telrolixReceivedData.Params, Me.CommandReturn.LowerLimit, Me.CommandReturn.UpperLimit)
            If Me.CommandReturn.ExecuteResult = True Then
                Me.CommandReturn.ExecuteResultTipString = "执行串口通讯收发正常，数据在有效范围内"
            Else
                Me.CommandReturn.ExecuteResultTipString = "执行串口通讯收发正常，数据在有效范围外"
            End If
            Return Me.CommandReturn
        End Function
    End Class
End Namespace
