' Hosts a web browser that shows PrimaryURL when the panel loads and, on the first navigation
' error, falls back to SecondaryURL.
Option Strict On
Option Explicit On

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI


Public Class BrowserPanel
    Inherits ConsolePanel

    Public PrimaryURL As String = "about:blank"

    Public SecondaryURL As String = "about:blank"
    ''' <summary>
    ''' Set on the first fallback and never cleared, so the secondary page is tried at most once per
    ''' panel.
    ''' </summary>
    Dim tryingSecondary As Boolean = False

    Public Sub New(ByVal connection As ServerConnection, ByVal _primaryURL As String, ByVal _secondaryURL As String)
        MyBase.New(connection)
        InitializeComponent()
        PrimaryURL = _primaryURL
        SecondaryURL = _secondaryURL
    End Sub


    ''' <summary>
    ''' Activation does nothing; the page loads only from the Load event.
    ''' </summary>
    Protected Overrides Sub OnActivate(ByVal firstActivation As Boolean)
    End Sub

    Private Sub BrowserPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadPage()
    End Sub

    Public Sub LoadPage()
        Try
            WebBrowser1.Navigate(PrimaryURL)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub WebBrowser1_NavigateError(ByVal sender As Object, ByVal e As RenroTia.adTempus.UI.WebBrowserNavigateErrorEventArgs) Handles WebBrowser1.NavigateError

        Try
            ' An empty SecondaryURL disables the fallback.
            If SecondaryURL.Length > 0 And Not tryingSecondary Then
                tryingSecondary = True
                WebBrowser1.Navigate(SecondaryURL)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
