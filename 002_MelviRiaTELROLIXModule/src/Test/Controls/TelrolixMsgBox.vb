' Shows a dialog whose title, text and buttons come from MsgTitle, MsgText and MsgType; these are
' read only in the Shown handler, so callers set them before showing. Yes closes with
' DialogResult.OK, No with Cancel. While open, the form subscribes to the shared hardware key
' event so the Yes and No keys click the matching buttons.
Imports MelviRia.TELROLIXModule.Test.StatusMonitor
Namespace Test.Controls
Public Class TelrolixMsgBox
    Public Enum TelrolixMsgBoxTypeEnum
        OkOnly
        YesNo = 4
    End Enum


    Public Property MsgType As TelrolixMsgBoxTypeEnum

    Public Property MsgText As String

    Public Property MsgTitle As String

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles BtnYes.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles BtnNo.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub TelrolixKeyDownCallback(sender As Object, e As TelrolixKeyDownEventArgs)
        If e.KeyValue = TelrolixKeyValueMonitor.TelrolixKeyValueEnum.Yes Then   '绿色按键
            BtnYes.PerformClick()
        ElseIf e.KeyValue = TelrolixKeyValueMonitor.TelrolixKeyValueEnum.No Then  '红色按键
            ' In OkOnly mode the No key is ignored, since BtnNo is hidden.
            If MsgType = TelrolixMsgBoxTypeEnum.YesNo Then BtnNo.PerformClick()
        End If
    End Sub

    Private Sub TelrolixMsgBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Text = MsgTitle
        LblTipText.Text = MsgText
        If MsgType = TelrolixMsgBoxTypeEnum.OkOnly Then
            BtnNo.Visible = False
            BtnYes.Text = "确定"
            BtnYes.Width += BtnNo.Width
        ElseIf MsgType = TelrolixMsgBoxTypeEnum.YesNo Then
            BtnYes.Text = "是"
            BtnNo.Text = "否"
        End If
        AddHandler TelrolixKeyValueMonitor.TelrolixKeyDown, AddressOf TelrolixKeyDownCallback
    End Sub

    Private Sub TelrolixMsgBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Needed because the shared event would otherwise keep calling into this closed form.
        RemoveHandler TelrolixKeyValueMonitor.TelrolixKeyDown, AddressOf TelrolixKeyDownCallback
    End Sub

End Class
End Namespace
