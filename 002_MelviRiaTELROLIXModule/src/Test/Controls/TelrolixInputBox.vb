' Modal text-entry dialog: the caller sets Title, TipText and DefaultText, shows the form, and
' reads InputText after an OK result. Besides the two buttons, the Enter key and the shared Yes/No
' key monitor can confirm or cancel.
Imports MelviRia.TELROLIXModule.Test.StatusMonitor

Namespace Test.Controls
Public Class TelrolixInputBox

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' InputText is copied only on OK; after Cancel it keeps its previous value.
        Me.InputText = TxtInputText.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles BtnCencle.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps the monitor's Yes key to OK and its No key to Cancel by clicking the buttons, so every
    ''' path runs the same handlers; other keys are ignored.
    ''' </summary>
    Private Sub TelrolixKeyDownCallback(sender As Object, e As TelrolixKeyDownEventArgs)
        If e.KeyValue = TelrolixKeyValueMonitor.TelrolixKeyValueEnum.Yes Then
            BtnOk.PerformClick()
        ElseIf e.KeyValue = TelrolixKeyValueMonitor.TelrolixKeyValueEnum.No Then
            BtnCencle.PerformClick()
        End If
    End Sub

    Public Property TipText As String

    Public Property Title As String

    Public Property DefaultText As String

    Public Property InputText As String

    ''' <summary>
    ''' The monitor handler is attached here and removed in FormClosed, and this pair must stay
    ''' matched or a closed dialog would keep reacting to shared key events.
    ''' </summary>
    Private Sub TelrolixInputBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Text = Title
        LblTip.Text = TipText
        TxtInputText.Text = DefaultText
        TxtInputText.Focus()
        ' Selecting the default text lets the first keystroke replace it.
        TxtInputText.SelectAll()
        AddHandler TelrolixKeyValueMonitor.TelrolixKeyDown, AddressOf TelrolixKeyDownCallback
    End Sub

    Private Sub TelrolixInputBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler TelrolixKeyValueMonitor.TelrolixKeyDown, AddressOf TelrolixKeyDownCallback
    End Sub

    Private Sub TelrolixInputBox_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            BtnOk.PerformClick()
        End If
    End Sub
End Class
End Namespace
