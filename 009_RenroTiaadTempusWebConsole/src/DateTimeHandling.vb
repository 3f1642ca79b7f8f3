Public Module DateTimeHandling
    ''' <summary>
    ''' Nothing gives an empty string. A value is shown in the server's local time, in the
    ''' current culture's default format.
    ''' </summary>
    Function DateString(ByVal source As DateTimeOffset?) As String
        If source.HasValue Then
            Return source.Value.LocalDateTime.ToString()
        Else
            Return ""
        End If
    End Function
End Module
