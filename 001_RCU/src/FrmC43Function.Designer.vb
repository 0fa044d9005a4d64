<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmC43Function
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FrmC43Function
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 482)
        Me.Name = "FrmC43Function"
        Me.Text = "C43功能"
        Me.ResumeLayout(False)

    End Sub

End Class
