' Stand-in for the scheduler service's client library: filters that GetObjectsWhere takes.

''' <summary>A query on one of the scheduler's tables, as SQL fragments.</summary>
Public Interface IObjectRequestFilter
    Function GetTableName() As String
    Function GetSelectClause() As String
    Function GetWhereClause() As String
    Function GetOrderClause() As String
End Interface

''' <summary>The jobs with a name (any case), or with a full name "\Group\Job" (its first "\" may be left out).</summary>
Public Class JobByNameSelector
    Implements IObjectRequestFilter

    Private ReadOnly name As String

    Public Sub New(name As String)
        Me.name = name
    End Sub

    Friend Function Matches(job As Job) As Boolean
        If name.Contains("\") Then Return String.Equals(job.FullyQualifiedName, "\" & name.TrimStart("\"c), StringComparison.OrdinalIgnoreCase)
        Return String.Equals(job.Name, name, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function GetTableName() As String Implements IObjectRequestFilter.GetTableName
        Return "Job"
    End Function

    Public Function GetSelectClause() As String Implements IObjectRequestFilter.GetSelectClause
        Return "*"
    End Function

    Public Function GetWhereClause() As String Implements IObjectRequestFilter.GetWhereClause
        Return "name='" & name.Replace("'", "''") & "'"
    End Function

    Public Function GetOrderClause() As String Implements IObjectRequestFilter.GetOrderClause
        Return ""
    End Function
End Class
