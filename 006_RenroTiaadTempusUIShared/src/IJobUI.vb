' Contract for a UI that is initialized with a ClientContext and a Job.
Imports RenroTia.adTempus.Client

Public Interface IJobUI
    Overloads Function Initialize(ByVal context As ClientContext, ByVal job As Job, ByVal showReadOnly As Boolean) As Boolean
End Interface
