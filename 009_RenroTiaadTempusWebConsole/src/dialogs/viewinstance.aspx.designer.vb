Option Strict On
Option Explicit On

Partial Public Class viewinstance
    Protected WithEvents stepList As Global.RenroTia.adTempus.WebConsole.InstanceStepList
    Protected WithEvents fileList As Global.RenroTia.adTempus.WebConsole.CapturedFileList
End Class
