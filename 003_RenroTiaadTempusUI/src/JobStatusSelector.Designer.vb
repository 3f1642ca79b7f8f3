Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JobStatusSelector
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
        Me.hqClearAllStatuses = New System.Windows.Forms.Button()
        Me.hqSelectAllStatuses = New System.Windows.Forms.Button()
        Me.hqStatusSelector = New System.Windows.Forms.CheckedListBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.hqClearAllStatuses)
        Me.Panel1.Controls.Add(Me.hqSelectAllStatuses)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 125)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(150, 25)
        Me.Panel1.TabIndex = 0
        '
        'hqClearAllStatuses
        '
        Me.hqClearAllStatuses.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hqClearAllStatuses.Location = New System.Drawing.Point(51, -1)
        Me.hqClearAllStatuses.Name = "hqClearAllStatuses"
        Me.hqClearAllStatuses.Size = New System.Drawing.Size(46, 23)
        Me.hqClearAllStatuses.TabIndex = 7
        Me.hqClearAllStatuses.Text = "None"
        '
        'hqSelectAllStatuses
        '
        Me.hqSelectAllStatuses.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hqSelectAllStatuses.Location = New System.Drawing.Point(3, -1)
        Me.hqSelectAllStatuses.Name = "hqSelectAllStatuses"
        Me.hqSelectAllStatuses.Size = New System.Drawing.Size(46, 23)
        Me.hqSelectAllStatuses.TabIndex = 6
        Me.hqSelectAllStatuses.Text = "All"
        '
        'hqStatusSelector
        '
        Me.hqStatusSelector.CheckOnClick = True
        Me.hqStatusSelector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hqStatusSelector.Location = New System.Drawing.Point(0, 0)
        Me.hqStatusSelector.Name = "hqStatusSelector"
        Me.hqStatusSelector.Size = New System.Drawing.Size(150, 124)
        Me.hqStatusSelector.Sorted = True
        Me.hqStatusSelector.TabIndex = 4
        '
        'JobStatusSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.hqStatusSelector)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "JobStatusSelector"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents hqStatusSelector As System.Windows.Forms.CheckedListBox
    Friend WithEvents hqClearAllStatuses As System.Windows.Forms.Button
    Friend WithEvents hqSelectAllStatuses As System.Windows.Forms.Button
End Class
