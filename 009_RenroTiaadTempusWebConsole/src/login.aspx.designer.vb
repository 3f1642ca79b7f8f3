Option Strict On
Option Explicit On

Partial Public Class login
    Protected WithEvents serverNameBox As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents userNameBox As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents passwordBox As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnLogin As Global.System.Web.UI.WebControls.Button
End Class
