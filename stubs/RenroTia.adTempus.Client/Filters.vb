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

''' <summary>A test that the caller applies to each object of a class.</summary>
Public Interface IObjectSelector
    Function SelectObject(obj As IADTObject) As Boolean
End Interface

''' <summary>The execution instances with the statuses, of the jobs, started in the period and (un)acknowledged
''' as set; what is not set does not filter.</summary>
Public Class JobHistoryFilter
    Implements IObjectRequestFilter

    Private ReadOnly statuses As New List(Of String)
    Private ReadOnly jobs As New List(Of String)
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property StatusAcknowledged As TriStateBoolean = TriStateBoolean.TSBEither

    Public Sub AddStatus(status As JobStatusEnum)
        statuses.Add(ADTObject.FormatValue(status))
    End Sub

    Public Sub AddJobOID(oid As String)
        jobs.Add(WhereClause.Quote(oid))
    End Sub

    Public Function GetTableName() As String Implements IObjectRequestFilter.GetTableName
        Return "ExecutionHistoryItem"
    End Function

    Public Function GetSelectClause() As String Implements IObjectRequestFilter.GetSelectClause
        Return "*"
    End Function

    Public Function GetWhereClause() As String Implements IObjectRequestFilter.GetWhereClause
        Dim parts As New List(Of String)
        If statuses.Count > 0 Then parts.Add("Status in (" & String.Join(",", statuses) & ")")
        If jobs.Count > 0 Then parts.Add("Job in (" & String.Join(",", jobs) & ")")
        If StartDate <> Date.MinValue Then parts.Add("ExecutionStart >= " & WhereClause.Quote(ADTObject.FormatValue(StartDate)))
        If EndDate <> Date.MinValue Then parts.Add("ExecutionStart <= " & WhereClause.Quote(ADTObject.FormatValue(EndDate)))
        If StatusAcknowledged <> TriStateBoolean.TSBEither Then parts.Add("StatusAcknowledged = " & If(StatusAcknowledged = TriStateBoolean.TSBTrue, 1, 0))
        Return String.Join(" and ", parts)
    End Function

    ''' <summary>Newest first.</summary>
    Public Function GetOrderClause() As String Implements IObjectRequestFilter.GetOrderClause
        Return "order by instanceID desc"
    End Function
End Class

''' <summary>The log events of the jobs (or of all jobs), with or without those of no job, of the message IDs,
''' classes and types, in the period, and passing the additional clause; what is not set does not filter.</summary>
Public Class LogFilter
    Implements IObjectRequestFilter

    Private ReadOnly jobs As New List(Of String)
    Private ReadOnly messageIDs As New List(Of String)
    Private ReadOnly messageClasses As New List(Of String)
    Private ReadOnly messageTypes As New List(Of String)
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property IncludeAllJobs As Boolean = True
    Public Property IncludeNonJobEvents As Boolean = True
    ''' <summary>A where clause of the caller's own, added in parentheses.</summary>
    Public Property AdditionalFilterClause As String = ""

    Public Sub AddJobOID(oid As String)
        jobs.Add(WhereClause.Quote(oid))
    End Sub

    Public Sub AddMessageID(id As Integer)
        messageIDs.Add(id.ToString())
    End Sub

    Public Sub AddMessageClass(c As Integer)
        messageClasses.Add(c.ToString())
    End Sub

    Public Sub AddMessageType(t As MessageTypeEnum)
        messageTypes.Add(ADTObject.FormatValue(t))
    End Sub

    Public Function GetTableName() As String Implements IObjectRequestFilter.GetTableName
        Return "LogEvent"
    End Function

    Public Function GetSelectClause() As String Implements IObjectRequestFilter.GetSelectClause
        Return "*"
    End Function

    Public Function GetWhereClause() As String Implements IObjectRequestFilter.GetWhereClause
        Dim parts As New List(Of String)
        Dim jobPart As String = If(IncludeAllJobs, "JobOID <> ''", If(jobs.Count > 0, "JobOID in (" & String.Join(",", jobs) & ")", ""))
        If IncludeNonJobEvents Then jobPart = If(IncludeAllJobs, "", If(jobPart = "", "JobOID = ''", "(" & jobPart & " or JobOID = '')"))
        If jobPart = "" AndAlso Not IncludeAllJobs AndAlso Not IncludeNonJobEvents Then jobPart = "JobOID = 'none'"
        If jobPart <> "" Then parts.Add(jobPart)
        If messageIDs.Count > 0 Then parts.Add("MessageID in (" & String.Join(",", messageIDs) & ")")
        If messageClasses.Count > 0 Then parts.Add("MessageClass in (" & String.Join(",", messageClasses) & ")")
        If messageTypes.Count > 0 Then parts.Add("MessageType in (" & String.Join(",", messageTypes) & ")")
        If StartDate <> Date.MinValue Then parts.Add("MessageTimestamp >= " & WhereClause.Quote(ADTObject.FormatValue(StartDate)))
        If EndDate <> Date.MinValue Then parts.Add("MessageTimestamp <= " & WhereClause.Quote(ADTObject.FormatValue(EndDate)))
        If Not String.IsNullOrEmpty(AdditionalFilterClause) Then parts.Add("(" & AdditionalFilterClause & ")")
        Return String.Join(" and ", parts)
    End Function

    ''' <summary>Newest first.</summary>
    Public Function GetOrderClause() As String Implements IObjectRequestFilter.GetOrderClause
        Return "order by recordID desc"
    End Function
End Class
