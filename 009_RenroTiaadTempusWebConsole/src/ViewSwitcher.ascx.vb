' Detects whether the request is in the mobile or desktop view and builds a link to the other
' view. Both view names and the link are exposed through properties with private setters, so only
' Page_Load assigns them.
Imports System.Web
Imports Microsoft.AspNet.FriendlyUrls.Resolvers

Partial Public Class ViewSwitcher
    Inherits System.Web.UI.UserControl
    Private m_CurrentView As String
    Private m_AlternateView As String
    Private m_SwitchUrl As String

    Protected Property CurrentView() As String
        Get
            Return m_CurrentView
        End Get
        Private Set(ByVal value As String)
            m_CurrentView = value
        End Set
    End Property

    Protected Property AlternateView() As String
        Get
            Return m_AlternateView
        End Get
        Private Set(ByVal value As String)
            m_AlternateView = value
        End Set
    End Property

    Protected Property SwitchUrl() As String
        Get
            Return m_SwitchUrl
        End Get
        Private Set(ByVal value As String)
            m_SwitchUrl = value
        End Set
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim isMobile = WebFormsFriendlyUrlResolver.IsMobileView(New HttpContextWrapper(Context))
        CurrentView = If(isMobile, "Mobile", "Desktop")
        AlternateView = If(isMobile, "Desktop", "Mobile")

        ' Uses the friendly-URL switch route, with the opposite view as its view value.
        Dim newSwitchUrl = GetRouteUrl("AspNet.FriendlyUrls.SwitchView", New With {.view = AlternateView})
        ' Adds the current raw URL so the switch can return here. For example, "/Jobs?id=1"
        ' encodes to "%2fJobs%3fid%3d1".
        newSwitchUrl &= "?ReturnUrl=" & HttpUtility.UrlEncode(Request.RawUrl)

        SwitchUrl = newSwitchUrl
    End Sub
End Class
