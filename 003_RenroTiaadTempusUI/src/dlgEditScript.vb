''' <summary>
''' Edits a script (shared scripts are saved on OK; a job's own script is saved with the job): its name, language, body and assembly references, through the ScriptEditor
''' control. Any close other than OK reverts it. dlgScriptLibrary edits a library through the same dialog.
''' </summary>
Public Class dlgEditScript
    Inherits System.Windows.Forms.Form

    Protected Connection As UIShared.ClientContext
    Private theObject As IADTObject
    Private theScript As Script
    Public isReadOnly As Boolean = False

    ''' <summary>
    ''' theScript is set after the protected constructor runs, so it is Nothing during
    ''' InitializeComponent but is ready by Load.
    ''' </summary>
    Public Sub New(ByVal s As UIShared.ClientContext, ByVal obj As Script)
        Me.New(s, obj, "dlgEditScript", "Script")
        theScript = obj
    End Sub

    ''' <summary>
    ''' Subclasses that come in here leave theScript as Nothing, so they must override EditedName,
    ''' InitializeEditor and SavedOnOK, whose base versions read theScript.
    ''' </summary>
    Protected Sub New(ByVal s As UIShared.ClientContext, ByVal obj As IADTObject, ByVal formName As String, ByVal title As String)
        MyBase.New()
        InitializeComponent(formName, title)
        Connection = s
        theObject = obj
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Protected Overridable Property EditedName() As String
        Get
            Return theScript.Name
        End Get
        Set(ByVal value As String)
            theScript.Name = value
        End Set
    End Property

    Protected Overridable Sub InitializeEditor()
        ScriptEditor1.Initialize(theScript, Connection)
    End Sub

    ''' <summary>A job's own script is saved with the job.</summary>
    Protected Overridable ReadOnly Property SavedOnOK() As Boolean
        Get
            Return theScript.Shared
        End Get
    End Property

    Private Sub dlgEditScript_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            objectName.Text = EditedName
            InitializeEditor()
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Order: check the name, write it back, take the editor's values, validate, then save
            ' only when SavedOnOK is true; otherwise the caller's object simply holds the changes.
            If objectName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter a name.", Me)
                Exit Sub
            End If
            EditedName = objectName.Text.Trim
            ScriptEditor1.SaveValues()
            If Validation.ValidateObject(theObject) <> DialogResult.OK Then Exit Sub
            If SavedOnOK Then theObject.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>A VB.NET library's module takes the name (ScriptEditor.ObjectNameChanged).</summary>
    Private Sub objectName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles objectName.TextChanged
        ' Runs on every keystroke, and once more when Load sets the name.
        ScriptEditor1.ObjectNameChanged(objectName.Text.Trim)
    End Sub

    Private Sub dlgEditScript_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' An existing object that changed is reverted on cancel, even a job's own script,
            ' whose edits then never reach the job.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso theObject.IsDirty AndAlso Not theObject.IsNew Then theObject.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents objectName As TextBox
    Friend WithEvents ScriptEditor1 As ScriptEditor
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent(ByVal formName As String, ByVal title As String)
        objectName = New TextBox
        ScriptEditor1 = New ScriptEditor
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = formName
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, title, New Size(640, 520), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Name:", objectName)
        DialogLayout.AddField(t, "", ScriptEditor1, 440)
    End Sub

End Class
