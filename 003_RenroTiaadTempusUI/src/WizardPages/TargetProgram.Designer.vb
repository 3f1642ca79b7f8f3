Namespace WizardPages
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TargetProgram
    Inherits RenroTia.adTempus.UI.JobWizardPage

    'UserControl overrides dispose to clean up the component list.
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnEditCommandLine = New System.Windows.Forms.Button()
        Me.commandLineParameters = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.selectTarget = New System.Windows.Forms.Button()
        Me.target = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(343, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "For programs and batch files, optionally enter command-line parameters:"
        '
        'btnEditCommandLine
        '
        Me.btnEditCommandLine.Location = New System.Drawing.Point(379, 88)
        Me.btnEditCommandLine.Name = "btnEditCommandLine"
        Me.btnEditCommandLine.Size = New System.Drawing.Size(24, 20)
        Me.btnEditCommandLine.TabIndex = 13
        Me.btnEditCommandLine.Text = "..."
        '
        'commandLineParameters
        '
        Me.commandLineParameters.Location = New System.Drawing.Point(3, 88)
        Me.commandLineParameters.Name = "commandLineParameters"
        Me.commandLineParameters.Size = New System.Drawing.Size(370, 20)
        Me.commandLineParameters.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(353, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Enter or browse to the program, batch file, script, or document to execute:"
        '
        'selectTarget
        '
        Me.selectTarget.Location = New System.Drawing.Point(379, 34)
        Me.selectTarget.Name = "selectTarget"
        Me.selectTarget.Size = New System.Drawing.Size(24, 20)
        Me.selectTarget.TabIndex = 10
        Me.selectTarget.Text = "..."
        '
        'target
        '
        Me.target.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.target.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.target.Location = New System.Drawing.Point(3, 35)
        Me.target.MaxLength = 255
        Me.target.Name = "target"
        Me.target.Size = New System.Drawing.Size(370, 20)
        Me.target.TabIndex = 9
        '
        'TargetProgram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnEditCommandLine)
        Me.Controls.Add(Me.commandLineParameters)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.selectTarget)
        Me.Controls.Add(Me.target)
        Me.Name = "TargetProgram"
        Me.PageCaption = "Select Program"
        Me.Size = New System.Drawing.Size(552, 264)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnEditCommandLine As System.Windows.Forms.Button
    Friend WithEvents commandLineParameters As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents selectTarget As System.Windows.Forms.Button
    Friend WithEvents target As System.Windows.Forms.TextBox

End Class
End Namespace
