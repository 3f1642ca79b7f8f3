' Stand-in for the scheduler service's client library: the other classes that CreateObject makes (triggers,
' schedules, conditions, responses and their actions, scripts, credentials, notification), with the
' dependent objects that they hold. A schedule trigger tells whether a date and time fall in its schedules.

Public Interface ITrigger
    Inherits IADTObject
    Property Name As String
    Property Description As String
    Property Enabled As Boolean
End Interface

Public Class Trigger
    Inherits ADTObject
    Implements ITrigger

    Public Property Name As String Implements ITrigger.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property Description As String Implements ITrigger.Description
        Get
            Return GetValue("Description", "")
        End Get
        Set(value As String)
            SetValue("Description", value)
        End Set
    End Property

    Public Property Enabled As Boolean Implements ITrigger.Enabled
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    ''' <summary>The trigger's name, or else its kind in words ("Event Log Monitor").</summary>
    Public Overrides Function GetDescription() As String
        Return If(Name <> "", Name, KindInWords)
    End Function
End Class

Public Interface IScheduleTrigger
    Inherits ITrigger
    ReadOnly Property Schedules As ISchedules
    Property Holidays As DateSchedule
    Property HolidayTreatment As HolidayTreatmentEnum
    Property TimeZoneRule As TimeZoneRuleEnum
    Property TimeZoneID As String
    Property TimeZoneOffset As Integer
    Property ClockChangeBehavior As Integer
    Function SatisfiesCriteria(d As Date, dimension As ScheduleDimensionEnum) As Boolean
End Interface

Public Class ScheduleTrigger
    Inherits Trigger
    Implements IScheduleTrigger

    Public ReadOnly Property Schedules As ISchedules Implements IScheduleTrigger.Schedules
        Get
            Return GetChildren(Of Schedules)("Schedules")
        End Get
    End Property

    Public Property Holidays As DateSchedule Implements IScheduleTrigger.Holidays
        Get
            Return CType(GetLinked("Holidays"), DateSchedule)
        End Get
        Set(value As DateSchedule)
            SetLinked("Holidays", value)
        End Set
    End Property

    Public Property HolidayTreatment As HolidayTreatmentEnum Implements IScheduleTrigger.HolidayTreatment
        Get
            Return GetValue("HolidayTreatment", CType(0, HolidayTreatmentEnum))
        End Get
        Set(value As HolidayTreatmentEnum)
            SetValue("HolidayTreatment", value)
        End Set
    End Property

    Public Property TimeZoneRule As TimeZoneRuleEnum Implements IScheduleTrigger.TimeZoneRule
        Get
            Return GetValue("TimeZoneRule", CType(0, TimeZoneRuleEnum))
        End Get
        Set(value As TimeZoneRuleEnum)
            SetValue("TimeZoneRule", value)
        End Set
    End Property

    Public Property TimeZoneID As String Implements IScheduleTrigger.TimeZoneID
        Get
            Return GetValue("TimeZoneID", "")
        End Get
        Set(value As String)
            SetValue("TimeZoneID", value)
        End Set
    End Property

    Public Property TimeZoneOffset As Integer Implements IScheduleTrigger.TimeZoneOffset
        Get
            Return GetValue("TimeZoneOffset", 0)
        End Get
        Set(value As Integer)
            SetValue("TimeZoneOffset", value)
        End Set
    End Property

    Public Property ClockChangeBehavior As Integer Implements IScheduleTrigger.ClockChangeBehavior
        Get
            Return GetValue("ClockChangeBehavior", 0)
        End Get
        Set(value As Integer)
            SetValue("ClockChangeBehavior", value)
        End Set
    End Property

    Public Function SatisfiesCriteria(d As Date, dimension As ScheduleDimensionEnum) As Boolean Implements IScheduleTrigger.SatisfiesCriteria
        If dimension = ScheduleDimensionEnum.Date AndAlso Holidays IsNot Nothing AndAlso Holidays.Includes(d) Then Return False
        For Each item As Schedule In Schedules
            If dimension = ScheduleDimensionEnum.Time Then
                If item.TimeCriterion IsNot Nothing AndAlso item.TimeCriterion.Includes(d) Then Return True
            ElseIf item.DateSchedule Is Nothing OrElse item.DateSchedule.Includes(d) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Overrides Function GetDescription() As String
        Return If(Name <> "", Name, "Schedule " & String.Join("; ", Schedules.Cast(Of Schedule)().Select(Function(item) item.GetDescription())))
    End Function

    ''' <summary>Whether one of the schedules names the time of day, on a date its date schedule selects and
    ''' the holiday set does not.</summary>
    Friend Function FallsDue(moment As Date) As Boolean
        If Holidays IsNot Nothing AndAlso Holidays.Includes(moment) Then Return False
        Return Schedules.Cast(Of Schedule)().Any(Function(item) item.TimeCriterion IsNot Nothing AndAlso item.TimeCriterion.Includes(moment) AndAlso
            (item.DateSchedule Is Nothing OrElse item.DateSchedule.Includes(moment)))
    End Function
End Class

Public Interface IFileTrigger
    Inherits ITrigger
    Property TriggerOptions As Integer
    Property MinimumInterval As Integer
    Property SelectionScript As Script
    ReadOnly Property Files As ADTObjects
End Interface

Public Class FileTrigger
    Inherits Trigger
    Implements IFileTrigger

    Public Property TriggerOptions As Integer Implements IFileTrigger.TriggerOptions
        Get
            Return GetValue("TriggerOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("TriggerOptions", value)
        End Set
    End Property

    Public Property MinimumInterval As Integer Implements IFileTrigger.MinimumInterval
        Get
            Return GetValue("MinimumInterval", 0)
        End Get
        Set(value As Integer)
            SetValue("MinimumInterval", value)
        End Set
    End Property

    Public Property SelectionScript As Script Implements IFileTrigger.SelectionScript
        Get
            Return CType(GetLinked("SelectionScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("SelectionScript", value)
        End Set
    End Property

    Public ReadOnly Property Files As ADTObjects Implements IFileTrigger.Files
        Get
            Return GetChildren(Of ADTObjects)("Files")
        End Get
    End Property
End Class

Public Interface IProcessTrigger
    Inherits ITrigger
    Property TriggerOptions As Integer
    Property MemoryThreshold As Integer
    Property MinimumInterval As Integer
    Property SelectionScript As Script
    ReadOnly Property Processes As NameList
End Interface

Public Class ProcessTrigger
    Inherits Trigger
    Implements IProcessTrigger

    Public Property TriggerOptions As Integer Implements IProcessTrigger.TriggerOptions
        Get
            Return GetValue("TriggerOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("TriggerOptions", value)
        End Set
    End Property

    Public Property MemoryThreshold As Integer Implements IProcessTrigger.MemoryThreshold
        Get
            Return GetValue("MemoryThreshold", 0)
        End Get
        Set(value As Integer)
            SetValue("MemoryThreshold", value)
        End Set
    End Property

    Public Property MinimumInterval As Integer Implements IProcessTrigger.MinimumInterval
        Get
            Return GetValue("MinimumInterval", 0)
        End Get
        Set(value As Integer)
            SetValue("MinimumInterval", value)
        End Set
    End Property

    Public Property SelectionScript As Script Implements IProcessTrigger.SelectionScript
        Get
            Return CType(GetLinked("SelectionScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("SelectionScript", value)
        End Set
    End Property

    Public ReadOnly Property Processes As NameList Implements IProcessTrigger.Processes
        Get
            Return New NameList(Me, "Processes")
        End Get
    End Property
End Class

Public Interface IComputerMonitor
    Inherits ITrigger
    Property Credentials As CredentialProfile
    Property Target As String
    Property TestInterval As Integer
    Property WaitTimeout As Integer
    Property GracePeriod As Integer
    Property MinimumInterval As Integer
    Property MatchText As String
    Property MatchOptions As Integer
    Property MonitorType As ComputerMonitorTypeEnum
    Property SelectionScript As Script
    Property TriggerOptions As Integer
End Interface

Public Class ComputerMonitor
    Inherits Trigger
    Implements IComputerMonitor

    Public Property Credentials As CredentialProfile Implements IComputerMonitor.Credentials
        Get
            Return CType(GetLinked("Credentials"), CredentialProfile)
        End Get
        Set(value As CredentialProfile)
            SetLinked("Credentials", value)
        End Set
    End Property

    Public Property Target As String Implements IComputerMonitor.Target
        Get
            Return GetValue("Target", "")
        End Get
        Set(value As String)
            SetValue("Target", value)
        End Set
    End Property

    Public Property TestInterval As Integer Implements IComputerMonitor.TestInterval
        Get
            Return GetValue("TestInterval", 0)
        End Get
        Set(value As Integer)
            SetValue("TestInterval", value)
        End Set
    End Property

    Public Property WaitTimeout As Integer Implements IComputerMonitor.WaitTimeout
        Get
            Return GetValue("WaitTimeout", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitTimeout", value)
        End Set
    End Property

    Public Property GracePeriod As Integer Implements IComputerMonitor.GracePeriod
        Get
            Return GetValue("GracePeriod", 0)
        End Get
        Set(value As Integer)
            SetValue("GracePeriod", value)
        End Set
    End Property

    Public Property MinimumInterval As Integer Implements IComputerMonitor.MinimumInterval
        Get
            Return GetValue("MinimumInterval", 0)
        End Get
        Set(value As Integer)
            SetValue("MinimumInterval", value)
        End Set
    End Property

    Public Property MatchText As String Implements IComputerMonitor.MatchText
        Get
            Return GetValue("MatchText", "")
        End Get
        Set(value As String)
            SetValue("MatchText", value)
        End Set
    End Property

    Public Property MatchOptions As Integer Implements IComputerMonitor.MatchOptions
        Get
            Return GetValue("MatchOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("MatchOptions", value)
        End Set
    End Property

    Public Property MonitorType As ComputerMonitorTypeEnum Implements IComputerMonitor.MonitorType
        Get
            Return GetValue("MonitorType", CType(0, ComputerMonitorTypeEnum))
        End Get
        Set(value As ComputerMonitorTypeEnum)
            SetValue("MonitorType", value)
        End Set
    End Property

    Public Property SelectionScript As Script Implements IComputerMonitor.SelectionScript
        Get
            Return CType(GetLinked("SelectionScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("SelectionScript", value)
        End Set
    End Property

    Public Property TriggerOptions As Integer Implements IComputerMonitor.TriggerOptions
        Get
            Return GetValue("TriggerOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("TriggerOptions", value)
        End Set
    End Property
End Class

Public Interface IStartupTrigger
    Inherits ITrigger
    Property Delay As Integer
End Interface

Public Class StartupTrigger
    Inherits Trigger
    Implements IStartupTrigger

    Public Property Delay As Integer Implements IStartupTrigger.Delay
        Get
            Return GetValue("Delay", 0)
        End Get
        Set(value As Integer)
            SetValue("Delay", value)
        End Set
    End Property
End Class

Public Interface IEventLogMonitor
    Inherits ITrigger
    Property LogName As String
    ReadOnly Property Sources As NameList
    Property TriggerOptions As Integer
    Property Category As Integer
    Property MinimumInterval As Integer
    Property SelectionScript As Script
    Property MessageMatches As String
    Property EventTypes As Integer
    Property IncludeEvents As String
    Property ExcludeEvents As String
End Interface

Public Class EventLogMonitor
    Inherits Trigger
    Implements IEventLogMonitor

    Public Property LogName As String Implements IEventLogMonitor.LogName
        Get
            Return GetValue("LogName", "")
        End Get
        Set(value As String)
            SetValue("LogName", value)
        End Set
    End Property

    Public ReadOnly Property Sources As NameList Implements IEventLogMonitor.Sources
        Get
            Return New NameList(Me, "Sources")
        End Get
    End Property

    Public Property TriggerOptions As Integer Implements IEventLogMonitor.TriggerOptions
        Get
            Return GetValue("TriggerOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("TriggerOptions", value)
        End Set
    End Property

    Public Property Category As Integer Implements IEventLogMonitor.Category
        Get
            Return GetValue("Category", 0)
        End Get
        Set(value As Integer)
            SetValue("Category", value)
        End Set
    End Property

    Public Property MinimumInterval As Integer Implements IEventLogMonitor.MinimumInterval
        Get
            Return GetValue("MinimumInterval", 0)
        End Get
        Set(value As Integer)
            SetValue("MinimumInterval", value)
        End Set
    End Property

    Public Property SelectionScript As Script Implements IEventLogMonitor.SelectionScript
        Get
            Return CType(GetLinked("SelectionScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("SelectionScript", value)
        End Set
    End Property

    Public Property MessageMatches As String Implements IEventLogMonitor.MessageMatches
        Get
            Return GetValue("MessageMatches", "")
        End Get
        Set(value As String)
            SetValue("MessageMatches", value)
        End Set
    End Property

    Public Property EventTypes As Integer Implements IEventLogMonitor.EventTypes
        Get
            Return GetValue("EventTypes", 0)
        End Get
        Set(value As Integer)
            SetValue("EventTypes", value)
        End Set
    End Property

    Public Property IncludeEvents As String Implements IEventLogMonitor.IncludeEvents
        Get
            Return GetValue("IncludeEvents", "")
        End Get
        Set(value As String)
            SetValue("IncludeEvents", value)
        End Set
    End Property

    Public Property ExcludeEvents As String Implements IEventLogMonitor.ExcludeEvents
        Get
            Return GetValue("ExcludeEvents", "")
        End Get
        Set(value As String)
            SetValue("ExcludeEvents", value)
        End Set
    End Property
End Class

Public Interface IWMITrigger
    Inherits ITrigger
    Property Query As String
    Property [Namespace] As String
    Property MinimumInterval As Integer
    Property SelectionScript As Script
End Interface

Public Class WMITrigger
    Inherits Trigger
    Implements IWMITrigger

    Public Property Query As String Implements IWMITrigger.Query
        Get
            Return GetValue("Query", "")
        End Get
        Set(value As String)
            SetValue("Query", value)
        End Set
    End Property

    Public Property [Namespace] As String Implements IWMITrigger.[Namespace]
        Get
            Return GetValue("Namespace", "")
        End Get
        Set(value As String)
            SetValue("Namespace", value)
        End Set
    End Property

    Public Property MinimumInterval As Integer Implements IWMITrigger.MinimumInterval
        Get
            Return GetValue("MinimumInterval", 0)
        End Get
        Set(value As Integer)
            SetValue("MinimumInterval", value)
        End Set
    End Property

    Public Property SelectionScript As Script Implements IWMITrigger.SelectionScript
        Get
            Return CType(GetLinked("SelectionScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("SelectionScript", value)
        End Set
    End Property
End Class

Public Interface ISchedule
    Inherits IADTObject
    Property DateSchedule As DateSchedule
    Property TimeCriterion As SpecifyTimeCriterion
End Interface

Public Class Schedule
    Inherits ADTObject
    Implements ISchedule

    Public Property DateSchedule As DateSchedule Implements ISchedule.DateSchedule
        Get
            Return CType(GetLinked("DateSchedule"), DateSchedule)
        End Get
        Set(value As DateSchedule)
            SetLinked("DateSchedule", value)
        End Set
    End Property

    Public Property TimeCriterion As SpecifyTimeCriterion Implements ISchedule.TimeCriterion
        Get
            Return CType(GetLinked("TimeCriterion"), SpecifyTimeCriterion)
        End Get
        Set(value As SpecifyTimeCriterion)
            SetLinked("TimeCriterion", value)
        End Set
    End Property

    ''' <summary>Its times of day and the shared schedule of its days, if it has one ("at 06:30 on Weekdays").</summary>
    Public Overrides Function GetDescription() As String
        Dim times As String = If(TimeCriterion Is Nothing, "", String.Join(", ", TimeCriterion.Times.Select(Function(t) t.Substring(0, 5))))
        Return "at " & times & If(DateSchedule IsNot Nothing AndAlso DateSchedule.Shared, " on " & DateSchedule.Name, "")
    End Function
End Class

Public Interface IDateSchedule
    Inherits IADTIndependentObject
    Property Name As String
    Property [Shared] As Boolean
    Property UseAsHolidaySet As Boolean
    Property StartDateTime As Date
    Property EndDateTime As Date
    Property DateCriterion As IADTObject
End Interface

Public Class DateSchedule
    Inherits ADTObject
    Implements IDateSchedule

    Public Property Name As String Implements IDateSchedule.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property [Shared] As Boolean Implements IDateSchedule.[Shared]
        Get
            Return GetValue("Shared", False)
        End Get
        Set(value As Boolean)
            SetValue("Shared", value)
        End Set
    End Property

    Public Property UseAsHolidaySet As Boolean Implements IDateSchedule.UseAsHolidaySet
        Get
            Return GetValue("UseAsHolidaySet", False)
        End Get
        Set(value As Boolean)
            SetValue("UseAsHolidaySet", value)
        End Set
    End Property

    Public Property StartDateTime As Date Implements IDateSchedule.StartDateTime
        Get
            Return GetValue("StartDateTime", Date.Today)
        End Get
        Set(value As Date)
            SetValue("StartDateTime", value)
        End Set
    End Property

    Public Property EndDateTime As Date Implements IDateSchedule.EndDateTime
        Get
            Return GetValue("EndDateTime", Date.MaxValue)
        End Get
        Set(value As Date)
            SetValue("EndDateTime", value)
        End Set
    End Property

    Public Property DateCriterion As IADTObject Implements IDateSchedule.DateCriterion
        Get
            Return CType(GetLinked("DateCriterion"), IADTObject)
        End Get
        Set(value As IADTObject)
            SetLinked("DateCriterion", value)
        End Set
    End Property

    Friend Overrides ReadOnly Property IsShared As Boolean
        Get
            Return [Shared] OrElse UseAsHolidaySet
        End Get
    End Property

    ''' <summary>Whether the date is in the schedule's range and its criterion.</summary>
    Friend Function Includes(d As Date) As Boolean
        If d.Date < StartDateTime.Date OrElse d.Date > EndDateTime.Date Then Return False
        Dim criterion As ADTObject = CType(DateCriterion, ADTObject)
        Return criterion Is Nothing OrElse criterion.IncludesDate(d, Me)
    End Function
End Class

Public Class SpecifyTimeCriterion
    Inherits ADTObject

    Public Sub Add(t As Date)
        SetValue("Times", String.Join(",", Times.Concat({t.ToString("HH:mm:ss")}).Distinct()))
    End Sub

    ''' <summary>The times of day, "HH:mm:ss".</summary>
    Public ReadOnly Property Times As String()
        Get
            Return GetValue("Times", "").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property

    Friend Function Includes(d As Date) As Boolean
        Return Times.Contains(d.ToString("HH:mm:ss"))
    End Function
End Class

Public Class SpecifyDaysCriterion
    Inherits ADTObject

    Public ReadOnly Property Days As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Days")
        End Get
    End Property

    Friend Overrides Function IncludesDate(d As Date, schedule As DateSchedule) As Boolean
        Return Days.Cast(Of DaySpecification)().Any(Function(day) day.IncludesDate(d, schedule))
    End Function
End Class

Public Class DayIntervalCriterion
    Inherits ADTObject

    Public Property Interval As Integer
        Get
            Return GetValue("Interval", 1)
        End Get
        Set(value As Integer)
            SetValue("Interval", value)
        End Set
    End Property

    ''' <summary>Every Interval days from the schedule's start.</summary>
    Friend Overrides Function IncludesDate(d As Date, schedule As DateSchedule) As Boolean
        Return (d.Date - schedule.StartDateTime.Date).Days Mod Math.Max(Interval, 1) = 0
    End Function
End Class

Public Class DaySpecification
    Inherits ADTObject

    Public Property MonthMask As Integer
        Get
            Return GetValue("MonthMask", &H1FFE)
        End Get
        Set(value As Integer)
            SetValue("MonthMask", value)
        End Set
    End Property

    Public Property SpecificationType As DaySpecificationTypeEnum
        Get
            Return GetValue("SpecificationType", CType(0, DaySpecificationTypeEnum))
        End Get
        Set(value As DaySpecificationTypeEnum)
            SetValue("SpecificationType", value)
        End Set
    End Property

    ''' <summary>Monday to Sunday are bits 1 to 7 of WeekdayMask; adSchedWeekDays stands for Monday to Friday.</summary>
    Public Property Weekdays(day As WeekdayEnum) As Boolean
        Get
            If day = WeekdayEnum.adSchedWeekDays Then Return (GetValue("WeekdayMask", 0) And &H3E) = &H3E
            Return (GetValue("WeekdayMask", 0) And (1 << day)) <> 0
        End Get
        Set(value As Boolean)
            SetValue("WeekdayMask", SetBits(GetValue("WeekdayMask", 0), If(day = WeekdayEnum.adSchedWeekDays, &H3E, 1 << day), value))
        End Set
    End Property

    ''' <summary>January to December are bits 1 to 12 of MonthMask.</summary>
    Public Property Months(month As Integer) As Boolean
        Get
            Return (MonthMask And (1 << month)) <> 0
        End Get
        Set(value As Boolean)
            MonthMask = SetBits(MonthMask, 1 << month, value)
        End Set
    End Property

    ''' <summary>The days of the month are bits 1 to 31 of DayMask.</summary>
    Public Property Days(day As Integer) As Boolean
        Get
            Return (GetValue("DayMask", 0L) And (1L << day)) <> 0
        End Get
        Set(value As Boolean)
            SetValue("DayMask", SetBits(GetValue("DayMask", 0L), 1L << day, value))
        End Set
    End Property

    Public Property Occurrence As OccurrenceTypeEnum
        Get
            Return GetValue("Occurrence", CType(0, OccurrenceTypeEnum))
        End Get
        Set(value As OccurrenceTypeEnum)
            SetValue("Occurrence", value)
        End Set
    End Property

    Private Shared Function SetBits(mask As Long, bits As Long, value As Boolean) As Long
        Return If(value, mask Or bits, mask And Not bits)
    End Function

    Friend Overrides Function IncludesDate(d As Date, schedule As DateSchedule) As Boolean
        If Not Months(d.Month) Then Return False
        Dim weekday As Integer = If(d.DayOfWeek = DayOfWeek.Sunday, 7, CInt(d.DayOfWeek))
        Select Case SpecificationType
            Case DaySpecificationTypeEnum.adSchedSpecifyIndividualDays
                Return Days(d.Day)
            Case DaySpecificationTypeEnum.adSchedSpecifyDayOfWeek
                Return Weekdays(CType(weekday, WeekdayEnum))
            Case Else
                If Not Weekdays(CType(weekday, WeekdayEnum)) Then Return False
                If Occurrence = OccurrenceTypeEnum.adSchedLastOccurrence Then Return d.AddDays(7).Month <> d.Month
                Return (d.Day - 1) \ 7 = Occurrence
        End Select
    End Function
End Class

Public Interface ICondition
    Inherits IADTObject
End Interface

Public Class Condition
    Inherits ADTObject
    Implements ICondition
End Class

Public Interface IJobCondition
    Inherits ICondition
    Property ConditionType As JobConditionTypeEnum
    Property TargetInstance As JobConditionInstanceEnum
    Property WaitLimit As Integer
    Property options As Integer
    Property targetComputer As String
    Property TargetJobOID As String
End Interface

Public Class JobCondition
    Inherits Condition
    Implements IJobCondition

    Public Property ConditionType As JobConditionTypeEnum Implements IJobCondition.ConditionType
        Get
            Return GetValue("ConditionType", JobConditionTypeEnum.JobConditionJobMustBeRunning)
        End Get
        Set(value As JobConditionTypeEnum)
            SetValue("ConditionType", value)
        End Set
    End Property

    Public Property TargetInstance As JobConditionInstanceEnum Implements IJobCondition.TargetInstance
        Get
            Return GetValue("TargetInstance", CType(0, JobConditionInstanceEnum))
        End Get
        Set(value As JobConditionInstanceEnum)
            SetValue("TargetInstance", value)
        End Set
    End Property

    Public Property WaitLimit As Integer Implements IJobCondition.WaitLimit
        Get
            Return GetValue("WaitLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitLimit", value)
        End Set
    End Property

    Public Property options As Integer Implements IJobCondition.options
        Get
            Return GetValue("options", 0)
        End Get
        Set(value As Integer)
            SetValue("options", value)
        End Set
    End Property

    Public Property targetComputer As String Implements IJobCondition.targetComputer
        Get
            Return GetValue("targetComputer", "")
        End Get
        Set(value As String)
            SetValue("targetComputer", value)
        End Set
    End Property

    Public Property TargetJobOID As String Implements IJobCondition.TargetJobOID
        Get
            Return GetValue("TargetJobOID", "")
        End Get
        Set(value As String)
            SetValue("TargetJobOID", value)
        End Set
    End Property

    Public Overrides Function GetDescription() As String
        Dim state As String() = {"is running", "is not running", "has succeeded", "has failed", "has completed"}
        Return "Job " & JobDescription(TargetJobOID) & " " & state(ConditionType - 1)
    End Function
End Class

Public Interface IFileCondition
    Inherits ICondition
    Property Filespec As String
    Property options As Integer
    Property WaitLimit As Integer
    Property ConditionType As FileConditionTypeEnum
End Interface

Public Class FileCondition
    Inherits Condition
    Implements IFileCondition

    Public Property Filespec As String Implements IFileCondition.Filespec
        Get
            Return GetValue("Filespec", "")
        End Get
        Set(value As String)
            SetValue("Filespec", value)
        End Set
    End Property

    Public Property options As Integer Implements IFileCondition.options
        Get
            Return GetValue("options", 0)
        End Get
        Set(value As Integer)
            SetValue("options", value)
        End Set
    End Property

    Public Property WaitLimit As Integer Implements IFileCondition.WaitLimit
        Get
            Return GetValue("WaitLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitLimit", value)
        End Set
    End Property

    Public Property ConditionType As FileConditionTypeEnum Implements IFileCondition.ConditionType
        Get
            Return GetValue("ConditionType", CType(0, FileConditionTypeEnum))
        End Get
        Set(value As FileConditionTypeEnum)
            SetValue("ConditionType", value)
        End Set
    End Property
End Class

Public Interface IScriptCondition
    Inherits ICondition
    Property Script As Script
    Property Name As String
    Property options As Integer
    Property WaitLimit As Integer
End Interface

Public Class ScriptCondition
    Inherits Condition
    Implements IScriptCondition

    Public Property Script As Script Implements IScriptCondition.Script
        Get
            Return CType(GetLinked("Script"), Script)
        End Get
        Set(value As Script)
            SetLinked("Script", value)
        End Set
    End Property

    Public Property Name As String Implements IScriptCondition.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property options As Integer Implements IScriptCondition.options
        Get
            Return GetValue("options", 0)
        End Get
        Set(value As Integer)
            SetValue("options", value)
        End Set
    End Property

    Public Property WaitLimit As Integer Implements IScriptCondition.WaitLimit
        Get
            Return GetValue("WaitLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitLimit", value)
        End Set
    End Property
End Class

Public Class ProcessCondition
    Inherits Condition

    Public Property ProcessName As String
        Get
            Return GetValue("ProcessName", "")
        End Get
        Set(value As String)
            SetValue("ProcessName", value)
        End Set
    End Property

    ''' <summary>1: the process must be running; 2: it must not be.</summary>
    Public Property ConditionType As Integer
        Get
            Return GetValue("ConditionType", 1)
        End Get
        Set(value As Integer)
            SetValue("ConditionType", value)
        End Set
    End Property

    Public Property options As Integer
        Get
            Return GetValue("options", 0)
        End Get
        Set(value As Integer)
            SetValue("options", value)
        End Set
    End Property

    Public Property WaitLimit As Integer
        Get
            Return GetValue("WaitLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitLimit", value)
        End Set
    End Property
End Class

Public Interface IResponse
    Inherits IADTObject
    Property Enabled As Boolean
    ReadOnly Property Events As JobEventFilters
    ReadOnly Property actions As Actions
End Interface

Public Class Response
    Inherits ADTObject
    Implements IResponse

    Public Property Enabled As Boolean Implements IResponse.Enabled
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    Public ReadOnly Property Events As JobEventFilters Implements IResponse.Events
        Get
            Return GetChildren(Of JobEventFilters)("Events")
        End Get
    End Property

    Public ReadOnly Property actions As Actions Implements IResponse.actions
        Get
            Return GetChildren(Of Actions)("actions")
        End Get
    End Property
End Class

Public Interface IJobEventFilter
    Inherits IADTObject
    Property [Event] As JobEventEnum
End Interface

Public Class JobEventFilter
    Inherits ADTObject
    Implements IJobEventFilter

    Public Property [Event] As JobEventEnum Implements IJobEventFilter.[Event]
        Get
            Return GetValue("Event", CType(0, JobEventEnum))
        End Get
        Set(value As JobEventEnum)
            SetValue("Event", value)
        End Set
    End Property

    Public Overrides Function GetDescription() As String
        Return Words([Event])
    End Function
End Class

Public Interface IAction
    Inherits IADTObject
End Interface

Public Class ResponseAction
    Inherits ADTObject
    Implements IAction
End Class

Public Interface IJobControlAction
    Inherits IAction
    Property ControlType As JobControlActionsEnum
    Property targetComputer As String
    Property TargetJobOID As String
    Property TargetStepOID As String
End Interface

Public Class JobControlAction
    Inherits ResponseAction
    Implements IJobControlAction

    Public Property ControlType As JobControlActionsEnum Implements IJobControlAction.ControlType
        Get
            Return GetValue("ControlType", CType(0, JobControlActionsEnum))
        End Get
        Set(value As JobControlActionsEnum)
            SetValue("ControlType", value)
        End Set
    End Property

    Public Property targetComputer As String Implements IJobControlAction.targetComputer
        Get
            Return GetValue("targetComputer", "")
        End Get
        Set(value As String)
            SetValue("targetComputer", value)
        End Set
    End Property

    Public Property TargetJobOID As String Implements IJobControlAction.TargetJobOID
        Get
            Return GetValue("TargetJobOID", "")
        End Get
        Set(value As String)
            SetValue("TargetJobOID", value)
        End Set
    End Property

    Public Property TargetStepOID As String Implements IJobControlAction.TargetStepOID
        Get
            Return GetValue("TargetStepOID", "")
        End Get
        Set(value As String)
            SetValue("TargetStepOID", value)
        End Set
    End Property

    Public Overrides Function GetDescription() As String
        Return Words(ControlType) & If(TargetJobOID.Length = 0, "", " " & JobDescription(TargetJobOID))
    End Function
End Class

Public Interface INotificationAction
    Inherits IAction
    ReadOnly Property Recipients As ADTObjects
End Interface

Public Class NotificationAction
    Inherits ResponseAction
    Implements INotificationAction

    Public ReadOnly Property Recipients As ADTObjects Implements INotificationAction.Recipients
        Get
            Return GetReferences(Of ADTObjects)("Recipients")
        End Get
    End Property
End Class

Public Class ScriptAction
    Inherits ResponseAction

    Public Property Script As Script
        Get
            Return CType(GetLinked("Script"), Script)
        End Get
        Set(value As Script)
            SetLinked("Script", value)
        End Set
    End Property
End Class

Public Class FileCaptureAction
    Inherits ResponseAction

    Public ReadOnly Property Files As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Files")
        End Get
    End Property
End Class

Public Class FileCaptureSpec
    Inherits ADTObject

    Public Property Filespec As String
        Get
            Return GetValue("Filespec", "")
        End Get
        Set(value As String)
            SetValue("Filespec", value)
        End Set
    End Property

    Public Property IncludeSubdirectories As Boolean
        Get
            Return GetValue("IncludeSubdirectories", False)
        End Get
        Set(value As Boolean)
            SetValue("IncludeSubdirectories", value)
        End Set
    End Property

    Public Property Required As Boolean
        Get
            Return GetValue("Required", False)
        End Get
        Set(value As Boolean)
            SetValue("Required", value)
        End Set
    End Property
End Class

Public Interface IScript
    Inherits IADTIndependentObject
    Property Name As String
    Property References As String
    Property ScriptBody As String
    ReadOnly Property IncludeLibraries As ADTObjects
    Property ScriptLanguage As String
    Property MaxRunTime As Integer
    Property [Shared] As Boolean
End Interface

Public Class Script
    Inherits ADTObject
    Implements IScript

    Public Property Name As String Implements IScript.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property References As String Implements IScript.References
        Get
            Return GetValue("References", "")
        End Get
        Set(value As String)
            SetValue("References", value)
        End Set
    End Property

    Public Property ScriptBody As String Implements IScript.ScriptBody
        Get
            Return GetValue("ScriptBody", "")
        End Get
        Set(value As String)
            SetValue("ScriptBody", value)
        End Set
    End Property

    Public ReadOnly Property IncludeLibraries As ADTObjects Implements IScript.IncludeLibraries
        Get
            Return GetReferences(Of ADTObjects)("IncludeLibraries")
        End Get
    End Property

    Public Property ScriptLanguage As String Implements IScript.ScriptLanguage
        Get
            Return GetValue("ScriptLanguage", "VBScript")
        End Get
        Set(value As String)
            SetValue("ScriptLanguage", value)
        End Set
    End Property

    Public Property MaxRunTime As Integer Implements IScript.MaxRunTime
        Get
            Return GetValue("MaxRunTime", 0)
        End Get
        Set(value As Integer)
            SetValue("MaxRunTime", value)
        End Set
    End Property

    Public Property [Shared] As Boolean Implements IScript.[Shared]
        Get
            Return GetValue("Shared", False)
        End Get
        Set(value As Boolean)
            SetValue("Shared", value)
        End Set
    End Property

    Friend Overrides ReadOnly Property IsShared As Boolean
        Get
            Return [Shared]
        End Get
    End Property

    ''' <summary>Checks the script as every object is checked, then compiles its code with its libraries.</summary>
    Public Overrides Function Validate(errors As ADErrors) As ADErrorSeverity
        Return ValidateCode(MyBase.Validate(errors), ScriptLanguage, Function(engine) engine.LoadFromScript(Me), True, errors)
    End Function

    ''' <summary>Compiles VB.NET or C# code through the script engine (loaded as a job's run loads it): each compiler
    ''' message, with its line, is an error or a warning. Code in the Windows Script languages is not checked: their
    ''' script control is not here.</summary>
    Friend Shared Function ValidateCode(severity As ADErrorSeverity, language As String, load As Func(Of Object, Object),
                                        checkForEntryPoint As Boolean, errors As ADErrors) As ADErrorSeverity
        If language <> "VB.NET" AndAlso language <> "C#" Then Return severity
        Dim engine As Object = JobRunner.CreateScriptEngine(language, Nothing)
        load(engine)
        For Each message As Global.RenroTia.adTempus.Shared.Message In CType(engine.Validate(checkForEntryPoint), Global.RenroTia.adTempus.Shared.MessageCollection)
            Dim found As ADErrorSeverity = If(message.MessageType > Global.RenroTia.adTempus.Shared.MessageType.Warning, ADErrorSeverity.adSeverityError, ADErrorSeverity.adSeverityWarning)
            errors.Add(found, message.Text)
            severity = CType(Math.Max(severity, found), ADErrorSeverity)
        Next
        Return severity
    End Function
End Class

Public Interface IScriptLibrary
    Inherits IADTIndependentObject
    Property Name As String
    Property ScriptBody As String
    Property ScriptLanguage As String
    Property References As String
End Interface

Public Class ScriptLibrary
    Inherits ADTObject
    Implements IScriptLibrary

    Public Property Name As String Implements IScriptLibrary.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property ScriptBody As String Implements IScriptLibrary.ScriptBody
        Get
            Return GetValue("ScriptBody", "")
        End Get
        Set(value As String)
            SetValue("ScriptBody", value)
        End Set
    End Property

    Public Property ScriptLanguage As String Implements IScriptLibrary.ScriptLanguage
        Get
            Return GetValue("ScriptLanguage", "VBScript")
        End Get
        Set(value As String)
            SetValue("ScriptLanguage", value)
        End Set
    End Property

    Public Property References As String Implements IScriptLibrary.References
        Get
            Return GetValue("References", "")
        End Get
        Set(value As String)
            SetValue("References", value)
        End Set
    End Property

    ''' <summary>Checks the library as every object is checked, then compiles its code (it needs no UserScript).</summary>
    Public Overrides Function Validate(errors As ADErrors) As ADErrorSeverity
        Return Script.ValidateCode(MyBase.Validate(errors), ScriptLanguage, Function(engine) engine.LoadFromScriptLibrary(Me), False, errors)
    End Function
End Class

Public Interface ICredentialProfile
    Inherits IADTIndependentObject
    Property UserID As String
    Property Description As String
    Property CredentialType As String
    ReadOnly Property PasswordSet As Boolean
    Function VerifyPassword(password As String, a1 As Boolean) As Boolean
    Sub ChangePassword(oldPassword As String, newPassword As String)
    Sub SetPassword(password As String)
End Interface

Public Class CredentialProfile
    Inherits ADTObject
    Implements ICredentialProfile

    Public Property UserID As String Implements ICredentialProfile.UserID
        Get
            Return GetValue("UserID", "")
        End Get
        Set(value As String)
            SetValue("UserID", value)
        End Set
    End Property

    Public Property Description As String Implements ICredentialProfile.Description
        Get
            Return GetValue("Description", "")
        End Get
        Set(value As String)
            SetValue("Description", value)
        End Set
    End Property

    Public Property CredentialType As String Implements ICredentialProfile.CredentialType
        Get
            Return GetValue("CredentialType", "")
        End Get
        Set(value As String)
            SetValue("CredentialType", value)
        End Set
    End Property

    Public ReadOnly Property PasswordSet As Boolean Implements ICredentialProfile.PasswordSet
        Get
            Return m_Element.Attribute("Password") IsNot Nothing
        End Get
    End Property

    Public Function VerifyPassword(password As String, a1 As Boolean) As Boolean Implements ICredentialProfile.VerifyPassword
        Return PasswordSet AndAlso GetValue("Password", "") = password
    End Function

    Public Sub ChangePassword(oldPassword As String, newPassword As String) Implements ICredentialProfile.ChangePassword
        If PasswordSet AndAlso Not VerifyPassword(oldPassword, False) Then Throw Scheduler.Failure(ADTError.ADT_E_NO_PERMISSION, "The old password is not correct.")
        SetPassword(newPassword)
    End Sub

    Public Sub SetPassword(password As String) Implements ICredentialProfile.SetPassword
        SetValue("Password", password)
    End Sub

    ''' <summary>The password, which a task that runs under the profile hands on (a web request's, a database login's).</summary>
    Public Function GetPassword() As String
        Return GetValue("Password", "")
    End Function
End Class

Public Interface INotificationRecipient
    Inherits IADTIndependentObject
    Property Name As String
End Interface

Public Interface INotificationGroup
    Inherits INotificationRecipient
    ReadOnly Property Members As ADTObjects
End Interface

Public Class NotificationIndividual
    Inherits ADTObject
    Implements INotificationRecipient

    Public ReadOnly Property Addresses As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Addresses")
        End Get
    End Property

    Public Property Name As String Implements INotificationRecipient.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property
End Class

Public Class NotificationGroup
    Inherits ADTObject
    Implements INotificationGroup, INotificationRecipient

    Public ReadOnly Property Members As ADTObjects Implements INotificationGroup.Members
        Get
            Return GetChildren(Of ADTObjects)("Members")
        End Get
    End Property

    Public Property Name As String Implements INotificationRecipient.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property
End Class

Public Interface INotificationGroupMember
    Inherits IADTObject
    Property Recipient As INotificationRecipient
End Interface

Public Class NotificationGroupMember
    Inherits ADTObject
    Implements INotificationGroupMember

    Public Property Recipient As INotificationRecipient Implements INotificationGroupMember.Recipient
        Get
            Return CType(GetLinked("Recipient"), INotificationRecipient)
        End Get
        Set(value As INotificationRecipient)
            SetLinked("Recipient", value)
        End Set
    End Property
End Class

Public Class NotificationAddress
    Inherits ADTObject

    Public Property Address As String
        Get
            Return GetValue("Address", "")
        End Get
        Set(value As String)
            SetValue("Address", value)
        End Set
    End Property

    Public Property Provider As MessagingServiceProvider
        Get
            Return CType(GetLinked("Provider"), MessagingServiceProvider)
        End Get
        Set(value As MessagingServiceProvider)
            SetLinked("Provider", value)
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property
End Class

Public Interface IMessagingServiceProvider
    Inherits IADTIndependentObject
    Property Name As String
    Property TelephoneNumber As String
    Property MaxMessageLength As Integer
    Property MaxMessages As Integer
    Property ServiceType As Integer
    Property ServerPort As Integer
    Property Password As String
    Property Protocol As String
    Property ModemConfiguration As String
    Property Prefix As String
    Property CountryCode As String
    Property ServiceOpType As String
    Property DialOptions As Integer
    Property UseGSMCharset As Boolean
    Property TransmissionType As SMSTransmissionTypeEnum
    Property MessagingServiceType As MessagingServiceTypeEnum
    Property UserID As String
    Property ServerAddress As String
    Property SplitLongMessages As Boolean
    Property FirewallType As FirewallTypeEnum
    Property FirewallHost As String
    Property FirewallPort As Integer
    Property FirewallUserID As String
    Property FirewallPassword As String
End Interface

Public Class MessagingServiceProvider
    Inherits ADTObject
    Implements IMessagingServiceProvider

    Public Property Name As String Implements IMessagingServiceProvider.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property TelephoneNumber As String Implements IMessagingServiceProvider.TelephoneNumber
        Get
            Return GetValue("TelephoneNumber", "")
        End Get
        Set(value As String)
            SetValue("TelephoneNumber", value)
        End Set
    End Property

    Public Property MaxMessageLength As Integer Implements IMessagingServiceProvider.MaxMessageLength
        Get
            Return GetValue("MaxMessageLength", 160)
        End Get
        Set(value As Integer)
            SetValue("MaxMessageLength", value)
        End Set
    End Property

    Public Property MaxMessages As Integer Implements IMessagingServiceProvider.MaxMessages
        Get
            Return GetValue("MaxMessages", 1)
        End Get
        Set(value As Integer)
            SetValue("MaxMessages", value)
        End Set
    End Property

    Public Property ServiceType As Integer Implements IMessagingServiceProvider.ServiceType
        Get
            Return GetValue("ServiceType", 0)
        End Get
        Set(value As Integer)
            SetValue("ServiceType", value)
        End Set
    End Property

    Public Property ServerPort As Integer Implements IMessagingServiceProvider.ServerPort
        Get
            Return GetValue("ServerPort", 0)
        End Get
        Set(value As Integer)
            SetValue("ServerPort", value)
        End Set
    End Property

    Public Property Password As String Implements IMessagingServiceProvider.Password
        Get
            Return GetValue("Password", "")
        End Get
        Set(value As String)
            SetValue("Password", value)
        End Set
    End Property

    Public Property Protocol As String Implements IMessagingServiceProvider.Protocol
        Get
            Return GetValue("Protocol", "")
        End Get
        Set(value As String)
            SetValue("Protocol", value)
        End Set
    End Property

    Public Property ModemConfiguration As String Implements IMessagingServiceProvider.ModemConfiguration
        Get
            Return GetValue("ModemConfiguration", "")
        End Get
        Set(value As String)
            SetValue("ModemConfiguration", value)
        End Set
    End Property

    Public Property Prefix As String Implements IMessagingServiceProvider.Prefix
        Get
            Return GetValue("Prefix", "")
        End Get
        Set(value As String)
            SetValue("Prefix", value)
        End Set
    End Property

    Public Property CountryCode As String Implements IMessagingServiceProvider.CountryCode
        Get
            Return GetValue("CountryCode", "")
        End Get
        Set(value As String)
            SetValue("CountryCode", value)
        End Set
    End Property

    Public Property ServiceOpType As String Implements IMessagingServiceProvider.ServiceOpType
        Get
            Return GetValue("ServiceOpType", "")
        End Get
        Set(value As String)
            SetValue("ServiceOpType", value)
        End Set
    End Property

    Public Property DialOptions As Integer Implements IMessagingServiceProvider.DialOptions
        Get
            Return GetValue("DialOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("DialOptions", value)
        End Set
    End Property

    Public Property UseGSMCharset As Boolean Implements IMessagingServiceProvider.UseGSMCharset
        Get
            Return GetValue("UseGSMCharset", False)
        End Get
        Set(value As Boolean)
            SetValue("UseGSMCharset", value)
        End Set
    End Property

    Public Property TransmissionType As SMSTransmissionTypeEnum Implements IMessagingServiceProvider.TransmissionType
        Get
            Return GetValue("TransmissionType", CType(0, SMSTransmissionTypeEnum))
        End Get
        Set(value As SMSTransmissionTypeEnum)
            SetValue("TransmissionType", value)
        End Set
    End Property

    Public Property MessagingServiceType As MessagingServiceTypeEnum Implements IMessagingServiceProvider.MessagingServiceType
        Get
            Return GetValue("MessagingServiceType", CType(0, MessagingServiceTypeEnum))
        End Get
        Set(value As MessagingServiceTypeEnum)
            SetValue("MessagingServiceType", value)
        End Set
    End Property

    Public Property UserID As String Implements IMessagingServiceProvider.UserID
        Get
            Return GetValue("UserID", "")
        End Get
        Set(value As String)
            SetValue("UserID", value)
        End Set
    End Property

    Public Property ServerAddress As String Implements IMessagingServiceProvider.ServerAddress
        Get
            Return GetValue("ServerAddress", "")
        End Get
        Set(value As String)
            SetValue("ServerAddress", value)
        End Set
    End Property

    Public Property SplitLongMessages As Boolean Implements IMessagingServiceProvider.SplitLongMessages
        Get
            Return GetValue("SplitLongMessages", False)
        End Get
        Set(value As Boolean)
            SetValue("SplitLongMessages", value)
        End Set
    End Property

    Public Property FirewallType As FirewallTypeEnum Implements IMessagingServiceProvider.FirewallType
        Get
            Return GetValue("FirewallType", CType(0, FirewallTypeEnum))
        End Get
        Set(value As FirewallTypeEnum)
            SetValue("FirewallType", value)
        End Set
    End Property

    Public Property FirewallHost As String Implements IMessagingServiceProvider.FirewallHost
        Get
            Return GetValue("FirewallHost", "")
        End Get
        Set(value As String)
            SetValue("FirewallHost", value)
        End Set
    End Property

    Public Property FirewallPort As Integer Implements IMessagingServiceProvider.FirewallPort
        Get
            Return GetValue("FirewallPort", 0)
        End Get
        Set(value As Integer)
            SetValue("FirewallPort", value)
        End Set
    End Property

    Public Property FirewallUserID As String Implements IMessagingServiceProvider.FirewallUserID
        Get
            Return GetValue("FirewallUserID", "")
        End Get
        Set(value As String)
            SetValue("FirewallUserID", value)
        End Set
    End Property

    Public Property FirewallPassword As String Implements IMessagingServiceProvider.FirewallPassword
        Get
            Return GetValue("FirewallPassword", "")
        End Get
        Set(value As String)
            SetValue("FirewallPassword", value)
        End Set
    End Property
End Class

Public Class NetworkConnection
    Inherits ADTObject

    Public Property Path As String
        Get
            Return GetValue("Path", "")
        End Get
        Set(value As String)
            SetValue("Path", value)
        End Set
    End Property

    Public Property LocalName As String
        Get
            Return GetValue("LocalName", "")
        End Get
        Set(value As String)
            SetValue("LocalName", value)
        End Set
    End Property

    Public Property Credentials As CredentialProfile
        Get
            Return CType(GetLinked("Credentials"), CredentialProfile)
        End Get
        Set(value As CredentialProfile)
            SetLinked("Credentials", value)
        End Set
    End Property
End Class

Public Class NotificationOptions
    Inherits ADTObject

    Public Property AuthenticationType As Integer
        Get
            Return GetValue("AuthenticationType", 0)
        End Get
        Set(value As Integer)
            SetValue("AuthenticationType", value)
        End Set
    End Property

    Public Property Server As String
        Get
            Return GetValue("Server", "")
        End Get
        Set(value As String)
            SetValue("Server", value)
        End Set
    End Property

    Public Property Port As Integer
        Get
            Return GetValue("Port", 0)
        End Get
        Set(value As Integer)
            SetValue("Port", value)
        End Set
    End Property

    Public Property ReturnAddress As String
        Get
            Return GetValue("ReturnAddress", "")
        End Get
        Set(value As String)
            SetValue("ReturnAddress", value)
        End Set
    End Property

    Public Property UserID As String
        Get
            Return GetValue("UserID", "")
        End Get
        Set(value As String)
            SetValue("UserID", value)
        End Set
    End Property

    Public Property Password As String
        Get
            Return GetValue("Password", "")
        End Get
        Set(value As String)
            SetValue("Password", value)
        End Set
    End Property

    Public Property BackupAuthenticationType As Integer
        Get
            Return GetValue("BackupAuthenticationType", 0)
        End Get
        Set(value As Integer)
            SetValue("BackupAuthenticationType", value)
        End Set
    End Property

    Public Property BackupServer As String
        Get
            Return GetValue("BackupServer", "")
        End Get
        Set(value As String)
            SetValue("BackupServer", value)
        End Set
    End Property

    Public Property BackupPort As Integer
        Get
            Return GetValue("BackupPort", 0)
        End Get
        Set(value As Integer)
            SetValue("BackupPort", value)
        End Set
    End Property

    Public Property BackupReturnAddress As String
        Get
            Return GetValue("BackupReturnAddress", "")
        End Get
        Set(value As String)
            SetValue("BackupReturnAddress", value)
        End Set
    End Property

    Public Property BackupUserID As String
        Get
            Return GetValue("BackupUserID", "")
        End Get
        Set(value As String)
            SetValue("BackupUserID", value)
        End Set
    End Property

    Public Property BackupPassword As String
        Get
            Return GetValue("BackupPassword", "")
        End Get
        Set(value As String)
            SetValue("BackupPassword", value)
        End Set
    End Property


    Public Function TestPrimary(recipient As Object) As IADError
        Return SendTest(Server, Port, ReturnAddress, UserID, Password, recipient)
    End Function

    Public Function TestBackup(recipient As Object) As IADError
        Return SendTest(BackupServer, BackupPort, BackupReturnAddress, BackupUserID, BackupPassword, recipient)
    End Function

    ''' <summary>Sends a test message to the address through the mail server; the result says how it went.</summary>
    Private Shared Function SendTest(server As String, port As Integer, sender As String, user As String, password As String, address As Object) As IADError
        Try
            Deliver(server, port, sender, user, password, CStr(address), "Notification test", "This is a test message from the scheduler.")
            Return New ADError With {.Severity = ADErrorSeverity.adSeverityInformation, .Description = "The test message was sent to " & CStr(address) & "."}
        Catch ex As Exception
            Return New ADError With {.Severity = ADErrorSeverity.adSeverityError, .Description = "The test message could not be sent: " & ex.Message}
        End Try
    End Function

    ''' <summary>Sends a job's notification to the addresses (comma-separated) through the primary mail server,
    ''' or the backup one when that fails or none is set; throws when neither takes it.</summary>
    Friend Sub Send(addresses As String, subject As String, body As String)
        Try
            Deliver(Server, Port, ReturnAddress, UserID, Password, addresses, subject, body)
        Catch ex As Exception When BackupServer <> ""
            Deliver(BackupServer, BackupPort, BackupReturnAddress, BackupUserID, BackupPassword, addresses, subject, body)
        End Try
    End Sub

    Private Shared Sub Deliver(server As String, port As Integer, sender As String, user As String, password As String, addresses As String, subject As String, body As String)
        Using client As New Net.Mail.SmtpClient(server, If(port = 0, 25, port))
            If user <> "" Then client.Credentials = New Net.NetworkCredential(user, password)
            client.Send(sender, addresses, subject, body)
        End Using
    End Sub
End Class

Public Interface ICapturedFile
    Inherits IADTObject
    Property OriginalFileName As String
    Property OriginalPath As String
    Property FileDate As Date
    Property FileSizeLow As Long
End Interface

Public Class CapturedFile
    Inherits ADTObject
    Implements ICapturedFile

    Public Property OriginalFileName As String Implements ICapturedFile.OriginalFileName
        Get
            Return GetValue("OriginalFileName", "")
        End Get
        Set(value As String)
            SetValue("OriginalFileName", value)
        End Set
    End Property

    Public Property OriginalPath As String Implements ICapturedFile.OriginalPath
        Get
            Return GetValue("OriginalPath", "")
        End Get
        Set(value As String)
            SetValue("OriginalPath", value)
        End Set
    End Property

    Public Property FileDate As Date Implements ICapturedFile.FileDate
        Get
            Return GetValue("FileDate", Date.MinValue)
        End Get
        Set(value As Date)
            SetValue("FileDate", value)
        End Set
    End Property

    Public Property FileSizeLow As Long Implements ICapturedFile.FileSizeLow
        Get
            Return GetValue("FileSizeLow", 0L)
        End Get
        Set(value As Long)
            SetValue("FileSizeLow", value)
        End Set
    End Property

    ''' <summary>What was captured: "Console" for a program step's output.</summary>
    Public ReadOnly Property CaptureType As String
        Get
            Return GetValue("CaptureType", "")
        End Get
    End Property

    ''' <summary>The step of the run that captured the file.</summary>
    Public ReadOnly Property StepNumber As Integer
        Get
            Return GetValue("StepNumber", 0)
        End Get
    End Property

    Public Sub WriteContentsToStream(s As IO.Stream)
        Dim contents As Byte() = Convert.FromBase64String(GetValue("Contents", ""))
        s.Write(contents, 0, contents.Length)
    End Sub
End Class
