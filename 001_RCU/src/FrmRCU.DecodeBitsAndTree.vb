' Backs a form where each byte is edited bit by bit in one grid, and its logic tree is saved to a
' .dat file or cleared. Grid2 keeps row 1's bit cells, columns 1 to 8, in step with the two-digit
' hex value in column 9. When a bit entry is invalid, the old bit comes back from the Grid1 cell
' whose row and column are stored in the Tag of Grid2 cell (1,1). The root's child groups become
' blocks of hex-prefixed lines in the file. One reset path clears those groups, and a toolbar
' button reaches it by selecting the root and clicking Button7.
Imports System
Imports System.IO.Ports
Imports System.IO
Imports FlexCell
Imports RCU.RCUInterface
Imports Newtonsoft
Imports MySql
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SQLite

Partial Public Class FrmRCU
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的

    Private Sub Grid2_CellChange(sender As Object, e As Grid.CellChangeEventArgs) Handles Grid2.CellChange
        If e.Row = 0 Then Return
        ' Column 0 and the hex column 9 are not bit cells, so edits there are ignored.
        If e.Col = 0 OrElse e.Col = 9 Then Return
        If Not Grid2.Cell(e.Row, e.Col).Text.Trim.Equals("1") AndAlso Not Grid2.Cell(e.Row, e.Col).Text.Trim.Equals("0") Then
            ' The Tag text is split as "row,col" and read as a Grid1 position, so it must hold two
            ' integers.
            Dim pos() As String = Grid2.Cell(1, 1).Tag.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            Dim valueStr As String = Grid1.Cell(CInt(pos(0)), CInt(pos(1))).Text
            ' Restoring only happens when the source text is exactly two hex digits, so the
            ' message below still shows when it is not.
            If valueStr.Length = 2 Then
                Dim value As Byte = HexStrToByte(valueStr)
                For i As Integer = 0 To 7

                    If i = e.Col - 1 Then
                        ' Column 1 maps to bit 7 and column 8 to bit 0; for example, value &HA1
                        ' with column 3 edited gives (161 >> 5) And 1 = 1.
                        Dim bitValue As Integer = (value >> (7 - i)) And &H1
                        Grid2.Cell(1, i + 1).Text = bitValue.ToString()
                    End If

                Next
            End If
            MsgBox("请输入0或1")
        Else
            ' Each column i adds its bit at position 8 - i, and empty cells count as 0; for
            ' example, 1,0,1,0,0,0,0,1 gives 128 + 32 + 1 = 161, shown as "A1".
            Dim value As Integer = 0
            For i As Integer = 1 To 8
                Dim RetStr As String = Grid2.Cell(e.Row, i).Text.Trim()
                Dim RetValue As Integer = 0
                Integer.TryParse(RetStr, RetValue)
                If RetStr.Equals("1") OrElse RetStr.Equals("0") Then

                ElseIf String.IsNullOrEmpty(RetStr) Then

                Else
                    MsgBox("请输入0或1")
                    ' Leaving the loop early skips the i = 8 step, so column 9 is not updated
                    ' after an invalid entry.
                    Exit For
                End If
                If String.IsNullOrEmpty(RetStr) Then
                    value = value Or (0 << 8 - i)
                Else
                    value += RetValue << (8 - i)
                End If
                If i = 8 Then
                    Grid2.Cell(e.Row, 9).Text = Hex(value).PadLeft(2, "0"c)
                End If
            Next

        End If

    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        Dim sfd As New SaveFileDialog
        sfd.Filter = "Logic File|*.dat"
        If sfd.ShowDialog() = DialogResult.OK Then
            Dim buf As String = String.Empty
            File.Delete(sfd.FileName)
            ' Each child node's Name is written as one line of space-separated values, each with a
            ' "0x" prefix. Lines end with CRLF, and each group ends with two more.
            For Each rootNode As TreeNode In TreeView1.Nodes(0).Nodes
                For idx As Integer = 0 To rootNode.Nodes.Count - 1
                    Dim paras As String() = rootNode.Nodes(idx).Name.Trim.Split(" "c)
                    For Each para As String In paras
                        buf &= String.Format("0x{0},", para)
                    Next
                    ' Split always returns at least one element, so the line ends with a comma and
                    ' this drops it.
                    buf = buf.Substring(0, buf.Length - 1)
                    buf &= vbCrLf
                Next
                buf &= vbCrLf
                buf &= vbCrLf
            Next
            File.WriteAllText(sfd.FileName, buf)
            MsgBox("保存成功！")
        Else
            MsgBox("保存失败！")
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If IsNothing(TreeView1.SelectedNode) Then Return
        Console.WriteLine(TreeView1.SelectedNode.Level)
        Select Case TreeView1.SelectedNode.Level
            Case 0
                ' Walking backwards means removing a node does not shift the indices still to be
                ' visited.
                For i As Integer = TreeView1.Nodes(0).Nodes.Count - 1 To 0 Step -1
                    ' The first five children are kept but emptied, and any later child is removed
                    ' entirely.
                    If i < 5 Then  'IC
                        TreeView1.Nodes(0).Nodes(i).Nodes.Clear()
                    Else  'CalibrateParameter
                        TreeView1.Nodes(0).Nodes(i).Remove()
                    End If
                Next
            Case 1
                ' Nodes at level 2 or deeper fall through the Select, so nothing is cleared for
                ' them.
                If TreeView1.SelectedNode.Nodes.Count > 0 Then
                    If MsgBox(String.Format("是否清除【{0}】节点下的所有子节点", TreeView1.SelectedNode.Text), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        TreeView1.SelectedNode.Nodes.Clear()
                    Else
                        Return
                    End If
                End If
        End Select

    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' Selecting the root sends Button7 into its level 0 branch, which resets the tree without
        ' a confirmation prompt.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        Button7.PerformClick()
    End Sub


End Class
