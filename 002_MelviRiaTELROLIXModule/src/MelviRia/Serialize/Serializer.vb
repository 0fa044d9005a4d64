Imports MelviRia.TELROLIXModule
Imports System.IO
Imports System.Xml.Serialization

Namespace Global.MelviRia.Serialize
Public Class Serializer


    Public Shared Sub SerializeToXml(ByVal path As String, ByVal srcObject As Object)
        ' The serializer is built from the runtime type, so a derived object passed as Object
        ' writes its own members, and a Nothing srcObject throws at GetType. The XML is built in
        ' memory first, then written, replacing any existing file.
        Dim xmlSerializer = New XmlSerializer(srcObject.GetType())
        Dim results As String = String.Empty
        Using writer = New StringWriter()
            xmlSerializer.Serialize(writer, srcObject)
            results = writer.ToString()
        End Using

        Using writer = New StreamWriter(path)
            writer.Write(results)
        End Using
    End Sub

    Public Shared Sub SerializeToXml(Of T)(ByVal path As String, ByVal srcObject As T)
        ' Built from the declared T, so an instance of a derived class not made known to
        ' XmlSerializer throws InvalidOperationException.
        Dim xmlSerializer = New XmlSerializer(GetType(T))
        Dim results As String
        Using writer = New StringWriter()
            xmlSerializer.Serialize(writer, srcObject)
            results = writer.ToString()
        End Using

        Using writer = New StreamWriter(path)
            writer.Write(results)
        End Using
    End Sub

    Public Shared Function DeserializeFormXml(Of T)(ByVal path As String) As T
        ' Reads path with the serializer for T. A missing file throws FileNotFoundException, and
        ' XML whose root does not match T throws InvalidOperationException.
        Dim deserializer = New XmlSerializer(GetType(T))
        Using reader = New StreamReader(path)
            Dim result As Object = deserializer.Deserialize(reader)
            Return CType(result, T)
        End Using
    End Function
End Class
End Namespace
