Option Strict On
Option Explicit On

Partial Public Class terminatejob
    Protected WithEvents btnTerminate As Global.System.Web.UI.WebControls.Button
End Class
