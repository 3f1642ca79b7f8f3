' Edits a SQL Server job task's settings on a tab page. The constructor loads the owner's stored
' configuration into the controls, and SaveData copies the controls back into that same
' configuration object. Server name, job name and the wait flag map straight across, while the
' credential is kept as an OID string in which an empty value means no credentials. LoadData reads
' through owner, so it has to run after owner is set.
Option Explicit On
Option Strict On

Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.AddinSupport.Client
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports System.Windows.Forms

Namespace JobRunner
  Public Class UserInterfacePage1
    Inherits CustomTaskTabPage

    Private owner As UserInterface

    Public Sub New(ByVal myOwner As UserInterface)
      ' This call is required by the designer.
      Me.InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      Me.owner = myOwner
      MyBase.Text = "SQL Server Job"
      Me.HelpKeyword = ">SQLServerAddins/JobRunner/General"
      Me.LoadData()
    End Sub

    Public Sub SaveData()
      Me.owner.Instance.Configuration.ServerName = Me.serverName.Text
      Me.owner.Instance.Configuration.JobName = Me.jobName.Text
      Me.owner.Instance.Configuration.WaitForJob = Me.cbMonitorJob.Checked
      ' Choosing no credentials and leaving the selector empty both store an empty OID, and
      ' LoadData reads that back as the no-credentials option.
      If (Me.rbUseCredentials.Checked) Then
        If (Me.CredentialProfileSelector1.SelectedItem Is Nothing) Then
          Me.owner.Instance.Configuration.CredentialOID = ""
        Else
          Me.owner.Instance.Configuration.CredentialOID = ((CType(Me.CredentialProfileSelector1.SelectedItem, ICredentialProfile))).OID
        End If
      Else
        Me.owner.Instance.Configuration.CredentialOID = ""
      End If
    End Sub

    Private Sub LoadData()
      Dim cred As Client.CredentialProfile

      Me.serverName.Text = Me.owner.Instance.Configuration.ServerName
      Me.jobName.Text = Me.owner.Instance.Configuration.JobName
      Me.cbMonitorJob.Checked = Me.owner.Instance.Configuration.WaitForJob

      cred = Nothing
      If (Me.owner.Instance.Configuration.CredentialOID.Length = 0) Then
        Me.rbNoCredentials.Checked = True
      Else
        Me.rbUseCredentials.Checked = True
        ' If the lookup throws, the error is dropped and cred stays Nothing, so the selector opens
        ' with nothing chosen while the use-credentials option remains checked.
        Try
          cred = ((CType(Me.owner.Context.Scheduler.GetObject(Me.owner.Instance.Configuration.CredentialOID), Client.CredentialProfile)))
        Catch ex As Exception
        End Try
      End If
      Me.CredentialProfileSelector1.Initialize(cred, "RenroTia.adTempus.SQLServerCredentials", Me.owner.Context.Host)
      Me.CredentialProfileSelector1.ProfileDescription = "SQL Server credentials"
    End Sub

    Private Sub SQLServerQueryTaskUI_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub
  End Class
End Namespace
