' Provides a checked list of job statuses that callers fill from a list of statuses and read back
' as a list. The constructor loads one ListData entry per status, each holding the enum value and
' its description from GlobalResources. SetSelections stores the caller's list and ticks the
' matching entries. GetSelections builds a new list from whatever is checked at the moment of the
' call. The select-all and clear-all buttons tick or untick every entry.
Option Compare Text

Imports System.Windows.Forms

Imports RenroTia.adTempus.Client
Imports RenroTia.EditorResources

Public Class JobStatusSelector


    ''' <summary>
    ''' Holds the caller's list itself, not a copy, because SetSelections assigns the reference
    ''' directly. It is read only when SelectStatuses ticks entries.
    ''' </summary>
    Private SelectedStatuses As New List(Of JobStatusEnum)
    Public Sub SetSelections(ByVal list As List(Of JobStatusEnum))
        SelectedStatuses = list
        SelectStatuses()
    End Sub
    ''' <summary>
    ''' Returns a new list on each call, in display order, even if SetSelections was given the
    ''' statuses in another order.
    ''' </summary>
    Public Function GetSelections() As List(Of JobStatusEnum)
        Dim myData As ListData
        Dim mylist As New List(Of JobStatusEnum)
        For Each myData In hqStatusSelector.CheckedItems
            ' ListData.value is converted with CInt and then widened to JobStatusEnum when it is
            ' added to the list.
            mylist.Add(CInt(myData.value))
        Next
        Return mylist
    End Function

    ''' <summary>
    ''' The order of the Add calls sets both the display order and the indexes used by
    ''' SetItemChecked. For example, Unknown is at index 0, Scheduled at 2 and Running at 4.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.Unknown, GlobalResources.GetJobStatusDescription(JobStatusEnum.Unknown)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.Unscheduled, GlobalResources.GetJobStatusDescription(JobStatusEnum.Unscheduled)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.Scheduled, GlobalResources.GetJobStatusDescription(JobStatusEnum.Scheduled)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.Eligible, GlobalResources.GetJobStatusDescription(JobStatusEnum.Eligible)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.Running, GlobalResources.GetJobStatusDescription(JobStatusEnum.Running)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.AwaitingCancellation, GlobalResources.GetJobStatusDescription(JobStatusEnum.AwaitingCancellation)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.CancelExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.CancelExecutionDependency)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.ResumeExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.ResumeExecutionDependency)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.WakeUpExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.WakeUpExecutionDependency)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.PauseExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.PauseExecutionDependency)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.StopExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.StopExecutionDependency)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.NTServiceRequestedToPause, GlobalResources.GetJobStatusDescription(JobStatusEnum.NTServiceRequestedToPause)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.NTServiceRequestedToContinue, GlobalResources.GetJobStatusDescription(JobStatusEnum.NTServiceRequestedToContinue)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.NTServicePausePending, GlobalResources.GetJobStatusDescription(JobStatusEnum.NTServicePausePending)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.NTServiceContinuePending, GlobalResources.GetJobStatusDescription(JobStatusEnum.NTServiceContinuePending)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.SecurityInvalidLogon, GlobalResources.GetJobStatusDescription(JobStatusEnum.SecurityInvalidLogon)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.SecurityObjectNotFound, GlobalResources.GetJobStatusDescription(JobStatusEnum.SecurityObjectNotFound)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.SecurityInsufficientPermissions, GlobalResources.GetJobStatusDescription(JobStatusEnum.SecurityInsufficientPermissions)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.SecurityUnknown, GlobalResources.GetJobStatusDescription(JobStatusEnum.SecurityUnknown)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.DoesNotExist, GlobalResources.GetJobStatusDescription(JobStatusEnum.DoesNotExist)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.IsDeleted, GlobalResources.GetJobStatusDescription(JobStatusEnum.IsDeleted)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.HoldExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.HoldExecutionDependency)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.RetryExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.RetryExecutionDependency)))
        hqStatusSelector.Items.Add(New ListData(JobStatusEnum.FailExecutionDependency, GlobalResources.GetJobStatusDescription(JobStatusEnum.FailExecutionDependency)))
    End Sub

    ''' <summary>
    ''' SetItemChecked raises the list's ItemCheck event once for each entry.
    ''' </summary>
    Private Sub hqSelectAllStatuses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqSelectAllStatuses.Click
        Dim i As Integer
        For i = 0 To hqStatusSelector.Items.Count - 1
            hqStatusSelector.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub hqClearAllStatuses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqClearAllStatuses.Click
        Dim i As Integer
        For i = 0 To hqStatusSelector.Items.Count - 1
            hqStatusSelector.SetItemChecked(i, False)
        Next
    End Sub

    ''' <summary>
    ''' Only ticks entries and never unticks them, so entries that were already checked stay
    ''' checked. For example, if Running is checked and SetSelections receives {Scheduled}, the
    ''' entries at indexes 2 and 4 both end up checked.
    ''' </summary>
    Private Sub SelectStatuses()
        Dim datum As ListData
        Dim i As Integer
        For i = 0 To hqStatusSelector.Items.Count - 1
            datum = CType(hqStatusSelector.Items(i), ListData)
            ' Contains compares the converted integer against the enum values in the stored list.
            If SelectedStatuses.Contains(CInt(datum.value)) Then
                hqStatusSelector.SetItemChecked(i, True)
            End If
        Next
    End Sub
End Class
