''' <summary>
''' Diagram link contract: full description, label visibility, and the job, step and object behind
''' it.
''' </summary>
Public Interface IADTLink
	Function GetFullDescription() As String
	Sub ShowLabel(ByVal bShow As Boolean)
	Function GetJob() As RenroTia.adTempus.Client.IJob
	Function GetStep() As RenroTia.adTempus.Client.IJobStep
	Function GetObject() As RenroTia.adTempus.Client.IADTObject
End Interface
