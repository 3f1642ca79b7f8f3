''' <summary>
''' Exports the jobs and groups ticked in the server's list to a file that the
''' import wizard reads back (ImportExportFacility.ExportToXML).
''' </summary>
Public Class dlgExport
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext

    Public Sub New(ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            ' The title names the server whose objects are listed.
            Text = "Export - " & Connection.HostName
            Dim items As New List(Of ListData)
            ' The list holds every job and every group except the root group. Each is shown by its
            ' fully qualified name and carries the object itself as its value.
            For Each j As IJob In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.Job)
                items.Add(New ListData(j, utils.FullyQualifiedJobName(j)))
            Next
            For Each g As JobGroup In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.JobGroup)
                If Not g.IsRootGroup Then items.Add(New ListData(g, utils.FullyQualifiedGroupName(g) & ""))
            Next
            ' Sorting merges jobs and groups into one list using ListData's own ordering.
            items.Sort()
            jobList.Items.AddRange(items.ToArray)
            ' The suggested target is jobs.adtexport in the user's Personal (Documents) folder.
            fileName.Text = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "jobs.adtexport")
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Ticking or clearing Select all sets every item to the same state. Ticking single items later
    ''' does not change the Select all box.
    ''' </summary>
    Private Sub selectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles selectAll.CheckedChanged
        For i As Integer = 0 To jobList.Items.Count - 1
            jobList.SetItemChecked(i, selectAll.Checked)
        Next
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Using dlg As New SaveFileDialog
            dlg.Filter = "Export files (*.adtexport)|*.adtexport|XML files (*.xml)|*.xml|All files (*.*)|*.*"
            dlg.FileName = fileName.Text
            If dlg.ShowDialog(Me) = DialogResult.OK Then fileName.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Both checks run before any server work, and a failed check leaves the dialog open.
            If jobList.CheckedItems.Count = 0 Then
                ErrorHandling.ShowError("Select the jobs and groups to export.", Me)
                Exit Sub
            End If
            If fileName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter the name of the file to export to.", Me)
                Exit Sub
            End If
            ' The hourglass is cleared after the export call and again in the Catch, so a failure
            ' during the export does not leave the wait cursor on.
            UI_Utilities.ShowHourglass(Me, True)
            Dim objs As New ADTObjectsClass
            For Each item As ListData In jobList.CheckedItems
                objs.Add(item.value)
            Next
            Dim xml As String = ""
            ' ExportToXML receives the ticked objects and xml, which starts empty and is the text
            ' written to the file afterwards. Any problems come back in the returned error
            ' collection.
            Dim errors As IADErrors = Connection.Scheduler.GetImportExportFacility.ExportToXML(objs, xml, OptionBits_ImportResults.ImportOptions_None)
            UI_Utilities.ShowHourglass(Me, False)
            If errors.Count > 0 Then
                ErrorHandling.ShowErrors(errors, Me)
                ' When there are errors, the user sees them and then decides. Answering No leaves
                ' the dialog open and writes nothing.
                If MsgBox("Save the export anyway?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Text) <> MsgBoxResult.Yes Then Exit Sub
            End If
            ' WriteAllText replaces any existing file of that name.
            IO.File.WriteAllText(fileName.Text.Trim, xml)
            ErrorHandling.ShowMessage(jobList.CheckedItems.Count & " object(s) exported to " & fileName.Text.Trim & ".", ADErrorSeverity.adSeverityInformation, "", Me)
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents jobList As CheckedListBox
    Friend WithEvents selectAll As CheckBox
    Friend WithEvents fileName As TextBox
    Friend WithEvents btnBrowse As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        jobList = New CheckedListBox
        selectAll = New CheckBox
        fileName = New TextBox
        btnBrowse = DialogLayout.NewButton("Browse...")
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgExport"
        jobList.CheckOnClick = True
        selectAll.Text = "Select all"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Export", New Size(460, 400), btnOK, btnCancel, btnHelp)
        btnOK.Text = "Export"
        DialogLayout.AddField(t, "Jobs and groups:", jobList, 250)
        DialogLayout.AddField(t, "", selectAll)
        DialogLayout.AddField(t, "File:", fileName)
        DialogLayout.AddField(t, "", btnBrowse)
    End Sub

End Class
