' Sets up the RF function page when it is hosted, passes its outgoing packets to FrmRCU, and
' builds the byte packets sent to the RF gateway. ShowForm runs the load routine first and only
' then docks the form into the given parent control. SendData and the connection checks both go
' through FrmRCU's shared state: the UDP receiving flag and the serial port. Every gateway packet
' has the same layout: 485 address, device type, device address, checksum at index 3, data length
' at index 4, command at index 5, then any data bytes.
Partial Public Class FrmRFFunction
    Inherits System.Windows.Forms.Form
    Implements IModuleForm

    ''' <summary>
    ''' The order matters here: InitInfoWeChat fills the wake-time list before IsSet is used again,
    ''' and the curtain text boxes are refilled from saved user settings on every setup.
    ''' </summary>
    Private Sub FrmRFWiFiFunction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        InitPage()
        InitRFConfigInfo()
        InitInsertCalorie()
        InitTime()
        InitTempControl()
        IsSet()
        InitInfoWeChat()
        TextBox1.Text = My.Settings.CurtainsCMD
        TxtCurtainData.Text = My.Settings.CurtainsData
    End Sub
#Region "IModuleForm" '必须实现的借口函数和过程

    Public Sub ShowForm(ByVal parentControl As System.Windows.Forms.Control) Implements IModuleForm.ShowForm
        ' The page is set up here, not in Load: Load runs only when the hidden page is first
        ' displayed, and reports and the closing save come before that.
        FrmRFWiFiFunction_Load(Me, EventArgs.Empty)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Me.Show()
    End Sub
    Public Sub SendData(ByVal sendPacket As Byte()) Implements IModuleForm.SendData

            ' Invoke runs the send on the UI thread and waits for FrmRCU.SendData to return, so
            ' callers on worker threads are blocked until the packet has been handed over.
            If Me.InvokeRequired Then
                Me.Invoke(New System.Action(Sub() FrmRCU.SendData(sendPacket)))
            Else
                FrmRCU.SendData(sendPacket)
            End If
    End Sub

    ''' <summary>
    ''' Returns a boxed Boolean that is True only when UDP receiving is active and the serial port
    ''' is open. OrElse skips the serial check once the network check fails.
    ''' </summary>
    Public Function CheckConn() As Object
        If CheckNetWorkConn() = False OrElse CheckSerialPortConn() = False Then
            Return False
        End If
        Return True
    End Function
#End Region

    ''' <summary>UDP 连接是否已打开</summary>
    Private Function CheckNetWorkConn() As Boolean
        Return FrmRCU._isReceiving
    End Function

    ''' <summary>串口是否已打开</summary>
    Private Function CheckSerialPortConn() As Boolean
        Return FrmRCU.SerialPort.IsOpen
    End Function

    ''' <summary>初始化无线温控页面：与红外空调面板相同的初始显示，开机前其他按键不可用</summary>
    Private Sub InitTempControl()
        ' Colours and enabled states match the "off" look, so only the switch button can be used
        ' until the panel is turned on.
        LblTempControlValue.ForeColor = Color.Gold
        LblDegree.ForeColor = Color.Gold

        BtnTempControlSwitch.ForeColor = Color.Green
        BtnTempControlSwitch.Text = "开"

        LblTempControlHigh.ForeColor = Color.DimGray
        LblTempControlCentre.ForeColor = Color.DimGray
        LblTempControlLow.ForeColor = Color.DimGray
        LblTempControlAuto.Visible = False

        LblTempControlCold.ForeColor = Color.DimGray
        LblTempControlHot.ForeColor = Color.DimGray
        LblTempControlSupply.ForeColor = Color.DimGray

        BtnTempControlAdd.ForeColor = Color.Gray
        BtnTempControlMinus.ForeColor = Color.Gray
        BtnTempControlVelocity.ForeColor = Color.Gray
        BtnTempControlModel.ForeColor = Color.Gray
        BtnTempControlAdd.Enabled = False
        BtnTempControlMinus.Enabled = False
        BtnTempControlVelocity.Enabled = False
        BtnTempControlModel.Enabled = False
    End Sub

    ''' <summary>勾选"不开启设置"时，微信锁的唤醒时间不可设置</summary>
    Private Sub IsSet()
        ' Both controls follow the check box on every call, so calling this again after the box
        ' changes keeps them in step.
        CboSetTime.Enabled = Not CboIsSet.Checked
        BtnSetWeChat.Enabled = Not CboIsSet.Checked
    End Sub

    ''' <summary>初始化微信锁页面：唤醒时间列表</summary>
    Private Sub InitInfoWeChat()
        CboSetTime.Items.Clear()
        CboSetTime.Items.AddRange(_setTime)
        ' _setTime must hold at least one entry; on an empty list, setting index 0 throws
        ' ArgumentOutOfRangeException.
        CboSetTime.SelectedIndex = 0
    End Sub

    '设置设备信息
    Private Sub InitRFConfigInfo()
        GrdRFcfg.DisplayRowNumber = True
        GrdRFcfg.ExtendLastCol = True
        ' Column 0 shows row numbers and headers fill columns 1 to 7. Rows = 1 leaves only the
        ' header row, so device rows must be added later.
        GrdRFcfg.Cols = 8
        GrdRFcfg.Rows = 1

        With GrdRFcfg.Cell(0, 1)
            .Text = "设备名称"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdRFcfg.Cell(0, 2)
            .Text = "设备类型"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdRFcfg.Cell(0, 3)
            .Text = "设备地址"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdRFcfg.Cell(0, 4)
            .Text = "设备状态"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdRFcfg.Cell(0, 5)
            .Text = "计数"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdRFcfg.Cell(0, 6)
            .Text = "操作信息"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        With GrdRFcfg.Cell(0, 7)
            .Text = "测试成功率"
            .BackColor = Color.LightGray
            .ForeColor = Color.Blue
            .Font = New Font("Arial", 8, FontStyle.Bold)
        End With

        ' Column 6 gets no alignment or width here and keeps the grid defaults.
        GrdRFcfg.Column(1).Alignment = FlexCell.AlignmentEnum.LeftCenter
        GrdRFcfg.Column(1).Width = 80
        GrdRFcfg.Column(2).Alignment = FlexCell.AlignmentEnum.LeftCenter
        GrdRFcfg.Column(2).Width = 80
        GrdRFcfg.Column(3).Alignment = FlexCell.AlignmentEnum.LeftCenter
        GrdRFcfg.Column(3).Width = 80
        GrdRFcfg.Column(4).Alignment = FlexCell.AlignmentEnum.LeftCenter
        GrdRFcfg.Column(4).Width = 80
        GrdRFcfg.Column(5).Alignment = FlexCell.AlignmentEnum.LeftCenter
        GrdRFcfg.Column(5).Width = 40
        GrdRFcfg.Column(7).Alignment = FlexCell.AlignmentEnum.LeftCenter
        GrdRFcfg.Column(7).Width = 100
    End Sub

    Private Function FillRFGatewayPackage(ByVal address485 As Byte, ByVal devType As Byte, ByVal devAddress As Byte, ByVal cmd As Byte) As Byte()
        ' New Byte(5) gives six bytes, indexes 0 to 5. With no data, the length byte stays 0 and
        ' the command is the last byte.
        Dim sendpack As Byte() = New Byte(5) {}
        sendpack(0) = address485
        sendpack(1) = devType
        sendpack(2) = devAddress
        sendpack(4) = 0 '没有数据
        sendpack(5) = cmd
        ' The checksum is filled in last, while index 3 is still 0, so it covers every other byte.
        ' Setting any byte after this would make the checksum stale.
        sendpack(3) = RCUModule.GetSumCheckMod(sendpack)
        Return sendpack
    End Function

    Private Function FillRFGatewayDataPackage(ByVal address485 As Byte, ByVal devType As Byte, ByVal devAddress As Byte, ByVal cmd As Byte, ByVal databuff As Byte()) As Byte()
        ' The upper bound is 5 + n, so the array has n + 6 bytes. For a 3-byte databuff that is 9
        ' bytes, with the data at indexes 6 to 8.
        Dim sendpack As Byte() = New Byte(5 + databuff.Length) {}
        sendpack(0) = address485
        sendpack(1) = devType
        sendpack(2) = devAddress
        ' Formatting the length as hex and parsing it back gives the length itself, for example 12
        ' → "&HC" → 12. A length above 255 overflows CByte and throws.
        sendpack(4) = CByte(String.Format("&H{0}", Hex(databuff.Length))) '填数据部分实际长度
        sendpack(5) = cmd
        ' Data starts right after the 6-byte header. This must happen before the checksum so that
        ' the checksum includes the data.
        Array.Copy(databuff, 0, sendpack, 6, databuff.Length)
        sendpack(3) = RCUModule.GetSumCheckMod(sendpack)
        Return sendpack
    End Function
End Class
