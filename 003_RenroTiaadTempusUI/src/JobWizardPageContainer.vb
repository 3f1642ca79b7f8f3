''' <summary>
''' Wraps a JobWizardPage as an Actipro wizard page and links the page back to itself and to the
''' owning dialog. Caption, description and button states are copied from the page once, in the
''' constructor, so a page must set them before it is added. Next and Back clicks call the page's
''' hook with a new ResultSet. Any messages are shown, and the base handler is then skipped.
''' </summary>
Public Class JobWizardPageContainer
    Inherits ActiproSoftware.Wizard.WizardPage
    Sub New(ByVal theWizard As JobWizardDialog, ByVal page As JobWizardPage)
        InitializeComponent()
        dlg = theWizard
        thePage = page
        thePage.PageContainer = Me
        PageCaption = thePage.PageCaption
        PageDescription = thePage.PageDescription

        Me.Controls.Add(thePage)

        ' When Finish is enabled, the Finish button is shown and the Next button's visibility and
        ' enabled state keep their defaults.
        If page.FinishButtonEnabled Then
            FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.True
            FinishButtonVisible = True
        Else
            FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.False
            FinishButtonVisible = False
            NextButtonVisible = True
            If page.NextButtonEnabled Then
                NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.True
            Else
                NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.False
            End If

        End If

        If page.BackButtonEnabled Then
            BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.True
        Else
            BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.False
        End If
    End Sub

    Private dlg As JobWizardDialog
    Private thePage As JobWizardPage

    Public ReadOnly Property Page() As JobWizardPage
        Get
            Return thePage
        End Get
    End Property

    Public ReadOnly Property WizardDialog() As JobWizardDialog
        Get
            Return dlg
        End Get
    End Property

    Public Sub NextButtonClicked(ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs)
        OnNextButtonClick(e)
    End Sub


    Public Sub BackButtonClicked(ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs)
        OnBackButtonClick(e)
    End Sub


    Protected Overrides Sub OnNextButtonClick(ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs)
        Dim rs As New RenroTia.ErrorHandling.ResultSet
        ' e.Cancel is a property passed ByRef, so Visual Basic copies any change the page makes
        ' back into the event args.
        thePage.NextButtonClicked(rs, e.Cancel)

        ' A non-empty ResultSet shows the errors and skips the base handler, whatever the cancel
        ' flag is.
        If rs.Count > 0 Then
            ErrorHandling.ShowErrors(rs, Me)
        Else
            MyBase.OnNextButtonClick(e)
        End If

    End Sub


    Protected Overrides Sub OnBackButtonClick(ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs)
        Dim rs As New RenroTia.ErrorHandling.ResultSet
        thePage.BackButtonClicked(rs, e.Cancel)

        If rs.Count > 0 Then
            ErrorHandling.ShowErrors(rs, Me)
        Else
            MyBase.OnBackButtonClick(e)
        End If

    End Sub


End Class
