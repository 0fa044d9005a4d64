' Small stand-in for the FlexCell grid control, written for this project from the calls the code
' makes (not the vendor's product): a UserControl hosting a WinForms DataGridView.
'
' Conventions the callers rely on:
' - Row 0 is the fixed header row and column 0 the fixed row-header column. Both are ordinary grid
'   cells (Cell(0, c).Text is a header, Cell(r, 0) a row header) that cannot be edited and are
'   always plain text. Rows = 5 means the header row plus 4 data rows.
' - A check box cell is checked when its text is "1" or "True" (any case). A click writes "1"/"0",
'   or "True"/"False" when the cell already held that style.
' - CellChange is raised for user edits (text edit, check box, combo pick) and for code setting
'   Cell.Text, but not for AddItem, Rows/Cols resizing or NewFile.
' - A combo pick sets the text, then raises ComboClick, then CellChange (if the text changed).
Namespace FlexCell

    ''' <summary>
    ''' Wraps a DataGridView in a UserControl and keeps per-cell and per-column settings in CellInfo
    ''' and ColInfo objects stored in their Tags. Structural changes go through Quietly, which
    ''' closes any open combo, mutes CellChange and SelChange by raising the _quiet counter, and
    ''' reapplies the frozen header and fill layout. CellFormatting sets the header and alternating
    ''' row colours, while CellPainting draws check box, button, combo and image cells itself.
    ''' Clicks, Space and F4 on data cells go to Activate, which toggles a check box, raises
    ''' ButtonClick, or raises ComboDropDown and then shows the single hidden combo editor.
    ''' </summary>
    Public Enum CellTypeEnum
        Normal
        Text
        ComboBox
        CheckBox
        Button
    End Enum

    Public Enum BorderStyleEnum   ' same values as WinForms' BorderStyle
        None
        FixedSingle
    End Enum

    Public Enum ScrollBarsEnum    ' same values as WinForms' ScrollBars
        None
        Horizontal
        Vertical
        Both
    End Enum

    Public Enum SelectionModeEnum
        Free
        ByRow
        ByColumn
    End Enum

    Public Enum AlignmentEnum
        CenterCenter
        LeftCenter
        RightCenter
    End Enum

    Public Class Grid
        Inherits UserControl

        Public Class CellChangeEventArgs
            Inherits EventArgs
            Public ReadOnly Row, Col As Integer
            Friend Sub New(row As Integer, col As Integer)
                Me.Row = row : Me.Col = col
            End Sub
        End Class

        Public Class ComboClickEventArgs
            Inherits EventArgs
        End Class

        Public Class ComboDropDownEventArgs
            Inherits EventArgs
            Public ReadOnly Row, Col As Integer
            Friend Sub New(row As Integer, col As Integer)
                Me.Row = row : Me.Col = col
            End Sub
        End Class

        Public Class SelChangeEventArgs
            Inherits EventArgs
            Public ReadOnly FirstRow As Integer
            Friend Sub New(firstRow As Integer)
                Me.FirstRow = firstRow
            End Sub
        End Class

        Public Class ButtonClickEventArgs
            Inherits EventArgs
            Public ReadOnly Row, Col As Integer
            Friend Sub New(row As Integer, col As Integer)
                Me.Row = row : Me.Col = col
            End Sub
        End Class

        Public Event CellChange(sender As Object, e As CellChangeEventArgs)
        Public Event ComboClick(sender As Object, e As ComboClickEventArgs)
        Public Event ComboDropDown(sender As Object, e As ComboDropDownEventArgs)
        Public Event SelChange(sender As Object, e As SelChangeEventArgs)
        Public Event ButtonClick(sender As Object, e As ButtonClickEventArgs)

        ' Per-cell and per-column state, kept in the DataGridView cell's and column's Tag.
        Friend Class CellInfo
            Public Type As CellTypeEnum?
            Public Tag As String = ""
            Public ImageKey As String = ""
        End Class

        Friend Class ColInfo
            Public Type As CellTypeEnum = CellTypeEnum.Normal
            Public Locked As Boolean
            Public Width As Integer        ' width to return to when the column stops filling
        End Class

        Private Class GridView
            Inherits DataGridView
            Public Sub New()
                DoubleBuffered = True
            End Sub
            ' Mono's DataGridView starts a cell edit from a key's release and from Ctrl chords too (Ctrl+Z,
            ' the host form's undo); here only a plain key press or character does.
            Protected Overrides Function ProcessKeyEventArgs(ByRef m As Message) As Boolean
                If m.Msg = &H101 OrElse (ModifierKeys And Keys.Control) = Keys.Control Then Return False
                Return MyBase.ProcessKeyEventArgs(m)
            End Function
        End Class

        Private Shared ReadOnly Modes() As DataGridViewSelectionMode = {
            DataGridViewSelectionMode.CellSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.FullColumnSelect}
        Friend WithEvents dgv As DataGridView
        Private WithEvents _editor As New System.Windows.Forms.ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
        Private ReadOnly _lists As New Dictionary(Of Integer, System.Windows.Forms.ComboBox)
        Private ReadOnly _images As Global.FlexCell.Images
        Private _quiet As Integer                ' > 0: CellChange / SelChange muted
        Private _selR1, _selC1, _selR2, _selC2, _comboR, _comboC As Integer
        Private _autoRedraw As Boolean = True
        Private _extendLastCol As Boolean

        Public Sub New()
            _images = New Global.FlexCell.Images(Me)
            dgv = New GridView() With {
                .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                .AllowUserToResizeRows = False, .ColumnHeadersVisible = False, .RowHeadersVisible = False,
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2, .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle}
            dgv.Controls.Add(_editor)
            Controls.Add(dgv)
            Cols = 5
            Rows = 10
        End Sub

        ' ---- structure ----

        Public Property Rows As Integer
            Get
                Return dgv.RowCount
            End Get
            Set(value As Integer)
                If value > 0 AndAlso dgv.ColumnCount = 0 Then Cols = 1
                Quietly(Sub()
                            If value > dgv.RowCount Then dgv.Rows.Add(value - dgv.RowCount)
                            ' Mono's grid fails to move a current cell off rows being removed.
                            If dgv.RowCount > Math.Max(value, 0) Then dgv.CurrentCell = Nothing
                            While dgv.RowCount > Math.Max(value, 0)
                                dgv.Rows.RemoveAt(dgv.RowCount - 1)
                            End While
                        End Sub)
                SyncSelection()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return dgv.ColumnCount
            End Get
            Set(value As Integer)
                Quietly(Sub()
                            While dgv.ColumnCount < value
                                Dim w As Integer = If(dgv.ColumnCount = 0, 40, 80)
                                dgv.Columns.Add(New DataGridViewTextBoxColumn() With {.SortMode = DataGridViewColumnSortMode.NotSortable,
                                                .Width = w, .Tag = New ColInfo() With {.Width = w}})
                            End While
                            While dgv.ColumnCount > Math.Max(value, 0)
                                dgv.Columns.RemoveAt(dgv.ColumnCount - 1)
                            End While
                        End Sub)
                SyncSelection()
            End Set
        End Property

        ''' <summary>Clears cells, column settings and combo lists, leaving a header row only
        ''' (Rows = 1, Cols = 5). Colours, fonts and Images are kept.</summary>
        Public Sub NewFile()
            Quietly(Sub()
                        dgv.Rows.Clear()
                        dgv.Columns.Clear()
                    End Sub)
            _lists.Clear()
            Cols = 5
            Rows = 1
        End Sub

        ''' <summary>Appends a row. Choice made for this stand-in: the vbTab-separated values fill
        ''' the new row from column 1 when DisplayRowNumber is on (column 0 then shows the row
        ''' number), otherwise from column 0. Values past the last column are dropped.</summary>
        Public Sub AddItem(text As String, Optional redraw As Boolean = True)
            If dgv.ColumnCount = 0 Then Cols = 1
            Dim parts() As String = If(text, "").Split(ControlChars.Tab)
            Dim c0 As Integer = If(DisplayRowNumber, 1, 0)
            Quietly(Sub()
                        Dim r As Integer = dgv.Rows.Add()
                        For i As Integer = 0 To Math.Min(parts.Length, dgv.ColumnCount - c0) - 1
                            If parts(i).Length > 0 Then dgv.Rows(r).Cells(c0 + i).Value = parts(i)
                        Next
                    End Sub)
            If redraw Then Repaint()
        End Sub

        ' Row 0 and column 0 stay frozen; with ExtendLastCol the last column (never column 0,
        ' which is frozen) fills the width, and a column that stops filling gets its width back.
        Private Sub FixLayout()
            If dgv.RowCount > 0 Then dgv.Rows(0).Frozen = True
            For Each col As DataGridViewColumn In dgv.Columns
                If col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    col.Width = ColInfoOf(col.Index).Width
                End If
            Next
            If dgv.ColumnCount > 0 Then dgv.Columns(0).Frozen = True
            If _extendLastCol AndAlso dgv.ColumnCount > 1 Then
                dgv.Columns(dgv.ColumnCount - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If
        End Sub

        ''' <summary>Deletes data rows r1..r2 (never row 0). The remembered Selection is left as it
        ''' was, so Selection.FirstRow still names the deleted position afterwards (FrmProject
        ''' reads it after DeleteByRow); the next user selection refreshes it.</summary>
        Friend Sub DeleteRows(r1 As Integer, r2 As Integer)
            r1 = Math.Max(r1, 1) : r2 = Math.Min(r2, dgv.RowCount - 1)
            If r2 < r1 Then Return
            Quietly(Sub()
                        For r As Integer = r2 To r1 Step -1
                            dgv.Rows.RemoveAt(r)
                        Next
                    End Sub)
        End Sub

        Friend Sub MoveRow(from As Integer, target As Integer)
            If from < 1 OrElse from >= dgv.RowCount Then Return
            target = Math.Max(1, Math.Min(target, dgv.RowCount - 1))
            Dim col As Integer = dgv.CurrentCellAddress.X
            If target = from Then Return
            Quietly(Sub()
                        Dim row As DataGridViewRow = dgv.Rows(from)
                        dgv.Rows.RemoveAt(from)
                        dgv.Rows.Insert(target, row)
                        If col >= 0 AndAlso dgv.Columns(col).Visible AndAlso row.Visible Then dgv.CurrentCell = row.Cells(col)   ' selection follows the row
                    End Sub)
            SyncSelection()
        End Sub

        Friend Sub SetRowVisible(r As Integer, visible As Boolean)
            If Not visible AndAlso dgv.CurrentCellAddress.Y = r Then Quietly(Sub() dgv.CurrentCell = Nothing)
            dgv.Rows(r).Visible = visible
        End Sub

        Friend Sub SetColVisible(c As Integer, visible As Boolean)
            If Not visible AndAlso dgv.CurrentCellAddress.X = c Then Quietly(Sub() dgv.CurrentCell = Nothing)
            dgv.Columns(c).Visible = visible
        End Sub

        ' Runs a change with CellChange/SelChange muted, then re-applies the frozen/fill layout.
        Private Sub Quietly(change As Action)
            CloseCombo()
            _quiet += 1
            Try
                change()
                FixLayout()
            Finally
                _quiet -= 1
            End Try
        End Sub

        ' ---- cell access ----

        Public Function Cell(row As Integer, col As Integer) As Global.FlexCell.Cell
            Return New Global.FlexCell.Cell(Me, row, col)
        End Function

        Public Function Column(col As Integer) As Global.FlexCell.Column
            Return New Global.FlexCell.Column(Me, col)
        End Function

        Public Function Row(index As Integer) As Global.FlexCell.Row
            Return New Global.FlexCell.Row(Me, index)
        End Function

        Public Function Range(firstRow As Integer, firstCol As Integer, lastRow As Integer, lastCol As Integer) As Global.FlexCell.Range
            Return New Global.FlexCell.Range(Me, firstRow, firstCol, lastRow, lastCol)
        End Function

        ''' <summary>The current cell; row 0, column 0 when there is none.</summary>
        Public ReadOnly Property ActiveCell As Global.FlexCell.Cell
            Get
                Return New Global.FlexCell.Cell(Me, Math.Max(dgv.CurrentCellAddress.Y, 0), Math.Max(dgv.CurrentCellAddress.X, 0))
            End Get
        End Property

        Public ReadOnly Property Selection As Global.FlexCell.Range
            Get
                Return New Global.FlexCell.Range(Me, _selR1, _selC1, _selR2, _selC2)
            End Get
        End Property

        Public ReadOnly Property Images As Global.FlexCell.Images
            Get
                Return _images
            End Get
        End Property

        ''' <summary>ComboBox(0) holds the choices for whichever combo cell is dropping down (fill it
        ''' in ComboDropDown); ComboBox(col) holds a column's own choices, used when not empty.</summary>
        Public Function ComboBox(index As Integer) As System.Windows.Forms.ComboBox
            If Not _lists.ContainsKey(index) Then _lists(index) = New System.Windows.Forms.ComboBox()
            Return _lists(index)
        End Function

        Friend Function GetText(r As Integer, c As Integer) As String
            Return Convert.ToString(dgv.Rows(r).Cells(c).Value)
        End Function

        Friend Sub SetText(r As Integer, c As Integer, value As String)
            dgv.Rows(r).Cells(c).Value = value      ' CellValueChanged raises CellChange
        End Sub

        Friend Function InfoOf(r As Integer, c As Integer, create As Boolean) As CellInfo
            Dim cell As DataGridViewCell = dgv.Rows(r).Cells(c)
            If cell.Tag Is Nothing AndAlso create Then cell.Tag = New CellInfo()
            Return TryCast(cell.Tag, CellInfo)
        End Function

        Friend Function ColInfoOf(c As Integer) As ColInfo
            Return DirectCast(dgv.Columns(c).Tag, ColInfo)
        End Function

        Friend Function CellTypeAt(r As Integer, c As Integer) As CellTypeEnum
            If r <= 0 OrElse c <= 0 Then Return CellTypeEnum.Normal
            Dim info As CellInfo = InfoOf(r, c, False)
            Return If(info IsNot Nothing AndAlso info.Type.HasValue, info.Type.Value, ColInfoOf(c).Type)
        End Function

        Friend Sub FocusCell(r As Integer, c As Integer)
            dgv.CurrentCell = dgv.Rows(r).Cells(c)
            If dgv.CanFocus Then dgv.Focus()
        End Sub

        Friend Sub Repaint()
            If _autoRedraw Then dgv.Invalidate()
        End Sub

        Private Sub SyncSelection()
            Dim p As Point = dgv.CurrentCellAddress
            _selR1 = Math.Max(p.Y, 0) : _selR2 = _selR1 : _selC1 = Math.Max(p.X, 0) : _selC2 = _selC1
            If dgv.SelectedCells.Count = 0 Then Return
            _selR1 = Integer.MaxValue : _selC1 = Integer.MaxValue : _selR2 = 0 : _selC2 = 0
            For Each cell As DataGridViewCell In dgv.SelectedCells
                _selR1 = Math.Min(_selR1, cell.RowIndex) : _selR2 = Math.Max(_selR2, cell.RowIndex)
                _selC1 = Math.Min(_selC1, cell.ColumnIndex) : _selC2 = Math.Max(_selC2, cell.ColumnIndex)
            Next
        End Sub

        ' ---- appearance ----

        ' Plain values, used from the next paint on (AutoRedraw = True or Refresh).
        Public Property DisplayRowNumber As Boolean
        Public Property BackColorFixed As Color = SystemColors.Control
        Public Property BackColorFixedSel As Color = SystemColors.ControlDark
        Public Property BackColor1 As Color = SystemColors.Window       ' odd data rows (1, 3, ...)
        Public Property BackColor2 As Color = SystemColors.Window       ' even data rows
        Public Property ForeColorComment As Color = Color.Blue          ' kept only: no cell comments here
        Public Property CheckedImage As Image
        Public Property UncheckedImage As Image

        Public Property AutoRedraw As Boolean
            Get
                Return _autoRedraw
            End Get
            Set(value As Boolean)
                _autoRedraw = value
                Repaint()
            End Set
        End Property

        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(value As Boolean)
                _extendLastCol = value
                FixLayout()
            End Set
        End Property

        Public Property MultiSelect As Boolean
            Get
                Return dgv.MultiSelect
            End Get
            Set(value As Boolean)
                dgv.MultiSelect = value
            End Set
        End Property

        Public Property GridColor As Color
            Get
                Return dgv.GridColor
            End Get
            Set(value As Color)
                dgv.GridColor = value
            End Set
        End Property

        Public Property BackColorBkg As Color
            Get
                Return dgv.BackgroundColor
            End Get
            Set(value As Color)
                dgv.BackgroundColor = value
            End Set
        End Property

        Public Property DefaultRowHeight As Integer
            Get
                Return dgv.RowTemplate.Height
            End Get
            Set(value As Integer)
                dgv.RowTemplate.Height = value
                For Each r As DataGridViewRow In dgv.Rows
                    r.Height = value
                Next
            End Set
        End Property

        Public Shadows Property DefaultFont As Font
            Get
                Return If(dgv.DefaultCellStyle.Font, Font)
            End Get
            Set(value As Font)
                dgv.DefaultCellStyle.Font = value
            End Set
        End Property

        Public Shadows Property BorderStyle As BorderStyleEnum
            Get
                Return CType(Math.Min(CInt(dgv.BorderStyle), 1), BorderStyleEnum)
            End Get
            Set(value As BorderStyleEnum)
                dgv.BorderStyle = CType(value, System.Windows.Forms.BorderStyle)
            End Set
        End Property

        Public Property ScrollBars As ScrollBarsEnum
            Get
                Return CType(dgv.ScrollBars, ScrollBarsEnum)
            End Get
            Set(value As ScrollBarsEnum)
                dgv.ScrollBars = CType(value, System.Windows.Forms.ScrollBars)
            End Set
        End Property

        Public Property SelectionMode As SelectionModeEnum
            Get
                Return CType(Math.Max(Array.IndexOf(Modes, dgv.SelectionMode), 0), SelectionModeEnum)
            End Get
            Set(value As SelectionModeEnum)
                dgv.SelectionMode = Modes(value)
            End Set
        End Property

        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            dgv.ContextMenuStrip = ContextMenuStrip
        End Sub

        ' ---- painting ----

        Private Sub Dgv_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgv.CellFormatting
            Dim r As Integer = e.RowIndex, c As Integer = e.ColumnIndex
            If r < 0 OrElse c < 0 Then Return
            Dim back As Color = dgv.Rows(r).Cells(c).Style.BackColor      ' a cell's own colour wins
            If r = 0 OrElse c = 0 Then
                If c = 0 AndAlso r > 0 AndAlso DisplayRowNumber Then e.Value = r.ToString() : e.FormattingApplied = True
                Dim cur As Point = dgv.CurrentCellAddress     ' headers of the current row/column use BackColorFixedSel
                If back.IsEmpty Then back = If((r = 0 AndAlso c = cur.X AndAlso c > 0) OrElse (c = 0 AndAlso r = cur.Y AndAlso r > 0), BackColorFixedSel, BackColorFixed)
                e.CellStyle.SelectionBackColor = back
                e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
            ElseIf back.IsEmpty Then
                back = If(r Mod 2 = 1, BackColor1, BackColor2)
            End If
            e.CellStyle.BackColor = back
        End Sub

        Private Sub Dgv_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgv.CellPainting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim type As CellTypeEnum = CellTypeAt(e.RowIndex, e.ColumnIndex)
            Dim info As CellInfo = InfoOf(e.RowIndex, e.ColumnIndex, False)
            Dim img As Image = If(info Is Nothing, Nothing, _images.Find(info.ImageKey))
            If img Is Nothing AndAlso (type = CellTypeEnum.Normal OrElse type = CellTypeEnum.Text) Then Return

            e.Paint(e.ClipBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
            Dim rect As Rectangle = Rectangle.Inflate(e.CellBounds, -2, -2)
            Dim fore As Color = If((e.State And DataGridViewElementStates.Selected) <> 0, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
            Dim text As String = Convert.ToString(e.FormattedValue)
            Dim a As DataGridViewContentAlignment = e.CellStyle.Alignment
            Dim align As TextFormatFlags = If((a And (DataGridViewContentAlignment.TopCenter Or DataGridViewContentAlignment.MiddleCenter Or
                DataGridViewContentAlignment.BottomCenter)) <> 0, TextFormatFlags.HorizontalCenter, If((a And (DataGridViewContentAlignment.TopRight Or
                DataGridViewContentAlignment.MiddleRight Or DataGridViewContentAlignment.BottomRight)) <> 0, TextFormatFlags.Right, TextFormatFlags.Left))
            Select Case type
                Case CellTypeEnum.CheckBox
                    Dim isOn As Boolean = IsChecked(text)
                    Dim glyph As Image = If(isOn, CheckedImage, UncheckedImage)
                    If glyph IsNot Nothing Then
                        e.Graphics.DrawImage(glyph, rect.X + (rect.Width - glyph.Width) \ 2, rect.Y + (rect.Height - glyph.Height) \ 2, glyph.Width, glyph.Height)
                    Else
                        ControlPaint.DrawCheckBox(e.Graphics, rect.X + (rect.Width - 13) \ 2, rect.Y + (rect.Height - 13) \ 2, 13, 13,
                                                  If(isOn, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                    End If
                Case CellTypeEnum.Button
                    ControlPaint.DrawButton(e.Graphics, rect, ButtonState.Normal)
                    DrawText(e, text, rect, SystemColors.ControlText, TextFormatFlags.HorizontalCenter)
                Case CellTypeEnum.ComboBox
                    Dim w As Integer = Math.Min(16, rect.Width)
                    DrawText(e, text, New Rectangle(rect.X, rect.Y, rect.Width - w, rect.Height), fore, align)
                    ControlPaint.DrawComboButton(e.Graphics, New Rectangle(rect.Right - w, rect.Y, w, rect.Height), ButtonState.Flat)
                Case Else        ' a text cell with an image: the image, scaled to fit, then the text
                    Dim h As Integer = rect.Height, w As Integer = CInt(img.Width * rect.Height / Math.Max(1, img.Height))
                    If w > rect.Width Then w = rect.Width : h = CInt(img.Height * rect.Width / Math.Max(1, img.Width))
                    e.Graphics.DrawImage(img, If(text.Length = 0, rect.X + (rect.Width - w) \ 2, rect.X), rect.Y + (rect.Height - h) \ 2, w, h)
                    DrawText(e, text, New Rectangle(rect.X + w + 2, rect.Y, rect.Width - w - 2, rect.Height), fore, align)
            End Select
            e.Handled = True
        End Sub

        Private Shared Sub DrawText(e As DataGridViewCellPaintingEventArgs, text As String, rect As Rectangle, color As Color, flags As TextFormatFlags)
            If String.IsNullOrEmpty(text) OrElse rect.Width <= 0 Then Return
            TextRenderer.DrawText(e.Graphics, text, e.CellStyle.Font, rect, color,
                                  flags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
        End Sub

        Friend Shared Function IsChecked(text As String) As Boolean
            text = If(text, "").Trim()
            Return text = "1" OrElse text.Equals("True", StringComparison.OrdinalIgnoreCase)
        End Function

        ' ---- user interaction ----

        Private Sub Dgv_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgv.CurrentCellChanged
            dgv.Invalidate()        ' repaint the BackColorFixedSel headers
        End Sub

        Private Sub Dgv_Click(sender As Object, e As EventArgs) Handles dgv.Click
            OnClick(e)
        End Sub

        Private Sub Dgv_Scroll(sender As Object, e As ScrollEventArgs) Handles dgv.Scroll
            CloseCombo()
        End Sub

        Private Sub Dgv_SelectionChanged(sender As Object, e As EventArgs) Handles dgv.SelectionChanged
            If _quiet > 0 Then Return
            SyncSelection()
            RaiseEvent SelChange(Me, New SelChangeEventArgs(_selR1))
        End Sub

        Private Sub Dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellValueChanged
            If _quiet > 0 OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim args As New CellChangeEventArgs(e.RowIndex, e.ColumnIndex)
            If dgv.IsCurrentCellInEditMode AndAlso IsHandleCreated Then
                ' A committed text edit: raised once the grid has left edit mode, so handlers may resize the grid.
                BeginInvoke(New MethodInvoker(Sub() RaiseEvent CellChange(Me, args)))
            Else
                RaiseEvent CellChange(Me, args)
            End If
        End Sub

        Private Sub Dgv_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgv.CellBeginEdit
            Dim type As CellTypeEnum = CellTypeAt(e.RowIndex, e.ColumnIndex)
            e.Cancel = e.RowIndex <= 0 OrElse e.ColumnIndex <= 0 OrElse ColInfoOf(e.ColumnIndex).Locked OrElse
                       Not (type = CellTypeEnum.Normal OrElse type = CellTypeEnum.Text)
        End Sub

        Private Sub Dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellClick
            If e.RowIndex > 0 AndAlso e.ColumnIndex > 0 Then Activate(e.RowIndex, e.ColumnIndex)
        End Sub

        Private Sub Dgv_KeyDown(sender As Object, e As KeyEventArgs) Handles dgv.KeyDown
            Dim p As Point = dgv.CurrentCellAddress
            If p.X < 1 OrElse p.Y < 1 OrElse (e.KeyCode <> Keys.Space AndAlso e.KeyCode <> Keys.F4) Then Return
            Dim type As CellTypeEnum = CellTypeAt(p.Y, p.X)
            If type = CellTypeEnum.Normal OrElse type = CellTypeEnum.Text Then Return
            Activate(p.Y, p.X)
            e.Handled = True
        End Sub

        ''' <summary>Check box cells toggle, combo cells drop down, button cells raise ButtonClick.</summary>
        Private Sub Activate(r As Integer, c As Integer)
            Dim locked As Boolean = ColInfoOf(c).Locked
            Select Case CellTypeAt(r, c)
                Case CellTypeEnum.CheckBox
                    If locked Then Return
                    Dim t As String = GetText(r, c).Trim()
                    Dim tf As Boolean = t.Equals("True", StringComparison.OrdinalIgnoreCase) OrElse t.Equals("False", StringComparison.OrdinalIgnoreCase)
                    Dim isOn As Boolean = IsChecked(t)
                    SetText(r, c, If(tf, If(isOn, "False", "True"), If(isOn, "0", "1")))
                Case CellTypeEnum.ComboBox
                    If Not locked Then OpenCombo(r, c)
                Case CellTypeEnum.Button
                    RaiseEvent ButtonClick(Me, New ButtonClickEventArgs(r, c))
            End Select
        End Sub

        Private Sub OpenCombo(r As Integer, c As Integer)
            RaiseEvent ComboDropDown(Me, New ComboDropDownEventArgs(r, c))
            If r >= dgv.RowCount OrElse c >= dgv.ColumnCount Then Return
            Dim src As System.Windows.Forms.ComboBox = If(_lists.ContainsKey(c) AndAlso _lists(c).Items.Count > 0, _lists(c), ComboBox(0))
            _editor.Items.Clear()
            For Each item As Object In src.Items
                _editor.Items.Add(item)
            Next
            Dim cur As String = GetText(r, c)
            _editor.SelectedIndex = -1
            For i As Integer = 0 To _editor.Items.Count - 1
                If Convert.ToString(_editor.Items(i)) = cur Then _editor.SelectedIndex = i : Exit For
            Next
            _comboR = r : _comboC = c
            Dim rect As Rectangle = dgv.GetCellDisplayRectangle(c, r, False)
            _editor.Font = dgv.Rows(r).Cells(c).InheritedStyle.Font
            _editor.SetBounds(rect.X, rect.Y, rect.Width, rect.Height)
            _editor.Visible = True
            _editor.Focus()
            _editor.DroppedDown = True
        End Sub

        Private Sub Editor_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles _editor.SelectionChangeCommitted
            If _editor.SelectedIndex < 0 OrElse _comboR >= dgv.RowCount OrElse _comboC >= dgv.ColumnCount Then Return
            Dim r As Integer = _comboR, c As Integer = _comboC
            Dim text As String = Convert.ToString(_editor.SelectedItem)
            Dim changed As Boolean = text <> GetText(r, c)
            _quiet += 1 : SetText(r, c, text) : _quiet -= 1
            RaiseEvent ComboClick(Me, New ComboClickEventArgs())
            If changed Then RaiseEvent CellChange(Me, New CellChangeEventArgs(r, c))
            CloseComboLater()
        End Sub

        Private Sub Editor_DropDownClosed(sender As Object, e As EventArgs) Handles _editor.DropDownClosed
            CloseComboLater()
        End Sub

        Private Sub Editor_Leave(sender As Object, e As EventArgs) Handles _editor.Leave
            CloseCombo()
        End Sub

        Private Sub CloseComboLater()
            If Not IsHandleCreated Then CloseCombo() : Return
            BeginInvoke(New MethodInvoker(Sub()
                                              If Not _editor.Visible Then Return
                                              CloseCombo()
                                              If dgv.CanFocus Then dgv.Focus()
                                          End Sub))
        End Sub

        Private Sub CloseCombo()
            If _editor.Visible Then _editor.Visible = False
        End Sub
    End Class
End Namespace
