' Loads an XML settings file the user browses to, lists each element directly under its root as
' one provider, and hands the chosen element back in selectedNode when OK is pressed. The dialog
' title names the provider type given to the constructor. Browse has to load a file before OK can
' succeed, since the list is empty until then.
Imports System.Xml

''' <summary>
''' Picks a provider's preset settings from a settings file: each element under the file's root is
''' one provider, its child elements named as SMSProviderImport reads them (Name, TelephoneNumber,
''' Port...). selectedNode is the chosen provider's element on OK.
''' </summary>
Public Class dlgSMSProviderImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing unless OK is pressed with a provider selected.
    ''' </summary>
    Public selectedNode As XmlElement

    Private ProviderType As Client.MessagingServiceTypeEnum

    Public Sub New(ByVal providertype As Client.MessagingServiceTypeEnum)
        MyBase.New()
        InitializeComponent()
        Me.ProviderType = providertype
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgSMSProviderImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Me.Text = "Import " & ProviderType.ToString & " Provider Settings"
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim f As New OpenFileDialog
        f.Filter = "Provider settings (*.xml)|*.xml|All files (*.*)|*.*"
        If f.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Try
            Dim doc As New XmlDocument
            ' The file is parsed before the path box and the list are touched, so a file that
            ' fails to load leaves the previous file's entries in place and only shows the error.
            doc.Load(f.FileName)
            fileName.Text = f.FileName
            providers.Items.Clear()
            ' Only element nodes become entries; comments, text and other node kinds under the
            ' root are skipped.
            For Each node As XmlNode In doc.DocumentElement.ChildNodes
                If TypeOf node Is XmlElement Then providers.Items.Add(New ListData(node, XMLUtilities.GetXMLValue(node, "Name", node.Name)))
            Next
            ' Selecting the first entry lets OK work straight after a successful load without
            ' another click.
            If providers.Items.Count > 0 Then providers.SelectedIndex = 0
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If providers.SelectedItem Is Nothing Then
            ErrorHandling.ShowError("Open a settings file and select a provider.", Me)
            Exit Sub
        End If
        ' The ListData value is the node added at browse time; the cast to XmlElement holds
        ' because only elements are added.
        selectedNode = CType(CType(providers.SelectedItem, ListData).value, XmlElement)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents fileName As TextBox
    Friend WithEvents btnBrowse As Button
    Friend WithEvents providers As ListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        fileName = New TextBox
        btnBrowse = DialogLayout.NewButton("Browse...")
        providers = New ListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgSMSProviderImport"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Import Provider Settings", New Size(400, 260), btnOK, btnCancel, btnHelp)
        fileName.ReadOnly = True
        DialogLayout.AddField(t, "Settings file:", fileName)
        DialogLayout.AddField(t, "", btnBrowse)
        btnBrowse.Dock = DockStyle.None
        DialogLayout.AddField(t, "Provider:", providers, 150)
    End Sub

End Class
