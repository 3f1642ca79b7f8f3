''' <summary>
''' Asks the user to pick one of a list of values. The caller fills items with ListData entries
''' and sets prompt, the title and helpContext; after OK, selectedValue is the entry chosen.
''' </summary>
Public Class dlgValueSelector
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller fills this before the dialog is shown. Load copies the entries into the list
    ''' once, so changes made after that do not appear.
    ''' </summary>
    Public items As New List(Of ListData)
    Public prompt As String = ""
    Public helpContext As String = ""
    Public selectedValue As ListData

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub dlgValueSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        promptLabel.Text = prompt
        valueList.Items.AddRange(items.ToArray)
        ' The first entry is preselected so that OK works at once. With an empty list nothing is
        ' selected, and OK reports an error.
        If valueList.Items.Count > 0 Then valueList.SelectedIndex = 0
        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        ' Without a help context the Help button is hidden.
        If helpContext.Length > 0 Then
            help.SetHelpForControlAndChildren(Me, HelpProvider1, helpContext)
        Else
            btnHelp.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A double click on an entry takes the same path as OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, valueList.DoubleClick
        If valueList.SelectedItem Is Nothing Then
            ErrorHandling.ShowError("Select a value.", Me)
            Exit Sub
        End If
        selectedValue = CType(valueList.SelectedItem, ListData)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents promptLabel As Label
    Friend WithEvents valueList As ListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        promptLabel = New Label
        valueList = New ListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgValueSelector"
        promptLabel.AutoSize = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Select", New Size(380, 260), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "", promptLabel)
        DialogLayout.AddField(t, "", valueList, 160)
    End Sub

End Class
