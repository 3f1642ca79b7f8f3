' Contract for a UI that edits a job step's Condition; Initialize returns a Boolean.
Imports RenroTia.adTempus.Client

Public Interface IConditionUI
    Overloads Function Initialize(ByVal context As ClientContext, ByVal job As Job, ByVal jobStep As JobStep, _
                                  ByVal condition As Condition, ByVal showReadOnly As Boolean) As Boolean
End Interface
