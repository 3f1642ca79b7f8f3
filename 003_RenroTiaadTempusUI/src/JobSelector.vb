' A user control that lets someone pick a job and shows that job's description, keeping the chosen
' job object and its OID in step. Initialize must be called first: it supplies the client context
' and required permissions that the select dialog receives, and the OID setter ignores assignments
' until then. Both the dialog path and the OID setter update the same fields and label, then raise
' SelectionChanged, except when the OID is cleared.
Option Compare Text


Imports RenroTia.adTempus.Client
Imports RenroTia.EditorResources

Public Class JobSelector

    Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Protected Context As UIShared.ClientContext
    Protected permissions As SecurityActionsEnum

    Public Sub Initialize(ByVal ClientContext As UIShared.ClientContext, ByVal requiredPermissions As SecurityActionsEnum)
        Context = ClientContext
        permissions = requiredPermissions
    End Sub


    Protected m_SelectedJobOID As String = ""
    Protected m_SelectedJob As IJob

    ''' <summary>
    ''' The same list instance is handed to the select dialog on each click.
    ''' </summary>
    Protected m_ExcludedJobs As New List(Of String)
    Public ReadOnly Property ExcludedJobs() As List(Of String)
        Get
            Return m_ExcludedJobs
        End Get
    End Property


    Public ReadOnly Property SelectedJob() As IJob
        Get
            Return m_SelectedJob
        End Get
    End Property

    Protected Overridable Sub OnSelectButtonClick()
        Using myDialog As New dlgSelectJob(Context, permissions)
        myDialog.SelectedJobOID = m_SelectedJobOID
        myDialog.ExcludedJobs = ExcludedJobs
        ' Cancelling keeps the previous selection and label and raises no event.
        If myDialog.ShowDialog(Me) = DialogResult.OK Then
            m_SelectedJob = myDialog.SelectedJob
            m_SelectedJobOID = m_SelectedJob.OID
            jobName.Text = m_SelectedJob.GetDescription
            RaiseSelectionChanged()
        End If
        End Using
    End Sub

    Private Sub btnSelectJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectJob.Click
        OnSelectButtonClick()
    End Sub


    Public Overridable Property SelectedJobOID() As String
        Get
            Return m_SelectedJobOID
        End Get
        Set(ByVal Value As String)
            ' Before Initialize, assignments are ignored and the stored OID stays as it was.
            If Context Is Nothing Then Return

            ' Clearing resets the fields and label but, unlike a non-empty value, raises no
            ' SelectionChanged.
            If Value Is Nothing OrElse Value.Length = 0 Then
                m_SelectedJob = Nothing
                m_SelectedJobOID = ""
                jobName.Text = ""
            Else
                Try
                    m_SelectedJob = CType(Context.Scheduler, IScheduler).GetObject(Value)
                    m_SelectedJobOID = Value
                    jobName.Text = m_SelectedJob.GetDescription
                Catch ex As Exception
                    m_SelectedJob = Nothing
                    m_SelectedJobOID = ""
                    jobName.Text = "<Unknown Job>"
                End Try
                RaiseSelectionChanged()
            End If
        End Set
    End Property


    Protected Sub RaiseSelectionChanged()
        RaiseEvent SelectionChanged()
    End Sub

    Public Event SelectionChanged()

End Class
