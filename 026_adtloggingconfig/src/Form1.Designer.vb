<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbServicePerformance = New System.Windows.Forms.RadioButton
        Me.rbServiceFull = New System.Windows.Forms.RadioButton
        Me.rbServiceDefault = New System.Windows.Forms.RadioButton
        Me.rbServiceUnspecified = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rbConsolePerformance = New System.Windows.Forms.RadioButton
        Me.rbConsoleFull = New System.Windows.Forms.RadioButton
        Me.rbConsoleDefault = New System.Windows.Forms.RadioButton
        Me.rbConsoleUnspecified = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbServicePerformance)
        Me.GroupBox1.Controls.Add(Me.rbServiceFull)
        Me.GroupBox1.Controls.Add(Me.rbServiceDefault)
        Me.GroupBox1.Controls.Add(Me.rbServiceUnspecified)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 117)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Logging for adTempus Service"
        '
        'rbServicePerformance
        '
        Me.rbServicePerformance.AutoSize = True
        Me.rbServicePerformance.Location = New System.Drawing.Point(6, 88)
        Me.rbServicePerformance.Name = "rbServicePerformance"
        Me.rbServicePerformance.Size = New System.Drawing.Size(110, 17)
        Me.rbServicePerformance.TabIndex = 3
        Me.rbServicePerformance.Text = "High Performance"
        Me.rbServicePerformance.UseVisualStyleBackColor = True
        '
        'rbServiceFull
        '
        Me.rbServiceFull.AutoSize = True
        Me.rbServiceFull.Location = New System.Drawing.Point(6, 65)
        Me.rbServiceFull.Name = "rbServiceFull"
        Me.rbServiceFull.Size = New System.Drawing.Size(94, 17)
        Me.rbServiceFull.TabIndex = 2
        Me.rbServiceFull.Text = "Full Diagnostic"
        Me.rbServiceFull.UseVisualStyleBackColor = True
        '
        'rbServiceDefault
        '
        Me.rbServiceDefault.AutoSize = True
        Me.rbServiceDefault.Location = New System.Drawing.Point(6, 42)
        Me.rbServiceDefault.Name = "rbServiceDefault"
        Me.rbServiceDefault.Size = New System.Drawing.Size(59, 17)
        Me.rbServiceDefault.TabIndex = 1
        Me.rbServiceDefault.Text = "Default"
        Me.rbServiceDefault.UseVisualStyleBackColor = True
        '
        'rbServiceUnspecified
        '
        Me.rbServiceUnspecified.AutoSize = True
        Me.rbServiceUnspecified.Location = New System.Drawing.Point(6, 19)
        Me.rbServiceUnspecified.Name = "rbServiceUnspecified"
        Me.rbServiceUnspecified.Size = New System.Drawing.Size(204, 17)
        Me.rbServiceUnspecified.TabIndex = 0
        Me.rbServiceUnspecified.Text = "Unspecified (controlled by application)"
        Me.rbServiceUnspecified.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbConsolePerformance)
        Me.GroupBox2.Controls.Add(Me.rbConsoleFull)
        Me.GroupBox2.Controls.Add(Me.rbConsoleDefault)
        Me.GroupBox2.Controls.Add(Me.rbConsoleUnspecified)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 198)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(279, 117)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Logging for adTempus Console"
        '
        'rbConsolePerformance
        '
        Me.rbConsolePerformance.AutoSize = True
        Me.rbConsolePerformance.Location = New System.Drawing.Point(6, 88)
        Me.rbConsolePerformance.Name = "rbConsolePerformance"
        Me.rbConsolePerformance.Size = New System.Drawing.Size(110, 17)
        Me.rbConsolePerformance.TabIndex = 3
        Me.rbConsolePerformance.Text = "High Performance"
        Me.rbConsolePerformance.UseVisualStyleBackColor = True
        '
        'rbConsoleFull
        '
        Me.rbConsoleFull.AutoSize = True
        Me.rbConsoleFull.Location = New System.Drawing.Point(6, 65)
        Me.rbConsoleFull.Name = "rbConsoleFull"
        Me.rbConsoleFull.Size = New System.Drawing.Size(94, 17)
        Me.rbConsoleFull.TabIndex = 2
        Me.rbConsoleFull.Text = "Full Diagnostic"
        Me.rbConsoleFull.UseVisualStyleBackColor = True
        '
        'rbConsoleDefault
        '
        Me.rbConsoleDefault.AutoSize = True
        Me.rbConsoleDefault.Location = New System.Drawing.Point(6, 42)
        Me.rbConsoleDefault.Name = "rbConsoleDefault"
        Me.rbConsoleDefault.Size = New System.Drawing.Size(59, 17)
        Me.rbConsoleDefault.TabIndex = 1
        Me.rbConsoleDefault.Text = "Default"
        Me.rbConsoleDefault.UseVisualStyleBackColor = True
        '
        'rbConsoleUnspecified
        '
        Me.rbConsoleUnspecified.AutoSize = True
        Me.rbConsoleUnspecified.Location = New System.Drawing.Point(6, 19)
        Me.rbConsoleUnspecified.Name = "rbConsoleUnspecified"
        Me.rbConsoleUnspecified.Size = New System.Drawing.Size(204, 17)
        Me.rbConsoleUnspecified.TabIndex = 0
        Me.rbConsoleUnspecified.Text = "Unspecified (controlled by application)"
        Me.rbConsoleUnspecified.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(135, 333)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(216, 333)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(305, 368)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.Text = "adTempus Logging Configuration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbServicePerformance As System.Windows.Forms.RadioButton
    Friend WithEvents rbServiceFull As System.Windows.Forms.RadioButton
    Friend WithEvents rbServiceDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbServiceUnspecified As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbConsolePerformance As System.Windows.Forms.RadioButton
    Friend WithEvents rbConsoleFull As System.Windows.Forms.RadioButton
    Friend WithEvents rbConsoleDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbConsoleUnspecified As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
