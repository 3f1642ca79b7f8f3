''' <summary>
''' Makes a job template from an existing job: the job is exported, its group, queue and
''' credentials are taken out (JobTemplate.CreateTemplateFromExport), and the template is written
''' with its name, category and description to the user's template folder, where the console's
''' New Job from Template finds it.
''' </summary>
Public Class CreateTemplate
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext

    Public Sub New(ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub CreateTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            Dim items As New List(Of ListData)
            ' Each job is listed under its fully qualified name, and the items are sorted by
            ' ListData's own comparison before being added in one batch.
            For Each j As IJob In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.Job)
                items.Add(New ListData(j, utils.FullyQualifiedJobName(j)))
            Next
            items.Sort()
            sourceJob.Items.AddRange(items.ToArray)
            ' Creator starts as the current user's name but stays editable.
            creator.Text = Environment.UserName
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub sourceJob_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sourceJob.SelectedIndexChanged
        ' The template name is filled from the job only while the name box is empty, so a later
        ' selection never overwrites a name the user has typed.
        If templateName.Text.Length = 0 AndAlso sourceJob.SelectedItem IsNot Nothing Then
            templateName.Text = CType(CType(sourceJob.SelectedItem, ListData).value, IJob).Name
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If sourceJob.SelectedItem Is Nothing Then
                ErrorHandling.ShowError("Select the job to make the template from.", Me)
                Exit Sub
            End If
            If templateName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter a name for the template.", Me)
                Exit Sub
            End If
            UI_Utilities.ShowHourglass(Me, True)
            Dim job As IJob = CType(CType(sourceJob.SelectedItem, ListData).value, IJob)
            Dim objs As New ADTObjectsClass
            objs.Add(job)
            Dim xml As String = ""
            ' Only the chosen job is exported. If the export reports any error, the method stops
            ' before a template is built or a file is written.
            Dim errors As IADErrors = Connection.Scheduler.GetImportExportFacility.ExportToXML(objs, xml, OptionBits_ImportResults.ImportOptions_None)
            If errors.Count > 0 Then
                ' The wait cursor is cleared before each message and early exit so that it does
                ' not stay on while the dialog waits for the user.
                UI_Utilities.ShowHourglass(Me, False)
                ErrorHandling.ShowErrors(errors, Me)
                Exit Sub
            End If

            Dim template As New JobTemplate
            template.Name = templateName.Text.Trim
            template.Category = category.Text.Trim
            template.Description = description.Text
            template.Creator = creator.Text.Trim
            Dim templateXml As String = template.CreateTemplateFromExport(xml, job.OID)

            Dim folder As String = Connection.HostApplication.GetUserTemplatePath
            ' CreateDirectory does nothing if the folder already exists, so the first saved
            ' template creates the folder.
            IO.Directory.CreateDirectory(folder)
            Dim fileName As String = template.Name
            ' Characters not allowed in file names become underscores, so a template named
            ' "Daily/Weekly" is saved as "Daily_Weekly.xml".
            For Each c As Char In IO.Path.GetInvalidFileNameChars
                fileName = fileName.Replace(c, "_"c)
            Next
            ' WriteAllText overwrites an existing template with the same file name without asking.
            IO.File.WriteAllText(IO.Path.Combine(folder, fileName & ".xml"), templateXml)
            UI_Utilities.ShowHourglass(Me, False)
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ' On any failure, including the file write, the cursor is reset and the error is shown
            ' while the dialog stays open.
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents sourceJob As ComboBox
    Friend WithEvents templateName As TextBox
    Friend WithEvents category As TextBox
    Friend WithEvents description As TextBox
    Friend WithEvents creator As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        sourceJob = New ComboBox
        templateName = New TextBox
        category = New TextBox
        description = New TextBox
        creator = New TextBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "CreateTemplate"
        sourceJob.DropDownStyle = ComboBoxStyle.DropDownList
        description.Multiline = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Create Template", New Size(440, 280), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Job:", sourceJob)
        DialogLayout.AddField(t, "Template name:", templateName)
        DialogLayout.AddField(t, "Category:", category)
        DialogLayout.AddField(t, "Description:", description, 80)
        DialogLayout.AddField(t, "Creator:", creator)
    End Sub

End Class
