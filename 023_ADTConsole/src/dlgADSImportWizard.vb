Imports RenroTia.ADScheduler

''' <summary>
''' Imports jobs from the older ADS scheduler into the server of the given context. It works
''' through an ADS session; where ADS is not installed the session cannot be created, so the
''' error is shown and the wizard closes. (The console shows its menu only when ADS is installed.)
''' </summary>
Public Class dlgADSImportWizard
    Inherits System.Windows.Forms.Form

    Private context As RenroTia.adTempus.UIShared.ClientContext
    Private session As ADSSession

    Public Sub New(ByVal context As RenroTia.adTempus.UIShared.ClientContext)
        MyBase.New()
        Me.context = context
        Me.Text = "Import Jobs from ADS"
    End Sub

    Private Sub dlgADSImportWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            session = New ADSSession
        Catch ex As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(ex, Me)
            Close()
        End Try
    End Sub

End Class
