' Holds the display settings for a tree node: font, colors, an image or image key, and flags that
' choose which fields are shown. The parameterless constructor gives a plain 8.5-point style with
' all Show flags false. The type constructor picks a preset per row type: FixedModule gets the
' largest font, then Module, Control and Flow, while the set of shown fields grows in the reverse
' order.
Imports System.Drawing

Namespace Station

    Public Class RowNodeStyle
        Public Property NodeFont As Font
        Public Property NodeForeColor As Color
        Public Property NodeImage As Image
        Public Property NodeImageKey As String
        Public Property NodeBackColor As Color

        Public Property ShowRowType As Boolean
        Public Property ShowLabel As Boolean
        Public Property ShowDescription As Boolean
        Public Property ShowAction As Boolean
        Public Property ShowRecord As Boolean
        Public Property ShowRetry As Boolean
        Public Property ShowRetryInterval As Boolean
        Public Property ShowErrorCode As Boolean
        Public Property ShowErrorMessage As Boolean
        Public Property ShowCommand As Boolean
        Public Property ShowParameter As Boolean

        Public Sub New()
            NodeFont = New Font("Consolas", 8.5, FontStyle.Regular)
            ' Transparent colors are the plain default; ShowRowType is not assigned here and keeps
            ' its False default.
            NodeForeColor = Color.Transparent
            NodeBackColor = Color.Transparent
            NodeImageKey = String.Empty
            ShowLabel = False
            ShowDescription = False
            ShowCommand = False
            ShowParameter = False
            ShowRetry = False
            ShowRetryInterval = False
            ShowErrorCode = False
            ShowErrorMessage = False
            ShowAction = False
            ShowRecord = False
        End Sub

        Public Sub New(type As RowNode.RowTypeEnum)
            ' Only the four listed types are handled. For any other value nothing is assigned, so
            ' NodeFont and NodeImageKey stay Nothing and the colors stay Color.Empty, unlike the
            ' parameterless defaults.
            Select Case type
                Case RowNode.RowTypeEnum.FixedModule
                    Me.NodeBackColor = Color.Transparent
                    Me.NodeFont = New Font("Consolas", 11.5, FontStyle.Bold Or FontStyle.Italic)
                    Me.NodeForeColor = Color.SkyBlue
                    Me.NodeImage = Nothing
                    ' The image key is the type's enum name, such as "FixedModule", while
                    ' NodeImage is left Nothing.
                    Me.NodeImageKey = type.ToString
                    Me.ShowLabel = True
                    Me.ShowDescription = True
                Case RowNode.RowTypeEnum.Module
                    Me.NodeBackColor = Color.Transparent
                    Me.NodeFont = New Font("Consolas", 10.5, FontStyle.Bold)
                    Me.NodeForeColor = Color.LightSkyBlue
                    Me.NodeImage = Nothing
                    Me.NodeImageKey = type.ToString
                    Me.ShowLabel = True
                    Me.ShowDescription = True
                Case RowNode.RowTypeEnum.Control
                    Me.NodeBackColor = Color.Transparent
                    Me.NodeFont = New Font("Consolas", 9.5, FontStyle.Italic)
                    Me.NodeForeColor = Color.DarkOrchid
                    Me.NodeImage = Nothing
                    Me.NodeImageKey = type.ToString
                    Me.ShowLabel = True
                    Me.ShowDescription = True
                    Me.ShowCommand = True
                    Me.ShowParameter = True
                ' Flow is the only type that turns on the retry, error, action and record fields,
                ' on top of the label, description, command and parameter fields that Control also
                ' shows.
                Case RowNode.RowTypeEnum.Flow
                    Me.NodeBackColor = Color.Transparent
                    Me.NodeFont = New Font("Consolas", 8.5, FontStyle.Regular)
                    Me.NodeForeColor = Color.Black
                    Me.NodeImage = Nothing
                    Me.NodeImageKey = type.ToString
                    Me.ShowLabel = True
                    Me.ShowDescription = True
                    Me.ShowCommand = True
                    Me.ShowParameter = True
                    Me.ShowRetry = True
                    Me.ShowRetryInterval = True
                    Me.ShowErrorCode = True
                    Me.ShowErrorMessage = True
                    Me.ShowAction = True
                    Me.ShowRecord = True
            End Select
        End Sub
    End Class

End Namespace
