Option Strict On
Option Explicit On

Partial Public Class runjob
    Protected WithEvents variableList As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents btnRun As Global.System.Web.UI.WebControls.Button
End Class
