''' <summary>
''' 485升级页：列出 RCUModule._upgradeDevList 中应答升级的设备（地址、分区、名称、结果）
''' </summary>
Public Class Frm485Update
    Implements IModuleForm

    ''' <summary>
    ''' Resets the grid to its header row: Rows = 1 drops every device row, so each call starts from
    ''' an empty list. Column 0 shows row numbers, leaving columns 1 to 4 for the four titles.
    ''' </summary>
    Private Sub InitUpdateDevList()
        GrdUpdateDev.DisplayRowNumber = True
        GrdUpdateDev.ExtendLastCol = True
        GrdUpdateDev.Cols = 5
        GrdUpdateDev.Rows = 1

        Dim titles As String() = {"设备地址", "设备分区", "设备名称", "升级结果"}
        For i As Integer = 0 To titles.Length - 1
            With GrdUpdateDev.Cell(0, i + 1)
                .Text = titles(i)
                .BackColor = Color.LightGray
                .ForeColor = Color.Blue
                .Font = New Font("Arial", 8, FontStyle.Bold)
            End With
        Next
    End Sub

    ''' <summary>
    ''' 按升级设备表重建列表。串口收到 0x11/0x73 应答后调用，可在接收线程中调用。
    ''' </summary>
    Public Sub SearchPartition()
        ' Called off the UI thread, this re-runs the method through Invoke, which waits until the
        ' UI-thread call, taking the Else branch, has rebuilt the grid.
        If InvokeRequired Then
            Invoke(New Action(AddressOf SearchPartition))
        Else
            InitUpdateDevList()
            For Each updateDev As UpdateDeviceInfo In _upgradeDevList.Values
                GrdUpdateDev.AddItem("", True)
                ' AddItem appends one row, so Rows - 1 is that new row; the first device goes to
                ' row 1 because row 0 holds the titles.
                Dim row As Integer = GrdUpdateDev.Rows - 1
                GrdUpdateDev.Cell(row, 1).Text = updateDev.DevAddress
                GrdUpdateDev.Cell(row, 2).Text = updateDev.DevPartition
                GrdUpdateDev.Cell(row, 3).Text = updateDev.DevName
                GrdUpdateDev.Cell(row, 4).Text = updateDev.DevResult
            Next
        End If
    End Sub

#Region "IModuleForm implementation"

    ''' <summary>
    ''' 显示并设置位置
    ''' </summary>
    Public Sub ShowForm(parentControl As Control) Implements IModuleForm.ShowForm
        ' Set up here, not in Load, which runs when the hidden page is first displayed and would
        ' clear the devices listed before.
        InitUpdateDevList()
        Me.FormBorderStyle = FormBorderStyle.None
        ' TopLevel must be False before Parent is set, since a top-level form cannot be placed
        ' inside another control.
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Me.Show()
    End Sub

    Public Sub SendData(sendPacket As Byte()) Implements IModuleForm.SendData
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() FrmRCU.SendData(sendPacket)))
        Else
            FrmRCU.SendData(sendPacket)
        End If
    End Sub

#End Region

End Class
