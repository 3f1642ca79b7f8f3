''' <summary>
''' The permissions of a secured object (often a security template, whose permissions new objects
''' inherit) on a SecurityTab, with a line of text above it. With IsReadOnly the permissions are
''' shown but cannot be changed. OK writes the permissions to the object; the caller saves the
''' object after OK.
''' </summary>
Public Class dlgSecuritySettings
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private securedObject As IADTObject
    Public IsReadOnly As Boolean = False
    Public HelpKeyword As String = ""
    Public HeaderText As String = ""
    ''' <summary>Set by dlgObjectSecurity, whose callers leave the saving to the dialog.</summary>
    Protected saveOnOK As Boolean = False

    Public Sub New(ByVal obj As IADTObject, ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        securedObject = obj
    End Sub

    Private Sub dlgSecuritySettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            headerLabel.Text = HeaderText
            HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
            If HelpKeyword.Length > 0 Then help.SetHelpForControlAndChildren(Me, HelpProvider1, HelpKeyword)
            SecurityTab1.Initialize(securedObject, Connection, True)
            SecurityTab1.AllowChanges = Not IsReadOnly
            btnOK.Enabled = Not IsReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            SecurityTab1.Save()
            If saveOnOK Then securedObject.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgSecuritySettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso securedObject.IsDirty Then securedObject.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents headerLabel As Label
    Friend WithEvents SecurityTab1 As SecurityTab
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        headerLabel = New Label
        SecurityTab1 = New SecurityTab
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgSecuritySettings"
        headerLabel.AutoSize = True
        headerLabel.MaximumSize = New Size(480, 0)
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Security", New Size(510, 460), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "", headerLabel)
        DialogLayout.AddField(t, "", SecurityTab1, 360)
    End Sub

End Class
