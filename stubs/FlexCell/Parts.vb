' Small stand-in for the FlexCell grid control, written for this project from the calls the code
' makes: the Cell, Column, Row, Range and Images helpers that Grid hands out. Each is a light view
' on the grid by index; the state lives in the grid's DataGridView.
Namespace FlexCell

    Public Class Cell
        Private ReadOnly _grid As Grid
        Public ReadOnly Row, Col As Integer

        Friend Sub New(grid As Grid, row As Integer, col As Integer)
            _grid = grid : Me.Row = row : Me.Col = col
        End Sub

        Private ReadOnly Property View As DataGridViewCell
            Get
                Return _grid.dgv.Rows(Row).Cells(Col)
            End Get
        End Property

        Public Property Text As String
            Get
                Return _grid.GetText(Row, Col)
            End Get
            Set(value As String)
                _grid.SetText(Row, Col, value)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return View.InheritedStyle.ForeColor
            End Get
            Set(value As Color)
                View.Style.ForeColor = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return View.InheritedStyle.BackColor
            End Get
            Set(value As Color)
                View.Style.BackColor = value
            End Set
        End Property

        Public Property Font As Font
            Get
                Return View.InheritedStyle.Font
            End Get
            Set(value As Font)
                View.Style.Font = value
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return Font.Bold
            End Get
            Set(value As Boolean)
                Dim f As Font = Font
                If f.Bold <> value Then View.Style.Font = New Font(f, f.Style Xor FontStyle.Bold)
            End Set
        End Property

        ''' <summary>Row 0 and column 0 are always plain text; other cells fall back to the column's type.</summary>
        Public Property CellType As CellTypeEnum
            Get
                Return _grid.CellTypeAt(Row, Col)
            End Get
            Set(value As CellTypeEnum)
                _grid.InfoOf(Row, Col, True).Type = value
                _grid.dgv.InvalidateCell(Col, Row)
            End Set
        End Property

        Public Property Tag As String
            Get
                Dim info As Grid.CellInfo = _grid.InfoOf(Row, Col, False)
                Return If(info Is Nothing, "", info.Tag)
            End Get
            Set(value As String)
                _grid.InfoOf(Row, Col, True).Tag = value
            End Set
        End Property

        Public ReadOnly Property ImageKey As String
            Get
                Dim info As Grid.CellInfo = _grid.InfoOf(Row, Col, False)
                Return If(info Is Nothing, "", info.ImageKey)
            End Get
        End Property

        ''' <summary>Shows the image stored under key in Grid.Images; "" removes it.</summary>
        Public Sub SetImage(key As String)
            _grid.InfoOf(Row, Col, True).ImageKey = If(key, "")
            _grid.dgv.InvalidateCell(Col, Row)
        End Sub

        Public Sub SetFocus()
            _grid.FocusCell(Row, Col)
        End Sub
    End Class

    Public Class Column
        Private ReadOnly _grid As Grid
        Private ReadOnly _col As Integer

        Friend Sub New(grid As Grid, col As Integer)
            _grid = grid : _col = col
        End Sub

        Private ReadOnly Property View As DataGridViewColumn
            Get
                Return _grid.dgv.Columns(_col)
            End Get
        End Property

        Public Property Width As Short
            Get
                Return CShort(Math.Min(View.Width, Short.MaxValue))
            End Get
            Set(value As Short)
                Dim w As Integer = Math.Max(CInt(value), 2)
                If w < View.MinimumWidth Then View.MinimumWidth = w
                View.Width = w
                _grid.ColInfoOf(_col).Width = w
            End Set
        End Property

        Public Property Alignment As AlignmentEnum
            Get
                Select Case View.DefaultCellStyle.Alignment
                    Case DataGridViewContentAlignment.MiddleCenter : Return AlignmentEnum.CenterCenter
                    Case DataGridViewContentAlignment.MiddleRight : Return AlignmentEnum.RightCenter
                    Case Else : Return AlignmentEnum.LeftCenter
                End Select
            End Get
            Set(value As AlignmentEnum)
                View.DefaultCellStyle.Alignment = If(value = AlignmentEnum.CenterCenter, DataGridViewContentAlignment.MiddleCenter,
                    If(value = AlignmentEnum.RightCenter, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleLeft))
            End Set
        End Property

        ''' <summary>Type of the column's data cells, unless a cell sets its own.</summary>
        Public Property CellType As CellTypeEnum
            Get
                Return _grid.ColInfoOf(_col).Type
            End Get
            Set(value As CellTypeEnum)
                _grid.ColInfoOf(_col).Type = value
                _grid.dgv.InvalidateColumn(_col)
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return _grid.ColInfoOf(_col).Locked
            End Get
            Set(value As Boolean)
                _grid.ColInfoOf(_col).Locked = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return View.Visible
            End Get
            Set(value As Boolean)
                _grid.SetColVisible(_col, value)
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly _grid As Grid
        Private ReadOnly _row As Integer

        Friend Sub New(grid As Grid, row As Integer)
            _grid = grid : _row = row
        End Sub

        Public Property Visible As Boolean
            Get
                Return _grid.dgv.Rows(_row).Visible
            End Get
            Set(value As Boolean)
                _grid.SetRowVisible(_row, value)
            End Set
        End Property

        ''' <summary>The row's index; setting it moves the row there (data rows only, kept within
        ''' 1..Rows-1) and the current cell follows it.</summary>
        Public Property Position As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                _grid.MoveRow(_row, value)
            End Set
        End Property
    End Class

    Public Class Range
        Private ReadOnly _grid As Grid
        Private ReadOnly _r1, _c1, _r2, _c2 As Integer

        Friend Sub New(grid As Grid, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            _grid = grid
            _r1 = Math.Min(r1, r2) : _r2 = Math.Max(r1, r2) : _c1 = Math.Min(c1, c2) : _c2 = Math.Max(c1, c2)
        End Sub

        Public ReadOnly Property FirstRow As Integer
            Get
                Return _r1
            End Get
        End Property

        Public Property Font As Font
            Get
                Return _grid.Cell(_r1, _c1).Font
            End Get
            Set(value As Font)
                For r As Integer = _r1 To Math.Min(_r2, _grid.Rows - 1)
                    For c As Integer = _c1 To Math.Min(_c2, _grid.Cols - 1)
                        _grid.Cell(r, c).Font = value
                    Next
                Next
            End Set
        End Property

        ''' <summary>Deletes the data rows the range spans (never row 0).</summary>
        Public Sub DeleteByRow()
            _grid.DeleteRows(_r1, _r2)
        End Sub
    End Class

    Public Class Images
        Private ReadOnly _grid As Grid
        Private ReadOnly _items As New Dictionary(Of String, Image)

        Friend Sub New(grid As Grid)
            _grid = grid
        End Sub

        Public Function Count() As Integer
            Return _items.Count
        End Function

        ''' <summary>Stores image under key, replacing any image already stored there.</summary>
        Public Sub Add(image As Image, key As String)
            _items(If(key, "")) = image
            _grid.Repaint()
        End Sub

        Public Sub Remove(key As String)
            If _items.Remove(If(key, "")) Then _grid.Repaint()
        End Sub

        Public Sub Clear()
            _items.Clear()
            _grid.Repaint()
        End Sub

        Friend Function Find(key As String) As Image
            Dim img As Image = Nothing
            If Not String.IsNullOrEmpty(key) Then _items.TryGetValue(key, img)
            Return img
        End Function
    End Class
End Namespace
