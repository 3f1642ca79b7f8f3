' Removes braces, hyphens and parentheses from a string, so "{12-AB}" becomes "12AB"; everything
' else is kept unchanged.
Imports System.Text

Friend Module Utility
    Public Function StripGuid(ByVal str As String) As String
        Dim tmp As StringBuilder = New StringBuilder(str)
        tmp.Replace("{", "")
        tmp.Replace("}", "")
        tmp.Replace("-", "")
        tmp.Replace("(", "")
        tmp.Replace(")", "")
        Return tmp.ToString
    End Function

End Module
