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

    ''' <summary>
    ''' A length of time in seconds, as hours, minutes and seconds: 75 gives "0:01:15".
    ''' </summary>
    Function FormatSeconds(ByVal seconds As Integer) As String
        Return FormatTimespan(TimeSpan.FromSeconds(seconds))
    End Function

    ''' <summary>
    ''' A length of time as hours, minutes and seconds, with the fraction of a second when there is one.
    ''' </summary>
    Function FormatTimespan(ByVal span As TimeSpan) As String
        Return span.ToString("g")
    End Function
End Module
