Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Windows.Forms
Imports MelviRia.TELROLIXModule.Test
Imports MelviRia.TELROLIXModule.Test.StatusMonitor

''' <summary>
''' A serial line of the tests' own: a socat pseudo-terminal pair. TestComportTask (started here, as
''' the host starts it) finds one end by its *IDN? scan; this class answers on the other end as the
''' fixture does: its identity, TEST_STATUS echoed, WRITE:name:value kept, READ:name and
''' BYTES:name (as two hex bytes) answered from what it keeps. Every line it receives is kept.
''' </summary>
Public Class FixtureLine
    Implements IDisposable

    Public ReadOnly Received As New ConcurrentQueue(Of String)
    Public ReadOnly Store As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), $"fixture_{Guid.NewGuid():N}")
    Private ReadOnly _socat As Process
    Private ReadOnly _out As FileStream
    Private ReadOnly _task As New Threading.Thread(AddressOf TestComportTask.ComportTask) With {.IsBackground = True}

    Public Sub New()
        Directory.CreateDirectory(_dir)
        Dim hostEnd = Path.Combine(_dir, "host"), fixtureEnd = Path.Combine(_dir, "fixture")
        _socat = Process.Start("socat", $"pty,raw,echo=0,link={hostEnd} pty,raw,echo=0,link={fixtureEnd}")
        WaitFor(Function() File.Exists(hostEnd) AndAlso File.Exists(fixtureEnd), 5000)
        _out = New FileStream(fixtureEnd, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        Dim reader As New Threading.Thread(Sub() ReadLoop(fixtureEnd)) With {.IsBackground = True}
        reader.Start()
        ' Queued ahead of the system's port list, so the scan never opens this machine's own ports.
        CType(GetType(TestComportTask).GetField("ComportNames", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Queue(Of String)).Enqueue(hostEnd)
        _task.Start()
    End Sub

    Public Shared Function WaitFor(condition As Func(Of Boolean), ms As Integer) As Boolean
        Dim timer = Stopwatch.StartNew()
        Do Until condition()
            If timer.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    Public Sub SendKey(key As String)
        Send($"KEY_EVENT:{key}")
    End Sub

    Private Sub Send(commandAndParams As String)
        Dim bytes = Text.Encoding.ASCII.GetBytes($"01:00:{commandAndParams}{vbCrLf}")
        SyncLock _out
            _out.Write(bytes, 0, bytes.Length)
            _out.Flush()
        End SyncLock
    End Sub

    Private Sub ReadLoop(fixtureEnd As String)
        Using reader As New StreamReader(New FileStream(fixtureEnd, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Do
                Dim line = reader.ReadLine()
                If line Is Nothing Then Return
                If line = "" Then Continue Do
                Received.Enqueue(line)
                Dim f = line.Split(":"c)
                Dim value As String = Nothing
                Select Case f(2)
                    Case "*IDN?" : Send("*IDN?:TELROLIX-HW03-REV10A")
                    Case "TEST_STATUS" : Send($"TEST_STATUS:{f(3)}")
                    Case "WRITE" : Store(f(3)) = String.Join(":", f.Skip(4))
                    Case "READ" : If Store.TryGetValue(f(3), value) Then Send($"READ:{value}") Else Send("READ")
                    Case "BYTES" : If Store.TryGetValue(f(3), value) Then Send($"BYTES:{CInt(value) >> 8:X2} {CInt(value) And &HFF:X2}")
                End Select
            Loop
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Do
            TestComportTask.ComportTaskStatus = TestComportTask.ComportStatusEnum.None
        Loop Until _task.Join(200)
        ComportStatusMonitor.ComportStatus = ComportStatusMonitor.ComPortConnectStatusEnum.UnConnected
        _socat.Kill()
        _socat.WaitForExit()
        _out.Dispose()
        Directory.Delete(_dir, True)
    End Sub
End Class
