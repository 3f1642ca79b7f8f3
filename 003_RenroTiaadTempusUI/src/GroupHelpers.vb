Option Compare Text
Option Strict On
Option Explicit On


Imports RenroTia.adTempus.Client

Public Module GroupHelpers

    ''' <summary>Returns the image index corresponding to the provided
    ''' status indicators.</summary>
    ''' <param name="group">group to examine</param>
    ''' <returns>appropriate image index</returns>
    Public Function GetImageIndexForGroup(ByVal group As IJobGroup) As JobHelpers.JobStatusIconEnum

        ' Checks run in order of precedence, errors over warnings over running jobs; each one
        ' walks the whole subtree again.
        If (GroupHasErrors(group)) Then
            Return JobHelpers.JobStatusIconEnum.ClosedFolderError
        End If

        If (GroupHasWarnings(group)) Then
            Return JobHelpers.JobStatusIconEnum.ClosedFolderWarning
        End If

        If (GroupHasActiveInstances(group)) Then
            Return JobHelpers.JobStatusIconEnum.ClosedFolderRunning
        End If

        Return JobHelpers.JobStatusIconEnum.ClosedFolder

    End Function

#Region "IJobGroup status functions"

    ''' <summary>
    ''' Returns true if this group or any child group contains some job
    ''' with warnings.
    ''' </summary>
    ''' <param name="aGroup">group to examine</param>
    Public Function GroupHasWarnings(ByVal aGroup As IJobGroup) As Boolean

        ' Any exception, including an item that is not a Job, ends the search and returns False,
        ' even if part of the tree was not yet checked.
        Try
            ' Jobs of this group are checked before any subgroup, and the search stops at the
            ' first hit.
            For Each subjob As Job In aGroup.Jobs
                If subjob.GetStatus(False).WarningCount > 0 Then Return True
            Next

            For Each subgroup As JobGroup In aGroup.Groups
                If (GroupHasWarnings(subgroup) = True) Then Return True
            Next
        Catch ex As Exception

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns true if this group or any child group contains some job
    ''' with errors.
    ''' </summary>
    ''' <param name="aGroup">group to examine</param>
    Public Function GroupHasErrors(ByVal aGroup As IJobGroup) As Boolean

        ' Without permission to enumerate, the group counts as error-free; since this is checked
        ' on each call, a subgroup lacking it is skipped the same way.
        If (aGroup.CanPerform( _
            SecurityActionsEnum.adSecurityActionEnumerateObjectsOfTheirOwn) = False) Then
            Return False
        End If

        Try
            For Each subjob As Job In aGroup.Jobs
                If subjob.GetStatus(False).ErrorCount > 0 Then Return True
            Next

            For Each subgroup As JobGroup In aGroup.Groups
                If (GroupHasErrors(subgroup) = True) Then Return True
            Next
        Catch ex As Exception

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns true if this group or any child group contains some job
    ''' with active instances.
    ''' </summary>
    ''' <param name="aGroup">group to examine</param>
    Public Function GroupHasActiveInstances(ByVal aGroup As IJobGroup) As Boolean

        Try
            For Each subjob As Job In aGroup.Jobs
                If subjob.GetStatus(False).ActiveInstances > 0 Then Return True
            Next

            For Each subgroup As JobGroup In aGroup.Groups
                If (GroupHasActiveInstances(subgroup) = True) Then Return True
            Next
        Catch ex As Exception

        End Try

        Return False

    End Function

#End Region

End Module
