''' <summary>
''' Contract for a UI that is initialized with a job and a trigger.
''' </summary>
Public Interface ITriggerUI
    Overloads Function Initialize(ByVal context As ClientContext, ByVal job As Client.Job, ByVal trigger As Client.Trigger, ByVal showReadOnly As Boolean) As Boolean
End Interface
