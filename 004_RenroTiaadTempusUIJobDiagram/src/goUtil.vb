' Supplies the diagram nodes with read-only text labels and picks each scheduler object's icon
' from its class ID. Any class without its own case falls to the unknown icon, so a new class
' shows a generic picture rather than failing.
Imports Northwoods.Go
Imports RenroTia.adTempus.Client

''' <summary>
''' Helpers for the diagram's nodes: their labels and their icons.
''' </summary>
Public Class goUtil

    ''' <summary>
    ''' Editing is turned off so the user cannot change a node's label in place on the diagram.
    ''' </summary>
    Public Shared Function MakeText(ByVal s As String) As GoText
        Dim t As New GoText()
        t.Text = s
        t.Editable = False
        Return t
    End Function

    ''' <summary>
    ''' The icon of an object's class in the diagram's image list; unknown for other classes and Nothing.
    ''' </summary>
    Friend Shared Function ImageIndexFor(ByVal obj As IADTObject) As ImageIndexesEnum
        ' The Nothing test comes first because reading CID from Nothing would throw.
        If obj Is Nothing Then Return ImageIndexesEnum.unknown
        Select Case obj.CID
            Case ClassIDEnum.FileCaptureAction
                Return ImageIndexesEnum.captureFiles
            Case ClassIDEnum.ComputerMonitor
                Return ImageIndexesEnum.computerMonitor
            Case ClassIDEnum.EventLogMonitor
                Return ImageIndexesEnum.eventLogMonitor
            ' Related classes share one icon: a file trigger and a file condition both get
            ' fileMonitor.
            Case ClassIDEnum.FileTrigger, ClassIDEnum.FileCondition
                Return ImageIndexesEnum.fileMonitor
            Case ClassIDEnum.JobCondition, ClassIDEnum.JobControlAction
                Return ImageIndexesEnum.job
            Case ClassIDEnum.ProcessTerminateTask
                Return ImageIndexesEnum.killProgram
            Case ClassIDEnum.NotificationTask, ClassIDEnum.NotificationAction
                Return ImageIndexesEnum.notification
            Case ClassIDEnum.ProcessTrigger, ClassIDEnum.ProcessCondition
                Return ImageIndexesEnum.processMonitor
            Case ClassIDEnum.RestartTask
                Return ImageIndexesEnum.restart
            Case ClassIDEnum.ProgramExecutionTask
                Return ImageIndexesEnum.runProgram
            Case ClassIDEnum.ScheduleTrigger
                Return ImageIndexesEnum.schedule
            Case ClassIDEnum.ScriptExecutionTask, ClassIDEnum.ScriptCondition, ClassIDEnum.ScriptAction
                Return ImageIndexesEnum.script
            Case ClassIDEnum.ServiceControlTask
                Return ImageIndexesEnum.services
            Case ClassIDEnum.StartupTrigger
                Return ImageIndexesEnum.startupTrigger
            Case ClassIDEnum.WMITrigger
                Return ImageIndexesEnum.wmi
            ' Class IDs with no case of their own, such as those not shown above, get the generic
            ' icon.
            Case Else
                Return ImageIndexesEnum.unknown
        End Select
    End Function
End Class
