Option Compare Text

Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents licenseList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLicenseManagement As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuLicenseProperties As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveLicense As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHostInfo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdServiceTest As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdActivationWizard As System.Windows.Forms.MenuItem
    Friend WithEvents cmdRemoveLicense As System.Windows.Forms.MenuItem
    Friend WithEvents cmdTempLicense As System.Windows.Forms.MenuItem
    Friend WithEvents cmdImportLicense As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnterLicense As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.licenseList = New System.Windows.Forms.ListView
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuLicenseProperties = New System.Windows.Forms.MenuItem
        Me.mnuRemoveLicense = New System.Windows.Forms.MenuItem
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.cmdActivationWizard = New System.Windows.Forms.MenuItem
        Me.cmdRemoveLicense = New System.Windows.Forms.MenuItem
        Me.cmdTempLicense = New System.Windows.Forms.MenuItem
        Me.cmdImportLicense = New System.Windows.Forms.MenuItem
        Me.mnuEnterLicense = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuLicenseManagement = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuHostInfo = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.cmdServiceTest = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'licenseList
        '
        Me.licenseList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader4, Me.ColumnHeader3})
        Me.licenseList.ContextMenu = Me.ContextMenu1
        Me.licenseList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.licenseList.FullRowSelect = True
        Me.licenseList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.licenseList.HideSelection = False
        Me.licenseList.Location = New System.Drawing.Point(0, 0)
        Me.licenseList.MultiSelect = False
        Me.licenseList.Name = "licenseList"
        Me.licenseList.Size = New System.Drawing.Size(704, 441)
        Me.licenseList.TabIndex = 0
        Me.licenseList.UseCompatibleStateImageBehavior = False
        Me.licenseList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "License Number"
        Me.ColumnHeader6.Width = 120
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Publisher"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Product"
        Me.ColumnHeader2.Width = 200
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.DisplayIndex = 3
        Me.ColumnHeader3.Text = "Type"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Status"
        Me.ColumnHeader4.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.DisplayIndex = 5
        Me.ColumnHeader5.Text = "Quantity"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLicenseProperties, Me.mnuRemoveLicense})
        '
        'mnuLicenseProperties
        '
        Me.mnuLicenseProperties.Index = 0
        Me.mnuLicenseProperties.Text = "&Properties"
        '
        'mnuRemoveLicense
        '
        Me.mnuRemoveLicense.Index = 1
        Me.mnuRemoveLicense.Text = "&Remove"
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem5})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.MenuItem1.Text = "&File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Text = "E&xit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmdActivationWizard, Me.cmdRemoveLicense, Me.cmdTempLicense, Me.cmdImportLicense, Me.mnuEnterLicense, Me.MenuItem7, Me.mnuLicenseManagement, Me.MenuItem4, Me.mnuHostInfo})
        Me.MenuItem2.Text = "&License"
        '
        'cmdActivationWizard
        '
        Me.cmdActivationWizard.Index = 0
        Me.cmdActivationWizard.Text = "&Activate Software..."
        '
        'cmdRemoveLicense
        '
        Me.cmdRemoveLicense.Enabled = False
        Me.cmdRemoveLicense.Index = 1
        Me.cmdRemoveLicense.Text = "&Remove License..."
        '
        'cmdTempLicense
        '
        Me.cmdTempLicense.Index = 2
        Me.cmdTempLicense.Text = "Get &Temporary License..."
        '
        'cmdImportLicense
        '
        Me.cmdImportLicense.Index = 3
        Me.cmdImportLicense.Text = "&Import License..."
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 4
        Me.MenuItem7.Text = "-"
        '
        'mnuLicenseManagement
        '
        Me.mnuLicenseManagement.Index = 5
        Me.mnuLicenseManagement.Text = "License Management &Web Site"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 6
        Me.MenuItem4.Text = "-"
        '
        'mnuHostInfo
        '
        Me.mnuHostInfo.Index = 7
        Me.mnuHostInfo.Text = "&Host Information..."
        '
        'mnuEnterLicense
        '
        Me.mnuEnterLicense.Index = 4
        Me.mnuEnterLicense.Text = "&Enter License..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmdServiceTest})
        Me.MenuItem5.Text = "Test"
        Me.MenuItem5.Visible = False
        '
        'cmdServiceTest
        '
        Me.cmdServiceTest.Index = 0
        Me.cmdServiceTest.Text = "Service Test 1"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 441)
        Me.Controls.Add(Me.licenseList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.Name = "Form1"
        Me.Text = "License Manager"
        Me.ResumeLayout(False)

    End Sub

End Class
