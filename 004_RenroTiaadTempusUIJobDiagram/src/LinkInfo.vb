' Plain record of a job link before it is drawn: job and step OIDs and a port for each end, event
' and action text, kind, event, action OID, and the job, step and object behind it.
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary

Imports Northwoods.Go
Imports Northwoods.Go.Layout

Imports RenroTia.adTempus.Client

Public enum LinkInfoType
    jobcondition
    jobaction
End Enum

Public Class LinkInfo
    ''' <summary>
    ''' String fields start empty rather than Nothing.
    ''' </summary>
    Public leftJobOID As String = ""
    Public leftStepOID As String = ""
    Public leftPort As IGoPort
    Public rightJobOID As String = ""
    Public rightStepOID As String = ""
    Public rightPort As IGoPort
    Public eventDescription As String = ""
    Public actionDescription As String = ""
    Public type As LinkInfoType
    Public theEvent As JobEventEnum
    Public actionOID As String = ""
    Public theJob As IJob
    Public theStep As IJobStep
    Public theObject As IADTObject
End Class
