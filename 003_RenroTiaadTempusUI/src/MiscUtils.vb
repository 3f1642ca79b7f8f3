' Removes a job group tree, or moves its jobs elsewhere. DeleteGroupAndContents recurses into
' subgroups first, then handles the group's own jobs, and deletes a group only if everything under
' it was removed. Each call shows the wait cursor and restores it when it returns. MoveJobsToGroup
' collects the jobs of a whole subtree into one target group and gathers errors instead of
' stopping.
Option Compare Text

Public Module MiscUtils
    Public Enum RecursiveDeleteResult
        AllDeleted
        SomeDeleted
        OperationAborted
        ''' <summary>
        ''' These aliases share values with AllDeleted and OperationAborted, so callers can test
        ''' either name.
        ''' </summary>
        OKAndDeleted = AllDeleted
        Cancel = OperationAborted
    End Enum
    ''' <summary>
    ''' autoResolveReferences is passed by reference to every recursive call, so all levels share
    ''' one variable. An abort at any depth returns at once and skips all remaining work. A
    ''' SomeDeleted result from a subgroup keeps every ancestor group in place.
    ''' </summary>
    Public Function DeleteGroupAndContents(ByVal group As RenroTia.adTempus.Client.IJobGroup, ByVal serverconnection As ServerConnection, ByVal parent As System.Windows.Forms.Form, ByRef autoResolveReferences As Boolean, ByVal deleteJobs As Boolean) As RecursiveDeleteResult
        Dim result As RecursiveDeleteResult = RecursiveDeleteResult.AllDeleted
        Try
            UI_Utilities.PushWaitCursor()
            Dim g As RenroTia.adTempus.Client.JobGroup
            'first delete subgroups
            For i As Integer = group.Groups.Count - 1 To 0 Step -1
                g = group.Groups.Item(i)
                Select Case DeleteGroupAndContents(g, serverconnection, parent, autoResolveReferences, deleteJobs)
                    Case RecursiveDeleteResult.OperationAborted
                        Return RecursiveDeleteResult.OperationAborted
                    Case RecursiveDeleteResult.SomeDeleted
                        result = RecursiveDeleteResult.SomeDeleted
                    Case RecursiveDeleteResult.AllDeleted : Continue For
                End Select
            Next
            Dim J As RenroTia.adTempus.Client.Job
            If deleteJobs Then
                For i As Integer = group.Jobs.Count - 1 To 0 Step -1
                    J = group.Jobs.Item(i)
                    ' If reference resolution is not confirmed, the job is kept. Answering Yes
                    ' marks the result partial and moves on. Answering No aborts the whole
                    ' operation.
                    If RenroTia.adTempus.UI.ObjectEditor.ResolveObjectReferencesWithAutoApplyOption(serverconnection.Context, J, parent, autoResolveReferences) <> DialogResult.OK Then

                        If MsgBox("Continue removing other jobs and groups?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Abort Deletion Operation") = MsgBoxResult.Yes Then
                            result = RecursiveDeleteResult.SomeDeleted
                        Else
                            Return RecursiveDeleteResult.OperationAborted
                        End If
                        Continue For

                    End If
                    Try
                        J.Delete()
                    Catch ex As Exception
                        ErrorHandling.ShowError(ex, parent)
                        result = RecursiveDeleteResult.SomeDeleted
                    End Try
                Next
            Else
                'only delete group if empty
                If group.Jobs.Count > 0 Then
                    result = RecursiveDeleteResult.SomeDeleted
                    If MsgBox("Cannot delete group """ & group.Name & """ because it is not empty. Continue removing other groups?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Abort Deletion Operation") = MsgBoxResult.Yes Then
                    Else
                        Return RecursiveDeleteResult.OperationAborted
                    End If
                End If
            End If
            ' The group is deleted only when nothing below it was kept or failed.
            If result = RecursiveDeleteResult.AllDeleted Then
                Try
                    group.Delete()
                Catch ex As Exception
                    ErrorHandling.ShowError(ex, parent)
                    Return RecursiveDeleteResult.SomeDeleted
                End Try
            End If
            Return result
        Catch ex As Exception
            ErrorHandling.ShowError(ex, parent)
            Return RecursiveDeleteResult.SomeDeleted
        Finally
            UI_Utilities.PopWaitCursor()
        End Try
    End Function


    ''' <summary>
    ''' Returns True only if every job in this group and all its descendants was moved. Subgroups
    ''' stay where they are; only their jobs move. Each failure is appended to errors.
    ''' </summary>
    Public Function MoveJobsToGroup(ByVal sourceGroup As RenroTia.adTempus.Client.JobGroup, ByVal targetGroup As RenroTia.adTempus.Client.JobGroup, ByRef errors As RenroTia.adTempus.Client.ADErrors) As Boolean
        Dim somefailure As Boolean = False
        ' Copies the jobs into a list first, so the loop does not run over the live collection
        ' while jobs leave it.
        For Each J As RenroTia.adTempus.Client.Job In sourceGroup.Jobs.Cast(Of RenroTia.adTempus.Client.Job).ToList()
            Try
                J.Group = targetGroup
                J.Save()
            Catch ex As Exception
                errors.Add(ErrorHandling.CreateADError("Cannot move job """ & J.Name & """: " & ex.Message, RenroTia.adTempus.Client.ADErrorSeverity.NonFatalError))
                somefailure = True
            End Try
        Next
        For Each group As RenroTia.adTempus.Client.JobGroup In sourceGroup.Groups
            If Not MoveJobsToGroup(group, targetGroup, errors) Then
                somefailure = True
            End If
        Next
        Return Not somefailure
    End Function


End Module
