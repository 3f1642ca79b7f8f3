' Orders list-view entries for an IComparer-based sort. Nothing sorts first, group items come
' before job items, jobs are ranked by the field chosen in SortType, and groups are ranked by
' name. Compare passes a pair to CompareJobs or CompareGroups only when both entries are the same
' kind. SortDescending negates only that same-kind result, so nulls and the groups-before-jobs
' split keep their order in either direction.
Option Compare Text
Imports RenroTia.adTempus

Public Class JobListSorter
    Implements IComparer
    ''' <summary>
    ''' Defaults give an ascending sort by job name until SortType or SortDescending is set.
    ''' </summary>
    Protected isortType As SortTypeEnum = SortTypeEnum.jobName
    Protected isortDescending As Boolean = False

    Public Enum SortTypeEnum
        jobName = 0
        status = 1
        lastStart = 2
        lastFinish = 3
        nextStart = 4
    End Enum

    Public Property SortDescending() As Boolean
        Get
            Return isortDescending
        End Get
        Set(ByVal Value As Boolean)
            isortDescending = Value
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
            Else
                Dim result As Integer
                ' A job item compared with any non-job returns 1 at once, skipping the descending
                ' flip, so jobs always follow groups.
                If TypeOf x Is UI.ListViewJobItem Then
                    If TypeOf y Is UI.ListViewJobItem Then
                        result = Me.CompareJobs(DirectCast(x, UI.ListViewJobItem).job, DirectCast(y, UI.ListViewJobItem).job)
                    Else
                        Return 1
                    End If
                ElseIf TypeOf x Is UI.ListViewGroupItem Then
                    If Not (TypeOf y Is UI.ListViewJobItem) Then
                        result = CompareGroups(DirectCast(x, UI.ListViewGroupItem).JobGroup, DirectCast(y, UI.ListViewGroupItem).JobGroup)
                    Else
                        ' Group before job returns -1 directly, again ignoring SortDescending.
                        Return -1
                    End If
                End If
                ' Only same-kind results reach here. For example, names "A" vs "B" give a negative
                ' value, which becomes positive when descending, putting "B" first.
                If Me.isortDescending Then
                    result = 0 - result
                End If
                Return result
            End If
        End If
    End Function

    Private Function CompareJobs(ByVal item1 As Client.Job, ByVal item2 As Client.Job) As Integer
        ' Any exception while reading names or status makes the pair compare equal (0), leaving
        ' their relative order to the sort.
        Try
            Select Case Me.isortType
                Case SortTypeEnum.jobName
                    Return (item1.Name.CompareTo(item2.Name))
                Case SortTypeEnum.lastStart
                    Return (UI.DateTimeFunctions.CompareDateTime(item1.GetStatus(False).ExecutionStart, item2.GetStatus(False).ExecutionStart))
                Case SortTypeEnum.nextStart
                    Return (UI.DateTimeFunctions.CompareDateTime(item1.GetStatus(False).NextStart, item2.GetStatus(False).NextStart))
                Case SortTypeEnum.status
                    ' Status is ranked by its description text rather than the underlying status
                    ' value, so the order follows that text.
                    Dim statusDesc1 As String = UI.GlobalResources.GetJobStatusDescription(item1.GetStatus(False).Status)
                    Dim statusDesc2 As String = UI.GlobalResources.GetJobStatusDescription(item2.GetStatus(False).Status)
                    Return (statusDesc1.CompareTo(statusDesc2))
                Case SortTypeEnum.lastFinish
                    Return (UI.DateTimeFunctions.CompareDateTime(item1.GetStatus(False).ExecutionFinish, item2.GetStatus(False).ExecutionFinish))
            End Select
        Catch ex As Exception
        End Try
        Return 0
    End Function

    Private Function CompareGroups(ByVal item1 As Client.JobGroup, ByVal item2 As Client.JobGroup) As Integer
        ' Groups always sort by name, whatever SortType is set to.
        Return (item1.Name.CompareTo(item2.Name))
    End Function

End Class
