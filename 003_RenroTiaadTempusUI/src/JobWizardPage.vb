''' <summary>
''' Base control for one job wizard page. It holds the client context and job given at construction,
''' and keeps its caption, description and button states in a private settings object.
''' JobWizardPageContainer reads those settings when it wraps the page and sets PageContainer; after
''' that, the button setters also update the live wizard. The overridable click hooks receive a
''' ResultSet and a ByRef cancel flag. PageAdded and PageRemoved are called by the dialog's AddPage
''' and RemovePage.
''' </summary>
Public Class JobWizardPage
    Inherits System.Windows.Forms.UserControl

    Private myContainer As JobWizardPageContainer
    Private theJob As adTempus.Client.Job
    Private theContext As adTempus.UIShared.ClientContext

    Protected ReadOnly Property Context() As adTempus.UIShared.ClientContext
        Get
            Return theContext
        End Get
    End Property

    Protected ReadOnly Property Job() As adTempus.Client.Job
        Get
            Return theJob
        End Get
    End Property

    Public Property PageContainer() As JobWizardPageContainer
        Get
            Return myContainer
        End Get
        Set(ByVal Value As JobWizardPageContainer)
            myContainer = Value
        End Set
    End Property

    Protected ReadOnly Property WizardDialog() As JobWizardDialog
        Get
            ' Nothing until a container has wrapped the page.
            If PageContainer Is Nothing Then Return Nothing
            Return PageContainer.WizardDialog
        End Get
    End Property

    Private Sub New()
        InitializeComponent()
        ' Same fixed size as the public constructor uses.
        Me.Width = 552
        Me.Height = 264
    End Sub

    Public Sub New(ByVal aContext As adTempus.UIShared.ClientContext, ByVal aJob As adTempus.Client.Job)
        InitializeComponent()
        Me.Width = 552
        Me.Height = 264
        theJob = aJob
        theContext = aContext


    End Sub
    ''' <summary>
    ''' Add messages here to stop the move forward; the container shows them and skips its base Next
    ''' handling.
    ''' </summary>
    Public Overridable Sub NextButtonClicked(ByVal messages As RenroTia.ErrorHandling.ResultSet, ByRef cancel As Boolean)

    End Sub
    ''' <summary>
    ''' Works like NextButtonClicked, for the Back button.
    ''' </summary>
    Public Overridable Sub BackButtonClicked(ByVal messages As RenroTia.ErrorHandling.ResultSet, ByRef cancel As Boolean)

    End Sub


    Public Overridable Sub FinishButtonClicked(ByVal messages As RenroTia.ErrorHandling.ResultSet, ByRef cancel As Boolean)

    End Sub

    Public Overridable Sub CancelButtonClicked(ByVal messages As RenroTia.ErrorHandling.ResultSet, ByRef cancel As Boolean)

    End Sub


    ''' <summary>
    ''' Defaults are Next and Back enabled, Finish disabled, and an empty caption and description.
    ''' </summary>
    Private Class ClassProperties
        Public PageCaption As String = ""
        Public PageDescription As String = ""
        Public NextButtonEnabled As Boolean = True
        Public BackButtonEnabled As Boolean = True
        Public FinishButtonEnabled As Boolean = False
    End Class
    Private properties As ClassProperties = New ClassProperties

    Public Property PageDescription() As String
        Get
            Return properties.PageDescription

        End Get
        Set(ByVal Value As String)
            properties.PageDescription = Value
        End Set
    End Property
    Public Property PageCaption() As String
        Get
            Return properties.PageCaption
        End Get
        Set(ByVal Value As String)
            properties.PageCaption = Value
        End Set
    End Property
    Public Property NextButtonEnabled() As Boolean
        Get
            Return properties.NextButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            properties.NextButtonEnabled = Value
            ' Before the page is wrapped, only the stored value changes, and the container
            ' constructor reads it later.
            If WizardDialog IsNot Nothing Then
                WizardDialog.TheWizard.NextButtonEnabled = Value
            End If
        End Set
    End Property


    Public Property BackButtonEnabled() As Boolean
        Get
            Return properties.BackButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            properties.BackButtonEnabled = Value
            If WizardDialog IsNot Nothing Then
                WizardDialog.TheWizard.BackButtonEnabled = Value
            End If
        End Set
    End Property
    Public Property FinishButtonEnabled() As Boolean
        Get
            Return properties.FinishButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            properties.FinishButtonEnabled = Value
            If WizardDialog IsNot Nothing Then
                WizardDialog.TheWizard.FinishButtonEnabled = Value
            End If
        End Set
    End Property
    Public Overridable Sub PageAdded()
    End Sub

    Public Overridable Sub PageRemoved()
    End Sub
End Class
