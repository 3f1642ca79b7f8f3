''' <summary>
''' The console's built-in wizard for a job that runs one program: name and account, program,
''' schedule, notification of failure, finish.
''' </summary>
Public Class BasicJobWizard
    Implements JobWizard

    Public ReadOnly Property WizardID() As String Implements JobWizard.WizardID
        Get
            Return "RenroTia.adTempus.Wizards.BasicJob"
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements JobWizard.Name
        Get
            Return "Basic Job"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements JobWizard.Description
        Get
            Return "Creates a job that runs a program on a schedule, and notifies a recipient if the job fails."
        End Get
    End Property

    Public ReadOnly Property Group() As String Implements JobWizard.Group
        Get
            Return "General"
        End Get
    End Property

    ''' <summary>The wizard uses only the scheduler's own features.</summary>
    Public Function FeatureAvailable(ByVal session As IScheduler) As Boolean Implements JobWizard.FeatureAvailable
        Return True
    End Function

    Public Function CreateInstance(ByVal context As UIShared.ClientContext, ByVal job As Job) As JobWizardInstance Implements JobWizard.CreateInstance
        Return New JobWizardInstance(New WizardPages.NameAndCredentials(context, job), New WizardPages.TargetProgram(context, job), _
            New WizardPages.ScheduleType(context, job), New WizardPages.Notification(context, job), New WizardPages.Finish(context, job))
    End Function
End Class
