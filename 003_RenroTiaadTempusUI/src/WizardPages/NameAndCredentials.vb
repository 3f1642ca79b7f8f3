' Wizard page that collects the job's name, its run-as account and its session options, and copies
' them onto the shared Job when Next is clicked. The credential selector is set up in the
' constructor with the page's context, before any selection can be read from it.
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client
Imports RenroTia.ErrorHandling

Namespace WizardPages
Public Class NameAndCredentials
    Inherits JobWizardPage

   Public Sub New(ByVal aContext As ClientContext, ByVal aJob As Job)
      MyBase.New(aContext, aJob)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      Me.CredentialProfileSelector1.Initialize(Nothing, "", Context)
   End Sub

   ''' <summary>
   ''' An empty account selection or an empty name adds an error message. Otherwise the value is
   ''' copied to the job. The elevation and session settings are always written.
   ''' </summary>
   Public Overrides Sub NextButtonClicked(ByVal messages As ResultSet, ByRef cancel As Boolean)
      If CredentialProfileSelector1.SelectedItem Is Nothing Then
         messages.Add(New RenroTia.ErrorHandling.Message("You must select a user account", RenroTia.ErrorHandling.MessageTypeEnum.error))
         cancel = True
      Else
         Job.Credentials = CredentialProfileSelector1.SelectedItem
      End If
      If jobName.Text.Length = 0 Then
         messages.Add(New RenroTia.ErrorHandling.Message("You must specify a name for the job", RenroTia.ErrorHandling.MessageTypeEnum.error))
      Else
         Job.Name = jobName.Text
      End If
      Job.RunElevated = cbRunHighestPrivilege.Checked
      ' The session option value is chosen only by the non-interactive checkbox.
      If (cbNonInteractive.Checked) Then
         Job.LogonSessionOptions = 3
      Else
         Job.LogonSessionOptions = 801
      End If

   End Sub
End Class
End Namespace
