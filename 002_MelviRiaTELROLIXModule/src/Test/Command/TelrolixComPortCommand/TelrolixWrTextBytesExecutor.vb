' Sends one serial command built from the step's parameters, waits for the reply, and turns the
' reply's raw byte fields into numbers through a small arithmetic expression before range-checking
' them. The constructor reads seven step parameters in a fixed order and presets a passing, empty
' return. Execute then sends, receives, evaluates and compares, stopping early only on a sending
' failure or a receive timeout. ReplaceBytes rewrites the byte references in one sub-expression
' into decimal numbers, so StringExpression only has to evaluate plain arithmetic.
Imports MelviRia.Expression
Imports MelviRia.TELROLIXModule.Test.StatusMonitor

Namespace Test.Command.TelrolixComPortCommand
    ''' <summary>
    ''' 串口通讯返回字节命令(发送命令收到返回命令后根据字节解析参数)
    ''' </summary>
    Public Class TelrolixWrTextBytesExecutor
        Inherits TestCommandExecutor

        Private ReadOnly _receiverAddress As String

        Private ReadOnly _telrolixCommand As String

        ''' <summary>
        ''' Colon-separated list of sub-expressions; the n-th sub-expression is applied to the n-th
        ''' received parameter.
        ''' </summary>
        Private ReadOnly _telrolixExpression As String

        Private ReadOnly _telrolixParamString As String

        Private ReadOnly _timeout As Integer
        ''' <summary>
        ''' Step parameter order: 0 address, 1 command, 2 parameter text, 3 timeout, 4 expression, 5
        ''' lower limit, 6 upper limit.
        ''' </summary>
        Public Sub New(command As TestCommand)
            MyBase.New(command)
            _receiverAddress = Me.TestCommand.Parameter(0)
            _telrolixCommand = Me.TestCommand.Parameter(1)
            _telrolixParamString = Me.TestCommand.Parameter(2)
            _timeout = Me.TestCommand.Parameter(3)
            _telrolixExpression = Me.TestCommand.Parameter(4)
            Me.CommandReturn.LowerLimit = Me.TestCommand.Parameter(5)
            Me.CommandReturn.UpperLimit = Me.TestCommand.Parameter(6)
            Me.CommandReturn.RecordValue = String.Empty
            Me.CommandReturn.ExecuteResultTipString = String.Empty
            Me.CommandReturn.ExecuteResult = True
        End Sub

        Public Overrides Function Execute() As TestCommandReturn
            '创建串口发送数据
            Dim _telrolixSendData As TelrolixComportData = New TelrolixComportData(_receiverAddress, _telrolixCommand, _telrolixParamString)
            '发送信息
            Dim _sendResult As StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum = TestComportTask.SendTestCommand(_telrolixSendData)
            ' Only SendingFailure aborts here; every other send status falls through to the
            ' receive step.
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
            ' Only ReceiveTimeout aborts; any other status continues with whatever
            ' _telrolixReceivedData now holds.
            Select Case _receivedResult
                Case StatusMonitor.TestCommandStatusMonitor.TestCommandStatusEnum.ReceiveTimeout
                    Me.CommandReturn.RecordValue = String.Empty
                    Me.CommandReturn.ExecuteResult = False
                    Me.CommandReturn.ExecuteResultTipString = "执行串口通讯接收异常"
                    Return Me.CommandReturn
            End Select
            '处理收到的命令
            '处理表达式
            Dim _ExpresstionList As List(Of String) = New List(Of String)
            ' An empty expression still splits into one empty element, so the loop below runs at
            ' least once.
            _ExpresstionList.AddRange(_telrolixExpression.Split(":"c))
            Dim _paramList As List(Of String) = New List(Of String)
            For i = 0 To _ExpresstionList.Count - 1
                Dim _subExpression As String = _ExpresstionList(i)
                ' A blank slot adds an empty entry, so each entry in _paramList keeps the same
                ' index as its sub-expression.
                If String.IsNullOrWhiteSpace(_subExpression) Then
                    _paramList.Add(String.Empty)
                Else
                    _subExpression = _subExpression.Replace(" "c, String.Empty)
                    ' The received parameter at the same index is space-separated hex byte text,
                    ' and repeated spaces produce no empty tokens.
                    Dim _byteStringList As String() = _telrolixReceivedData.Params(i).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim _buf(0 To _byteStringList.Length - 1) As Byte
                    For Index As Integer = 0 To _byteStringList.Length - 1
                        ' The &H prefix makes CByte read the token as hexadecimal; for example,
                        ' "0A" becomes 10.
                        _buf(Index) = CByte(String.Format("&H{0}", _byteStringList(Index)))
                    Next
                    '替换B0、B1
                    _subExpression = ReplaceBytes(_buf, _subExpression)
                    ' ReplaceBytes returns an empty string for a malformed reference or a byte
                    ' index past the buffer, and that slot is then recorded as empty instead of
                    ' being evaluated.
                    If String.IsNullOrWhiteSpace(_subExpression) Then
                        _paramList.Add(String.Empty)
                    Else
                        _paramList.Add(StringExpression.GetExpressionResult(_subExpression).ToString)
                    End If
                End If
            Next
            ' The record keeps the raw received parameters, not the evaluated values that are
            ' compared.
            Me.CommandReturn.RecordValue = _telrolixReceivedData.ParamListToString()
            '判断指令是否执行正确
            Me.CommandReturn.ExecuteResult = CompareFunction.ParamDoubleListCompare(_paramList, Me.CommandReturn.LowerLimit, Me.CommandReturn.UpperLimit)
            If Me.CommandReturn.ExecuteResult = True Then
                Me.CommandReturn.ExecuteResultTipString = "执行串口通讯收发正常，数据在有效范围内"
            Else
                Me.CommandReturn.ExecuteResultTipString = "执行串口通讯收发正常，数据在有效范围外"
            End If
            Return Me.CommandReturn
        End Function

        ''' <summary>
        ''' Copies the expression one character at a time, replacing each uppercase B and the
        ''' decimal digits after it with the decimal value of that buffer byte. For example, buf =
        ''' {10, 20} and "B0+B1*2" gives "10+20*2". It returns an empty string if a B ends the text,
        ''' has no digit after it, or names an index beyond the buffer.
        ''' </summary>
        Private Function ReplaceBytes(buf As Byte(), expressionString As String) As String
            Dim Count As Integer = 0 '用于记录 B,之后到了第1一个字节
            Dim SubExpression As String = ""
            For Index As Integer = 0 To expressionString.Length - 1
                If expressionString.Chars(Index) = "B"c Then
                    If Index + 1 >= expressionString.Length Then
                        Return ""
                    End If
                    ' Count is zero on entry, so this reads the character right after the B.
                    Dim temp As Char = expressionString.Chars(Index + Count + 1)
                    Do While IsNumeric(temp)
                        Count = Count + 1
                        ' Ends the scan at the end of the text, so a trailing reference such as
                        ' "B12" is still read in full.
                        If Index + Count + 1 >= expressionString.Length Then
                            Exit Do
                        End If
                        temp = expressionString.Chars(Index + Count + 1)
                    Loop
                    If Count > 0 Then
                        ' Mid is 1-based, so position Index + 2 is the first digit after the B at
                        ' zero-based Index.
                        Dim indexString As String = Mid(expressionString, Index + 1 + 1, Count)
                        Dim byteIndex As Integer = Convert.ToInt32(indexString)
                        If byteIndex > (buf.Length - 1) Then
                            Return ""
                        Else
                            SubExpression = SubExpression & buf(byteIndex).ToString()
                        End If
                        ' Skips the digits just consumed, and the For step then moves past the
                        ' last one; resetting Count readies the scan for the next B.
                        Index = Index + Count
                        Count = 0

                    Else
                        Return ""
                    End If
                Else
                    SubExpression = SubExpression & expressionString.Chars(Index)
                End If
            Next
            Return SubExpression
        End Function
    End Class
End Namespace
