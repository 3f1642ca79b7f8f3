<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class OrderedListView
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
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.itemList = New System.Windows.Forms.DataGridView()
        Me.LineNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.itemList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnEdit)
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.btnAdd)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 235)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(526, 41)
        Me.Panel1.TabIndex = 0
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(67, 8)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 24)
        Me.btnEdit.TabIndex = 6
        Me.btnEdit.Text = "Edit..."
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(131, 8)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 24)
        Me.btnDelete.TabIndex = 7
        Me.btnDelete.Text = "Delete"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(3, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(56, 24)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "Add..."
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnMoveDown)
        Me.Panel2.Controls.Add(Me.btnMoveUp)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(476, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(50, 41)
        Me.Panel2.TabIndex = 0
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown.Image = My.Resources.Resources.downarrow
        Me.btnMoveDown.Location = New System.Drawing.Point(29, 8)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(18, 18)
        Me.btnMoveDown.TabIndex = 8
        Me.btnMoveDown.Tag = "noxpflat"
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveUp.Image = My.Resources.Resources.uparrow
        Me.btnMoveUp.Location = New System.Drawing.Point(7, 8)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(18, 18)
        Me.btnMoveUp.TabIndex = 7
        Me.btnMoveUp.Tag = "noxpflat"
        '
        'itemList
        '
        Me.itemList.AllowUserToAddRows = False
        Me.itemList.AllowUserToDeleteRows = False
        Me.itemList.AllowUserToResizeColumns = False
        Me.itemList.AllowUserToResizeRows = False
        Me.itemList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.itemList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.itemList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.itemList.ColumnHeadersVisible = False
        Me.itemList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LineNumber, Me.DataItem})
        Me.itemList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemList.Location = New System.Drawing.Point(0, 0)
        Me.itemList.MultiSelect = False
        Me.itemList.Name = "itemList"
        Me.itemList.ReadOnly = True
        Me.itemList.RowHeadersVisible = False
        Me.itemList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.itemList.Size = New System.Drawing.Size(526, 235)
        Me.itemList.TabIndex = 1
        '
        'LineNumber
        '
        Me.LineNumber.HeaderText = "LineNumber"
        Me.LineNumber.Name = "LineNumber"
        Me.LineNumber.ReadOnly = True
        Me.LineNumber.Width = 50
        '
        'DataItem
        '
        Me.DataItem.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataItem.DataPropertyName = "Description"
        Me.DataItem.HeaderText = "Item"
        Me.DataItem.Name = "DataItem"
        Me.DataItem.ReadOnly = True
        '
        'OrderedListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.itemList)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "OrderedListView"
        Me.Size = New System.Drawing.Size(526, 276)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.itemList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents itemList As System.Windows.Forms.DataGridView
    Friend WithEvents LineNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataItem As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
