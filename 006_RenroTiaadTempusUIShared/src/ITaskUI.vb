' Contract for a UI that is initialized with a job and one of its job steps.
Imports RenroTia.adTempus.Client

Public Interface ITaskUI
    Overloads Function Initialize(ByVal context As ClientContext, ByVal job As Job, ByVal jobStep As JobStep, ByVal showReadOnly As Boolean) As Boolean
End Interface
