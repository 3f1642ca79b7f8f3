Public Class SerializerSmokeTests
    <Fact>
    Public Sub RoundTrip()
        Dim x = RenroTia.Utilities.Serializer.ToXml(New List(Of String) From {"a"}, GetType(List(Of String)))
        Dim back = CType(RenroTia.Utilities.Serializer.FromXml(x, GetType(List(Of String))), List(Of String))
        Assert.Equal("a", back(0))
    End Sub
End Class
