' Runs a serial link to a test device as a polled state machine, and lets other threads pass test
' commands through it. ComportTask sets the timing defaults and calls TelrolixComportTask every 50
' ms. Each tick first sorts priority messages out of Conn.CacheData, then takes one step: probe a
' port, send a TEST_STATUS sync, acknowledge a key event, send a pending test command, or wait for
' a reply. A caller hands over a command with SendTestCommand and then collects the answer with
' ReceivedTestCommandReturn, in that order. The two sides meet only through the shared static
' fields and TestCommandStatusMonitor.TestCommandStatus.
Imports MelviRia.TELROLIXModule.Test.StatusMonitor


Namespace Test
Public Class TestComportTask
                ''' <summary>
                ''' Shared port wrapper. Its CacheData queue holds parsed incoming messages and is
                ''' read by both DealPriorityData and the WaitReply step.
                ''' </summary>
                Public Shared Conn As New ComportLibrary()
                ''' <summary>
                ''' Handoff buffers: SendTestCommand fills TestSendData for the loop to send, and
                ''' the loop stores the matched reply in TestReceiveData.
                ''' </summary>
                Public Shared TestSendData As TelrolixComportData
                Public Shared TestReceiveData As TelrolixComportData

                Public Enum ComportReplyEnum
                    WaitReply = 0
                    NoReply = 1
                    Replied = 2
                    TimeoutReply = 3
                End Enum

                Public Enum ComportStatusEnum
                    None = 0
                    Idle = 1
                    GetComport = 2
                    SendSyncCmd = 3
                    WaitReply = 4
                    ReplyKeyStatusAck = 5
                    SendTestCmd = 6
                    ComportConnected = 7
                    ComportDisconnected = 8
                End Enum

                ''' <summary>
                ''' Port names still to probe. When empty it is refilled from GetPortNames, so the
                ''' search cycles through all ports until one identifies itself correctly.
                ''' </summary>
                Private Shared ReadOnly ComportNames As New Queue(Of String)()
                Public Shared ComportTaskStatus As ComportStatusEnum
                ''' <summary>
                ''' SendSyncTime marks the last successful TEST_STATUS send, and WaitReplyStartTime
                ''' marks the start of the current reply wait. Both are compared with Now in
                ''' milliseconds.
                ''' </summary>
                Public Shared SendSyncTime As DateTime
                Public Shared WaitReplyStartTime As DateTime
                Public Shared SendSyncInterval As Integer
                Public Shared TestStatusChanged As Boolean
                Public Shared WaitReplyKeyStatusAck As Boolean
                Public Shared ComportBaudRate As Integer
                Public Shared NormalWaitReplyMaxTime As Integer

                ''' <summary>
                ''' Reply timeout in ms for a test command. ReceivedTestCommandReturn overwrites it
                ''' with the caller's timeout, while syncs and identity queries use
                ''' NormalWaitReplyMaxTime.
                ''' </summary>
                Public Shared TestWaitReplyMaxTime As Integer = 300
                ''' <summary>
                ''' Command name of the last test command sent. A reply is matched to it by command
                ''' name only, ignoring case.
                ''' </summary>
                Public Shared ExpectReplyTestCommand As String = ""
                Public Shared ComportWriteFailCount As Integer
                Public Shared ComportWriteMaxFailCount As Integer

                ''' <summary>
                ''' Fails at once unless the port is connected. Otherwise it publishes the command
                ''' and blocks, polling every 10 ms, until the loop moves the status off
                ''' WaitingToSend: to WaitingToReceive after sending, or to SendingFailure.
                ''' </summary>
                Public Shared Function SendTestCommand(ByVal sendData As TelrolixComportData) As TestCommandStatusMonitor.TestCommandStatusEnum
                    If ComportStatusMonitor.ComportStatus <> ComportStatusMonitor.ComPortConnectStatusEnum.Connected Then
                        TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.SendingFailure
                        Return TestCommandStatusMonitor.TestCommandStatus
                    End If

                    TestSendData = sendData
                    ' Clears the earlier reply so the following ReceivedTestCommandReturn cannot
                    ' hand back the previous command's answer.
                    TestReceiveData = Nothing
                    ' The Idle step looks for this status, so the command data must be in place
                    ' before it is set.
                    TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToSend

                    While TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToSend
                        Threading.Thread.Sleep(10)
                    End While

                    Return TestCommandStatusMonitor.TestCommandStatus
                End Function

                ''' <summary>
                ''' Call after SendTestCommand. It waits while the status is WaitingToReceive, then
                ''' returns the final status and TestReceiveData, which the loop fills only when a
                ''' reply matched. It resets the status to None so the next command starts from a
                ''' clean state. A SendingFailure left by SendTestCommand returns at once, because
                ''' the wait condition is already false.
                ''' </summary>
                Public Shared Function ReceivedTestCommandReturn(ByVal timeout As Integer, ByRef receiveData As TelrolixComportData) As TestCommandStatusMonitor.TestCommandStatusEnum
                    Dim timer As Stopwatch = New Stopwatch()
                    timer.Start()
                    ' TestWaitReplyMaxTime is read on every tick, so the caller's value applies
                    ' even though the wait has already begun. The caller waits 1000 ms longer than
                    ' the loop. With timeout 2000, the loop marks ReceiveTimeout after about 2000
                    ' ms, well before the caller's own 3000 ms limit. If that limit is reached
                    ' first, WaitingToReceive itself is returned.
                    TestWaitReplyMaxTime = timeout
                    timeout += 1000

                    While (TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToReceive) AndAlso (timer.ElapsedMilliseconds <= timeout)
                        Threading.Thread.Sleep(10)
                    End While

                    timer.Stop()
                    Dim status As TestCommandStatusMonitor.TestCommandStatusEnum = TestCommandStatusMonitor.TestCommandStatus
                    receiveData = TestReceiveData
                    TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.None
                    Console.WriteLine($"ReceivedTestCommandReturn:{status} time:{timer.ElapsedMilliseconds}")
                    Return status
                End Function

                ''' <summary>
                ''' Runs under the CacheData lock before every step. It drops messages addressed to
                ''' another device and consumes KEY_EVENT messages in any state. It drops everything
                ''' else unless a reply is awaited; then the message stays at the head for the
                ''' WaitReply step.
                ''' </summary>
                Private Shared Sub DealPriorityData()
                    If Conn.CacheData.Count = 0 Then Return

                    ' The loop bound is fixed at the starting count, and the head is only peeked.
                    ' Once a message is kept for WaitReply, every later pass sees that same
                    ' message, so messages behind it wait for a later tick.
                    For i As Integer = 0 To Conn.CacheData.Count - 1
                        Dim telrolixDs As TelrolixComportData = Conn.CacheData.Peek()

                        ' Incoming fields arrive uppercased, so the address comparison ignores
                        ' case.
                        If String.Compare(telrolixDs.ReceiverAddress, DeviceAddress.LocalAddress(), True) <> 0 Then
                            Conn.CacheData.Dequeue()
                            Continue For
                        End If

                        If String.Compare(telrolixDs.Command, "KEY_EVENT", True) = 0 Then
                            Dim sts As TelrolixKeyValueMonitor.TelrolixKeyValueEnum = TelrolixKeyValueMonitor.TelrolixKeyValueEnum.None

                            ' The key name is the first param, matched without case (it arrives
                            ' uppercased). An unknown name is ignored, but the message is still removed.
                            If [Enum].TryParse(telrolixDs.Params(0), True, sts) Then
                                TelrolixKeyValueMonitor.TelrolixKeyValue = sts
                                WaitReplyKeyStatusAck = True
                            End If

                            Conn.CacheData.Dequeue()
                            Continue For
                        ElseIf ComportTaskStatus = ComportStatusEnum.WaitReply Then
                            Continue For
                        End If

                        Conn.CacheData.Dequeue()
                    Next
                End Sub

                ''' <summary>
                ''' Takes one step per call. Most states hand control back to Idle, which chooses
                ''' the next action on the following 50 ms tick.
                ''' </summary>
                Private Shared Sub TelrolixComportTask()
                    Static elapsed As TimeSpan
                    ' The port's receive thread adds to the queue under the same lock.
                    SyncLock Conn.CacheData
                        DealPriorityData()
                    End SyncLock

                    Select Case ComportTaskStatus
                        ' Priority when connected: a pending test command, then a key
                        ' acknowledgement, then an immediate sync after a test status change, then
                        ' the periodic sync once SendSyncInterval ms have passed (1000, so about
                        ' once a second).
                        Case ComportStatusEnum.Idle

                            If ComportStatusMonitor.ComportStatus = ComportStatusMonitor.ComPortConnectStatusEnum.Connected Then

                                If TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToSend Then
                                    ComportTaskStatus = ComportStatusEnum.SendTestCmd
                                ElseIf WaitReplyKeyStatusAck Then
                                    WaitReplyKeyStatusAck = False
                                    ComportTaskStatus = ComportStatusEnum.ReplyKeyStatusAck
                                ElseIf TestStatusChanged Then
                                    TestStatusChanged = False
                                    ComportTaskStatus = ComportStatusEnum.SendSyncCmd
                                Else
                                    elapsed = Now - SendSyncTime

                                    If elapsed.TotalMilliseconds >= SendSyncInterval Then
                                        ComportTaskStatus = ComportStatusEnum.SendSyncCmd
                                    End If
                                End If
                            Else
                                ' Any state other than Connected fails a waiting test command and leads to a port search.
                                If TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToSend Then
                                    TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.SendingFailure
                                End If
                                ComportTaskStatus = ComportStatusEnum.GetComport
                            End If

                        ' Tries one queued port per tick. A port that will not open leaves the
                        ' state unchanged, so the next tick tries the next name. A port that opens
                        ' is sent an identity query, and WaitReply decides the result. An empty
                        ' queue is refilled and the state goes to Idle, which comes straight back
                        ' here while not connected.
                        Case ComportStatusEnum.GetComport
                            ComportStatusMonitor.ComportStatus = ComportStatusMonitor.ComPortConnectStatusEnum.Connecting

                            If ComportNames.Count > 0 Then
                                Dim port As String = ComportNames.Dequeue()

                                If Not Conn.OpenSerialPort(port, ComportBaudRate) Then
                                    Return
                                End If

                                Dim tcd As TelrolixComportData = New TelrolixComportData(DeviceAddress.TelrolixHw03Address, "*IDN?")

                                If Conn.SendTextAppendCrLf(tcd) Then
                                    WaitReplyStartTime = Now
                                    ComportTaskStatus = ComportStatusEnum.WaitReply
                                Else
                                    ComportTaskStatus = ComportStatusEnum.Idle
                                End If
                            Else
                                Dim ports() As String = ComportLibrary.GetPortNames()

                                For Each portName As String In ports
                                    ComportNames.Enqueue(portName)
                                Next

                                ComportTaskStatus = ComportStatusEnum.Idle
                            End If

                        ' Apart from GetComport setting Connecting, only these two states change
                        ' the reported connection status.
                        Case ComportStatusEnum.ComportConnected
                            ComportStatusMonitor.ComportStatus = ComportStatusMonitor.ComPortConnectStatusEnum.Connected
                            ComportTaskStatus = ComportStatusEnum.Idle
                        Case ComportStatusEnum.ComportDisconnected
                            ComportStatusMonitor.ComportStatus = ComportStatusMonitor.ComPortConnectStatusEnum.UnConnected
                            ComportTaskStatus = ComportStatusEnum.Idle
                        Case ComportStatusEnum.SendSyncCmd
                            ' Choose is 1-based, so TestStatus 0 picks the first word and
                            ' TestStatus 2 picks PASS.
                            Dim uSts As String = Choose(TestStatusMonitor.TestStatus + 1, "IDEL", "TESTING", "PASS", "FAIL", "DevError").ToString()
                            Dim tcd As TelrolixComportData = New TelrolixComportData(DeviceAddress.TelrolixHw03Address, "TEST_STATUS", uSts)

                            If Conn.SendTextAppendCrLf(tcd) Then
                                SendSyncTime = Now
                                WaitReplyStartTime = Now
                                ComportTaskStatus = ComportStatusEnum.WaitReply
                            Else
                                ComportTaskStatus = ComportStatusEnum.Idle
                            End If

                        ' Returns to Idle whether or not the write succeeded, so a failed
                        ' acknowledgement is not resent.
                        Case ComportStatusEnum.ReplyKeyStatusAck
                            Dim tcd As TelrolixComportData = New TelrolixComportData(DeviceAddress.TelrolixHw03Address, "KEY_EVENT", "TRUE")

                            If Conn.SendTextAppendCrLf(tcd) Then
                                ComportTaskStatus = ComportStatusEnum.Idle
                            Else
                                ComportTaskStatus = ComportStatusEnum.Idle
                            End If

                        Case ComportStatusEnum.SendTestCmd
                            ' Reads the shared reference once, so the null check and the send use
                            ' the same message.
                            Dim testData = TestSendData
                            If testData Is Nothing Then
                                ComportTaskStatus = ComportStatusEnum.Idle
                                Exit Select
                            End If

                            ' Stored for the WaitReply step, which matches the reply against this
                            ' command name.
                            ExpectReplyTestCommand = testData.Command

                            If Conn.SendTextAppendCrLf(testData) Then
                                WaitReplyStartTime = Now
                                TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToReceive
                                ComportTaskStatus = ComportStatusEnum.WaitReply
                            Else
                                TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.SendingFailure
                                ComportTaskStatus = ComportStatusEnum.Idle
                            End If

                        ' A test command in flight uses TestWaitReplyMaxTime, and a sync or
                        ' identity query uses NormalWaitReplyMaxTime (300 ms). Only one message is
                        ' taken per 50 ms tick.
                        Case ComportStatusEnum.WaitReply
                            Dim maxWaitTime As Integer

                            If TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToReceive Then
                                maxWaitTime = TestWaitReplyMaxTime
                            Else
                                maxWaitTime = NormalWaitReplyMaxTime
                            End If

                            If (Now - WaitReplyStartTime).TotalMilliseconds > maxWaitTime Then
                                If TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.WaitingToReceive Then
                                    TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.ReceiveTimeout
                                End If

                                ' Counts unanswered messages in a row; a matching reply, a TEST_STATUS
                                ' or identity reply resets it. With the limit of 2, two timeouts
                                ' in a row mark the port disconnected.
                                ComportWriteFailCount += 1

                                If ComportWriteFailCount >= ComportWriteMaxFailCount Then
                                    ComportTaskStatus = ComportStatusEnum.ComportDisconnected
                                Else
                                    ComportTaskStatus = ComportStatusEnum.Idle
                                End If

                                Exit Select
                            End If

                            If Conn.CacheData.Count > 0 Then
                                Dim telrolixDs As TelrolixComportData
                                SyncLock Conn.CacheData
                                    telrolixDs = Conn.CacheData.Dequeue()
                                End SyncLock

                                ' The matching reply completes the test command and clears the
                                ' failure count. A TEST_STATUS reply only ends the wait.
                                If String.Compare(telrolixDs.Command, ExpectReplyTestCommand, True) = 0 Then
                                    TestCommandStatusMonitor.TestCommandStatus = TestCommandStatusMonitor.TestCommandStatusEnum.ReceiveCompleted
                                    TestReceiveData = telrolixDs
                                    ComportWriteFailCount = 0
                                    ComportTaskStatus = ComportStatusEnum.Idle
                                ElseIf String.Compare(telrolixDs.Command, "TEST_STATUS", True) = 0 Then
                                    ComportWriteFailCount = 0
                                    ComportTaskStatus = ComportStatusEnum.Idle
                                ElseIf String.Compare(telrolixDs.Command, "*IDN?", True) = 0 Then

                                    If String.Compare(telrolixDs.Params(0), "telrolix-hw03-rev10a", True) = 0 Then
                                        ComportWriteFailCount = 0
                                        ComportTaskStatus = ComportStatusEnum.ComportConnected
                                    End If
                                Else
                                End If
                            End If

                        ' None leaves the state as it is, and ComportTask's loop ends on it.
                        Case ComportStatusEnum.None
                        ' Only a value outside the declared states reaches here. It is logged and
                        ' reset to Idle.
                        Case Else
                            Console.WriteLine($"UART_STATUS Unknown :{ComportTaskStatus}")
                            ComportTaskStatus = ComportStatusEnum.Idle
                    End Select
                End Sub

                ''' <summary>
                ''' Blocks the calling thread: it sets the defaults, then runs one step every 50 ms
                ''' until ComportTaskStatus becomes None, which nothing in this class sets. Each
                ''' call adds another TestStatusChanged handler, so a second call would register a
                ''' duplicate.
                ''' </summary>
                Public Shared Sub ComportTask()
                    ' A change of test status is sent at once, ahead of the periodic sync.
                    AddHandler TestStatusMonitor.TestStatusChanged, Sub(sender, e) TestStatusChanged = True
                    SendSyncTime = Now
                    SendSyncInterval = 1000
                    ComportTaskStatus = ComportStatusEnum.Idle
                    ComportBaudRate = 115200
                    NormalWaitReplyMaxTime = 300
                    ComportWriteMaxFailCount = 2

                    While ComportTaskStatus <> ComportStatusEnum.None
                        TelrolixComportTask()
                        Threading.Thread.Sleep(50)
                    End While
                End Sub
End Class
End Namespace
