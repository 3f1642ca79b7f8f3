''' <summary>
''' The OIDs of the objects a list already shows, so that a refresh adds only the new ones.
''' </summary>
Public Class ObjectSet
    Private ReadOnly oids As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public Sub Add(ByVal obj As IADTObject)
        oids.Add(obj.OID)
    End Sub

    Public Function Contains(ByVal oid As String) As Boolean
        Return oids.Contains(oid)
    End Function
End Class
