' Job selector for jobs on another server. It keeps a server name and the matching context from
' Context.AdditionalConnectedServers. With Option Compare Text, a host name of "SERVER1" matches
' "server1". Setting SelectedJobOID resolves the job through that matched server, so
' SelectedServerName must be set first. Without a match, only a description is fetched and
' SelectedJob stays Nothing.
Option Compare Text
Imports UIS = RenroTia.adTempus.UIShared

Public Class RemoteJobSelector
    Inherits JobSelector

    ''' <summary>
    ''' Kept as given even when no connected server matches it.
    ''' </summary>
    Private m_ComputerName As String = ""

    Private m_SelectedServer As UIS.ClientContext = Nothing

    Public Property SelectedServerName() As String
        Get
            Return m_ComputerName
        End Get
        Set(value As String)
            m_ComputerName = value
            ' Cleared first so a failed or skipped lookup never leaves the previous server in
            ' place.
            m_SelectedServer = Nothing
            If Context Is Nothing Then
                Exit Property
            End If
            For Each clctx As UIS.ClientContext In Context.AdditionalConnectedServers()
                If clctx.HostName = m_ComputerName Then
                    m_SelectedServer = clctx
                    Exit Property
                End If
            Next
        End Set
    End Property

    Protected Overrides Sub OnSelectButtonClick()
        ' The dialog is seeded with the current job, server and exclusions, and Using disposes it
        ' on every exit.
        Using dlg As New dlgSelectRemoteJob(Context, permissions)
            dlg.SelectedJobOID = SelectedJobOID
            dlg.SelectedServerName = Me.m_ComputerName
            dlg.ExcludedJobs = ExcludedJobs


            ' Cancelling leaves the server, job and text unchanged.
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' This assigns SelectedServerName, so m_SelectedServer is looked up
            ' again here.
            SelectedServerName = dlg.SelectedServerName
            ' The job fields are set directly instead of through SelectedJobOID, so the job is not
            ' looked up a second time.
            Me.jobName.Text = dlg.SelectedJob.GetDescription
            m_SelectedJobOID = dlg.SelectedJob.OID
            m_SelectedJob = dlg.SelectedJob
            RaiseSelectionChanged()
        End Using
    End Sub

    Public Overrides Property SelectedJobOID As String

        Get
            Return m_SelectedJobOID
        End Get
        Set(value As String)
            ' Nothing or an empty string clears the selection and still raises the change event.
            If value Is Nothing OrElse value.Length = 0 Then
                m_SelectedJob = Nothing
                m_SelectedJobOID = ""
                Me.jobName.Text = ""
                RaiseSelectionChanged()
                Exit Property
            End If

            Try
                m_SelectedJobOID = value
                If m_SelectedServer Is Nothing Then
                    ' With no matching connected server, only a description is fetched through the
                    ' local scheduler using the OID and server name.
                    Me.jobName.Text = Context.Scheduler.GetDescriptionForObject(value, SelectedServerName)
                    m_SelectedJob = Nothing
                    Exit Try
                End If
                m_SelectedJob = m_SelectedServer.Scheduler.GetObject(value)
                Me.jobName.Text = m_SelectedJob.GetDescription
            Catch ex As Exception
                ' Any lookup failure clears the OID and job and shows a placeholder; the change
                ' event is raised either way.
                m_SelectedJobOID = ""
                m_SelectedJob = Nothing
                Me.jobName.Text = "<Unknown Job>"
            End Try
            RaiseSelectionChanged()
        End Set
    End Property

    Protected ReadOnly Property SelectedServer() As UIS.ClientContext
        Get
            Return m_SelectedServer
        End Get
    End Property
End Class
