' Enables friendly URLs, so pages can be requested without their extensions.
Imports System.Web.Routing
Imports Microsoft.AspNet.FriendlyUrls

Public Module RouteConfig
    Public Sub RegisterRoutes(routes As RouteCollection)
        routes.EnableFriendlyUrls()
    End Sub
End Module
