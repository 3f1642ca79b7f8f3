' Supplies lists and new instances of scheduler objects of one kind, chosen by a ProviderTypeEnum
' value, through the abstract ObjectProvider contract. StandardObjectProvider keeps the
' connection, kind and holiday flag from its constructor. CreateObject sets flags on new date
' schedules and scripts. GetObjects either queries again or reads the scheduler's cache, and it
' filters date schedules and scripts through nested IObjectSelector classes. Other kinds map
' straight to a class ID through a crosswalk array indexed by the enum value. The shared helpers
' build a provider for a single call.
Option Compare Text

#Region "Imports"
Imports RenroTia.adTempus
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.UI.Resources.CommonResources
#End Region

''' <summary>
''' Summary description for ObjectProvider.
''' </summary>
Public MustInherit Class ObjectProvider
	Public MustOverride Function GetObjects(Optional ByVal forceRefresh As Boolean = False) As Client.IADTObjects
	Public MustOverride Function CreateObject() As Client.IADTObject
End Class

Public Class StandardObjectProvider
	Inherits ObjectProvider

#Region "Declarations"

	Private connection As ClientContext
	Private includeHolidays As Boolean = False

	''' <summary>
	''' Indexed by ProviderTypeEnum's numeric value, so the order here must match the enum values 0
	''' to 7. Script (8) has no entry, and every method handles it in its own case before CID is
	''' used.
	''' </summary>
	Private ProviderTypeCrosswalk() As ClassIDEnum = {  _
				ClassIDEnum.iNotificationRecipient, _
				ClassIDEnum.iNotificationGroup, _
				ClassIDEnum.iSchedule, _
				ClassIDEnum.iDateSchedule, _
				ClassIDEnum.iScript, _
				ClassIDEnum.iScriptLibrary, _
				ClassIDEnum.iServerAgent, _
				ClassIDEnum.iMessagingServiceProvider}

	Enum ProviderTypeEnum
		NotificationRecipient = 0
		NotificationGroup = 1
		SharedSchedule = 2
		Holiday = 3
		SharedScript = 4
		Scriptlibrary = 5
		Agent = 6
		MessagingServiceProvider = 7
		Script = 8
		''' <summary>
		''' These aliases share values with the members above, so each picks the same crosswalk
		''' entry and the same Select Case branch.
		''' </summary>
		Holidays = Holiday
		RemoteAgents = Agent
		Schedules = SharedSchedule
		ScriptLibraries = Scriptlibrary
		Scripts = SharedScript
	End Enum

	Private providerType As ProviderTypeEnum

#End Region

#Region "Properties"

	Protected Function CID() As ClassIDEnum
		Return ProviderTypeCrosswalk(providerType)
	End Function

#End Region

#Region "Constructors"

	Public Sub New(ByVal _connection As ClientContext, ByVal objectType As ProviderTypeEnum, Optional ByVal includeHolidaysWithSharedSchedules As Boolean = False)
		providerType = objectType
		connection = _connection
		includeHolidays = includeHolidaysWithSharedSchedules
	End Sub

#End Region

#Region "Methods"

	Public Overrides Function CreateObject() As Client.IADTObject
		' Holiday and SharedSchedule both create a shared date schedule and differ only in
		' UseAsHolidaySet. SharedScript marks the new script shared, while Script leaves it as the
		' scheduler created it.
		Select Case providerType
			Case ProviderTypeEnum.Holiday
				Dim d As IDateSchedule = connection.Scheduler.CreateObject(ClassIDEnum.iDateSchedule)
				d.UseAsHolidaySet = True
				d.Shared = True
				Return d
			Case ProviderTypeEnum.SharedSchedule
				Dim d As IDateSchedule = connection.Scheduler.CreateObject(ClassIDEnum.iDateSchedule)
				d.UseAsHolidaySet = False
				d.Shared = True
				Return d
			Case ProviderTypeEnum.SharedScript
				Dim s As Client.IScript = CType(connection.Scheduler.CreateObject(ClassIDEnum.iScript), Client.Script)
				s.Shared = True
				Return s
			Case ProviderTypeEnum.Script
				Dim s As Client.IScript = CType(connection.Scheduler.CreateObject(ClassIDEnum.iScript), Client.Script)
				Return s
			Case Else
				Return connection.Scheduler.CreateObject(CID)
		End Select
	End Function

	Public Overrides Function GetObjects(Optional ByVal forceRefresh As Boolean = False) As Client.IADTObjects
		' In every branch, forceRefresh chooses between a fresh query and the scheduler's cache.
		' Script and SharedScript both return only shared, readable scripts.
		Select Case providerType
			Case ProviderTypeEnum.Holiday
				Dim getter As New HolidayGetter()
				If forceRefresh Then
					Return connection.Scheduler.GetObjectsOfClassWhere(ClassIDEnum.iDateSchedule, getter)
				Else
					Return connection.Scheduler.GetObjectsOfClassFromCacheWhere(ClassIDEnum.iDateSchedule, getter)
				End If
			Case ProviderTypeEnum.SharedSchedule
				Dim getter As New SharedScheduleGetter(includeHolidays)
				If forceRefresh Then
					Return connection.Scheduler.GetObjectsOfClassWhere(ClassIDEnum.iDateSchedule, getter)
				Else
					Return connection.Scheduler.GetObjectsOfClassFromCacheWhere(ClassIDEnum.iDateSchedule, getter)
				End If
			Case ProviderTypeEnum.Script, ProviderTypeEnum.SharedScript
				Dim getter As New SharedScriptGetter()
				If forceRefresh Then
					Return connection.Scheduler.GetObjectsOfClassWhere(ClassIDEnum.iScript, getter)
				Else
					Return connection.Scheduler.GetObjectsOfClassFromCacheWhere(ClassIDEnum.iScript, getter)
				End If
			Case Else
				If forceRefresh Then
					Return connection.Scheduler.GetObjectsForClass(CID)
				Else
					Return connection.Scheduler.GetObjectsForClassFromCache(CID)
				End If
		End Select
	End Function

	''' <summary>
	''' This helper and the two below call GetObjects without forceRefresh, so they read from the
	''' cache.
	''' </summary>
	Public Shared Function GetSharedSchedules(ByVal context As ClientContext, Optional ByVal includeHolidays As Boolean = False) As Client.IADTObjects
		Dim sp As StandardObjectProvider = New StandardObjectProvider(context, StandardObjectProvider.ProviderTypeEnum.SharedSchedule, includeHolidays)
		Return sp.GetObjects()
	End Function

	Public Shared Function GetHolidays(ByVal context As ClientContext) As Client.IADTObjects
		Dim sp As StandardObjectProvider = New StandardObjectProvider(context, StandardObjectProvider.ProviderTypeEnum.Holiday, False)
		Return sp.GetObjects()
	End Function

	Public Shared Function GetSharedScripts(ByVal context As ClientContext) As Client.IADTObjects
		Dim sp As StandardObjectProvider = New StandardObjectProvider(context, StandardObjectProvider.ProviderTypeEnum.SharedScript, False)
		Return sp.GetObjects()
	End Function

	''' <summary>
	''' Keeps date schedules flagged as holiday sets that the current user can read. The type check
	''' comes first so the cast below cannot fail. And does not short-circuit, so CanPerform runs
	''' even when UseAsHolidaySet is False.
	''' </summary>
	Class HolidayGetter
		Implements IObjectSelector

		Public Function SelectObject(ByVal obj As Client.IADTObject) As Boolean Implements Client.IObjectSelector.SelectObject
			If Not TypeOf obj Is Client.DateSchedule Then
				Return False
			End If
			With CType(obj, Client.DateSchedule)
				Return .UseAsHolidaySet And .CanPerform(SecurityActionsEnum.Read)
			End With
		End Function

	End Class

	''' <summary>
	''' Keeps readable shared date schedules, and lets holiday sets through only when the
	''' constructor got True. For example, a shared holiday set with includeHolidays False is
	''' rejected at the UseAsHolidaySet check, before read permission is asked.
	''' </summary>
	Class SharedScheduleGetter
		Implements IObjectSelector

		Dim shouldIncludeHolidays As Boolean = False

		Sub New(ByVal includeHolidays As Boolean)
			shouldIncludeHolidays = includeHolidays
		End Sub

		Public Function SelectObject(ByVal obj As Client.IADTObject) As Boolean Implements Client.IObjectSelector.SelectObject
			If Not TypeOf obj Is Client.DateSchedule Then
				Return False
			End If
			With CType(obj, Client.DateSchedule)
				If Not .Shared Then Return False
				If Not shouldIncludeHolidays Then
					If .UseAsHolidaySet Then Return False
				End If
				If Not .CanPerform(SecurityActionsEnum.Read) Then Return False
				Return True
			End With
		End Function

	End Class

	''' <summary>
	''' Keeps scripts that are both shared and readable by the current user, and rejects anything
	''' that is not a Client.Script.
	''' </summary>
	Class SharedScriptGetter
		Implements IObjectSelector

		Public Function SelectObject(ByVal obj As Client.IADTObject) As Boolean Implements IObjectSelector.SelectObject
			If Not TypeOf obj Is Client.Script Then
				Return False
			End If
			With CType(obj, Client.Script)
				Return .Shared And .CanPerform(SecurityActionsEnum.Read)
			End With
		End Function

	End Class

#End Region

End Class
