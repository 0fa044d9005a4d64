<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm485Update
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
        Me.GrdUpdateDev = New FlexCell.Grid()
        Me.SuspendLayout()
        '
        'GrdUpdateDev
        '
        Me.GrdUpdateDev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdUpdateDev.Location = New System.Drawing.Point(0, 0)
        Me.GrdUpdateDev.Name = "GrdUpdateDev"
        Me.GrdUpdateDev.Size = New System.Drawing.Size(452, 482)
        Me.GrdUpdateDev.TabIndex = 0
        '
        'Frm485Update
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 482)
        Me.Controls.Add(Me.GrdUpdateDev)
        Me.Name = "Frm485Update"
        Me.Text = "485升级"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GrdUpdateDev As FlexCell.Grid
End Class
