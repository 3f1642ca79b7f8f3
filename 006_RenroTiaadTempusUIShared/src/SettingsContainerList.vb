''' <summary>
''' List of SettingsContainer whose TryGetSettings returns the first entry with an ordinal,
''' case-insensitive ContainerName match. When no entry matches, it sets settings to Nothing and
''' returns False.
''' </summary>
Public Class SettingsContainerList
    Inherits List(Of SettingsContainer)

    Public Function TryGetSettings(ByVal containerName As String, ByRef settings As SettingsContainer) As Boolean
        settings = Nothing

        For Each sc As SettingsContainer In Me
            If String.Equals(sc.ContainerName, containerName, StringComparison.OrdinalIgnoreCase) Then
                settings = sc
                Return True
            End If
        Next

        Return False
    End Function
End Class
