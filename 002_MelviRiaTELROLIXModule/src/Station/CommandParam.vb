' Holds one command parameter as strings (description, type, limits and value), and Clone returns
' a new instance carrying the same five values.
Namespace Station
Public Class CommandParam
    Public Property Desc As String
    Public Property Type As String
    Public Property LowerLimit As String
    Public Property UpperLimit As String
    Public Property Value As String
    Public Function Clone() As CommandParam
        Return New CommandParam With {
            .Desc = Desc,
            .Type = Type,
            .LowerLimit = LowerLimit,
            .UpperLimit = UpperLimit,
            .Value = Value
        }
    End Function
End Class
End Namespace
