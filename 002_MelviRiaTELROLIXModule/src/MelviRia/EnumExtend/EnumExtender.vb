Imports MelviRia.TELROLIXModule
Imports System.ComponentModel
Imports System.Reflection

Namespace Global.MelviRia.EnumExtend
''' <summary>
''' Turns enum members into display text, preferring the text of a DescriptionAttribute and falling
''' back to the member's declared name.
''' </summary>
Public Class EnumExtender
    Public Shared Function GetEnumDescription(ByVal enumValue As [Enum]) As String
        ' The field is found by the value's ToString text. A value that matches no single member,
        ' such as an undefined number or a combination of flags, gives no field, and its ToString
        ' text is returned instead.
        Dim enumField As FieldInfo = enumValue.GetType().GetField(enumValue.ToString())
        If enumField Is Nothing Then Return enumValue.ToString()
        Dim attributes As DescriptionAttribute() = DirectCast(enumField.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

        If attributes.Length > 0 Then
            Return attributes(0).Description
        Else
            Return enumField.Name
        End If
    End Function

    Public Shared Function GetEnumAllDesc(ByVal enumType As Type) As String()
        ' The public static fields of an enum type are its members, one entry each. GetFields does
        ' not promise declaration order, so the array order is not guaranteed.
        Dim fieldInfos As FieldInfo() = enumType.GetFields(BindingFlags.[Static] Or BindingFlags.[Public])
        Dim descList As New List(Of String)()

        For Each field As FieldInfo In fieldInfos
            Dim attributes As DescriptionAttribute() = DirectCast(field.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

            If attributes.Length > 0 Then
                descList.Add(attributes(0).Description)
            Else
                descList.Add(field.Name)
            End If
        Next

        Return descList.ToArray()
    End Function

End Class
End Namespace
