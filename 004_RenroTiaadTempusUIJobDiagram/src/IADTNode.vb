''' <summary>
''' Diagram node contract giving its incoming and outgoing ports, full description, and the job,
''' step and object it represents.
''' </summary>
Public Interface IADTNode

    ReadOnly Property GetInPort() As Northwoods.Go.IGoPort

    ReadOnly Property GetOutPort() As Northwoods.Go.IGoPort

ReadOnly Property GetFullDescription() As String

    Function GetJob() As RenroTia.adTempus.Client.IJob

    Function GetStep() As RenroTia.adTempus.Client.IJobStep

    Function GetObject() As RenroTia.adTempus.Client.IADTObject

End Interface
