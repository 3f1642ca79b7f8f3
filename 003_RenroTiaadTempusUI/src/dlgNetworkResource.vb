''' <summary>
''' A network share that the job connects to before it runs: the share's path, the drive letter
''' it is mapped to (none for a plain connection) and the credential profile used for it. OK
''' writes the fields back and validates the connection; any other close reverts it.
''' </summary>
Public Class dlgNetworkResource
    Inherits System.Windows.Forms.Form

    Public Connection As UIShared.ClientContext
    Public resource As NetworkConnection
    ''' <summary>
    ''' Read only by Load, so it must be set before the form is shown.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal r As NetworkConnection)
        MyBase.New()
        InitializeComponent()
        Connection = s
        resource = r
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgNetworkResource_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            sharePath.Text = resource.Path
            ' The list holds "(none)" at index 0 and then D: to Z:, 23 letters at indices 1 to 23.
            ' IndexOf gives -1 for any stored name not in the list, such as "" or "C:", and
            ' Math.Max turns that into "(none)"; for example "F:" selects index 3.
            driveLetter.Items.Add("(none)")
            For c As Integer = Asc("D") To Asc("Z")
                driveLetter.Items.Add(Chr(c) & ":")
            Next
            driveLetter.SelectedIndex = Math.Max(0, driveLetter.Items.IndexOf(resource.LocalName))
            ' The first entry carries Nothing, which stands for the job's own credentials. It
            ' stays selected unless a listed profile has the OID of the stored one.
            credentials.Items.Add(New ListData(Nothing, "(the job's own credentials)"))
            credentials.SelectedIndex = 0
            For Each p As CredentialProfile In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.CredentialProfile)
                credentials.Items.Add(New ListData(p, p.GetDescription))
                If resource.Credentials IsNot Nothing AndAlso resource.Credentials.OID = p.OID Then credentials.SelectedIndex = credentials.Items.Count - 1
            Next
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Only the leading two backslashes are checked: "\\srv" passes and "C:\data" is
            ' refused. Nothing is written before this check.
            If Not sharePath.Text.Trim.StartsWith("\\") Then
                ErrorHandling.ShowError("Enter the share as \\server\share.", Me)
                Exit Sub
            End If
            resource.Path = sharePath.Text.Trim
            ' Index 0 ("(none)") is stored as an empty string and any other entry as the letter
            ' with its colon, for example "E:".
            resource.LocalName = If(driveLetter.SelectedIndex <= 0, "", CStr(driveLetter.SelectedItem))
            ' Choosing the first entry stores Nothing, meaning no separate credential profile.
            resource.Credentials = CType(CType(credentials.SelectedItem, ListData).value, CredentialProfile)
            ' The resource is not saved here; on success the fields stay written to the object for
            ' the caller.
            If Validation.ValidateObject(resource) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgNetworkResource_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any changed resource is reverted when the dialog is left without OK, and errors are
            ' swallowed.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso resource.IsDirty Then resource.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents sharePath As TextBox
    Friend WithEvents driveLetter As ComboBox
    Friend WithEvents credentials As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        sharePath = New TextBox
        driveLetter = New ComboBox
        credentials = New ComboBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgNetworkResource"
        driveLetter.DropDownStyle = ComboBoxStyle.DropDownList
        credentials.DropDownStyle = ComboBoxStyle.DropDownList
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Network Resource", New Size(420, 160), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Share (\\server\share):", sharePath)
        DialogLayout.AddField(t, "Map to drive:", driveLetter)
        DialogLayout.AddField(t, "Connect as:", credentials)
    End Sub

End Class
