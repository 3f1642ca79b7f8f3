' Stand-in for the client side of the scheduler's add-in SDK (RenroTia.adTempus.AddinSupport.Client, not in
' the repo): what the console hands a custom task's editing pages, and the bases of those pages.
Imports System.Windows.Forms

Namespace Client

    ''' <summary>The connection, job and step that a custom task's pages edit.</summary>
    Public Class AddinClientContext
        Public ReadOnly Host As UIShared.ClientContext
        Public ReadOnly JobStep As Global.RenroTia.adTempus.Client.IJobStep
        Public ReadOnly Job As Global.RenroTia.adTempus.Client.IJob
        Public ReadOnly ReferencedObjects As Global.RenroTia.adTempus.Client.ADTObjects

        Public Sub New(ByVal host As UIShared.ClientContext, ByVal jobStep As Global.RenroTia.adTempus.Client.IJobStep, ByVal job As Global.RenroTia.adTempus.Client.IJob, ByVal referencedObjects As Global.RenroTia.adTempus.Client.ADTObjects)
            Me.Host = host
            Me.JobStep = jobStep
            Me.Job = job
            Me.ReferencedObjects = referencedObjects
        End Sub

        Public ReadOnly Property Scheduler() As Global.RenroTia.adTempus.Client.Scheduler
            Get
                Return Host.Scheduler
            End Get
        End Property
    End Class

    ''' <summary>A custom task's editor: the pages the step dialog shows after General, and their save.</summary>
    Public MustInherit Class CustomTaskUserInterface
        Public ReadOnly TabPages As New List(Of CustomTaskTabPage)

        ''' <summary>Adds each problem with the pages' values to messages.</summary>
        Public MustOverride Sub ValidateData(ByVal messages As Global.RenroTia.adTempus.Client.ADErrors)
        ''' <summary>Writes the pages' values into the task instance.</summary>
        Public MustOverride Sub SaveData()
    End Class

    ''' <summary>One page of a custom task's editor.</summary>
    Public Class CustomTaskTabPage
        Inherits UserControl

        Public HelpKeyword As String = ""

        ''' <summary>Shows the page's own help; False lets the step dialog show help by keyword.</summary>
        Public Overridable Function ShowHelp() As Boolean
            Return False
        End Function
    End Class

End Namespace
