' Describes a job wizard by ID, display text and group, tests whether a scheduler session supports
' it, and creates an instance for a given context and job.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

Public Interface JobWizard
    ReadOnly Property WizardID() As String
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property Group() As String
    Function FeatureAvailable(ByVal session As IScheduler) As Boolean
    Function CreateInstance(ByVal context As ClientContext, ByVal job As Global.RenroTia.adTempus.Client.Job) As JobWizardInstance
End Interface
