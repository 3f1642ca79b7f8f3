Partial Class dlgFileCondition
    Inherits System.Windows.Forms.Form

    Friend WithEvents ConditionWaitSelector1 As Global.RenroTia.adTempus.UI.ConditionWaitSelector
    Friend WithEvents selectTarget As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents filespec As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents fcoIncludeSubdirectories As System.Windows.Forms.CheckBox
    Friend WithEvents fcoStaysTriggered As System.Windows.Forms.CheckBox
    Friend WithEvents fcoRequireExclusiveAccess As System.Windows.Forms.CheckBox
    Friend WithEvents fcoModifiedSinceLastExecution As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents exists As System.Windows.Forms.RadioButton
    Friend WithEvents notExist As System.Windows.Forms.RadioButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'Required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.filespec = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.fcoIncludeSubdirectories = New System.Windows.Forms.CheckBox
        Me.fcoRequireExclusiveAccess = New System.Windows.Forms.CheckBox
        Me.fcoStaysTriggered = New System.Windows.Forms.CheckBox
        Me.fcoModifiedSinceLastExecution = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.notExist = New System.Windows.Forms.RadioButton
        Me.exists = New System.Windows.Forms.RadioButton
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.ConditionWaitSelector1 = New RenroTia.adTempus.UI.ConditionWaitSelector
        Me.selectTarget = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(274, 325)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(202, 325)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(346, 325)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 12
        Me.btnHelp.Text = "Help"
        '
        'filespec
        '
        Me.filespec.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.filespec.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.filespec.Location = New System.Drawing.Point(104, 14)
        Me.filespec.MaxLength = 255
        Me.filespec.Name = "filespec"
        Me.filespec.Size = New System.Drawing.Size(248, 20)
        Me.filespec.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "File Specification:"
        '
        'fcoIncludeSubdirectories
        '
        Me.fcoIncludeSubdirectories.Location = New System.Drawing.Point(8, 120)
        Me.fcoIncludeSubdirectories.Name = "fcoIncludeSubdirectories"
        Me.fcoIncludeSubdirectories.Size = New System.Drawing.Size(144, 16)
        Me.fcoIncludeSubdirectories.TabIndex = 3
        Me.fcoIncludeSubdirectories.Text = "Include subdirectories"
        '
        'fcoRequireExclusiveAccess
        '
        Me.fcoRequireExclusiveAccess.Location = New System.Drawing.Point(8, 168)
        Me.fcoRequireExclusiveAccess.Name = "fcoRequireExclusiveAccess"
        Me.fcoRequireExclusiveAccess.Size = New System.Drawing.Size(224, 16)
        Me.fcoRequireExclusiveAccess.TabIndex = 5
        Me.fcoRequireExclusiveAccess.Text = "Wait for exclusive access to file"
        '
        'fcoStaysTriggered
        '
        Me.fcoStaysTriggered.AutoSize = True
        Me.fcoStaysTriggered.Location = New System.Drawing.Point(8, 190)
        Me.fcoStaysTriggered.Name = "fcoStaysTriggered"
        Me.fcoStaysTriggered.Size = New System.Drawing.Size(262, 17)
        Me.fcoStaysTriggered.TabIndex = 9
        Me.fcoStaysTriggered.Text = "Once satisfied, do not re-evaluate for this instance"
        '
        'fcoModifiedSinceLastExecution
        '
        Me.fcoModifiedSinceLastExecution.Location = New System.Drawing.Point(8, 144)
        Me.fcoModifiedSinceLastExecution.Name = "fcoModifiedSinceLastExecution"
        Me.fcoModifiedSinceLastExecution.Size = New System.Drawing.Size(336, 16)
        Me.fcoModifiedSinceLastExecution.TabIndex = 4
        Me.fcoModifiedSinceLastExecution.Text = "Only consider files modified since the last execution of the job"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.notExist)
        Me.GroupBox1.Controls.Add(Me.exists)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 72)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Criterion"
        '
        'notExist
        '
        Me.notExist.Location = New System.Drawing.Point(8, 48)
        Me.notExist.Name = "notExist"
        Me.notExist.Size = New System.Drawing.Size(160, 16)
        Me.notExist.TabIndex = 1
        Me.notExist.Text = "File must not exist"
        '
        'exists
        '
        Me.exists.Location = New System.Drawing.Point(8, 24)
        Me.exists.Name = "exists"
        Me.exists.Size = New System.Drawing.Size(160, 16)
        Me.exists.TabIndex = 0
        Me.exists.Text = "File must exist"
        '
        'ConditionWaitSelector1
        '
        Me.ConditionWaitSelector1.Location = New System.Drawing.Point(8, 212)
        Me.ConditionWaitSelector1.Name = "ConditionWaitSelector1"
        Me.ConditionWaitSelector1.Size = New System.Drawing.Size(398, 93)
        Me.ConditionWaitSelector1.TabIndex = 13
        Me.ConditionWaitSelector1.WaitLimit = 0
        '
        'selectTarget
        '
        Me.selectTarget.Location = New System.Drawing.Point(358, 14)
        Me.selectTarget.Name = "selectTarget"
        Me.selectTarget.Size = New System.Drawing.Size(24, 20)
        Me.selectTarget.TabIndex = 14
        Me.selectTarget.Text = "..."
        '
        'dlgFileCondition
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(418, 365)
        Me.Controls.Add(Me.selectTarget)
        Me.Controls.Add(Me.ConditionWaitSelector1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.fcoModifiedSinceLastExecution)
        Me.Controls.Add(Me.fcoStaysTriggered)
        Me.Controls.Add(Me.fcoRequireExclusiveAccess)
        Me.Controls.Add(Me.fcoIncludeSubdirectories)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.filespec)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgFileCondition"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Condition Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
