''' <summary>
''' Finds text in the jobs of the given groups, queues or jobs (job names and descriptions, and the
''' target, parameters and startup folder of program steps), lists each place found, and replaces
''' the text in the places left ticked, saving each job changed. For groups, isGroup offers to
''' search the groups below them too.
''' </summary>
Public Class dlgSearchAndReplace
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private objects As ObjectCollection
    Private isGroup As Boolean

    ''' <summary>One place where the text was found: a property of the job or of one of its tasks.</summary>
    Private Class FoundItem
        Public job As IJob
        ''' <summary>
        ''' The object whose property matched: the job itself, or the task of one of its steps.
        ''' </summary>
        Public target As Object
        ''' <summary>
        ''' Used with CallByName both to read the value at Find time and to rewrite it at Replace
        ''' time.
        ''' </summary>
        Public propertyName As String
    End Class

    ''' <summary>
    ''' Each name must be a readable and writable String property of the job, because CallByName
    ''' reads and sets it by name.
    ''' </summary>
    Private Shared ReadOnly jobProperties() As String = {"Name", "Description"}
    ''' <summary>
    ''' Same rule for program execution tasks; only tasks of that kind are searched.
    ''' </summary>
    Private Shared ReadOnly programProperties() As String = {"ExecutionTarget", "CommandLineParameters", "StartupDirectory"}

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal searchObjects As ObjectCollection, ByVal title As String, ByVal isGroup As Boolean)
        MyBase.New()
        InitializeComponent()
        Connection = s
        objects = searchObjects
        Me.isGroup = isGroup
        ' An empty title keeps the caption that DialogLayout.Build set.
        If title.Length > 0 Then Text = "Search and Replace - " & title
        ' Hidden when isGroup is False, but it is checked by default, so any group passed in is
        ' still searched with its subgroups.
        includeSubgroups.Visible = isGroup
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    ''' <summary>
    ''' Rebuilt on every Find, so group contents and the subgroup box are read as they are at that
    ''' moment.
    ''' </summary>
    Private Function GetJobs() As List(Of IJob)
        Dim jobs As New List(Of IJob)
        For Each o As Object In objects
            AddJobs(jobs, o)
        Next
        Return jobs
    End Function

    ''' <summary>
    ''' Recurses into child groups only when the box is checked; objects that are not jobs, groups
    ''' or queues add nothing.
    ''' </summary>
    Private Sub AddJobs(ByVal jobs As List(Of IJob), ByVal o As Object)
        If TypeOf o Is IJob Then
            jobs.Add(CType(o, IJob))
        ElseIf TypeOf o Is JobGroup Then
            Dim g As JobGroup = CType(o, JobGroup)
            For Each j As IJob In g.Jobs
                jobs.Add(j)
            Next
            If includeSubgroups.Checked Then
                For Each child As JobGroup In g.Groups
                    AddJobs(jobs, child)
                Next
            End If
        ElseIf TypeOf o Is JobQueue Then
            For Each j As IJob In CType(o, JobQueue).Jobs
                jobs.Add(j)
            Next
        End If
    End Sub

    Private Function Compare() As CompareMethod
        ' Binary compares case-sensitively and Text does not: with Match case off, "backup" is
        ' found in "Nightly Backup", with it on it is not.
        Return If(matchCase.Checked, CompareMethod.Binary, CompareMethod.Text)
    End Function

    Private Sub AddIfFound(ByVal job As IJob, ByVal target As Object, ByVal propertyName As String, ByVal where As String)
        Dim value As String = CStr(CallByName(target, propertyName, CallType.Get))
        ' InStr returns 0 when the text is absent; a Nothing property value is skipped as well.
        If value Is Nothing OrElse InStr(1, value, findText.Text, Compare()) = 0 Then Exit Sub
        Dim item As New ListViewItem(New String() {job.Name, where, value})
        ' Items start ticked, so Replace changes every place found unless the user unticks some.
        item.Checked = True
        ' The tag carries everything Replace needs to rewrite this one property.
        item.Tag = New FoundItem With {.job = job, .target = target, .propertyName = propertyName}
        results.Items.Add(item)
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        If findText.Text.Length = 0 Then Exit Sub
        Try
            UI_Utilities.ShowHourglass(Me, True)
            results.BeginUpdate()
            ' Each Find replaces the previous results instead of adding to them.
            results.Items.Clear()
            For Each job As IJob In GetJobs()
                For Each p As String In jobProperties
                    AddIfFound(job, job, p, "Job " & p)
                Next
                For Each st As IJobStep In job.Steps
                    If TypeOf st.Task Is IProgramExecutionTask Then
                        For Each p As String In programProperties
                            ' The Where column names the step, e.g. "Step 2 StartupDirectory".
                            AddIfFound(job, st.Task, p, "Step " & st.StepNumber & " " & p)
                        Next
                    End If
                Next
            Next
            results.EndUpdate()
            statusLabel.Text = results.Items.Count & " found"
            ' Replace is enabled only when something was found.
            btnReplace.Enabled = results.Items.Count > 0
        Catch ex As Exception
            ' EndUpdate is called on the error path too, so the list is not left with its drawing
            ' suspended.
            results.EndUpdate()
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Dim changed As New List(Of IJob)
        Dim errors As New ADErrors
        For Each item As ListViewItem In results.CheckedItems
            Dim found As FoundItem = CType(item.Tag, FoundItem)
            ' The current value is read again, not the one shown in the list.
            Dim value As String = CStr(CallByName(found.target, found.propertyName, CallType.Get))
            ' Starts at position 1 with count -1, so every occurrence is replaced using the same
            ' case rule as Find: finding "old" and replacing with "new", Match case off, turns
            ' "Old\old.exe" into "new\new.exe".
            CallByName(found.target, found.propertyName, CallType.Let, Replace(value, findText.Text, replaceText.Text, 1, -1, Compare()))
            ' Several places in one job lead to a single save of that job.
            If Not changed.Contains(found.job) Then changed.Add(found.job)
        Next
        For Each job As IJob In changed
            Try
                ' Saves run after all replacements, one job at a time; a failing job does not stop
                ' the others.
                job.Save()
            Catch ex As Exception
                errors.Add(ErrorHandling.CreateADError("Could not save job """ & job.Name & """: " & ex.Message, Nothing, CType(2, ADErrorSeverity)))
                ' A job that cannot be saved is reverted, discarding all replacements made in it.
                job.Revert()
            End Try
        Next
        If errors.Count > 0 Then ErrorHandling.ShowErrors(errors, Me)
        ' Each failed save adds one error, so the figure counts jobs saved: 3 changed with 1
        ' failure shows "2 job(s) changed".
        statusLabel.Text = (changed.Count - errors.Count) & " job(s) changed"
        ' The cleared list and disabled button mean a new Find is needed before another replace.
        results.Items.Clear()
        btnReplace.Enabled = False
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents findText As TextBox
    Friend WithEvents replaceText As TextBox
    Friend WithEvents matchCase As CheckBox
    Friend WithEvents includeSubgroups As CheckBox
    Friend WithEvents btnFind As Button
    Friend WithEvents btnReplace As Button
    Friend WithEvents results As ListView
    Friend WithEvents statusLabel As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        findText = New TextBox
        replaceText = New TextBox
        matchCase = New CheckBox
        includeSubgroups = New CheckBox
        btnFind = DialogLayout.NewButton("Find")
        btnReplace = DialogLayout.NewButton("Replace in ticked items")
        results = New ListView
        statusLabel = New Label
        btnClose = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgSearchAndReplace"
        matchCase.Text = "Match case"
        includeSubgroups.Text = "Include subgroups"
        includeSubgroups.Checked = True
        btnReplace.Enabled = False
        results.View = View.Details
        results.CheckBoxes = True
        results.FullRowSelect = True
        results.Columns.Add("Job", 120)
        results.Columns.Add("Where", 150)
        results.Columns.Add("Value", 260)
        statusLabel.AutoSize = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Search and Replace", New Size(580, 440), Nothing, btnClose, btnHelp)
        btnClose.Text = "Close"
        Dim options As New FlowLayoutPanel
        options.AutoSize = True
        options.Controls.AddRange(New Control() {matchCase, includeSubgroups, btnFind, btnReplace})
        DialogLayout.AddField(t, "Find:", findText)
        DialogLayout.AddField(t, "Replace with:", replaceText)
        DialogLayout.AddField(t, "", options)
        DialogLayout.AddField(t, "", results, 260)
        DialogLayout.AddField(t, "", statusLabel)
    End Sub

End Class
