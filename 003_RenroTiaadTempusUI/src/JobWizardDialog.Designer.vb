<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JobWizardDialog
    Inherits adWizardForm

    'Control overrides dispose to clean up the component list.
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
    Friend WithEvents PageWelcome As ActiproSoftware.Wizard.WizardWelcomePage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PageSelectType As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents wizardDescription As System.Windows.Forms.TextBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JobWizardDialog))
        Dim WindowsClassicWizardRenderer1 As ActiproSoftware.Wizard.WindowsClassicWizardRenderer = New ActiproSoftware.Wizard.WindowsClassicWizardRenderer
        Me.PageWelcome = New ActiproSoftware.Wizard.WizardWelcomePage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PageSelectType = New ActiproSoftware.Wizard.WizardPage
        Me.wizardDescription = New System.Windows.Forms.TextBox
        Me.TreeView1 = New System.Windows.Forms.TreeView
        CType(Me.Wizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageWelcome.SuspendLayout()
        Me.PageSelectType.SuspendLayout()
        Me.SuspendLayout()
        '
        'Wizard
        '
        Me.Wizard.FinishButtonDialogResult = System.Windows.Forms.DialogResult.None
        Me.Wizard.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.PageWelcome, Me.PageSelectType})
        Me.Wizard.Renderer = WindowsClassicWizardRenderer1
        Me.Wizard.Size = New System.Drawing.Size(584, 395)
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
        Me.PageWelcome.Size = New System.Drawing.Size(584, 356)
        Me.PageWelcome.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(178, 328)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To continue, click Next."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(178, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(316, 244)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(176, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 55)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to the adTempus Job Wizard"
        '
        'PageSelectType
        '
        Me.PageSelectType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageSelectType.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageSelectType.Controls.Add(Me.wizardDescription)
        Me.PageSelectType.Controls.Add(Me.TreeView1)
        Me.PageSelectType.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageSelectType.FinishButtonVisible = False
        Me.PageSelectType.Location = New System.Drawing.Point(16, 76)
        Me.PageSelectType.Name = "PageSelectType"
        Me.PageSelectType.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageSelectType.PageCaption = "Select Job Type"
        Me.PageSelectType.PageDescription = "Select the kind of job you want to create"
        Me.PageSelectType.Size = New System.Drawing.Size(619, 271)
        Me.PageSelectType.TabIndex = 1
        '
        'wizardDescription
        '
        Me.wizardDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wizardDescription.Location = New System.Drawing.Point(212, 0)
        Me.wizardDescription.Multiline = True
        Me.wizardDescription.Name = "wizardDescription"
        Me.wizardDescription.ReadOnly = True
        Me.wizardDescription.Size = New System.Drawing.Size(407, 271)
        Me.wizardDescription.TabIndex = 1
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(212, 271)
        Me.TreeView1.TabIndex = 0
        '
        'JobWizardDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 395)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JobWizardDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TitleBarText = "adTempus Job Wizard"
        CType(Me.Wizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageWelcome.ResumeLayout(False)
        Me.PageWelcome.PerformLayout()
        Me.PageSelectType.ResumeLayout(False)
        Me.PageSelectType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
