' Passes ToXml and FromXml unchanged to the utilities serializer.
Namespace WebService.Messages
    ' The name the messages call RenroTia.Utilities.Serializer (stubs/RenroTia.Utilities) by.
    Friend NotInheritable Class Serializer
        ''' <summary>
        ''' The type argument decides the XML shape that is written.
        ''' </summary>
        Public Shared Function ToXml(ByVal value As Object, ByVal type As Type) As String
            Return RenroTia.Utilities.Serializer.ToXml(value, type)
        End Function

        ''' <summary>
        ''' The caller casts the result to the given type.
        ''' </summary>
        Public Shared Function FromXml(ByVal xml As String, ByVal type As Type) As Object
            Return RenroTia.Utilities.Serializer.FromXml(xml, type)
        End Function
    End Class
End Namespace
