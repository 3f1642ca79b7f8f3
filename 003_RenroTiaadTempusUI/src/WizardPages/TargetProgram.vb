' Provides the wizard page where the user chooses the program to run and its command-line
' parameters. On Next, the page rejects an empty target. It then writes both values into a
' program-execution task held by a job step that the page owns. The step is created and added to
' the job only once, so repeated Next clicks update that same task.
Imports RenroTia.ErrorHandling
Imports RenroTia.adTempus.Client
Imports System.Windows.Forms

Namespace WizardPages
Public Class TargetProgram
    Inherits JobWizardPage

    Private theStep As JobStep = Nothing

    Public Sub New(ByVal aContext As adTempus.UIShared.ClientContext, ByVal aJob As Job)
        MyBase.New(aContext, aJob)
        InitializeComponent()
    End Sub

    Private Sub selectTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectTarget.Click
        ' A local connection uses the standard open-file dialog. Otherwise dlgRemoteFileBrowse is
        ' opened with the context, using the same filter and title.
        If Context.IsLocalComputer Then
            Dim dlg As New OpenFileDialog
            dlg.Filter = "Executable Files (*.exe; *.cmd; *.bat; *.vbs)|*.exe; *.cmd; *.bat; *.vbs|All Files|*.*"
            dlg.FilterIndex = 1
            dlg.Title = "Select Execution Target"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                target.Text = dlg.FileName
            End If
        Else
            Dim dlg As New dlgRemoteFileBrowse(Context)
            dlg.Filter = "Executable Files (*.exe; *.cmd; *.bat; *.vbs)|*.exe; *.cmd; *.bat; *.vbs|All Files|*.*"
            dlg.FilterIndex = 1
            dlg.Title = "Select Execution Target"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                target.Text = dlg.FileName
            End If
            dlg.Dispose()
        End If
    End Sub

    Private Sub btnEditCommandLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditCommandLine.Click
        ' The dialog starts from the current parameters text, which is replaced only when the user
        ' confirms with OK.
        Dim dlg As New dlgEditCommandLine(commandLineParameters.Text)
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            commandLineParameters.Text = dlg.CommandLine
        End If
    End Sub


    Public Overrides Sub NextButtonClicked(ByVal messages As ResultSet, ByRef cancel As Boolean)
        ' An empty target adds an error message and sets cancel, which keeps the wizard on this
        ' page.
        If target.Text.Length = 0 Then
            messages.Add(New RenroTia.ErrorHandling.Message("You must select a program, batch file, script, or document to execute", RenroTia.ErrorHandling.MessageTypeEnum.Error))
            cancel = True
            Return
        End If

        Dim theTask As ProgramExecutionTask
        ' The step and task are created only on the first valid Next and appended to the job.
        ' Later visits reuse theStep, so coming back to this page updates the same task instead of
        ' adding another step.
        If theStep Is Nothing Then
            theStep = Context.Scheduler.CreateObject(ClassIDEnum.CLASS_JobStep)
            theTask = Context.Scheduler.CreateObject(ClassIDEnum.CLASS_ProgramExecutionTask)
            theStep.Task = theTask
            Job.Steps.Add(theStep)
        Else
            theTask = theStep.Task
        End If

        theTask.ExecutionTarget = target.Text
        theTask.CommandLineParameters = commandLineParameters.Text
    End Sub


End Class
End Namespace
