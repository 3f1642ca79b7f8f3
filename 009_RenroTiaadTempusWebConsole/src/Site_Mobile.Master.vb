' Mobile master page with no server-side logic; its Load handler is empty.
Public Partial Class Site_Mobile
    Inherits System.Web.UI.MasterPage
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
