Option Strict Off
Imports RenroTia.adTempus.UIShared

Partial Class dlgScriptCondition
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.fcoStaysTriggered = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.ScriptSelector1 = New RenroTia.adTempus.UI.scriptSelector()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.conditionName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ConditionWaitSelector1 = New RenroTia.adTempus.UI.ConditionWaitSelector()
        Me.lnkScriptResult = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'fcoStaysTriggered
        '
        Me.fcoStaysTriggered.Location = New System.Drawing.Point(8, 262)
        Me.fcoStaysTriggered.Name = "fcoStaysTriggered"
        Me.fcoStaysTriggered.Size = New System.Drawing.Size(328, 16)
        Me.fcoStaysTriggered.TabIndex = 8
        Me.fcoStaysTriggered.Text = "Once satisfied, do not re-evaluate for this instance"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(209, 336)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(137, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(281, 336)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 11
        Me.btnHelp.Text = "Help"
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(8, 72)
        Me.ScriptSelector1.Name = "ScriptSelector1"
        Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(184, 48)
        Me.ScriptSelector1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Script to Evaluate:"
        '
        'conditionName
        '
        Me.conditionName.Location = New System.Drawing.Point(8, 24)
        Me.conditionName.MaxLength = 50
        Me.conditionName.Name = "conditionName"
        Me.conditionName.Size = New System.Drawing.Size(339, 20)
        Me.conditionName.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Optional name for this condition"
        '
        'ConditionWaitSelector1
        '
        Me.ConditionWaitSelector1.Location = New System.Drawing.Point(8, 163)
        Me.ConditionWaitSelector1.Name = "ConditionWaitSelector1"
        Me.ConditionWaitSelector1.Size = New System.Drawing.Size(339, 93)
        Me.ConditionWaitSelector1.TabIndex = 12
        Me.ConditionWaitSelector1.WaitLimit = 0
        '
        'lnkScriptResult
        '
        Me.lnkScriptResult.LinkArea = New System.Windows.Forms.LinkArea(107, 16)
        Me.lnkScriptResult.Location = New System.Drawing.Point(8, 123)
        Me.lnkScriptResult.Name = "lnkScriptResult"
        Me.lnkScriptResult.Size = New System.Drawing.Size(339, 37)
        Me.lnkScriptResult.TabIndex = 13
        Me.lnkScriptResult.TabStop = True
        Me.lnkScriptResult.Text = "Note: The script must return a value of True (to satisfy the condition) or False " & _
            "(to fail the condition). (More Information)"
        Me.lnkScriptResult.UseCompatibleTextRendering = True
        '
        'dlgScriptCondition
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(355, 368)
        Me.Controls.Add(Me.lnkScriptResult)
        Me.Controls.Add(Me.ConditionWaitSelector1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.conditionName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ScriptSelector1)
        Me.Controls.Add(Me.fcoStaysTriggered)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgScriptCondition"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Script Condition Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents fcoStaysTriggered As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents ScriptSelector1 As RenroTia.adTempus.UI.scriptSelector
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents conditionName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ConditionWaitSelector1 As RenroTia.adTempus.UI.ConditionWaitSelector
    Friend WithEvents lnkScriptResult As System.Windows.Forms.LinkLabel
#End Region
End Class
