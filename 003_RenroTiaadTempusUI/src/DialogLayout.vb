''' <summary>
''' Builds the plain layout that the smaller edit dialogs share: a two-column table of captioned
''' fields above a row of OK, Cancel and Help buttons.
''' </summary>
Friend Module DialogLayout

    ''' <summary>
    ''' Sets the form up as a fixed dialog and docks the field table and the button row on it.
    ''' Buttons that are Nothing are left out.
    ''' </summary>
    Public Function Build(ByVal form As Form, ByVal title As String, ByVal size As Size, ByVal btnOK As Button, ByVal btnCancel As Button, ByVal btnHelp As Button) As TableLayoutPanel
        form.Text = title
        form.ClientSize = size
        form.FormBorderStyle = FormBorderStyle.Sizable
        form.MinimizeBox = False
        form.MaximizeBox = False
        form.ShowInTaskbar = False
        form.StartPosition = FormStartPosition.CenterParent

        Dim table As New TableLayoutPanel
        table.Dock = DockStyle.Fill
        table.Padding = New Padding(6)
        table.ColumnCount = 2
        table.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        table.AutoScroll = True

        Dim buttons As New FlowLayoutPanel
        buttons.Dock = DockStyle.Bottom
        buttons.FlowDirection = FlowDirection.RightToLeft
        buttons.Height = 36
        buttons.Padding = New Padding(4)
        For Each b As Button In New Button() {btnHelp, btnCancel, btnOK}
            If b IsNot Nothing Then buttons.Controls.Add(b)
        Next
        If btnOK IsNot Nothing Then
            btnOK.Text = "OK"
            form.AcceptButton = btnOK
        End If
        If btnCancel IsNot Nothing Then
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            form.CancelButton = btnCancel
        End If
        If btnHelp IsNot Nothing Then btnHelp.Text = "Help"

        form.Controls.Add(table)
        form.Controls.Add(buttons)
        Return table
    End Function

    ''' <summary>
    ''' Adds one row: the caption in the first column and the control across the second. An empty
    ''' caption gives the control both columns. A control with a height of its own keeps it.
    ''' </summary>
    Public Function AddField(ByVal table As TableLayoutPanel, ByVal caption As String, ByVal control As Control, Optional ByVal height As Integer = 0) As Control
        Dim row As Integer = table.RowCount
        table.RowCount = row + 1
        If height > 0 Then
            table.RowStyles.Add(New RowStyle(SizeType.Absolute, height))
            control.Dock = DockStyle.Fill
        Else
            table.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            control.Dock = DockStyle.Top
        End If
        If caption.Length = 0 Then
            table.Controls.Add(control, 0, row)
            table.SetColumnSpan(control, 2)
        Else
            Dim label As New Label
            label.Text = caption
            label.AutoSize = True
            label.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            label.Margin = New Padding(3, 6, 3, 3)
            table.Controls.Add(label, 0, row)
            table.Controls.Add(control, 1, row)
        End If
        Return control
    End Function

    ''' <summary>
    ''' A list with Add, Edit and Remove buttons under it, for a row of AddField.
    ''' </summary>
    Public Function ListWithButtons(ByVal list As Control, ByVal ParamArray buttons() As Button) As Panel
        Dim panel As New Panel
        Dim bar As New FlowLayoutPanel
        bar.Dock = DockStyle.Bottom
        bar.Height = 32
        bar.Controls.AddRange(buttons)
        list.Dock = DockStyle.Fill
        panel.Controls.Add(list)
        panel.Controls.Add(bar)
        Return panel
    End Function

    Public Function NewButton(ByVal text As String) As Button
        Dim b As New Button
        b.Text = text
        b.AutoSize = True
        Return b
    End Function

    ''' <summary>
    ''' The help hook-up that every edit dialog does in its constructor: ">" and the form's name
    ''' is the help map keyword of the form and of all its controls.
    ''' </summary>
    Public Sub SetHelp(ByVal form As Form, ByVal provider As HelpProvider)
        provider.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(form, provider)
    End Sub

End Module
