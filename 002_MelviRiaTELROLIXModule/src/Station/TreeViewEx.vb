' TreeView that handles some window messages itself. A double-click on a node's checkbox toggles
' Checked exactly here, and another message selects the node under the pointer before normal
' processing.
Namespace Station
Public Class TreeViewEx
    Inherits TreeView
    Sub New()

    End Sub


    'overrides 表示需重写父类中标准的窗口过程
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = &H203 Then
            '如果捕捉到鼠标左键双击的消息，则可以自定义操作。
            Dim e As TreeViewHitTestInfo = HitTest(New Point(m.LParam))

            '鼠标双击，只有双击复选框才执行相关操作，否则向系统发送消息处理
            If (Not e Is Nothing) AndAlso e.Location = TreeViewHitTestLocations.StateImage Then
                ' Returning before MyBase.WndProc keeps the base control from seeing this
                ' double-click.
                m.Result = IntPtr.Zero '不再发送这个消息
                e.Node.Checked = Not e.Node.Checked
                Return
            End If

        ElseIf m.Msg = &H204 Then
            Dim e As TreeViewHitTestInfo = HitTest(New Point(m.LParam))

            If Not e Is Nothing Then
                SelectedNode = e.Node

            End If
        End If

        MyBase.WndProc(m)
    End Sub

End Class
End Namespace
