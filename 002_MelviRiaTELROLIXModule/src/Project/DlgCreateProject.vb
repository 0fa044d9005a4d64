' Dialog that collects a test project name and hands it back through ProjectName. Blank input
' shows a message and keeps the dialog open, and Cancel leaves ProjectName unchanged.
Namespace Project
Public Class DlgCreateProject
    Public Property ProjectName As String

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If (String.IsNullOrWhiteSpace(CboProjectName.Text)) Then
            MsgBox("请输入合法测试项目名称!")
            Return
        End If
        ProjectName = CboProjectName.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
