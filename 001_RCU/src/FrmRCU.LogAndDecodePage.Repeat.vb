' Feeds received text into the port-two and port-three log panes, sends outgoing bytes over UDP or
' the serial port, and tidies up when the form closes. The append routines run on any thread,
' marshal to the UI thread when needed, and stop once `_isClosing` is set. `SendData` picks the
' transport from `_connectStatus` on every call before sending and counting bytes. On closing, the
' socket and serial port are shut only if connected, then control values are saved to
' `My.Settings`.
Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.IO.Ports
Imports System.Data.SQLite

Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Skips output while the form closes or tips are hidden. `Invoke` blocks the caller until the
    ''' UI thread has appended the text. At 256 lines the whole pane is cleared, not trimmed, which
    ''' keeps it bounded.
    ''' </summary>
    Private Sub AppendTipTextTwo(recordString As String, col As Color)
        If Me._isClosing Then
            Exit Sub
        End If
        If Not Me._isShowTip Then
            Exit Sub
        End If
        If Me.RtxCountTwo.InvokeRequired Then
            Me.RtxCountTwo.Invoke(New Action(Sub()
                                                 If Me.RtxCountTwo.Lines.Count >= 256 Then
                                                     Me.RtxCountTwo.Clear()
                                                 End If

                                                 AppendTextTwo(String.Format("{0}", recordString), col)
                                                 Me.RtxCountTwo.ScrollToCaret()
                                                 LblCountPort2RX.Text = CStr(Me._countPort2RXData)
                                             End Sub))
        Else
            If Me.RtxCountTwo.Lines.Count >= 256 Then
                Me.RtxCountTwo.Clear()
            End If
            AppendTextTwo(String.Format("{0}", recordString), col)
            Me.RtxCountTwo.ScrollToCaret()
            LblCountPort2RX.Text = CStr(Me._countPort2RXData)
        End If
    End Sub
    ''' <summary>
    ''' The start offset is taken before appending, so only the new text is coloured; with 10
    ''' characters present and "abc" appended, `Select(10, 3)` colours just "abc".
    ''' </summary>
    Private Sub AppendTextThree(str As String, cor As Color)
        Dim tam As Integer = Me.RtxCountThree.TextLength
        Me.RtxCountThree.AppendText(str)
        Dim tamS As Integer = Me.RtxCountThree.TextLength - tam
        Me.RtxCountThree.[Select](tam, tamS)
        Me.RtxCountThree.SelectionColor = cor
    End Sub
    ''' <summary>
    ''' Works like the port-two routine, but writes to `RtxCountThree` and shows
    ''' `_countPort3RXData`.
    ''' </summary>
    Private Sub AppendTipTextThree(recordString As String, col As Color)
        If Me._isClosing Then
            Exit Sub
        End If
        If Not Me._isShowTip Then
            Exit Sub
        End If
        If Me.RtxCountThree.InvokeRequired Then
            Me.RtxCountThree.Invoke(New Action(Sub()
                                                   If Me.RtxCountThree.Lines.Count >= 256 Then
                                                       Me.RtxCountThree.Clear()
                                                   End If

                                                   AppendTextThree(String.Format("{0}", recordString), col)
                                                   Me.RtxCountThree.ScrollToCaret()
                                                   LblCountPort3RX.Text = CStr(Me._countPort3RXData)
                                               End Sub))
        Else
            If Me.RtxCountThree.Lines.Count >= 256 Then
                Me.RtxCountThree.Clear()
            End If
            AppendTextThree(String.Format("{0}", recordString), col)
            Me.RtxCountThree.ScrollToCaret()
            LblCountPort3RX.Text = CStr(Me._countPort3RXData)
        End If
    End Sub
    ''' <summary>
    ''' `_isSendByUdp` is recomputed on every send, so each later send follows the current
    ''' connection status.
    ''' </summary>
    Public Sub SendData(dataBuff() As Byte)
        _isSendByUdp = CheckNetWorkDisConnect()
        SendDataMode(dataBuff)
    End Sub
    ''' <summary>
    ''' Any status other than `DisConnect` counts as connected, so the send goes over UDP.
    ''' </summary>
    Private Function CheckNetWorkDisConnect() As Boolean
        Return If(_connectStatus = EnConnectStatus.DisConnect, False, True)
    End Function
    ''' <summary>
    ''' Only the UDP path calls `UpdateSendData`. When the serial port is closed, the data is
    ''' dropped before `CountBytesSum`, so it is not counted.
    ''' </summary>
    Private Sub SendDataMode(databuff() As Byte)
        If _isSendByUdp Then
            SendUDPData(databuff)
            CountBytesSum(databuff)
            UpdateSendData(databuff)
        Else
            If Not SerialPort.IsOpen Then Exit Sub
            SendPortData(databuff)
            CountBytesSum(databuff)
        End If
    End Sub
    ''' <summary>
    ''' `_isClosing` is set before the socket closes, so later calls to the append routines return
    ''' without touching the controls.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        _clickCount = 0

        _isClosing = True

        If _connectStatus = EnConnectStatus.Connect Then
            _connectStatus = EnConnectStatus.DisConnect
            _socket.Shutdown(SocketShutdown.Both)
            _socket.Close()
            SerialPort.Close()
        End If
        Timer3.Stop()
        My.Settings.CBoLongIP = CboLongIP.Text
        My.Settings.NumRemotePort = CInt(NudRemotePort.Value)
        My.Settings.NumLocalPort = CInt(NudLocalPort.Value)
        My.Settings.CBoBaud = CBoBaud.Text
        My.Settings.CBoMode = CboMode.Text
        My.Settings.CboSerialBaud = CboSerialBaud.Text
        My.Settings.Save()

        DeleteFiles()
    End Sub

    ''' <summary>
    ''' The click that finds `cntit` at 5 attaches both tab pages, then the counter resets and
    ''' becomes 1. Every other click detaches them. From 1, the clicks see 1, 2, 3 and 4 (hide), and
    ''' the fifth click sees 5 (show).
    ''' </summary>
    Private Sub LblLocalIp_Click(sender As Object, e As EventArgs) Handles LblLocalIp.Click
        If (cntit = 5) Then
            tpfrm3.Parent = TabFunction
            tpfrm4.Parent = TabFunction
            cntit = 0
        Else
            tpfrm3.Parent = Nothing
            tpfrm4.Parent = Nothing
        End If
        cntit += 1
    End Sub
    ''' <summary>
    ''' Disposes the designer's `components` container, then the base form, even if the first step
    ''' throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
