' Orders list view rows of job history and of job log events for display through two IComparer
' classes. Each holds a chosen sort key and direction set through its properties, and its Compare
' casts both arguments to the row type and dispatches on the key. History sorting reports rows
' with the same OID as equal, then chains tie-breakers that end on instance ID. Event sorting
' compares one event field and then flips the sign when descending. Both put Nothing before any
' row, and extra direction flags let a secondary key keep the direction last chosen for it.
Option Compare Text
Option Strict On
Option Explicit On 


Public Class HistoryListSorter
    Implements IComparer

    Public Enum HLSortTypeEnum
        instanceID
        jobName
        startDate
        endDate
        status
        agentName
        ''' <summary>
        ''' This alias shares startDate's value, so choosing begin_time sorts exactly as startDate
        ''' does.
        ''' </summary>
        begin_time = startDate
    End Enum

    ''' <summary>
    ''' By default rows sort by start date, descending, so later starts come first and rows with no
    ''' start come last.
    ''' </summary>
    Protected isortType As HLSortTypeEnum = HLSortTypeEnum.startDate
    Protected isortDescending As Boolean = True
    ''' <summary>
    ''' This holds the direction used for job and agent name comparisons. It changes only while the
    ''' sort type is job or agent name, so when names break ties under other keys they keep the
    ''' direction last chosen for a name sort.
    ''' </summary>
    Protected nameSortDescending As Boolean = True

    Public Property SortDescending() As Boolean
        Get
            Return isortDescending
        End Get
        Set(ByVal Value As Boolean)
            isortDescending = Value
            ' Only a name key updates the remembered name direction, so a caller must set SortType
            ' to a name key before setting SortDescending for that direction to stick.
            If isortType = HLSortTypeEnum.jobName OrElse isortType = HLSortTypeEnum.agentName Then
                nameSortDescending = isortDescending
            End If
        End Set
    End Property

    Public Property SortType() As HLSortTypeEnum
        Get
            Return isortType
        End Get
        Set(ByVal Value As HLSortTypeEnum)
            isortType = Value
        End Set
    End Property

    Private Function CompareInstanceID(ByVal a As ListViewJobHistoryItem, ByVal b As ListViewJobHistoryItem) As Integer
        Dim result As Integer = a.instance.instanceID.CompareTo(b.instance.instanceID)
        If isortDescending Then
            Return -result
        Else
            Return result
        End If
    End Function

    Private Function CompareJobName(ByVal a As ListViewJobHistoryItem, ByVal b As ListViewJobHistoryItem) As Integer
        ' A missing job on either side counts as a tie, so the caller's chain moves on to its next
        ' key.
        If a.instance.Job Is Nothing OrElse b.instance.Job Is Nothing Then
            Return 0
        End If
        Dim result As Integer = a.instance.Job.GetDescription().CompareTo(b.instance.Job.GetDescription)
        ' This uses the remembered name direction rather than the current one, so under the agent
        ' key job-name ties follow the last name sort.
        If nameSortDescending Then
            Return -result
        Else
            Return result
        End If
    End Function

    Private Function CompareAgentName(ByVal a As ListViewJobHistoryItem, ByVal b As ListViewJobHistoryItem) As Integer
        Dim result As Integer = a.agentName.CompareTo(b.agentName)
        If nameSortDescending Then
            Return -result
        Else
            Return result
        End If
    End Function

    Private Function CompareStatus(ByVal a As ListViewJobHistoryItem, ByVal b As ListViewJobHistoryItem) As Integer
        Dim result As Integer
        ' Statuses compare by their description text, so the order follows that text rather than
        ' the underlying status values.
        result = GlobalResources.GetJobStatusDescription(a.instance.Status).CompareTo(GlobalResources.GetJobStatusDescription(b.instance.Status))

        If isortDescending Then
            Return -result
        Else
            Return result
        End If
    End Function

    Private Function CompareStart(ByVal a As ListViewJobHistoryItem, ByVal b As ListViewJobHistoryItem) As Integer
        ' Missing dates go through CompareDateTime before the flip; for example, a with no start
        ' and b with one give -1, so in descending order a returns 1 and sorts after b.
        Dim result As Integer = DateTimeFunctions.CompareDateTime(a.instance.ExecutionStart, b.instance.ExecutionStart)
        If isortDescending Then
            Return -result
        Else
            Return result
        End If
    End Function

    Private Function CompareEnd(ByVal a As ListViewJobHistoryItem, ByVal b As ListViewJobHistoryItem) As Integer
        Dim result As Integer = DateTimeFunctions.CompareDateTime(a.instance.ExecutionFinish, b.instance.ExecutionFinish)
        If isortDescending Then
            Return -result
        Else
            Return result
        End If
    End Function

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If x Is Nothing Then
            If y Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If y Is Nothing Then
                Return 1
            End If
        End If
        Dim a As ListViewJobHistoryItem = CType(x, ListViewJobHistoryItem)
        Dim b As ListViewJobHistoryItem = CType(y, ListViewJobHistoryItem)

        ' A shared OID ends the comparison before any key is used, so two rows for the same
        ' instance always tie.
        If a.instance.OID = b.instance.OID Then
            Return 0
        End If

        Select Case (isortType)
            Case HLSortTypeEnum.instanceID
                Return CompareInstanceID(a, b)

            Case HLSortTypeEnum.agentName
                ' Agent name, then job name, then instance ID; the first nonzero result wins, and
                ' the instance ID breaks any remaining tie.
                Dim res As Integer = CompareAgentName(a, b)
                If res = 0 Then
                    res = CompareJobName(a, b)
                    If res = 0 Then
                        res = CompareInstanceID(a, b)
                    End If
                End If
                Return res

            Case HLSortTypeEnum.jobName
                Dim res As Integer = CompareJobName(a, b)
                If res = 0 Then
                    res = CompareAgentName(a, b)
                    If res = 0 Then
                        res = CompareInstanceID(a, b)
                    End If
                End If
                Return res

            Case HLSortTypeEnum.status
                ' Status ties fall through to agent name, then job name, then instance ID, as
                ' under the agent key.
                Dim res As Integer = CompareStatus(a, b)
                If res = 0 Then
                    res = CompareAgentName(a, b)
                    If res = 0 Then
                        res = CompareJobName(a, b)
                        If res = 0 Then
                            res = CompareInstanceID(a, b)
                        End If
                    End If

                End If
                Return res

            Case HLSortTypeEnum.endDate
                Dim res As Integer = CompareEnd(a, b)
                If res = 0 Then
                    res = CompareInstanceID(a, b)
                End If
                Return res

            Case HLSortTypeEnum.startDate
                Dim res As Integer = CompareStart(a, b)
                If res = 0 Then
                    res = CompareInstanceID(a, b)
                End If
                Return res

            Case Else
                ' Every member, including the begin_time alias, has a case above, so only values
                ' outside the enum reach this and compare equal.
                Return 0
        End Select

    End Function

End Class


Public Class EventListSorter
    Implements IComparer

    Public Enum SortTypeEnum
        job
        instance
        jobStep
        severity
        eventID
        timestamp
        agentName
    End Enum

    Protected isortType As SortTypeEnum = SortTypeEnum.timestamp
    Protected isortDescending As Boolean = True
    ''' <summary>
    ''' These remember the direction last chosen while job or timestamp was the key; of the two,
    ''' only the timestamp flag is read during comparisons.
    ''' </summary>
    Protected jobSortDescending As Boolean = False
    Protected timestampSortDescending As Boolean = True

    Public Property SortDescending() As Boolean
        Get
            Return isortDescending
        End Get
        Set(ByVal Value As Boolean)
            isortDescending = Value

            ' Only the job and timestamp keys have remembered directions; the other keys use just
            ' the current one.
            Select Case (isortType)
                Case SortTypeEnum.job
                    jobSortDescending = isortDescending

                Case SortTypeEnum.timestamp
                    timestampSortDescending = isortDescending

            End Select
        End Set
    End Property

    Public Property SortType() As SortTypeEnum
        Get
            Return isortType
        End Get
        Set(ByVal Value As SortTypeEnum)
            isortType = Value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If x Is Nothing Then
            If y Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If y Is Nothing Then
                Return 1
            End If
        End If
        Dim a As LogEvent = CType(x, ListViewJobEventItem).ev
        Dim b As LogEvent = CType(y, ListViewJobEventItem).ev

        Dim result As Integer = 0

        Select Case (isortType)
            Case SortTypeEnum.eventID
                result = a.MessageID.CompareTo(b.MessageID)
            Case SortTypeEnum.instance
                result = a.instanceID.CompareTo(b.instanceID)
            Case SortTypeEnum.job
                ' The job key compares the text of the row's second column rather than an event
                ' field, so the same object must also be a ListViewItem.
                result = String.Compare(CType(x, ListViewItem).SubItems(1).Text, CType(y, ListViewItem).SubItems(1).Text)
            Case SortTypeEnum.jobStep
                result = a.StepNumber.CompareTo(b.StepNumber)
            Case SortTypeEnum.agentName
                result = a.ComputerName.CompareTo(b.ComputerName)

            Case SortTypeEnum.severity
                result = a.MessageType.CompareTo(b.MessageType)
                ' Equal severities are ordered by time and returned straight away, which skips the
                ' flip below; for example, with severity descending and timestamp last set
                ' ascending, ties show oldest first.
                If result = 0 Then
                    result = CompareTimes(a, b)
                    If timestampSortDescending Then
                        Return -result
                    Else
                        Return result
                    End If
                End If
            Case SortTypeEnum.timestamp
                result = CompareTimes(a, b)

        End Select
        ' The flip applies to every key except the severity tie handled above, which already
        ' returned.
        If isortDescending Then
            result = -result
        End If
        Return result
    End Function

    ''' <summary>
    ''' Events with equal or missing timestamps fall back on RecordID, so two distinct records still
    ''' get a definite order.
    ''' </summary>
    Private Function CompareTimes(ByVal item1 As LogEvent, ByVal item2 As LogEvent) As Integer
        Dim res As Integer = DateTimeFunctions.CompareDateTime(item1.MessageTimestamp, item2.MessageTimestamp)
        If res = 0 Then
            Return item1.RecordID.CompareTo(item2.RecordID)
        Else
            Return res
        End If
    End Function

End Class
