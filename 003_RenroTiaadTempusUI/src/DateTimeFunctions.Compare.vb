' Orders two nullable date-times for sorting: two missing values are equal, a missing value sorts
' before any present one, and present values compare by their own ordering.
Option Strict On
Option Explicit On 
Public Partial Module DateTimeFunctions

    Public Function CompareDateTime(ByVal datetime1 As Nullable(Of DateTime), ByVal datetime2 As Nullable(Of DateTime)) As Integer
        If Not datetime1.HasValue And Not datetime2.HasValue Then
            Return 0
        ElseIf datetime1.HasValue And Not datetime2.HasValue Then
            Return 1
        ElseIf Not datetime1.HasValue Then
            Return -1
        Else
            Return datetime1.Value.CompareTo(datetime2.Value)
        End If
    End Function

End Module
