Namespace Station
''' <summary>
''' Edits copies of the shared RowNode.NodeStyles, one row type at a time; OK writes the copies back.
''' </summary>
Public Class DlgStationPlanStyle
    ''' <summary>
    ''' Working copies keyed by row type. The property grid edits these, so the shared styles stay
    ''' unchanged unless OK is pressed.
    ''' </summary>
    Private ReadOnly _styles As New Dictionary(Of RowNode.RowTypeEnum, RowNodeStyle)

    Private Sub DlgStationPlanStyle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Styles are initialized on first use, so the loop below always has entries to copy.
        If RowNode.NodeStyles Is Nothing Then RowNode.InitNodeStyles()
        For Each kv In RowNode.NodeStyles
            Dim copy As New RowNodeStyle
            ' This is a shallow copy of every public property through reflection. Reference-typed
            ' values stay shared with the originals, and a property without a setter would make
            ' SetValue throw.
            For Each prop In GetType(RowNodeStyle).GetProperties()
                prop.SetValue(copy, prop.GetValue(kv.Value))
            Next
            _styles.Add(kv.Key, copy)
            CboRowType.Items.Add(kv.Key)
        Next
        If CboRowType.Items.Count > 0 Then CboRowType.SelectedIndex = 0
    End Sub

    Private Sub CboRowType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboRowType.SelectedIndexChanged
        ' The grid edits the copy in place, so switching row types keeps the earlier edits.
        PgdStyle.SelectedObject = _styles(CType(CboRowType.SelectedItem, RowNode.RowTypeEnum))
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        For Each kv In _styles
            ' The copies replace the shared entries. Closing any other way discards them.
            RowNode.NodeStyles(kv.Key) = kv.Value
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
End Namespace
