Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JobSelector
    Inherits System.Windows.Forms.UserControl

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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSelectJob = New System.Windows.Forms.Button()
        Me.jobName = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSelectJob)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(205, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(62, 25)
        Me.Panel1.TabIndex = 0
        '
        'btnSelectJob
        '
        Me.btnSelectJob.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectJob.AutoSize = True
        Me.btnSelectJob.Location = New System.Drawing.Point(3, -1)
        Me.btnSelectJob.Name = "btnSelectJob"
        Me.btnSelectJob.Size = New System.Drawing.Size(56, 23)
        Me.btnSelectJob.TabIndex = 0
        Me.btnSelectJob.Text = "Select..."
        Me.btnSelectJob.UseVisualStyleBackColor = True
        '
        'jobName
        '
        Me.jobName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.jobName.Location = New System.Drawing.Point(0, 0)
        Me.jobName.Name = "jobName"
        Me.jobName.ReadOnly = True
        Me.jobName.Size = New System.Drawing.Size(205, 20)
        Me.jobName.TabIndex = 1
        '
        'JobSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.jobName)
        Me.Controls.Add(Me.Panel1)
        Me.MaximumSize = New System.Drawing.Size(400, 25)
        Me.MinimumSize = New System.Drawing.Size(100, 25)
        Me.Name = "JobSelector"
        Me.Size = New System.Drawing.Size(267, 25)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnSelectJob As System.Windows.Forms.Button
    Friend WithEvents jobName As System.Windows.Forms.TextBox

End Class
