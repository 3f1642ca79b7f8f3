' Stand-in for the third-party ActiproSoftware.Wizard library (not served by any registry):
' the page types, their button settings and the event arguments that the wizard forms use.

''' <summary>How a page sets one wizard button when it is shown: as the wizard decides, on or off.</summary>
Public Enum WizardButtonEnabledDefault
    [Default]
    [True]
    [False]
End Enum

''' <summary>Arguments of a Next or Back click; Cancel stops the wizard's own move.</summary>
Public Class WizardPageCancelEventArgs
    Inherits CancelEventArgs
End Class

''' <summary>
''' One page of a wizard. Its button settings are applied when the page is shown; its Next and Back
''' handlers raise the page's events and then move the wizard unless the move is cancelled.
''' </summary>
Public Class WizardPage
    Inherits UserControl

    Private myWizard As Wizard
    Private myCaption As String = ""
    Private myDescription As String = ""
    Private myTitleBarText As String = ""
    Private myInterior As Boolean = True
    Private myBack As WizardButtonEnabledDefault = WizardButtonEnabledDefault.Default
    Private myNext As WizardButtonEnabledDefault = WizardButtonEnabledDefault.Default
    Private myFinish As WizardButtonEnabledDefault = WizardButtonEnabledDefault.Default
    Private myCancel As WizardButtonEnabledDefault = WizardButtonEnabledDefault.Default
    Private myBackVisible As Boolean = True
    Private myNextVisible As Boolean = True
    Private myFinishVisible As Boolean = True
    Private myCancelVisible As Boolean = True

    Public Event NextButtonClick(ByVal sender As Object, ByVal e As WizardPageCancelEventArgs)
    Public Event FinishButtonClick(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>The wizard that holds this page, or Nothing.</summary>
    Public ReadOnly Property Wizard() As Wizard
        Get
            Return myWizard
        End Get
    End Property

    Friend Sub SetWizard(ByVal w As Wizard)
        myWizard = w
    End Sub

    Public Property PageCaption() As String
        Get
            Return myCaption
        End Get
        Set(ByVal value As String)
            myCaption = value
            Changed()
        End Set
    End Property

    Public Property PageDescription() As String
        Get
            Return myDescription
        End Get
        Set(ByVal value As String)
            myDescription = value
            Changed()
        End Set
    End Property

    ''' <summary>Title shown in the form's title bar while the page is shown; empty keeps the form's own.</summary>
    Public Property PageTitleBarText() As String
        Get
            Return myTitleBarText
        End Get
        Set(ByVal value As String)
            myTitleBarText = value
            Changed()
        End Set
    End Property

    ''' <summary>An interior page shows the caption header; a welcome page fills the whole area.</summary>
    Public Property IsInteriorPage() As Boolean
        Get
            Return myInterior
        End Get
        Set(ByVal value As Boolean)
            myInterior = value
            Changed()
        End Set
    End Property

    Public Property BackButtonEnabled() As WizardButtonEnabledDefault
        Get
            Return myBack
        End Get
        Set(ByVal value As WizardButtonEnabledDefault)
            myBack = value
        End Set
    End Property

    Public Property NextButtonEnabled() As WizardButtonEnabledDefault
        Get
            Return myNext
        End Get
        Set(ByVal value As WizardButtonEnabledDefault)
            myNext = value
        End Set
    End Property

    Public Property FinishButtonEnabled() As WizardButtonEnabledDefault
        Get
            Return myFinish
        End Get
        Set(ByVal value As WizardButtonEnabledDefault)
            myFinish = value
        End Set
    End Property

    Public Property CancelButtonEnabled() As WizardButtonEnabledDefault
        Get
            Return myCancel
        End Get
        Set(ByVal value As WizardButtonEnabledDefault)
            myCancel = value
        End Set
    End Property

    Public Property BackButtonVisible() As Boolean
        Get
            Return myBackVisible
        End Get
        Set(ByVal value As Boolean)
            myBackVisible = value
        End Set
    End Property

    Public Property NextButtonVisible() As Boolean
        Get
            Return myNextVisible
        End Get
        Set(ByVal value As Boolean)
            myNextVisible = value
        End Set
    End Property

    Public Property FinishButtonVisible() As Boolean
        Get
            Return myFinishVisible
        End Get
        Set(ByVal value As Boolean)
            myFinishVisible = value
        End Set
    End Property

    Public Property CancelButtonVisible() As Boolean
        Get
            Return myCancelVisible
        End Get
        Set(ByVal value As Boolean)
            myCancelVisible = value
        End Set
    End Property

    ' A caption or title change on the page being shown is shown at once.
    Private Sub Changed()
        If myWizard IsNot Nothing AndAlso myWizard.SelectedPage Is Me Then myWizard.ShowPageHeader()
    End Sub

    ''' <summary>Raises NextButtonClick, then moves to the following page unless cancelled.</summary>
    Protected Overridable Sub OnNextButtonClick(ByVal e As WizardPageCancelEventArgs)
        RaiseEvent NextButtonClick(Me, e)
        If Not e.Cancel AndAlso myWizard IsNot Nothing AndAlso myWizard.SelectedPage Is Me Then
            myWizard.SelectStep(1)
        End If
    End Sub

    ''' <summary>Moves to the preceding page unless cancelled.</summary>
    Protected Overridable Sub OnBackButtonClick(ByVal e As WizardPageCancelEventArgs)
        If Not e.Cancel AndAlso myWizard IsNot Nothing AndAlso myWizard.SelectedPage Is Me Then
            myWizard.SelectStep(-1)
        End If
    End Sub

    Protected Overridable Sub OnFinishButtonClick(ByVal e As EventArgs)
        RaiseEvent FinishButtonClick(Me, e)
    End Sub

    Friend Sub PerformNext(ByVal e As WizardPageCancelEventArgs)
        OnNextButtonClick(e)
    End Sub

    Friend Sub PerformBack(ByVal e As WizardPageCancelEventArgs)
        OnBackButtonClick(e)
    End Sub

    Friend Sub PerformFinish(ByVal e As EventArgs)
        OnFinishButtonClick(e)
    End Sub
End Class

''' <summary>The opening page of a wizard: no caption header.</summary>
Public Class WizardWelcomePage
    Inherits WizardPage

    Public Sub New()
        IsInteriorPage = False
    End Sub
End Class
