' Wizard page that can attach a job-failure notification to the job. One Response, kept in a
' field, persists across Next clicks. With the box checked, the first click builds that response
' with a Job_Fails filter and one notification action, and adds it to the job. Later clicks reuse
' it. Unchecking removes it again.
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client
Imports RenroTia.ErrorHandling
Namespace WizardPages
Public Class Notification
   Inherits JobWizardPage

   ''' <summary>
   ''' Nothing until this page adds a response, so it shows whether the job currently holds one.
   ''' </summary>
   Private response As adTempus.Client.Response

   Public Sub New(ByVal aContext As ClientContext, ByVal aJob As Job)
      MyBase.New(aContext, aJob)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      Me.recipientList.Init(Me.Context, Nothing)
   End Sub

   Public Overrides Sub NextButtonClicked(ByVal messages As ResultSet, ByRef cancel As Boolean)
      Dim action As adTempus.Client.NotificationAction
      Dim filter As JobEventFilter
      If (Not cbSendNotification.Checked) Then
         If (Not response Is Nothing) Then
            ' Errors from Remove are ignored, so the field is cleared either way.
            Try
               Me.Job.Responses.Remove(response)
            Catch ex As Exception
            End Try
            response = Nothing
         End If
         Return
      End If
      If response Is Nothing Then
         response = DirectCast(CType(Context.Scheduler, adTempus.Client.IScheduler).CreateObject(adTempus.Client.ClassIDEnum.Response), adTempus.Client.Response)
         filter = DirectCast(CType(Context.Scheduler, adTempus.Client.IScheduler).CreateObject(adTempus.Client.ClassIDEnum.JobEventFilter), JobEventFilter)
         filter.Event = adTempus.Client.JobEventEnum.Job_Fails
         action = DirectCast(CType(Context.Scheduler, adTempus.Client.IScheduler).CreateObject(adTempus.Client.ClassIDEnum.NotificationAction), adTempus.Client.NotificationAction)
         response.Events.Add(filter)
         response.actions.Add(action)
         Me.Job.Responses.Add(response)
      Else
         ' Relies on the single action added on the first click sitting at index 0.
         action = DirectCast(response.actions.Item(0), NotificationAction)
      End If


      ' Recipients are written on every click, so edits made after going Back replace the earlier
      ' list.
      Me.recipientList.SaveTo(action.Recipients)
   End Sub

   Private Sub cbSendNotification_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSendNotification.CheckedChanged
      Panel1.Enabled = cbSendNotification.Checked
   End Sub
End Class
End Namespace
