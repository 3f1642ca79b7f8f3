Module util

    ''' <summary>
    ''' Checks to see if something can be safely
    ''' converted to a more common object.
    ''' </summary>
    ''' <param name="value">The object to check</param>
    ''' <returns>True if it's a number, a date or convertible to a string</returns>
    ''' <remarks></remarks>
    Friend Function CanCast(ByVal value As Object) As Boolean
        Dim dum As String

        ' Nothing is rejected first, so Result can never be cleared to Nothing. Numbers and
        ' dates pass without conversion; anything else passes only if CStr succeeds.
        If value Is Nothing Then Return False
        If IsNumeric(value) Then Return True
        If IsDate(value) Then Return True

        Try
            dum = CStr(value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
