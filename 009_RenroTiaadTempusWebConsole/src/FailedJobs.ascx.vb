' Lists up to 100 unacknowledged job instances that ended badly, ordered by start time with the
' newest first, in instanceList1. The statuses queried depend on cbIncludeWarning: the four
' failure states are always included, and warning-level states are added only when it is checked.
' Toggling the checkbox, acknowledging all, or a requery request from the list each rebuild and
' rerun the query against the current session's connection.
Imports System
Imports System.Net.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports RenroTia.adTempus.Shared
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Client.Collections
Imports Telerik.Web.UI

Partial Public Class FailedJobs
    Inherits System.Web.UI.UserControl

    Public Sub ShowFailedJobs(ByVal connection As Scheduler)
        ' Without a connection the list is cleared and no query runs.
        If connection Is Nothing Then
            instanceList1.Clear()
            Return
        End If
        Dim lqp As New InstanceQueryParameters()
        lqp.Statuses.Add(JobState.Failed)
        lqp.Statuses.Add(JobState.Terminated)
        lqp.Statuses.Add(JobState.Aborted)
        lqp.Statuses.Add(JobState.StartFailed)

        ' Warning-level states widen the failure filter rather than replacing it.
        If cbIncludeWarning.Checked Then
            lqp.Statuses.Add(JobState.FailedNonCritical)
            lqp.Statuses.Add(JobState.TimedOut)
            lqp.Statuses.Add(JobState.CompleteInDoubt)
            lqp.Statuses.Add(JobState.Interrupted)
            lqp.Statuses.Add(CType(0, JobState))
        End If

        ' Acknowledged instances are excluded, so reloading after acknowledging all removes those
        ' rows.
        lqp.StatusAcknowledged = IncludeExcludeType.Exclude
        lqp.PageNumber = 1
        lqp.PageSize = 100

        lqp.SortOrder.Add(InstanceQueryParameters.HistorySortOrder.StartTimeDesc)

        Dim itemList As ExecutionHistoryItemCollection = connection.ReadOnlyDataContext.GetJobHistory(lqp)

        instanceList1.ShowList(itemList, 100)
    End Sub

    Private Sub btnAcknowledgeAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAcknowledgeAll.Click
        instanceList1.AcknowledgeAll()
        ShowFailedJobs(SessionManagement.GetSession())
    End Sub

    ''' <summary>
    ''' The status set is rebuilt from scratch on each call, so rerunning here applies the checkbox
    ''' change at once.
    ''' </summary>
    Private Sub cbIncludeWarning_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbIncludeWarning.CheckedChanged
        ShowFailedJobs(SessionManagement.GetSession())
    End Sub

    Private Sub instanceList1_RequeryNeeded(ByVal sender As Object) Handles instanceList1.RequeryNeeded
        ShowFailedJobs(SessionManagement.GetSession())
    End Sub
End Class
