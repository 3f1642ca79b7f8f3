' Edits one file condition of a job in a modal dialog. The constructor stores the connection, job
' and condition. Load copies the condition's file spec, option bits, wait limit and
' exists/not-exists type into the controls, and OK writes them back and validates before closing
' with an OK result. Closing without an OK result reverts any unsaved changes to the condition.
' isReadOnly must be set before the form loads, because only Load reads it.
Option Strict Off
Option Explicit On
Public Class dlgFileCondition
    Protected Connection As RenroTia.adTempus.UIShared.ClientContext
    Protected job As RenroTia.adTempus.Client.IJob
    Protected condition As RenroTia.adTempus.Client.FileCondition

    Public isReadOnly As Boolean

    Public Sub New(ByVal s As RenroTia.adTempus.UIShared.ClientContext, ByVal j As RenroTia.adTempus.Client.IJob, ByVal a As RenroTia.adTempus.Client.FileCondition)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Connection = s
        job = j
        condition = a
        isReadOnly = False
        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        ' When the connection is not to the local computer, completion on the file spec box is
        ' turned off.
        If Not Connection.IsLocalComputer Then
            filespec.AutoCompleteMode = AutoCompleteMode.None
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            condition.Filespec = filespec.Text
            ' Bit values are 1 for stays triggered, 2 for include subdirectories, 4 for exclusive
            ' access and 8 for modified since last execution. Load reads the same values with
            ' TestFlag, so the two lists must stay in step.
            utils.SetFlag(condition.options, 2, fcoIncludeSubdirectories.Checked)
            utils.SetFlag(condition.options, 4, fcoRequireExclusiveAccess.Checked)
            utils.SetFlag(condition.options, 1, fcoStaysTriggered.Checked)
            utils.SetFlag(condition.options, 8, fcoModifiedSinceLastExecution.Checked)
            condition.WaitLimit = ConditionWaitSelector1.WaitLimit
            If exists.Checked Then
                condition.ConditionType = RenroTia.adTempus.Client.FileConditionTypeEnum.FileExists
            Else
                condition.ConditionType = RenroTia.adTempus.Client.FileConditionTypeEnum.FileNotExists
            End If
            ' On a failed validation the dialog stays open with the condition already changed. A
            ' later cancel undoes this through Revert in Closing.
            If Not Validation.ValidateObject(condition) = System.Windows.Forms.DialogResult.OK Then Exit Sub
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Any error is reported and the dialog stays open for correction.
            ShowError(ex, Me)
        End Try
    End Sub
    Private Sub dlgFileCondition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlStyles(Me)
        Try
            ShowHourglass(Me, True)
            filespec.Text = condition.Filespec
            fcoIncludeSubdirectories.Checked = utils.TestFlag(condition.options, 2)
            fcoRequireExclusiveAccess.Checked = utils.TestFlag(condition.options, 4)
            fcoStaysTriggered.Checked = utils.TestFlag(condition.options, 1)
            fcoModifiedSinceLastExecution.Checked = utils.TestFlag(condition.options, 8)
            ConditionWaitSelector1.WaitLimit = condition.WaitLimit
            If condition.ConditionType = RenroTia.adTempus.Client.FileConditionTypeEnum.FileExists Then
                exists.Checked = True
            Else
                notExist.Checked = True
            End If

            ' Disabling OK leaves Cancel as the only way out, so the condition is never written.
            If isReadOnly Then
                btnOK.Enabled = False
            End If

        Catch ex As Exception
            ShowHourglass(Me, False)
            ShowError(ex, Me)
        Finally
            ShowHourglass(Me, False)
        End Try
    End Sub
    Private Sub dlgFileCondition_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Changes are rolled back on any close whose result is not OK, including the window's
            ' close box. Errors are swallowed so closing cannot be blocked.
            If Not Me.DialogResult = System.Windows.Forms.DialogResult.OK And condition.IsDirty Then
                condition.Revert()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. The subdirectory and exclusive-access options are
    ''' enabled only for the exists case, but their checked state is still saved on OK.
    ''' </summary>
    Private Sub exists_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exists.CheckedChanged, notExist.CheckedChanged
        fcoIncludeSubdirectories.Enabled = exists.Checked
        fcoRequireExclusiveAccess.Enabled = exists.Checked
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub
    Private Sub selectTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles selectTarget.Click
        ' A local connection uses the standard file dialog. A remote connection browses the remote
        ' machine's files through the connection.
        If Connection.IsLocalComputer Then
            Dim dlgOFD As New OpenFileDialog
            dlgOFD.Filter = "All Files|*.*"
            dlgOFD.FilterIndex = 1
            dlgOFD.Title = "Select File to Capture"
            If dlgOFD.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                filespec.Text = dlgOFD.FileName
            End If
        Else
            Dim dlgBrowser As New dlgRemoteFileBrowse(Connection)
            dlgBrowser.Filter = "All Files|*.*"
            dlgBrowser.FilterIndex = 1
            dlgBrowser.Title = "Select File to Capture"
            If dlgBrowser.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                filespec.Text = dlgBrowser.FileName
            End If
            dlgBrowser.Dispose()
        End If
    End Sub
End Class
