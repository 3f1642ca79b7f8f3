Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary

Imports Northwoods.Go
Imports Northwoods.Go.Layout

Imports RenroTia.adTempus.Client

''' <summary>
''' Icon kinds for nodes; unknown is the first value, so an unset variable of this type means
''' unknown.
''' </summary>
Friend Enum ImageIndexesEnum
    unknown
    captureFiles
    computerMonitor
    drWatsonMonitor
    eventLogMonitor
    fileMonitor
    job
    killProgram
    notification
    processMonitor
    restart
    runProgram
    schedule
    script
    services
    startupTrigger
    wmi
End Enum

Public Class NodeBase
    Inherits GoIconicNode


    Protected theJob As IJob
    Protected theStep As IJobStep


    Public Sub New(ByVal _job As IJob, ByVal _step As IJobStep)
        ' Nodes cannot be edited, deleted or copied; unlike links, Movable and Relinkable are
        ' not set here.
        Editable = False
        Deletable = False
        Copyable = False

        theJob = _job
        theStep = _step


    End Sub
End Class
