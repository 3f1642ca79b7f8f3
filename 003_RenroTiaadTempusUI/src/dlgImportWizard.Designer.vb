<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgImportWizard
    Inherits adWizardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim WindowsClassicWizardRenderer1 As ActiproSoftware.Wizard.WindowsClassicWizardRenderer = New ActiproSoftware.Wizard.WindowsClassicWizardRenderer
        Me.PageWelcome = New ActiproSoftware.Wizard.WizardWelcomePage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PageSelectSource = New ActiproSoftware.Wizard.WizardPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbImportSecurity = New System.Windows.Forms.CheckBox
        Me.cbImportHistory = New System.Windows.Forms.CheckBox
        Me.fileImportPanel = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.selectExportFile = New System.Windows.Forms.Button
        Me.exportFileName = New System.Windows.Forms.TextBox
        Me.directImportPanel = New System.Windows.Forms.Panel
        Me.importSourceDescription = New System.Windows.Forms.Label
        Me.PageSelectObjects = New ActiproSoftware.Wizard.WizardPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ObjectImport = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ObjectDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ObjectState = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnUnselectAll = New System.Windows.Forms.LinkLabel
        Me.btnSelectAll = New System.Windows.Forms.LinkLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.PageReadyToImport = New ActiproSoftware.Wizard.WizardPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.PageImportResults = New ActiproSoftware.Wizard.WizardPage
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.ImportedObjectDescription = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ObjectMessages = New System.Windows.Forms.DataGridViewLinkColumn
        Me.btnEditObject = New System.Windows.Forms.DataGridViewButtonColumn
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lnkCacheContents = New System.Windows.Forms.LinkLabel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblAllReadyToSave = New System.Windows.Forms.Label
        Me.lblSomeErrors = New System.Windows.Forms.Label
        Me.lblAllSuccessful = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.pageImportData = New ActiproSoftware.Wizard.WizardPage
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.statusText = New System.Windows.Forms.Label
        Me.PageScanFile = New ActiproSoftware.Wizard.WizardPage
        Me.parseProgressLabel = New System.Windows.Forms.Label
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        CType(Me.Wizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageWelcome.SuspendLayout()
        Me.PageSelectSource.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.fileImportPanel.SuspendLayout()
        Me.directImportPanel.SuspendLayout()
        Me.PageSelectObjects.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PageReadyToImport.SuspendLayout()
        Me.PageImportResults.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pageImportData.SuspendLayout()
        Me.PageScanFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'Wizard
        '
        Me.Wizard.CancelButtonDialogResult = System.Windows.Forms.DialogResult.None
        Me.Wizard.FinishButtonDialogResult = System.Windows.Forms.DialogResult.None
        Me.Wizard.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.PageWelcome, Me.PageSelectSource, Me.PageScanFile, Me.PageSelectObjects, Me.PageReadyToImport, Me.pageImportData, Me.PageImportResults})
        Me.Wizard.Renderer = WindowsClassicWizardRenderer1
        Me.Wizard.Size = New System.Drawing.Size(539, 340)
        '
        'PageWelcome
        '
        Me.PageWelcome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageWelcome.BackColor = System.Drawing.SystemColors.Window
        Me.PageWelcome.Controls.Add(Me.Label3)
        Me.PageWelcome.Controls.Add(Me.Label2)
        Me.PageWelcome.Controls.Add(Me.Label1)
        Me.PageWelcome.IsInteriorPage = False
        Me.PageWelcome.Location = New System.Drawing.Point(0, 0)
        Me.PageWelcome.Name = "PageWelcome"
        Me.PageWelcome.PageCaption = ""
        Me.PageWelcome.PageDescription = ""
        Me.PageWelcome.Size = New System.Drawing.Size(539, 301)
        Me.PageWelcome.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(178, 273)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To continue, click Next."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(178, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(245, 169)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "This Wizard will allow you to select a data source, select the objects you want t" & _
            "o import, and import the data."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(176, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 55)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to the Data Import Wizard"
        '
        'PageSelectSource
        '
        Me.PageSelectSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageSelectSource.Controls.Add(Me.GroupBox1)
        Me.PageSelectSource.Controls.Add(Me.fileImportPanel)
        Me.PageSelectSource.Controls.Add(Me.directImportPanel)
        Me.PageSelectSource.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageSelectSource.Location = New System.Drawing.Point(16, 76)
        Me.PageSelectSource.Name = "PageSelectSource"
        Me.PageSelectSource.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageSelectSource.PageCaption = "Select Source"
        Me.PageSelectSource.PageDescription = "Select the data source and import options"
        Me.PageSelectSource.Size = New System.Drawing.Size(507, 209)
        Me.PageSelectSource.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbImportSecurity)
        Me.GroupBox1.Controls.Add(Me.cbImportHistory)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 87)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 83)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'cbImportSecurity
        '
        Me.cbImportSecurity.Location = New System.Drawing.Point(7, 43)
        Me.cbImportSecurity.Name = "cbImportSecurity"
        Me.cbImportSecurity.Size = New System.Drawing.Size(441, 33)
        Me.cbImportSecurity.TabIndex = 1
        Me.cbImportSecurity.Text = "Import security settings for objects. If not checked, the objects will be created " & _
            "with the default security."
        Me.cbImportSecurity.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cbImportSecurity.UseVisualStyleBackColor = True
        '
        'cbImportHistory
        '
        Me.cbImportHistory.AutoSize = True
        Me.cbImportHistory.Location = New System.Drawing.Point(7, 20)
        Me.cbImportHistory.Name = "cbImportHistory"
        Me.cbImportHistory.Size = New System.Drawing.Size(151, 17)
        Me.cbImportHistory.TabIndex = 0
        Me.cbImportHistory.Text = "Import job history if present"
        Me.cbImportHistory.UseVisualStyleBackColor = True
        '
        'fileImportPanel
        '
        Me.fileImportPanel.Controls.Add(Me.Label4)
        Me.fileImportPanel.Controls.Add(Me.selectExportFile)
        Me.fileImportPanel.Controls.Add(Me.exportFileName)
        Me.fileImportPanel.Location = New System.Drawing.Point(4, 4)
        Me.fileImportPanel.Name = "fileImportPanel"
        Me.fileImportPanel.Size = New System.Drawing.Size(465, 77)
        Me.fileImportPanel.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 19)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Import data from file:"
        '
        'selectExportFile
        '
        Me.selectExportFile.Location = New System.Drawing.Point(389, 31)
        Me.selectExportFile.Name = "selectExportFile"
        Me.selectExportFile.Size = New System.Drawing.Size(71, 22)
        Me.selectExportFile.TabIndex = 5
        Me.selectExportFile.Text = "Browse..."
        '
        'exportFileName
        '
        Me.exportFileName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.exportFileName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.exportFileName.Location = New System.Drawing.Point(6, 31)
        Me.exportFileName.Name = "exportFileName"
        Me.exportFileName.Size = New System.Drawing.Size(377, 20)
        Me.exportFileName.TabIndex = 4
        '
        'directImportPanel
        '
        Me.directImportPanel.Controls.Add(Me.importSourceDescription)
        Me.directImportPanel.Location = New System.Drawing.Point(3, 1)
        Me.directImportPanel.Name = "directImportPanel"
        Me.directImportPanel.Size = New System.Drawing.Size(463, 80)
        Me.directImportPanel.TabIndex = 6
        '
        'importSourceDescription
        '
        Me.importSourceDescription.Location = New System.Drawing.Point(10, 17)
        Me.importSourceDescription.Name = "importSourceDescription"
        Me.importSourceDescription.Size = New System.Drawing.Size(441, 52)
        Me.importSourceDescription.TabIndex = 0
        '
        'PageSelectObjects
        '
        Me.PageSelectObjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageSelectObjects.Controls.Add(Me.Panel6)
        Me.PageSelectObjects.Controls.Add(Me.Panel2)
        Me.PageSelectObjects.Controls.Add(Me.Panel1)
        Me.PageSelectObjects.Location = New System.Drawing.Point(16, 76)
        Me.PageSelectObjects.Name = "PageSelectObjects"
        Me.PageSelectObjects.PageCaption = "Select Objects"
        Me.PageSelectObjects.PageDescription = "Select the objects to import"
        Me.PageSelectObjects.Size = New System.Drawing.Size(617, 0)
        Me.PageSelectObjects.TabIndex = 2
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.DataGridView1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 17)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(617, 0)
        Me.Panel6.TabIndex = 2
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ObjectImport, Me.ObjectDescription, Me.ObjectState})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowEditingIcon = False
        Me.DataGridView1.Size = New System.Drawing.Size(617, 0)
        Me.DataGridView1.TabIndex = 2
        '
        'ObjectImport
        '
        Me.ObjectImport.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ObjectImport.DataPropertyName = "ImportObject"
        Me.ObjectImport.HeaderText = "Import"
        Me.ObjectImport.Name = "ObjectImport"
        Me.ObjectImport.Width = 42
        '
        'ObjectDescription
        '
        Me.ObjectDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ObjectDescription.DataPropertyName = "ObjectDescription"
        Me.ObjectDescription.HeaderText = "Description"
        Me.ObjectDescription.Name = "ObjectDescription"
        Me.ObjectDescription.ReadOnly = True
        '
        'ObjectState
        '
        Me.ObjectState.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ObjectState.DataPropertyName = "ObjectState"
        Me.ObjectState.HeaderText = "State"
        Me.ObjectState.Name = "ObjectState"
        Me.ObjectState.ReadOnly = True
        Me.ObjectState.Width = 57
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnUnselectAll)
        Me.Panel2.Controls.Add(Me.btnSelectAll)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, -34)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(617, 34)
        Me.Panel2.TabIndex = 1
        '
        'btnUnselectAll
        '
        Me.btnUnselectAll.AutoSize = True
        Me.btnUnselectAll.Location = New System.Drawing.Point(73, 4)
        Me.btnUnselectAll.Name = "btnUnselectAll"
        Me.btnUnselectAll.Size = New System.Drawing.Size(63, 13)
        Me.btnUnselectAll.TabIndex = 1
        Me.btnUnselectAll.TabStop = True
        Me.btnUnselectAll.Text = "Unselect All"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.AutoSize = True
        Me.btnSelectAll.Location = New System.Drawing.Point(4, 4)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(51, 13)
        Me.btnSelectAll.TabIndex = 0
        Me.btnSelectAll.TabStop = True
        Me.btnSelectAll.Text = "Select All"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(617, 17)
        Me.Panel1.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(481, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "The following objects were found in the selected import source. Select " & _
            "the objects you want to import"
        '
        'PageReadyToImport
        '
        Me.PageReadyToImport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageReadyToImport.Controls.Add(Me.Label6)
        Me.PageReadyToImport.Location = New System.Drawing.Point(16, 76)
        Me.PageReadyToImport.Name = "PageReadyToImport"
        Me.PageReadyToImport.PageCaption = "Ready to Import"
        Me.PageReadyToImport.PageDescription = "adTempus is ready to import the data"
        Me.PageReadyToImport.Size = New System.Drawing.Size(683, 0)
        Me.PageReadyToImport.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(-3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(199, 39)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "adTempus is ready to import your data." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Next to import the sele" & _
            "cted objects."
        '
        'PageImportResults
        '
        Me.PageImportResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageImportResults.BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageImportResults.Controls.Add(Me.Panel5)
        Me.PageImportResults.Controls.Add(Me.Panel4)
        Me.PageImportResults.Controls.Add(Me.Panel3)
        Me.PageImportResults.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageImportResults.Location = New System.Drawing.Point(16, 76)
        Me.PageImportResults.Name = "PageImportResults"
        Me.PageImportResults.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageImportResults.NextButtonVisible = False
        Me.PageImportResults.PageCaption = "Import Results"
        Me.PageImportResults.PageDescription = "The selected objects have been imported"
        Me.PageImportResults.Size = New System.Drawing.Size(639, 0)
        Me.PageImportResults.TabIndex = 4
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.DataGridView2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 30)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(639, 0)
        Me.Panel5.TabIndex = 2
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ImportedObjectDescription, Me.Status, Me.ObjectMessages, Me.btnEditObject})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView2.Size = New System.Drawing.Size(639, 0)
        Me.DataGridView2.TabIndex = 0
        '
        'ImportedObjectDescription
        '
        Me.ImportedObjectDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ImportedObjectDescription.DataPropertyName = "ObjectDescription"
        Me.ImportedObjectDescription.HeaderText = "Object"
        Me.ImportedObjectDescription.Name = "ImportedObjectDescription"
        '
        'Status
        '
        Me.Status.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Status.DataPropertyName = "StatusDescription"
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.Width = 62
        '
        'ObjectMessages
        '
        Me.ObjectMessages.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ObjectMessages.DataPropertyName = "MessagesColumnText"
        Me.ObjectMessages.HeaderText = "Messages"
        Me.ObjectMessages.Name = "ObjectMessages"
        Me.ObjectMessages.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectMessages.Text = ""
        Me.ObjectMessages.Width = 61
        '
        'btnEditObject
        '
        Me.btnEditObject.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.btnEditObject.HeaderText = ""
        Me.btnEditObject.Name = "btnEditObject"
        Me.btnEditObject.Text = "Edit..."
        Me.btnEditObject.UseColumnTextForButtonValue = True
        Me.btnEditObject.Width = 5
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lnkCacheContents)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, -29)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(639, 29)
        Me.Panel4.TabIndex = 1
        '
        'lnkCacheContents
        '
        Me.lnkCacheContents.AutoSize = True
        Me.lnkCacheContents.Location = New System.Drawing.Point(4, 4)
        Me.lnkCacheContents.Name = "lnkCacheContents"
        Me.lnkCacheContents.Size = New System.Drawing.Size(83, 13)
        Me.lnkCacheContents.TabIndex = 0
        Me.lnkCacheContents.TabStop = True
        Me.lnkCacheContents.Text = "Cache Contents"
        Me.lnkCacheContents.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblAllReadyToSave)
        Me.Panel3.Controls.Add(Me.lblSomeErrors)
        Me.Panel3.Controls.Add(Me.lblAllSuccessful)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(639, 30)
        Me.Panel3.TabIndex = 0
        '
        'lblAllReadyToSave
        '
        Me.lblAllReadyToSave.Location = New System.Drawing.Point(-2, 0)
        Me.lblAllReadyToSave.Name = "lblAllReadyToSave"
        Me.lblAllReadyToSave.Size = New System.Drawing.Size(510, 30)
        Me.lblAllReadyToSave.TabIndex = 2
        Me.lblAllReadyToSave.Text = "All problems have been corrected. Click Finish to save the objects and " & _
            "close the import wizard."
        Me.lblAllReadyToSave.Visible = False
        '
        'lblSomeErrors
        '
        Me.lblSomeErrors.Location = New System.Drawing.Point(0, 0)
        Me.lblSomeErrors.Name = "lblSomeErrors"
        Me.lblSomeErrors.Size = New System.Drawing.Size(510, 30)
        Me.lblSomeErrors.TabIndex = 1
        Me.lblSomeErrors.Text = "Problems were found with some objects. Please use the Edit button to review eac" & _
            "h item with errors and correct the errors."
        Me.lblSomeErrors.Visible = False
        '
        'lblAllSuccessful
        '
        Me.lblAllSuccessful.Location = New System.Drawing.Point(0, 0)
        Me.lblAllSuccessful.Name = "lblAllSuccessful"
        Me.lblAllSuccessful.Size = New System.Drawing.Size(510, 30)
        Me.lblAllSuccessful.TabIndex = 0
        Me.lblAllSuccessful.Text = "All objects were imported successfully. Click Finish close the import wizard."
        Me.lblAllSuccessful.Visible = False
        '
        'pageImportData
        '
        Me.pageImportData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pageImportData.BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.pageImportData.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.pageImportData.Controls.Add(Me.ProgressBar1)
        Me.pageImportData.Controls.Add(Me.statusText)
        Me.pageImportData.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.pageImportData.Location = New System.Drawing.Point(16, 76)
        Me.pageImportData.Name = "pageImportData"
        Me.pageImportData.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.pageImportData.PageCaption = "Import Progress"
        Me.pageImportData.PageDescription = "Your data is being imported"
        Me.pageImportData.PageTitleBarText = "Import Progress"
        Me.pageImportData.Size = New System.Drawing.Size(529, 161)
        Me.pageImportData.TabIndex = 5
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(31, 72)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(445, 23)
        Me.ProgressBar1.TabIndex = 0
        '
        'statusText
        '
        Me.statusText.Location = New System.Drawing.Point(31, 49)
        Me.statusText.Name = "statusText"
        Me.statusText.Size = New System.Drawing.Size(445, 23)
        Me.statusText.TabIndex = 1
        '
        'PageScanFile
        '
        Me.PageScanFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageScanFile.BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageScanFile.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageScanFile.Controls.Add(Me.parseProgressLabel)
        Me.PageScanFile.Controls.Add(Me.ProgressBar2)
        Me.PageScanFile.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageScanFile.Location = New System.Drawing.Point(16, 76)
        Me.PageScanFile.Name = "PageScanFile"
        Me.PageScanFile.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageScanFile.PageCaption = "Examining Data Source"
        Me.PageScanFile.PageDescription = ""
        Me.PageScanFile.Size = New System.Drawing.Size(529, 161)
        Me.PageScanFile.TabIndex = 6
        '
        'parseProgressLabel
        '
        Me.parseProgressLabel.AutoSize = True
        Me.parseProgressLabel.Location = New System.Drawing.Point(34, 52)
        Me.parseProgressLabel.Name = "parseProgressLabel"
        Me.parseProgressLabel.Size = New System.Drawing.Size(205, 13)
        Me.parseProgressLabel.TabIndex = 1
        Me.parseProgressLabel.Text = "Building a list of objects in the data source"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(34, 87)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(442, 23)
        Me.ProgressBar2.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar2.TabIndex = 0
        '
        'dlgImportWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(539, 340)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgImportWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TitleBarText = "adTempus Import Wizard"
        CType(Me.Wizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageWelcome.ResumeLayout(False)
        Me.PageWelcome.PerformLayout()
        Me.PageSelectSource.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.fileImportPanel.ResumeLayout(False)
        Me.fileImportPanel.PerformLayout()
        Me.directImportPanel.ResumeLayout(False)
        Me.PageSelectObjects.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PageReadyToImport.ResumeLayout(False)
        Me.PageReadyToImport.PerformLayout()
        Me.PageImportResults.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.pageImportData.ResumeLayout(False)
        Me.PageScanFile.ResumeLayout(False)
        Me.PageScanFile.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PageWelcome As ActiproSoftware.Wizard.WizardWelcomePage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PageSelectSource As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents selectExportFile As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents exportFileName As System.Windows.Forms.TextBox
    Friend WithEvents PageSelectObjects As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ObjectImport As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ObjectDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObjectState As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PageReadyToImport As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PageImportResults As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents lblAllSuccessful As System.Windows.Forms.Label
    Friend WithEvents lblSomeErrors As System.Windows.Forms.Label
    Friend WithEvents ImportedObjectDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObjectMessages As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents btnEditObject As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents lblAllReadyToSave As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents btnUnselectAll As System.Windows.Forms.LinkLabel
    Friend WithEvents btnSelectAll As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbImportSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents cbImportHistory As System.Windows.Forms.CheckBox
    Friend WithEvents lnkCacheContents As System.Windows.Forms.LinkLabel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents pageImportData As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents statusText As System.Windows.Forms.Label
    Friend WithEvents PageScanFile As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents parseProgressLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents directImportPanel As System.Windows.Forms.Panel
    Friend WithEvents importSourceDescription As System.Windows.Forms.Label
    Friend WithEvents fileImportPanel As System.Windows.Forms.Panel
End Class
