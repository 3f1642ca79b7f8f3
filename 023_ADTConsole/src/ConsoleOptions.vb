' Holds console clock display flags and history and log limits with their default values.
Option Strict On
Option Explicit On

Public Class ConsoleOptions

    Public showServerClock As Boolean = True
    Public showLocalClock As Boolean = True
    Public historyLimit As Long = 50
    Public logLimit As Long = 200
    Public defaultExecutionOptions As Long = 45

End Class
