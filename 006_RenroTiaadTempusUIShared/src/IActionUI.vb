' Contract for a UI that edits a ResponseAction, with one initializer for each kind of owner: a
' job step of a job, a job group, or a job queue. Each takes the ClientContext and a showReadOnly
' flag and returns a Boolean.
Imports RenroTia.adTempus.Client

Public Interface IActionUI
    Function InitializeForJob(ByVal context As ClientContext, ByVal job As Client.Job, ByVal jobStep As Client.JobStep, _
                              ByVal action As ResponseAction, ByVal showReadOnly As Boolean) As Boolean
    Function InitializeForGroup(ByVal context As ClientContext, ByVal jobGroup As Client.JobGroup, _
                                ByVal action As ResponseAction, ByVal showReadOnly As Boolean) As Boolean
    Function InitializeForQueue(ByVal context As ClientContext, ByVal jobQueue As Client.JobQueue, _
                                ByVal action As ResponseAction, ByVal showReadOnly As Boolean) As Boolean
End Interface
