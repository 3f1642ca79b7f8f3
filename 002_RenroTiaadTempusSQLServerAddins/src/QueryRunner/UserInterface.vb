' Builds the client-side editor for a query task. It keeps the host context and the Instance being
' edited, adds one tab page, and routes saving and validation through that page to the Instance.
Option Explicit On
Option Strict On

Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.AddinSupport.Client
Imports RenroTia.adTempus.Client

Namespace QueryRunner
  Public Class UserInterface
    Inherits AddinSupport.Client.CustomTaskUserInterface

    Private page1 As UserInterfacePage1
    Private myContext As AddinClientContext
    Private myInstance As Instance

    Public Sub New(ByVal context As AddinClientContext, ByVal instance As Instance)
      ' Context and instance are stored before the page is created, because the page's constructor
      ' loads its fields through Instance.
      myContext = context
      myInstance = instance
      page1 = New UserInterfacePage1(Me)
      MyBase.TabPages.Add(page1)
    End Sub

#Region "Context provision"
    Friend ReadOnly Property Context() As AddinClientContext
      Get
        Return myContext
      End Get
    End Property
    Friend ReadOnly Property Instance() As Instance
      Get
        Return myInstance
      End Get
    End Property
#End Region

    Public Overrides Sub SaveData()
      ' Save data from all associated tab pages
      page1.SaveData()
    End Sub

    ''' <summary>
    ''' Saving first means validation checks the values currently in the controls.
    ''' </summary>
    Public Overrides Sub ValidateData(ByVal messages As ADErrors)
      ' First, save the user's data
      Me.SaveData()
      ' Then, validate it by asking the instance to do the work
      Me.Instance.ValidateData(messages)
    End Sub
  End Class
End Namespace
