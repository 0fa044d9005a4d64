''' <summary>
''' C43功能页：由 FrmRCU.InitTabMain 放入"C43功能"标签页
''' </summary>
Public Class FrmC43Function
    Implements IModuleForm

#Region "IModuleForm implementation"

    ''' <summary>
    ''' 显示并设置位置
    ''' </summary>
    Public Sub ShowForm(parentControl As Control) Implements IModuleForm.ShowForm
        Me.FormBorderStyle = FormBorderStyle.None
        ' TopLevel must be False before Parent is set, since a top-level form cannot become a
        ' child control.
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
        Me.Parent = parentControl
        Me.Show()
    End Sub

    Public Sub SendData(sendPacket As Byte()) Implements IModuleForm.SendData
        ' Off the UI thread, Invoke runs the send on the UI thread and waits for it.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() FrmRCU.SendData(sendPacket)))
        Else
            FrmRCU.SendData(sendPacket)
        End If
    End Sub

#End Region

End Class
