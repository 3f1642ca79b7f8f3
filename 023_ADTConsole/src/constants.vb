' Holds the shared main console form, the default refresh interval and fixed list column widths.
Option Strict On
Option Explicit On

Module Constants

#Region "Constants"

    ''' <summary>
    ''' Set by Main before the message loop starts.
    ''' </summary>
    Friend TheConsole As dlgConsole

    Public Const DEFAULT_REFRESH_INTERVAL As Integer = 15

    Public Class ColumnWidths
        Public Const Timestamp As Integer = 132
        Public Const Status As Integer = 75
        Public Const JobName As Integer = 200
        Public Const StepNumber As Integer = 55
        Public Const InstanceID As Integer = 55
        Public Const Severity As Integer = 60
        Public Const EventID As Integer = 60
        Public Const AgentName As Integer = 100
    End Class

#End Region


End Module
