''' <summary>
''' Picks a job of the connected server from a list of the jobs the user has the required
''' permissions on, less ExcludedJobs (OIDs). A filter box narrows the list by name. After OK,
''' SelectedJob and SelectedJobOID hold the job chosen.
''' </summary>
Public Class dlgSelectJob
    Inherits System.Windows.Forms.Form

    Protected Context As UIShared.ClientContext
    Protected permissions As SecurityActionsEnum
    ''' <summary>
    ''' Besides the result, a value set before showing preselects that job when it appears in the
    ''' list.
    ''' </summary>
    Public SelectedJobOID As String = ""
    Public SelectedJob As IJob
    ''' <summary>
    ''' Compared with each job's OID; must be filled before the form loads.
    ''' </summary>
    Public ExcludedJobs As New List(Of String)
    ''' <summary>
    ''' The full unfiltered list; FillList copies a subset into jobList, so widening the filter
    ''' again needs no new call to the server.
    ''' </summary>
    Private allJobs As New List(Of ListData)

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal requiredPermissions As SecurityActionsEnum)
        MyBase.New()
        InitializeComponent()
        Context = s
        permissions = requiredPermissions
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgSelectJob_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        LoadJobs(Context)
    End Sub

    ''' <summary>Fills the list with the jobs of the given server.</summary>
    Protected Sub LoadJobs(ByVal server As UIShared.ClientContext)
        Try
            UI_Utilities.ShowHourglass(Me, True)
            allJobs.Clear()
            If server IsNot Nothing Then
                For Each j As IJob In server.Scheduler.GetObjectsForClass(ClassIDEnum.Job)
                    ' Exclusion is checked first, then the required permissions; a job failing
                    ' either is never listed.
                    If ExcludedJobs.Contains(j.OID) Then Continue For
                    If Not j.CanPerform(permissions) Then Continue For
                    allJobs.Add(New ListData(j, utils.FullyQualifiedJobName(j)))
                Next
            End If
            ' Sorted by ListData's own ordering once, so every filtered view keeps that order.
            allJobs.Sort()
            FillList()
        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub FillList()
        jobList.BeginUpdate()
        jobList.Items.Clear()
        For Each item As ListData In allJobs
            ' An empty filter shows every job; otherwise a case-insensitive substring test on the
            ' display name, so "back" matches "Nightly Backup".
            If filterText.Text.Length = 0 OrElse InStr(1, item.displayName, filterText.Text, CompareMethod.Text) > 0 Then
                jobList.Items.Add(item)
                ' Reselects the remembered job after each filter change; if the filter hides it,
                ' nothing is selected and OK asks for a selection.
                If CType(item.value, IJob).OID = SelectedJobOID Then jobList.SelectedItem = item
            End If
        Next
        jobList.EndUpdate()
    End Sub

    Private Sub filterText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles filterText.TextChanged
        FillList()
    End Sub

    ''' <summary>
    ''' Double-clicking a job confirms it the same way as OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, jobList.DoubleClick
        If jobList.SelectedItem Is Nothing Then
            ErrorHandling.ShowError("Select a job.", Me)
            Exit Sub
        End If
        SelectedJob = CType(CType(jobList.SelectedItem, ListData).value, IJob)
        ' Keeping the OID means a later reload or filter preselects this job.
        SelectedJobOID = SelectedJob.OID
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Protected Friend WithEvents table As TableLayoutPanel
    Friend WithEvents filterText As TextBox
    Friend WithEvents jobList As ListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        filterText = New TextBox
        jobList = New ListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgSelectJob"
        table = DialogLayout.Build(Me, "Select Job", New Size(420, 400), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(table, "Show jobs containing:", filterText)
        DialogLayout.AddField(table, "", jobList, 300)
    End Sub

End Class
