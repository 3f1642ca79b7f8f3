' Maps message severities and job states to icon indexes, and turns an index into HTML markup for
' an icon. GetImageMarkup multiplies the index by 16 through GetIconOffset. It then emits a div of
' class Icon whose background is shifted up by that many pixels. The grid row classes pass in
' either indexes from GetJobStatusIconIndex or fixed values.
Imports RenroTia.adTempus.Shared
Public Module IconManager
    ''' <summary>
    ''' Each index step is 16 pixels: an index whose value is 3 gives 48, which becomes a 48px
    ''' upward shift.
    ''' </summary>
    Function GetIconOffset(ByVal icon As IconIndex) As Integer
        GetIconOffset = 16 * icon
    End Function

    ''' <summary>
    ''' Error and Critical share the error icon, and Warning and UserError share the warning icon.
    ''' Trace and any value not listed get Empty.
    ''' </summary>
    Function GetMessageTypeIconIndex(ByVal severity As MessageType) As IconIndex
        Select Case severity
            Case MessageType.Trace
                Return IconIndex.Empty
            Case MessageType.Error
                Return IconIndex.Error
            Case MessageType.Critical
                Return IconIndex.Error
            Case MessageType.Information
                Return IconIndex.Information
            Case MessageType.Warning
                Return IconIndex.Warning
            Case MessageType.UserError
                Return IconIndex.Warning
            Case Else
                Return IconIndex.Empty
        End Select
    End Function

    ''' <summary>
    ''' Named states are matched first. Any state not listed falls to category checks in a fixed
    ''' order, so a state that is both running and a failure gets Running, and a state that matches
    ''' no category gets Empty.
    ''' </summary>
    Function GetJobStatusIconIndex(ByVal status As JobState) As IconIndex
        Select Case status
            Case JobState.Blocked
                Return IconIndex.Skipped
            Case JobState.Complete
                Return IconIndex.GreenCheck
            Case JobState.CompleteWithErrors
                Return IconIndex.Error
            Case JobState.Running
                Return IconIndex.Running
            Case JobState.Starting
                Return IconIndex.Running
            Case JobState.StopRequested
                Return IconIndex.Skipped
            Case JobState.Stopped
                Return IconIndex.Skipped
            Case JobState.Ready
                Return IconIndex.Skipped
            Case JobState.Unknown
                Return IconIndex.Empty
            Case JobState.Aborted, JobState.Failed
                Return IconIndex.Error
            Case JobState.Terminated
                Return IconIndex.Error
            Case JobState.StartFailed
                Return IconIndex.Error
            Case JobState.Scheduled
                Return IconIndex.Scheduled

            Case JobState.ExternalConditionWaiting, JobState.TimeTriggerWaiting, JobState.ExplicitHold, JobState.SystemHold
                Return IconIndex.Waiting
            Case JobState.JobGroupHold, JobState.Queued
                Return IconIndex.Waiting
            Case JobState.Waiting
                Return IconIndex.Waiting
            Case JobState.CompleteInDoubt
                Return IconIndex.Warning
            Case JobState.InDoubt
                Return IconIndex.Warning
            Case JobState.RunningInDoubt
                Return IconIndex.Warning
            Case JobState.Interrupted
                Return IconIndex.Warning
            Case JobState.NotResponding
                Return IconIndex.Warning
            Case JobState.FailedNonCritical
                Return IconIndex.Warning
            Case JobState.TimedOut
                Return IconIndex.Warning
            Case JobState.Resubmitted
                Return IconIndex.Resubmitted
            Case Else
                If JobStatusHelpers.IsRunning(status) Then
                    Return IconIndex.Running
                ElseIf JobStatusHelpers.IsFailure(status) Then
                    Return IconIndex.Error
                ElseIf JobStatusHelpers.IsWaiting(status) Then
                    Return IconIndex.Waiting
                ElseIf JobStatusHelpers.IsWarning(status) Then
                    Return IconIndex.Warning
                ElseIf JobStatusHelpers.IsQueued(status) Then
                    Return IconIndex.Waiting
                Else
                    Return IconIndex.Empty
                End If
        End Select
    End Function


    Public Function GetImageMarkup(ByVal index As IconIndex) As String
        ' An index whose value is zero produces no markup at all, so a cell without an icon stays
        ' empty rather than holding a blank div.
        If index = 0 Then Return ""
        Return String.Format("<div class=""Icon"" style=""background-position: 0 -{0}px;""></div>", GetIconOffset(index))
    End Function
End Module
