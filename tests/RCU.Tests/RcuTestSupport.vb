Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' What the RCU tests share: waiting on the window, a user's clicks, the RF packet a device sends, linking FrmRCU to
''' a loopback UDP peer that plays the unit, putting back the user's settings FrmRCU saves, and the
''' user at the modal dialogs.
''' </summary>
Friend Module RcuTestSupport

    ''' <summary>Processes the window's messages until the condition holds (receive and burn threads Invoke into it).</summary>
    Public Function Pump(condition As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim stopAt As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(10)
        Loop While Now < stopAt
        Return False
    End Function

    ''' <summary>A user's clicks on a control that has no PerformClick (the labels that show the hidden pages, a grid).</summary>
    Public Sub ClickOn(target As Control, Optional times As Integer = 1)
        For i As Integer = 1 To times
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
        Next
    End Sub

    ''' <summary>An RF device packet: 01, type, address, sum check, length, command, data.</summary>
    Public Function RfPacket(devType As Byte, devAddr As Byte, command As Byte, data As Byte()) As Byte()
        Dim packet As Byte() = New Byte() {1, devType, devAddr, 0, CByte(data.Length), command}.Concat(data).ToArray()
        packet(3) = RCUModule.GetSumCheckMod(packet)
        Return packet
    End Function

    ''' <summary>Shows FrmRCU and connects it over UDP, from a free loopback port, to the peer.</summary>
    Public Sub ConnectUdp(form As FrmRCU, peer As UdpClient, Optional protocol As String = Nothing)
        form.Show()
        form.RdoRadUdp.Checked = True
        If protocol IsNot Nothing Then form.CboProtocol.SelectedItem = protocol
        form.CboLocalIp.Text = "127.0.0.1"
        Using probe As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            form.NudLocalPort.Value = CType(probe.Client.LocalEndPoint, IPEndPoint).Port
        End Using
        form.CboLongIP.Text = "127.0.0.1"
        form.NudRemotePort.Value = CType(peer.Client.LocalEndPoint, IPEndPoint).Port
        form.BtnNetworkConnect.PerformClick()
    End Sub

    ''' <summary>FrmRCU saves its fields into the user's settings when it closes: put them back afterwards.</summary>
    Friend NotInheritable Class SettingsKept
        Implements IDisposable

        Private ReadOnly _values As New Dictionary(Of String, Object)

        Public Sub New()
            For Each p As SettingsProperty In Global.RCU.My.MySettings.Default.Properties
                _values(p.Name) = Global.RCU.My.MySettings.Default(p.Name)
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each value In _values
                If Not Global.RCU.My.MySettings.Default.Properties(value.Key).IsReadOnly Then Global.RCU.My.MySettings.Default(value.Key) = value.Value
            Next
            Global.RCU.My.MySettings.Default.Save()
        End Sub
    End Class


    ''' <summary>
    ''' The user at the page's modal dialogs, checked on a timer of the test's thread: message boxes
    ''' (Mono's own form) are kept in Messages and answered OK; the password form gets the database
    ''' password; a file dialog gets FilePath typed in its file name box and Open or Save.
    ''' </summary>
    Friend NotInheritable Class UserAtDialogs
        Implements IDisposable

        Public ReadOnly Messages As New List(Of String)
        Public FilePath As String
        Private ReadOnly _timer As New System.Windows.Forms.Timer With {.Interval = 50}

        Public Sub New()
            AddHandler _timer.Tick, AddressOf Answer
            _timer.Start()
        End Sub

        Private Sub Answer(sender As Object, e As EventArgs)
            For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
                Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If text IsNot Nothing Then
                    Messages.Add(CStr(text.GetValue(dialog)))
                    dialog.DialogResult = DialogResult.OK
                ElseIf TypeOf dialog Is FrmPassword Then
                    CType(dialog, FrmPassword).TxtPassword.Text = "rcu"
                    dialog.DialogResult = DialogResult.OK
                Else
                    Dim boxes = Controls(dialog).Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) dialog.PointToClient(c.PointToScreen(Drawing.Point.Empty)).Y)
                    boxes.First().Text = FilePath
                    Controls(dialog).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                End If
            Next
        End Sub

        Private Shared Function Controls(parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Dispose()
        End Sub
    End Class

End Module
