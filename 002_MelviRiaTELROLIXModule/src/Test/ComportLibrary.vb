' Wraps one serial port used to exchange text frames, built and parsed by TelrolixComportData with
' ':' as the separator. The SendText and SendTextAppendCrLf overloads all funnel into the
' plain-string SendText, which writes straight to the port. Incoming bytes arrive through the
' DataReceived event, or through the polling thread on Mono, then go to ReceiveData and on to
' DealReceivedData. DealReceivedData buffers partial text until a chunk ends in a line feed, then
' parses each line into the shared CacheData queue. OpenSerialPort must succeed before sending or
' receiving does anything useful.
Imports System.IO.Ports
Imports System.Text
Imports MelviRia.TELROLIXModule.Utils

Namespace Test
Public Class ComportLibrary
    Private ReadOnly Property Comport As SerialPort '串口对象
    Private _receiveStartTime As DateTime
    ReadOnly _receiveString As New Text.StringBuilder
    ''' <summary>
    ''' Parsed frames, oldest first; producers lock on this queue, and it keeps only the newest 64
    ''' entries.
    ''' </summary>
    Public CacheData As New Queue(Of TelrolixComportData)
    Public Shared Function GetPortNames() As String()
        Return IO.Ports.SerialPort.GetPortNames()
    End Function

    Sub New()
        ' Assigning the backing field is the only way to set the ReadOnly auto-property; the
        ' handler is attached once here and survives later closes and reopens.
        _comport = New SerialPort
        AddHandler Comport.DataReceived, AddressOf ComPort_DataReceived
        ' Mono never raises DataReceived, so there a background thread polls for received bytes.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            Dim poll As New Threading.Thread(AddressOf PollReceivedData) With {.IsBackground = True}
            poll.Start()
        End If
    End Sub

    Private Sub PollReceivedData()
        Do
            Try
                If Comport.IsOpen AndAlso Comport.BytesToRead > 0 Then ComPort_DataReceived(Comport, Nothing)
            Catch ex As Exception
                ' The port was closed or reopened between the check and the read.
            End Try
            ' The 10 ms pause keeps the poll loop from spinning on a core while the port is idle
            ' or closed.
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Function OpenSerialPort(portName As String, baudRate As Integer) As Boolean
        ' Closing first lets this method also switch an open port to a new name or baud rate.
        If Comport.IsOpen Then
            Comport.Close()
        End If
        Try
            ' Fixed 8 data bits, one stop bit, no parity, with RTS asserted; only the name and
            ' baud rate vary per call.
            With Comport
                .PortName = portName
                .BaudRate = baudRate
                .DataBits = 8 '数据位
                .StopBits = StopBits.One
                .Parity = Parity.None
                .RtsEnable = True
                .Open()
            End With
            Console.WriteLine("开始监听串口")
            Return True
        Catch ex As Exception
            Console.WriteLine(String.Format("打开串口失败!原因:{0}。", ex.Message))
            ' Failure is reported only through the return value and the console message, so
            ' callers must check it.
            Return False
        End Try
    End Function

    Function SendText(sendString As String) As Boolean
        Try
            Console.WriteLine(String.Format("SendString:{0}", sendString))
            Comport.Write(sendString)
        Catch ex As Exception
            Console.WriteLine(String.Format("发送失败,原因：{0}", ex.Message))
            Return False
        End Try
        Return True
    End Function

    Function SendText(sendData As TelrolixComportData) As Boolean
        ' A null frame throws rather than returning False, unlike write failures.
        If sendData Is Nothing Then Throw New Exception("SendTest：SendData Is Nothing")
        Return SendText(sendData.ToString)
    End Function

    Function SendText(fromAddress As String, toAddress As String, command As String, params As List(Of String)) As Boolean
        Return SendText(TelrolixComportData.ConvertToString(fromAddress, toAddress, command, params, ":"c))
    End Function

    Function SendTextAppendCrLf(sendData As TelrolixComportData) As Boolean
        If sendData Is Nothing Then Throw New Exception("SendTest：SendData Is Nothing")
        ' Same as SendText for a frame, but terminated with CR LF.
        Return SendText($"{sendData}{vbCrLf}")
    End Function

    Function SendTextAppendCrLf(fromAddress As String, toAddress As String, command As String, params As List(Of String)) As Boolean
        Return SendText($"{TelrolixComportData.ConvertToString(fromAddress, toAddress, command, params, ":"c)}{vbCrLf}")
    End Function

    Private Function ReceiveData() As Byte()
        Static rxByteslen As Integer = 0
        rxByteslen = Comport.BytesToRead
        ' The buffer is sized to the bytes pending at this moment; with none pending it is empty
        ' and DealReceivedData ignores it.
        Dim buffer(rxByteslen - 1) As Byte
        Comport.Read(buffer, 0, rxByteslen)
        Return buffer
    End Function

    Private Function DealReceivedData(receiveBuffer() As Byte) As Boolean
        If receiveBuffer.Length <= 0 Then Return True
        ' A chunk ending in a line feed completes the buffered text; only then is anything parsed.
        If receiveBuffer(receiveBuffer.Length - 1) = &H0A Then
            _receiveString.append(System.Text.UTF8Encoding.UTF8.GetString(receiveBuffer, 0, receiveBuffer.Length))
            Console.WriteLine(String.Format("ComportData Base ReceiveString:{0}", _receiveString.ToString))
            ' CRs are dropped and the text is split on LF with empty pieces removed, so
            ' "x\r\ny\r\n" yields the two lines "x" and "y".
            Dim rets = _receiveString.ToString.Replace(vbCr, String.Empty).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            For Each tR In rets
                Try
                    Dim parsed = TelrolixComportData.ConvertFromString(tR, ":"c)
                    SyncLock CacheData
                        CacheData.Enqueue(parsed)
                        ' When a 65th frame is added, the oldest one is discarded.
                        If CacheData.Count > 64 Then
                            CacheData.Dequeue()
                        End If
                    End SyncLock
                Catch ex As Exception
                    ' A line that fails to parse is logged and skipped; the other lines are still
                    ' queued.
                    Console.WriteLine(String.Format("ComportData ConvertString Error,String:{0} Error:{1}", tR, ex.Message))
                End Try
            Next
            ' Clearing here lets the next chunk start a fresh frame and a fresh start time.
            _receiveString.Clear()
        Else
            ' The start time is taken only when a new partial frame begins, so StartReceiveTime
            ' gives the arrival time of its first chunk.
            If _receiveString.Length = 0 Then _receiveStartTime = Now()
            _receiveString.Append(System.Text.UTF8Encoding.UTF8.GetString(receiveBuffer, 0, receiveBuffer.Length))
        End If
        Return True
    End Function

    Private Sub ComPort_DataReceived(sender As Object, e As SerialDataReceivedEventArgs)
        Dim receiveBuffer = ReceiveData()
        DealReceivedData(receiveBuffer)
    End Sub

    ReadOnly Property ReceivedData As New TelrolixComportData

    Function ComportName() As String
        Return Comport.PortName
    End Function
    Function ComportBaudRate() As Integer
        Return Comport.BaudRate
    End Function

    Function StartReceiveTime() As DateTime
        Return _receiveStartTime
    End Function
End Class
End Namespace
