Option Strict On
Option Explicit On

Partial Public Class viewstep
    Protected WithEvents fileList As Global.RenroTia.adTempus.WebConsole.CapturedFileList
End Class
