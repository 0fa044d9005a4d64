' Stores imprint text as a list of lines; the text is split on line feeds after carriage returns
' are stripped, and ToString joins the lines back together.
Imports System.Text

Namespace Station

    Public Class StationPacketImprint
        Public Property FileName As String
        Public Property Creator As String
        Public Property Imprints As List(Of String)

        Public Sub New()
            Imprints = New List(Of String)
        End Sub

        Public Sub New(ByVal imprintString As String)
            imprintString = imprintString.Replace(vbCr, String.Empty)
            Imprints = imprintString.Split(New String() {ControlChars.Lf}, System.StringSplitOptions.None).ToList
        End Sub

        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder
            For Each str As String In Imprints
                ' Each line, including the last, gets a newline, so text a CRLF b prints with a
                ' trailing newline and parses back into three lines, the last one empty.
                sb.Append(String.Format("{0}{1}", str, ControlChars.NewLine))
            Next
            Return sb.ToString
        End Function
    End Class

End Namespace
