' Fills a FlexCell grid with a station plan's test records and later writes their results.
' InitStepTestRecord rebuilds the header and rows from the plan; UpdateTestRecord finds a row by
' record name and sets its Result cell. Both address columns by ColNameEnum value, so the enum
' order, the Width and Type arrays and the grid columns must stay aligned.
Imports MelviRia.TELROLIXModule.Station
Namespace Test
Public Class TestRecordGrid
    Enum ColNameEnum
        No
        RecordName
        Description
        TimeElapsed
        LowerLimit
        UpperLimit
        Result
        Max
    End Enum

    ''' <summary>
    ''' Indexed by column number, so entry i belongs to the ColNameEnum member with value i; only
    ''' indices below Max are read.
    ''' </summary>
    Private Shared ReadOnly Width() As Short = {30, 80, 240, 80, 80, 80, 80, 80}
    Private Shared ReadOnly Type() As FlexCell.CellTypeEnum = {FlexCell.CellTypeEnum.Text, FlexCell.CellTypeEnum.Text,
        FlexCell.CellTypeEnum.Text, FlexCell.CellTypeEnum.Normal, FlexCell.CellTypeEnum.Normal, FlexCell.CellTypeEnum.Normal,
        FlexCell.CellTypeEnum.Normal, FlexCell.CellTypeEnum.Normal}

    ''' <summary>
    ''' Depth-first: each node with a non-blank RecordName gets a row before its children are
    ''' visited, and unnamed nodes are skipped while their children are still searched.
    ''' </summary>
    Private Shared Sub SearchRecordName(ByVal grd As FlexCell.Grid, ByVal nodes As RowNodeCollection)
        For Each row As RowNode In nodes
            If (Not String.IsNullOrWhiteSpace(row.RecordName)) Then
                grd.AddItem("", True)
                Dim newRow As Integer = grd.Rows - 1
                grd.Cell(newRow, 1).Text = row.RecordName
                grd.Cell(newRow, 2).Text = row.Description
            End If
            If (row.RowNodes.Count > 0) Then SearchRecordName(grd, row.RowNodes)
        Next
    End Sub
    Public Shared Sub InitStepTestRecord(ByVal grd As FlexCell.Grid, ByVal Optional plan As StationPlan = Nothing)
        With grd
            .AutoRedraw = False
            .AutoSize = True
            .Cols = CInt(ColNameEnum.Max)
            .Rows = 1

            .ExtendLastCol = True
            .DisplayRowNumber = True

            For i As Integer = 0 To CInt(ColNameEnum.Max) - 1
                .Cell(0, i).Text = [Enum].GetName(GetType(ColNameEnum), i)
                .Column(i).CellType = Type(i)
                .Column(i).Width = Width(i)
            Next
            .ForeColorComment = Color.Blue

            If Not plan Is Nothing Then
                For Each p As RowNode In plan.RowNodes
                    ' Only top-level nodes labelled Main, compared case-insensitively, are
                    ' searched; other branches add no rows.
                    If String.Compare(p.Label, "Main", True) = 0 Then
                        SearchRecordName(grd, p.RowNodes)
                    End If
                Next
            End If

            .AutoRedraw = True
            .Refresh()
        End With
    End Sub



    ''' <summary>
    ''' Scans from row 1, past the header, matching RecordName case-insensitively; only the first
    ''' match gets the value, and False means no row had that name.
    ''' </summary>
    Public Shared Function UpdateTestRecord(ByVal grd As FlexCell.Grid, ByVal recordName As String, ByVal recordValue As String) As Boolean
        Dim RowCount As Integer = grd.Rows - 1
        For r As Integer = 1 To RowCount
            If String.Compare(recordName, grd.Cell(r, ColNameEnum.RecordName).Text, True) = 0 Then
                grd.Cell(r, ColNameEnum.Result).Text = recordValue
                Return True
            End If
        Next
        Return False
    End Function

End Class
End Namespace
