' Builds the client-side editor for a web-request task. It holds the client context and the
' Instance being edited, and hosts one tab page. SaveData and ValidateData both call
' page1.SaveData first, so they work on the page's current values. SaveData also rebuilds the
' referenced-object list so the selected credential profile travels with the task.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.AddinSupport

Public Class UserInterface
    Inherits RenroTia.adTempus.AddinSupport.Client.CustomTaskUserInterface

    Private myContext As AddinSupport.Client.AddinClientContext
    Private myInstance As Instance
    Private page1 As UserInterfacePage1

    Friend ReadOnly Property Context() As AddinSupport.Client.AddinClientContext
        Get
            Return Me.myContext
        End Get
    End Property

    Friend ReadOnly Property Instance() As Instance
        Get
            Return Me.myInstance
        End Get
    End Property

    Public Sub New(ByVal context As AddinSupport.Client.AddinClientContext, _
                   ByVal instance As Instance)

        Me.myContext = context
        Me.myInstance = instance

        ' The page receives this object, giving it access to Context and Instance through the
        ' Friend properties.
        Me.page1 = New UserInterfacePage1(Me)

        MyBase.TabPages.Add(Me.page1)
    End Sub

    Public Overrides Sub SaveData()

        Me.page1.SaveData()

        ' Clears the list before adding, so the list holds at most one profile and never keeps a
        ' stale one. The Executor looks up this profile by CredentialOID.
        Me.myContext.ReferencedObjects.RemoveAll()

        ' A profile is referenced only when the credentials option is checked and a profile is
        ' actually selected.
        If Me.page1.rbUseCredentials.Checked AndAlso Me.page1.CredentialProfileSelector1.SelectedItem() IsNot Nothing Then
            Me.myContext.ReferencedObjects.Add(CType(Me.page1.CredentialProfileSelector1.SelectedItem(), IADTIndependentObject))
        End If
    End Sub

    Public Overrides Sub ValidateData(ByVal messages As ADErrors)
        ' Saves the page first so that Instance.ValidateData checks what the user entered, not the
        ' earlier settings.
        Me.page1.SaveData()

        Me.Instance.ValidateData(messages)
    End Sub
End Class
