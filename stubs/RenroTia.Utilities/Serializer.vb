' Stand-in for RenroTia.Utilities.Serializer (the maker's utility library is not in the repo):
' objects to XML text and back, through the framework's XmlSerializer.
Public NotInheritable Class Serializer

    Private Sub New()
    End Sub

    Public Shared Function ToXml(ByVal value As Object, ByVal type As Type) As String
        Using writer As New StringWriter
            Dim s As New XmlSerializer(type)
            s.Serialize(writer, value)
            Return writer.ToString()
        End Using
    End Function

    Public Shared Function FromXml(ByVal xml As String, ByVal type As Type) As Object
        Using reader As New StringReader(xml)
            Dim s As New XmlSerializer(type)
            Return s.Deserialize(reader)
        End Using
    End Function

End Class
