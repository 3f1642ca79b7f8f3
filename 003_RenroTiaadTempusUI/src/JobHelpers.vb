' Helpers that classify adTempus job statuses for display: whether a status is a warning or a
' failure, which icon it maps to, whether any enabled remote agent of a job has failed, and how
' many instances of a job are active. HasFailedAgents relies on IsFailureStatus. The icon enum
' also covers folder states, which GetJobStatusIconIndex never returns.
Option Compare Text
Option Strict On
Option Explicit On 

Imports RenroTia.adTempus.Client


Public Module JobHelpers

    ''' <summary>
    ''' Only these two statuses count as warnings here, while GetJobStatusIconIndex also shows
    ''' warning icons for other statuses.
    ''' </summary>
    Function IsWarningStatus(ByVal st As JobStatusEnum) As Boolean
        Select Case st
            Case JobStatusEnum.OKWithWarnings, JobStatusEnum.ManuallySucceededWithWarnings
                Return True
        End Select
        Return False
    End Function

    Public Enum JobStatusIconEnum
        Blank
        [Error]
        Warning
        Running
        ClosedFolder
        OpenFolder
        OpenFolderWarning
        OpenFolderError
        ClosedFolderWarning
        ClosedFolderError
        OpenFolderRunning
        ClosedFolderRunning
    End Enum
    Function IsFailureStatus(ByVal st As JobStatusEnum) As Boolean
        ' A status counts as a failure when this single mask bit is set, whatever other bits it
        ' carries.
        Return (CInt(st) And 1073741824L) = 1073741824L
    End Function
    ''' <summary>
    ''' Any status not listed falls to Blank. For example, FailedDependency gives Error, while
    ''' FailedDependencyWithWarnings gives Warning.
    ''' </summary>
    Function GetJobStatusIconIndex(ByVal st As JobStatusEnum) As JobStatusIconEnum
        Select Case st
            Case JobStatusEnum.Failed, JobStatusEnum.FailedWithWarnings, JobStatusEnum.ManuallyFailed
                Return JobStatusIconEnum.Error
            Case JobStatusEnum.OKWithWarnings, JobStatusEnum.ManuallySucceededWithWarnings, _
                JobStatusEnum.Warning, _
                JobStatusEnum.FailedDependencyWithWarnings
                Return JobStatusIconEnum.Warning

            Case JobStatusEnum.FailedDependency
                Return JobStatusIconEnum.Error
            Case JobStatusEnum.NoSchedules
                Return JobStatusIconEnum.Warning
            Case JobStatusEnum.Internal_NotQueued
                Return JobStatusIconEnum.Warning
            Case JobStatusEnum.Running, JobStatusEnum.Started, JobStatusEnum.Internal_StartRequsted
                Return JobStatusIconEnum.Running
            Case JobStatusEnum.Dependencies, JobStatusEnum.Internal_VerifyingDependencies
                Return JobStatusIconEnum.Running
            Case JobStatusEnum.Internal_QueueRequested
                Return JobStatusIconEnum.Running
            Case JobStatusEnum.Internal_NotScheduled
                Return JobStatusIconEnum.Blank
        End Select
        Return JobStatusIconEnum.Blank
    End Function
    ''' <summary>
    ''' Disabled agents are skipped. If no enabled agent has a failure status, the loop ends and the
    ''' function returns the Boolean default, False.
    ''' </summary>
    Function HasFailedAgents(ByVal j As IJob) As Boolean
        Dim i As Integer
        For i = 0 To j.RemoteAgents.Count - 1
            With j.RemoteAgents.Item(i)
                If .Enabled And IsFailureStatus(.Status) Then Return True
            End With
        Next
    End Function


    Function GetActiveInstanceCount(ByVal job As IJob) As Integer
        ' Reads the job's status object and returns its active instance count.
        With CType(job.GetStatus(False), IJobStatus)
            Return .ActiveInstances
        End With
    End Function
End Module
