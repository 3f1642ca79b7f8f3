' Offers a job's variables for editing and starts one run of the job on the session's connection,
' sending only the values the user changed. Page_Load checks the job and the permission on every
' request, so the click handler finds Job set.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

''' <summary>
''' Runs the job that the query value "job" names, with the values entered for its variables.
''' </summary>
Partial Public Class runjob
    Inherits System.Web.UI.Page

    Protected Property Job As Job

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' GetQueryObject sends the browser to the login page when there is no session.
        Job = TryCast(util.GetQueryObject("job"), Job)
        If Job Is Nothing OrElse Not Job.CanPerform(SecurityPermission.ScheduleRun) Then
            CType(Master, DialogMaster).ShowError("The job was not found, or you may not run it.", True)
            Exit Sub
        End If
        ' The list is bound only on the first request, so a postback keeps the values the user
        ' typed.
        If Not IsPostBack Then
            variableList.DataSource = Job.GetJobVariables().Select(Function(v) New JobVariableListItem(v))
            variableList.DataBind()
        End If
    End Sub

    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        ' Only a value that the user changed goes with the run; the others stay as the job has them.
        Dim values As Dictionary(Of String, String) = Job.GetJobVariables().ToDictionary(Function(v) v.Name, Function(v) v.Value, StringComparer.OrdinalIgnoreCase)
        Dim options As New JobExecutionOptions
        For Each item As RepeaterItem In variableList.Items
            Dim entry As JobVariableValueEntry = CType(item.FindControl("variableEntry"), JobVariableValueEntry)
            Dim original As String = Nothing
            ' If the variable no longer exists, original stays Nothing, so any entered value
            ' counts as changed.
            values.TryGetValue(entry.VariableName, original)
            ' A job value of "C:\a" entered again as "C:\a" is left out, and "C:\b" is sent; the
            ' placeholder means a hidden value was left untouched.
            If entry.EnteredValue <> JobVariableValueEntry.HiddenValuePlaceholder AndAlso entry.EnteredValue <> original Then
                options.VariableValues(entry.VariableName) = entry.EnteredValue
            End If
        Next
        Try
            SessionManagement.GetSession.JobServices.ExecuteJob(Job.OID, options)
        Catch ex As Exception
            ' The exception text is HTML-encoded because it goes into the page markup.
            CType(Master, DialogMaster).ShowError("The job could not be started: " & HttpUtility.HtmlEncode(ex.Message), False)
            Exit Sub
        End Try
        CType(Master, DialogMaster).ShowMessage("The job " & HttpUtility.HtmlEncode(Job.FullyQualifiedName) & " was started.", True)
    End Sub
End Class
