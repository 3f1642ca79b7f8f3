' Runs a wizard that imports scheduler objects from an export file, or from XML text handed in
' through InitializeSource, then validates and saves them. The source page puts the XML text in
' fileBody, and a worker thread parses it with ImportExportFacility.ParseXML into parameters. On
' the UI thread, the selection page then lists one ObjectData row per object so the user can pick
' import or skip. A second worker thread runs ImportData: it imports without letting the facility
' save, wraps each independent object in a self-validating ImportResult, and saves whatever
' passes. The results page sorts every ImportResult into saved, ready or error lists, and Finish
' closes with OK only once nothing is left unsaved. The workers reach controls only through
' delegate fields passed to Invoke or BeginInvoke.
Option Compare Text

Imports System.IO
Imports System.Threading
Imports System.ComponentModel

Imports ad = RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

Public Class dlgImportWizard
    Inherits adWizardForm

    ''' <summary>
    ''' ParseFile fills parameters and ix on the parse thread, and ImportData uses both later, so an
    ''' import needs a successful parse first.
    ''' </summary>
    Private context As RenroTia.adTempus.UIShared.ClientContext
    Private parameters As RenroTia.adTempus.Client.ImportParameters
    Private ix As RenroTia.adTempus.Client.ImportExportFacility

    ''' <summary>
    ''' ImportData creates this list fresh on each run; the results grid binds to it, and
    ''' CheckObjectStatus reads it.
    ''' </summary>
    Private importedObjects As List(Of ImportResult)
    ''' <summary>
    ''' CheckObjectStatus rebuilds these three lists. It puts each imported result in exactly one of
    ''' them, testing saved first, then ready, and putting the rest under errors.
    ''' </summary>
    Private objectsReadyToSave As New List(Of ImportResult)
    Private objectsSaved As New List(Of ImportResult)
    Private objectsWithErrors As New List(Of ImportResult)
    ''' <summary>
    ''' A non-Nothing thread field means that worker is still running. OnCancelButtonClick uses this
    ''' to decide whether to ask for confirmation and abort, and the completion callbacks reset it.
    ''' </summary>
    Private importThread As Thread
    Private parseThread As Thread
    Private importResults As ad.ImportResults
    Private fileBody As String

    Private defaultImportHistory As Boolean = False

    ''' <summary>
    ''' Wraps one imported independent object together with the severity and messages from its last
    ''' validation, for display and saving on the results page.
    ''' </summary>
    Private Class ImportResult
        Implements IComparable

        Private theObject As ad.IADTIndependentObject
        Private errors As ad.ADErrors
        Private status As ad.ADErrorSeverity
        Private isSelected As Boolean = True
        Public ReadOnly Property StatusDescription() As String
            Get
                ' A saved object reads "Saved" even when its last validation severity would count
                ' as an error.
                If IsSaved = True Then
                    Return "Saved"
                ElseIf ReadyToSave = True Then
                    Return "Ready to save"
                Else
                    Return "Errors found"
                End If
            End Get
        End Property
        Public ReadOnly Property IsSaved() As Boolean
            Get
                ' Saved state is read from the object's dirty flag, so an edit made after saving
                ' counts as unsaved again.
                Return Not theObject.IsDirty
            End Get
        End Property

        Public ReadOnly Property HasMessages() As Boolean
            Get
                Return errors.Count > 0
            End Get
        End Property
        Public Property Selected() As Boolean
            Get
                Return isSelected
            End Get
            Set(ByVal value As Boolean)
                isSelected = value
            End Set
        End Property

        ''' <summary>
        ''' Clears the old messages and validates through IProvideValidation. It returns True when
        ''' the severity is numerically below 4. If the cast or the validation throws, it returns
        ''' False and leaves status as it was, so ReadyToSave still reflects the last successful
        ''' validation.
        ''' </summary>
        Public Function Validate() As Boolean
            errors.Clear()
            Dim p As ad.IProvideValidation
            Try
                p = theObject
                status = p.Validate(errors)
                If status < 4 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Validates at once, so status and messages are already filled in before CheckObjectStatus
        ''' first sorts this result.
        ''' </summary>
        Public Sub New(ByVal anObject As ad.IADTIndependentObject)
            theObject = anObject
            errors = New ad.ADErrorsClass
            Me.Validate()
        End Sub
        Public ReadOnly Property [Object]() As ad.IADTObject
            Get
                Return theObject
            End Get
        End Property

        Public ReadOnly Property ReadyToSave() As Boolean
            Get
                ' Only the message, information and warning severities count as savable; any other
                ' severity puts the object in the error list.
                If status = ad.ADErrorSeverity.ADERROR_MESSAGE Or status = ad.ADErrorSeverity.ADERROR_INFORMATION Or status = ad.ADErrorSeverity.ADERROR_WARNING Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        Public ReadOnly Property MessagesColumnText() As String
            Get
                ' The messages cell shows link text only when validation produced at least one
                ' message.
                If Messages.Count = 0 Then
                    Return ""
                Else
                    Return "Messages..."
                End If
            End Get
        End Property
        Public ReadOnly Property Messages() As ad.ADErrors
            Get
                Return errors
            End Get
        End Property
        Public ReadOnly Property ObjectDescription() As String
            Get
                ' For class X with description Y this yields: X "Y".
                Return theObject.ClassName & " """ & theObject.GetDescription & """"
            End Get
        End Property
        ''' <summary>
        ''' Orders by class name and then by description, using String.CompareTo, which Option
        ''' Compare Text does not affect. Passing anything other than an ImportResult fails the
        ''' cast.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim a As ImportResult = obj
            Dim rc As Integer
            rc = theObject.ClassName.CompareTo(a.Object.ClassName)
            If (rc = 0) Then
                rc = theObject.GetDescription.CompareTo(a.Object.GetDescription)
            End If
            Return rc
        End Function
    End Class

    ''' <summary>
    ''' Presents one per-object import entry to the selection grid; sorting uses the description
    ''' alone.
    ''' </summary>
    Private Class ObjectData
        Implements IComparable

        Private parameters As ad.ObjectImportParameters
        Public Sub New(ByVal obj As ad.ObjectImportParameters)
            parameters = obj
        End Sub
        Public Property ImportObject() As Boolean
            Get
                ' The check box is True only for ACTION_IMPORT. Setting it writes either
                ' ACTION_IMPORT or ACTION_SKIP, so any other action shows as unchecked.
                Return parameters.action = ad.ObjectImportActionEnum.ACTION_IMPORT
            End Get
            Set(ByVal value As Boolean)
                If value = True Then
                    parameters.action = ad.ObjectImportActionEnum.ACTION_IMPORT
                Else
                    parameters.action = ad.ObjectImportActionEnum.ACTION_SKIP
                End If
            End Set
        End Property
        Public ReadOnly Property ObjectDescription() As String
            Get
                Return parameters.Description
            End Get
        End Property

        Public ReadOnly Property ObjectState() As String
            Get
                Select Case parameters.State
                    Case ad.ObjectImportStateEnum.DUPLICATE_KEY
                        Return "Duplicate Key"
                    ' An existing object's label follows the current action: checking it changes
                    ' "Already Exists" to "Import Newer".
                    Case ad.ObjectImportStateEnum.ALREADY_EXISTS
                        If parameters.action = ad.ObjectImportActionEnum.ACTION_IMPORT Then
                            Return "Import Newer"
                        Else
                            Return "Already Exists"
                        End If
                    Case ad.ObjectImportStateEnum.NEW_OBJECT
                        Return "New"
                    Case Else
                        Return "Unknown"
                End Select
            End Get
        End Property
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim a As ObjectData = obj
            Return (parameters.Description.CompareTo(a.parameters.Description))
        End Function
    End Class
    ''' <summary>
    ''' The form starts in file mode with the direct-import panel hidden, then attaches help to the
    ''' form and to each of the three pages.
    ''' </summary>
    Public Sub New(ByVal aContext As RenroTia.adTempus.UIShared.ClientContext)
        MyBase.New()
        Me.InitializeComponent()
        context = aContext
        Me.Icon = context.ApplicationIcon()
        Me.directImportPanel.Visible = False

        help.SetHelpForControlAndChildren(Me, Me.HelpProvider1)
        help.SetHelpForControlAndChildren(Me.PageSelectSource, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.PageSelectObjects, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.PageImportResults, Me.HelpProvider1, Me)
    End Sub
    ''' <summary>
    ''' Switches to direct mode before the wizard is shown: it stores the XML text, swaps the panels
    ''' and removes the wizard's first page. PageSelectSource_NextButtonClick checks the panel's
    ''' visibility to decide whether to skip reading a file. Each call removes one more page.
    ''' </summary>
    Public Sub InitializeSource(ByVal source As String, ByVal sourceDescription As String, ByVal includeHistory As Boolean)
        Me.fileBody = source
        Me.fileImportPanel.Visible = False
        Me.directImportPanel.Visible = True
        Me.importSourceDescription.Text = "Importing from " & sourceDescription
        Me.cbImportHistory.Checked = includeHistory
        Me.Wizard.Pages.RemoveAt(0)
        Me.Wizard.NextButtonEnabled = True
    End Sub

    Private Sub selectExportFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectExportFile.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Export Files (*.adtexport)|*.adtexport|XML Files (*.xml)|*.xml|All Files|*.*"
        dlg.FilterIndex = 1
        dlg.Title = "Select Source File"
        dlg.AddExtension = True
        dlg.CheckFileExists = True
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            ' Setting Text raises TextChanged, which enables Next when the chosen file exists.
            exportFileName.Text = dlg.FileName
        End If
    End Sub

    Private Sub exportFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exportFileName.TextChanged
        If File.Exists(exportFileName.Text) Then
            Me.Wizard.NextButtonEnabled = True
        Else
            Me.Wizard.NextButtonEnabled = False
        End If
    End Sub
    Delegate Sub ParseCompleteDelegate(ByVal result As Boolean)
    ''' <summary>
    ''' The parse thread calls this through Invoke, so ParseCompleteSub runs on the UI thread.
    ''' </summary>
    Private ParseComplete As ParseCompleteDelegate = AddressOf ParseCompleteSub

    Private Sub ParseCompleteSub(ByVal result As Boolean)
        ' Clearing the field first stops Cancel from treating a parse as still running.
        parseThread = Nothing

        If result Then
            PopulateObjectSelector()
            ReplacePage(PageSelectObjects)
        Else
            GoBack()
        End If
    End Sub

    ''' <summary>
    ''' Re-checks the file path whenever the source page is shown again, because TextChanged fires
    ''' only when the text is edited.
    ''' </summary>
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectionChanged(e)
        If Wizard.SelectedPage Is PageSelectSource Then
            If exportFileName.Text.Length > 0 AndAlso File.Exists(exportFileName.Text) Then
                Wizard.NextButtonEnabled = True
            Else
                Wizard.NextButtonEnabled = False
            End If
        End If
    End Sub

    Private Sub PageSelectSource_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageSelectSource.NextButtonClick
        ' Cancels the wizard's own navigation; this handler moves pages itself and starts the
        ' parse.
        e.Cancel = True
        If Me.directImportPanel.Visible Then
            Me.GoToPage(Me.PageScanFile)
            parseThread = New Thread(AddressOf ParseFile)
            parseThread.Start()
            Exit Sub
        End If
        Try
            UI_Utilities.ShowHourglass(True)
            Dim rdr As TextReader
            ' In file mode the whole file is read on the UI thread behind the hourglass. A read
            ' failure shows the error, returns to the source page, and starts no parse.
            rdr = File.OpenText(Me.exportFileName.Text)
            Me.GoToPage(Me.PageScanFile)
            fileBody = rdr.ReadToEnd
            rdr.Close()
            rdr.Dispose()
        Catch ex As Exception
            ErrorHandling.ShowError("Could not open import file: " + ex.Message, Me)
            Me.GoToPage(Me.PageSelectSource)
            Exit Sub
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
        parseThread = New Thread(AddressOf ParseFile)
        parseThread.Start()
    End Sub

    ''' <summary>
    ''' Runs on parseThread. Invoke waits until the UI thread has handled the outcome.
    ''' </summary>
    Private Sub ParseFile()
        Try
            ix = context.Scheduler.GetImportExportFacility
            parameters = ix.ParseXML(fileBody)
            Me.Invoke(ParseComplete, True)
        Catch tex As ThreadAbortException
            parseThread = Nothing
            Me.BeginInvoke(New MethodInvoker(AddressOf ReturnToSourcePage))

        Catch ex As Exception
            ' Any other failure shows the error and then reports failure, which sends the wizard
            ' back a page.
            ErrorHandling.ShowError(ex, Me)
            Me.Invoke(ParseComplete, False)
        End Try
    End Sub

    Private Sub CheckObjectStatus()
        ' Can be called from either thread; on a worker it re-runs itself on the UI thread and
        ' waits.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf CheckObjectStatus))
            Exit Sub
        End If

        objectsReadyToSave.Clear()
        objectsSaved.Clear()
        objectsWithErrors.Clear()
        Dim r As ImportResult
        For Each r In importedObjects
            If r.IsSaved Then
                objectsSaved.Add(r)
            ElseIf r.ReadyToSave Then
                objectsReadyToSave.Add(r)
            Else
                objectsWithErrors.Add(r)
            End If
        Next
        Me.lblSomeErrors.Visible = False
        Me.lblAllReadyToSave.Visible = False
        Me.lblAllSuccessful.Visible = False
        ' Errors take priority over everything else. For example, with one result saved and two
        ' ready, the ready label is shown and Finish is enabled; with an empty list the
        ' all-successful label is shown.
        If objectsWithErrors.Count > 0 Then
            Me.lblSomeErrors.Visible = True
            Me.Wizard.FinishButtonEnabled = False
        ElseIf objectsReadyToSave.Count > 0 Then
            Me.lblAllReadyToSave.Visible = True
            Me.Wizard.FinishButtonEnabled = True
        Else
            Me.lblAllSuccessful.Visible = True
            Me.Wizard.FinishButtonEnabled = True
        End If

    End Sub
    ''' <summary>
    ''' Refuses to save anything while any object has errors. Otherwise it re-validates and saves
    ''' each unsaved ready object in order, stopping and returning False at the first failure so
    ''' later objects stay unsaved. It steps the progress bar once per ready entry, including
    ''' entries it skips.
    ''' </summary>
    Private Function SaveObjects() As Boolean
        CheckObjectStatus()
        If objectsWithErrors.Count > 0 Then Return False
        ShowStatus("Saving data")
        Me.Invoke(ResetProgressBar, objectsReadyToSave.Count)
        Dim ao As ad.IADTIndependentObject
        Dim r As ImportResult
        For Each r In objectsReadyToSave
            If Not r.IsSaved AndAlso TypeOf r.Object Is ad.IADTIndependentObject Then
                ao = r.Object
                r.Messages.Clear()
                Try
                    If Not r.Validate() Then Return False
                    ao.Save()
                Catch ex As Exception
                    ErrorHandling.ShowError(ex, Me)
                    Return False
                End Try
            End If
            Me.Invoke(StepProgressBar)
        Next
        Return True
    End Function

    ''' <summary>
    ''' These wrappers let either thread update the bar or status text by calling Invoke with the
    ''' matching delegate field.
    ''' </summary>
    Private Sub ShowProgressMarquee()
        Me.Invoke(DoProgressMarquee)
    End Sub
    Delegate Sub ShowProgressMarqueeDelegate()
    Private DoProgressMarquee As ShowProgressMarqueeDelegate = AddressOf ShowProgressMarqueeSub
    Private Sub ShowProgressMarqueeSub()
        Me.ProgressBar1.Style = ProgressBarStyle.Marquee
    End Sub
    Delegate Sub ShowStatusDelegate(ByVal msg As String)
    Private DoShowStatus As ShowStatusDelegate = AddressOf ShowStatusSub
    Private Sub ShowStatus(ByVal msg As String)
        Me.Invoke(DoShowStatus, msg)
    End Sub
    Private Sub ShowStatusSub(ByVal msg As String)
        statusText.Text = msg
    End Sub
    ''' <summary>
    ''' Runs on importThread.
    ''' </summary>
    Private Sub ImportData()
        Dim i As Integer

        Dim o As ad.IADTObject
        Try
            UI_Utilities.ShowHourglass(True)
            importedObjects = New List(Of ImportResult)
            ' The facility is told not to save, so objects are saved only through SaveObjects
            ' after each one is validated.
            parameters.SaveObjects = False
            parameters.options = ad.ImportSaveOptions.SAVE_NOTHING
            ' The options start at SAVE_NOTHING, and each checked box ORs in one more flag; with
            ' both boxes checked the value is SAVE_JOB_HISTORY Or SAVE_SECURITY.
            If cbImportHistory.Checked Then parameters.options = parameters.options Or ad.ImportSaveOptions.SAVE_JOB_HISTORY
            If cbImportSecurity.Checked Then parameters.options = parameters.options Or ad.ImportSaveOptions.SAVE_SECURITY

            ShowStatus("Reading data from source")
            Me.importResults = ix.ImportData(Me.parameters)
            ' Any import error ends the run before anything is wrapped or saved: the results are
            ' reverted, the errors are shown, and completion is reported as failed.
            If importResults.Errors.Count > 0 Then
                importResults.RevertUnsaved(0)
                ErrorHandling.ShowErrors(importResults.Errors, Me)
                Me.Invoke(ImportComplete, False)
                Exit Sub
            End If

            ShowStatus("Validating data")
            Me.Invoke(ResetProgressBar, Me.importResults.objects.Count)
            For i = 0 To Me.importResults.objects.Count - 1
                o = Me.importResults.objects(i).Object
                ' Only independent objects are wrapped, but every object, wrapped or not, advances
                ' the progress bar.
                If Not TypeOf o Is ad.IADTIndependentObject Then
                Else
                    importedObjects.Add(New ImportResult(o))
                End If
                ' update the progress
                Me.Invoke(StepProgressBar)
            Next
            CheckObjectStatus()
            ' The return value is ignored. Each result's saved flag and severity later show what
            ' was saved and what still needs attention.
            SaveObjects()
            ShowProgressMarquee()
            ShowStatus("Preparing list of objects")
            ' Sort the list of objects
            importedObjects.Sort()

            Me.Invoke(New MethodInvoker(AddressOf BindResultsGrid))
            UI_Utilities.ShowHourglass(False)
            Me.Invoke(ImportComplete, True)
        Catch tex As ThreadAbortException
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
            Me.Invoke(ImportComplete, False)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub


    Private Sub BindResultsGrid()
        Me.DataGridView2.AutoGenerateColumns = False
        ' With auto-generation off, the grid shows only its predefined columns.
        Me.DataGridView2.DataSource = importedObjects
    End Sub

    ' Runs on the UI thread and does nothing if the wizard has already left the scan page.
    Private Sub ReturnToSourcePage()
        If Wizard.SelectedPage Is PageScanFile Then
            GoToPage(Me.PageSelectSource)
        End If
    End Sub

    ''' <summary>
    ''' Builds one row for each entry from 0 to objectCount-1 and sorts the rows by description; a
    ''' count of zero gives an empty grid.
    ''' </summary>
    Private Sub PopulateObjectSelector()
        Dim i As Integer
        Dim objectList As New List(Of ObjectData)

        For i = 0 To parameters.objectCount - 1
            objectList.Add(New ObjectData(parameters.ObjectParameters(i)))
        Next
        objectList.Sort()
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.DataSource = objectList

    End Sub

    Private Sub PageReadyToImport_NextButtonClick(ByVal sender As System.Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageReadyToImport.NextButtonClick
        e.Cancel = True
        GoToPage(pageImportData)
        ' The bar stays a marquee until ImportData's ResetProgressBar switches it to continuous.
        ProgressBar1.Style = ProgressBarStyle.Marquee
        importThread = New Thread(AddressOf Me.ImportData)
        importThread.Start()
    End Sub

    Delegate Sub StepProgressBarDelegate()
    Private StepProgressBar As StepProgressBarDelegate = AddressOf StepProgressBarSub
    Private Sub StepProgressBarSub()
        ProgressBar1.PerformStep()
    End Sub
    Delegate Sub ResetProgressBarDelegate(ByVal maxValue As Integer)
    Private ResetProgressBar As ResetProgressBarDelegate = AddressOf ResetProgressBarSub
    ''' <summary>
    ''' For example, 5 objects set Maximum to 5 with Value at 0; each PerformStep then advances the
    ''' bar by its Step.
    ''' </summary>
    Private Sub ResetProgressBarSub(ByVal maxValue As Integer)
        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Maximum = maxValue
        ProgressBar1.Value = 0
    End Sub

    Delegate Sub ImportCompleteDelegate(ByVal result As Boolean)
    Private ImportComplete As ImportCompleteDelegate = AddressOf ImportCompleteSub

    ''' <summary>
    ''' Runs on the UI thread. On success it shows the results page and then refreshes the labels
    ''' and Finish state for that page; on failure the wizard stays on the import page with the bar
    ''' disabled.
    ''' </summary>
    Private Sub ImportCompleteSub(ByVal result As Boolean)
        importThread = Nothing
        If result = True Then
            ReplacePage(PageImportResults)
            CheckObjectStatus()
        Else
            ProgressBar1.Enabled = False
        End If
    End Sub

    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        Dim r As ImportResult
        Dim column As String
        ' A header click has RowIndex -1 and no bound row.
        If e.RowIndex < 0 Then Exit Sub
        column = DataGridView2.Columns(e.ColumnIndex).Name
        ' Under Option Compare Text these column-name checks ignore case.
        If column = "ObjectMessages" Then
            r = Me.DataGridView2.Rows(e.RowIndex).DataBoundItem
            ErrorHandling.ShowErrors(r.Messages, Me)
        ElseIf column = "btnEditObject" Then
            r = Me.DataGridView2.Rows(e.RowIndex).DataBoundItem
            ' After an edit confirmed with OK, the object is re-validated and re-sorted into the
            ' lists, which can enable Finish.
            If ObjectEditor.EditObject(context, r.Object, True, False) = Windows.Forms.DialogResult.OK Then
                r.Validate()
                Me.DataGridView2.Refresh()
                CheckObjectStatus()
            End If
        End If
    End Sub

    Protected Overrides Sub OnCancelButtonClick(ByVal e As System.EventArgs)
        ' Declining the prompt leaves the worker running. A cancelled parse goes back a page and
        ' keeps the dialog open, while a cancelled import closes the dialog. With no worker
        ' running, the dialog closes at once.
        If Not parseThread Is Nothing Then
            If MsgBox("Cancel import?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm Cancel") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            parseThread.Abort()
            parseThread = Nothing
            GoBack()
            Exit Sub
        ElseIf Not importThread Is Nothing Then
            If MsgBox("Cancel import?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm Cancel") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            importThread.Abort()
            importThread = Nothing
        End If
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Does nothing and does not call MyBase; PageImportResults_FinishButtonClick handles
    ''' finishing.
    ''' </summary>
    Protected Overrides Sub OnFinishButtonClick(ByVal e As System.EventArgs)
    End Sub
    Private Sub PageImportResults_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageImportResults.FinishButtonClick
        Me.CheckObjectStatus()
        ' SaveObjects runs on the UI thread and returns at once while errors remain. For example,
        ' if two objects are ready and the second fails to save, one is still ready after the
        ' re-check, so the dialog stays open.
        If objectsReadyToSave.Count > 0 Or objectsWithErrors.Count > 0 Then
            SaveObjects()
            Me.CheckObjectStatus()
        End If
        ' The dialog closes with OK only when every imported object is saved.
        If objectsReadyToSave.Count = 0 And objectsWithErrors.Count = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub SelectAllObjects(ByVal bCheck As Boolean)
        Dim i As Integer
        Dim od As ObjectData
        For i = 0 To DataGridView1.Rows.Count - 1
            od = CType(DataGridView1.Rows(i).DataBoundItem, ObjectData)
            od.ImportObject = bCheck
        Next
        ' ObjectData raises no change notifications, so the grid has to be refreshed to show the
        ' new check states.
        DataGridView1.Refresh()
    End Sub

    Private Sub btnSelectAll_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnSelectAll.LinkClicked
        SelectAllObjects(True)
    End Sub

    Private Sub btnUnselectAll_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnUnselectAll.LinkClicked
        SelectAllObjects(False)
    End Sub

    Private Sub lnkCacheContents_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCacheContents.LinkClicked
        Try
            ' Shows the XML text returned by the scheduler's debug command; a failure is reported
            ' with no owner window.
            Dim dlg As New dlgXmlDisplay(context.Scheduler.DebugCommand(2, ""))
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub
    Protected Overrides Sub OnHelpButtonClick(ByVal e As System.EventArgs)
        help.ShowHelp(Me.HelpProvider1, Me.Wizard.SelectedPage, Me)
    End Sub

    ''' <summary>
    ''' The caption's help button shows the same page help as the wizard's help button.
    ''' </summary>
    Private Sub dlgImportWizard_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        help.ShowHelp(Me.HelpProvider1, Me.Wizard.SelectedPage, Me)
    End Sub
End Class
