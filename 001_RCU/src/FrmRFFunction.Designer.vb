Partial Class FrmRFFunction
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Public _devCount As Integer = 1
    Dim _rfInsertSector As String() = {"读取", "设置"}
    Dim _GradientTime As String() = {"立即控制", "250ms", "500ms", "1s", "2s", "3s", "4s", "5s"}
    Dim _DelayTime As String() = {"50ms", "100ms", "150ms", "200ms", "250ms"}
    Dim _switchControl As Boolean = False
    Dim _setTime As String() = {"2s", "4s", "8s", "16s", "32s"}

    Public Sub New()
        InitializeComponent()
    End Sub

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

End Class
