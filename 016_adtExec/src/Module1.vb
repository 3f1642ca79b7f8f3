' Runs or lists scheduler jobs from the command line and turns the outcome into a process exit
' code. Main sets up the parser, reads the flags into options, and folds the boolean switches into
' the executionOptions bit set. It then hands off to either ListJobs or RunJob. Both of those
' first call Connect to fill the module-level scheduler, then find jobs by name, ID or wildcard
' pattern. RunJob can also poll the resulting instances until they finish. Every method records
' its result only in the shared exitCode field, which Main returns as the process exit code.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.CommandLineParser
Imports System.Text
Imports System.Text.RegularExpressions

Module Module1
	''' <summary>
	''' The app and scheduler fields stay Nothing until Connect runs, so any scheduler call made
	''' before Connect fails.
	''' </summary>
	Private app As Application
	Private scheduler As Scheduler
	Private options As New ProgramOptions
	Private targetJobID As String = ""	''This can be either the name of a job to execute or an OID
	Private parser As CommandLineParser
	''' <summary>
	''' Bit set of execution flags, built by ValidateArgs and copied into the execution request by
	''' RunJob.
	''' </summary>
	Private executionOptions As Integer
	''' <summary>
	''' Written by Main, RunJob, ListJobs and the lookup helpers. Whatever value it holds last
	''' becomes the process exit code.
	''' </summary>
	Private exitCode As ExitCodesEnum

	''' <summary>
	''' Numeric values are the process exit codes a caller sees. Main also returns a literal 1 for
	''' argument errors, which equals badArgs.
	''' </summary>
	Public Enum ExitCodesEnum As Integer
		success = 0
		badArgs = 1
		jobNotFound = 2
		noPermission = 5
		jobFailed = 6
		waitTimeout = 7
		otherError = 255
	End Enum

	Function Main(ByVal args As String()) As Integer
		'process the program arguments and figure out what to do
		'set up the command-line parser
		parser = New CommandLineParser(args)
		parser.CaseSensitiveFlags = False
		parser.AllowMultiCharacterFlags = True
		parser.AllowUnflaggedArguments = True
		parser.RequireStarterCharacter = True
		' The Item lookups below find arguments by the member names of ProgramOptions. They
		' therefore have to run after this extraction, and each name must match a member, or the
		' lookup fails.
		parser.ExtractArgumentsFromClass(options)
		'add additional single-char flags where appropriate
		parser.Arguments.Item("forceNewInstance").AdditionalFlags.Add("F")
		parser.Arguments.Item("ignoreJobConditions").AdditionalFlags.Add("J")
		parser.Arguments.Item("ignoreStepConditions").AdditionalFlags.Add("S")
		parser.Arguments.Item("ignoreHeld").AdditionalFlags.Add("H")
		parser.Arguments.Item("checkpoint").AdditionalFlags.Add("C")
		parser.Arguments.Item("userID").AdditionalFlags.Add("U")
		parser.Arguments.Item("password").AdditionalFlags.Add("P")
		parser.Arguments.Item("serverName").AdditionalFlags.Add("R")
		parser.Arguments.Item("forceRunOnMaster").AdditionalFlags.Add("M")
		parser.Arguments.Item("wait").AdditionalFlags.Add("W")
		parser.Arguments.Item("verbose").AdditionalFlags.Add("V")
		parser.Arguments.Item("steps").AdditionalFlags.Add("T")

		Console.WriteLine("adtexec: adTempus Command-Line Job Execution Utility")
		' ProcessArgs also returns False after printing help, so a help request exits with code 1.
		If (Not ProcessArgs(args)) Then
			Return 1
		End If

		If (Not ValidateArgs()) Then
			Console.WriteLine("")
			Console.WriteLine("Use ""adtexec /?"" for usage information")
			Return 1
		End If

		' Reset before dispatch, so only failures inside ListJobs or RunJob change the returned
		' code.
		exitCode = ExitCodesEnum.success

		'what are we supposed to do?
		If (options.listJobs) Then
			ListJobs()
			'we're done: everything done inside ListJobs
		Else
			RunJob()
			'everything done inside RunJob
		End If

		Return exitCode
	End Function

	Private Sub ShowUsage()
		Console.WriteLine("Usage: adtexec jobname [options...]")
		Console.Write(parser.GetUsageSummary)
		Console.WriteLine("See the adTempus help file for additional usage information.")
	End Sub

	''' <summary>
	''' Returns True only when parsing succeeded and a job was given, unless listing was requested.
	''' Only the first unflagged argument is used; any further ones are ignored.
	''' </summary>
	Private Function ProcessArgs(ByVal args() As String) As Boolean
		Try
			parser.HelpTokenPattern = "\?|[-/]\?|[-/]help"
			Dim ok As Boolean = parser.Parse
			' The parser has already handled this command line itself, so nothing more is done
			' here.
			If parser.SpecialProcessingPerformed Then
				Return False
			ElseIf (parser.HelpRequested) Then
				ShowUsage()
				Console.WriteLine("")
				Console.WriteLine("Use ""adtexec /?"" for usage information")
				Return False
			End If

			If parser.UnflaggedArguments.Count = 0 Then
				' With listJobs, no job argument means every executable job is listed.
				If Not options.listJobs Then
					ok = False
					Console.WriteLine("You must specify the job to execute")
				End If
			Else
				targetJobID = parser.UnflaggedArguments(0)
			End If
			If ok Then
				Return True
			End If

			' Parser messages are shown only when parsing failed or the job argument was missing.
			For Each message As ParserMessage In parser.Messages
				Console.WriteLine(message.ToString)
			Next
			Console.WriteLine("")
			Console.WriteLine("Use ""adtexec /?"" for usage information")
			Return False

		Catch e As Exception
			Console.WriteLine("Command line processing failed: " & e.Message)
			Return False
		End Try
	End Function

	''' <summary>
	''' Translates the option switches into executionOptions by OR-ing one flag per switch. For
	''' example, forceNewInstance plus ignoreHeld gives ForceNewInstance Or ForceStartHeld.
	''' </summary>
	Function ValidateArgs() As Boolean
		Dim bLetsNotAndSayWereDid As Boolean = False

		executionOptions = ADTJobExecutionOptionsType.None
		If options.forceNewInstance Then
			executionOptions = executionOptions Or ADTJobExecutionOptionsType.ForceNewInstance
		End If
		If options.forceRunOnMaster Then
			executionOptions = executionOptions Or ADTJobExecutionOptionsType.ForceRunOnMaster
		End If
		If options.ignoreHeld Then
			executionOptions = executionOptions Or ADTJobExecutionOptionsType.ForceStartHeld
		End If
		If options.ignoreHeldQueue Then
			executionOptions = executionOptions Or ADTJobExecutionOptionsType.IgnoreHeldResourceQueue
		End If
		If options.ignoreJobConditions Then
			executionOptions = executionOptions Or ADTJobExecutionOptionsType.IgnoreJobLevelConditions
		End If
		If options.ignoreStepConditions Then
			executionOptions = executionOptions Or ADTJobExecutionOptionsType.IgnoreStepLevelConditions
		End If
		' masterOnly implies ForceRunOnMaster as well as skipping when the master is unavailable.
		If options.masterOnly Then
			executionOptions = executionOptions Or _
			  ADTJobExecutionOptionsType.SkipIfMasterNotAvailable Or _
			  ADTJobExecutionOptionsType.ForceRunOnMaster
		End If

		' Response behavior All adds no flag, NoJobControl adds EditingOff and None adds
		' SilentMode.
		Select Case options.responseBehavior
			Case ProgramOptions.ResponseBehaviorEnum.All
				''do nothing
			Case ProgramOptions.ResponseBehaviorEnum.NoJobControl
				executionOptions = executionOptions Or ADTJobExecutionOptionsType.EditingOff
			Case ProgramOptions.ResponseBehaviorEnum.None
				executionOptions = executionOptions Or ADTJobExecutionOptionsType.SilentMode
		End Select

		Return Not bLetsNotAndSayWereDid
	End Function

	Private Sub Connect()
		app = New Application
		scheduler = app.ConnectRemote(options.serverName, options.userID, options.password)
	End Sub

	Sub RunJob()
		Dim pending As Boolean = True
		Dim job As Job = Nothing
		Dim [step] As JobStep = Nothing
		Dim exOptions As New JobExecutionOptions

		Try
			Connect()
			' A leading "{" marks an ID rather than a name. A fixed prefix is prepended to form
			' the full OID that GetObject expects. Option Compare Text does not affect this Char
			' comparison.
			If targetJobID.Chars(0) = "{"c Then
				Dim OID As String = "{1EC07219-59BE-4F02-A3BF-C7FDDA2AC982}:" & targetJobID
				job = GetJobForOID(OID)
			Else
				job = GetJobForName(targetJobID)
			End If
			' The lookup helpers have already printed the reason and set exitCode.
			If job Is Nothing Then
				Exit Sub
			End If

			' Execute permission is checked up front, so a refusal is reported with its own exit
			' code instead of failing inside ExecuteJob.
			If Not job.CanPerform(SecurityActionsEnum.ADT_SEC_Execute) Then
				''notify user and exit
				exitCode = ExitCodesEnum.noPermission
				Console.WriteLine("No permission to execute job " & JobDescription(job))
				Exit Sub
			End If		'execute permission

			exOptions.checkpoint = options.checkpoint
			exOptions.options = executionOptions

			If options.jobVariables.Count > 0 Then
				AddJobVariables(exOptions)
			End If

			' A step list that fails validation aborts before anything is submitted.
			If options.steps.Length > 0 Then
				If Not AddSteps(exOptions, job) Then
					exitCode = ExitCodesEnum.badArgs
					Exit Sub
				End If
			End If

			Try
				' ExecuteJob fills exOptions.ExecutionRequestID, which the wait loop uses below to
				' find the instances.
				job.ExecuteJob(exOptions)
			Catch e As Exception
				Console.WriteLine("Could not start job: " & e.Message)
				exitCode = ExitCodesEnum.otherError
				Exit Sub
			End Try
			exitCode = ExitCodesEnum.success
			If options.wait Then
				Console.WriteLine("Job " & JobDescription(job) & " submitted")
				' formerInstances holds every OID seen so far. A Nothing value marks an instance
				' already reported as finished, and formerStatuses lets verbose mode print only
				' status changes.
				Dim formerInstances As New Generic.Dictionary(Of String, ExecutionHistoryItem)
				Dim formerStatuses As New Generic.Dictionary(Of String, JobStatusEnum)
				Dim startTime As DateTime = Date.Now
				Dim timeoutExceeded As Boolean
				Dim formerStatus As JobStatusEnum
				' Polls once a second. pending starts True so that Continue Do keeps looping while
				' no instance exists yet. After that, each pass resets it to False and sets it
				' True again only if some instance is still active.
				Do
					System.Threading.Thread.Sleep(1000)
					Dim instances As ADTObjects = scheduler.GetInstancesForRequest(exOptions.ExecutionRequestID)
					If instances.Count = 0 Then
						Dim nowTime As DateTime = Date.Now
						Dim elapsed As TimeSpan = nowTime.Subtract(startTime)
						' The two-minute limit applies only while no instance has appeared. Once
						' an instance exists, the loop waits indefinitely for it to finish.
						timeoutExceeded = elapsed.TotalMinutes > 2
						If timeoutExceeded Then
							Console.WriteLine("Timeout exceeded while waiting for job to start")
							exitCode = ExitCodesEnum.waitTimeout
							Exit Sub
						Else
							Continue Do
						End If
					End If
					pending = False
					For Each hXInst As ExecutionHistoryItem In instances
						If Not formerInstances.ContainsKey(hXInst.OID) Then
							formerInstances.Add(hXInst.OID, hXInst)
							Console.WriteLine("Waiting for instance " & hXInst.instanceID)
						ElseIf formerInstances(hXInst.OID) Is Nothing Then
							' Instances already reported as finished are skipped, so each finish
							' message and exit-code update happens only once.
							Continue For
						End If
						If hXInst.IsRunning OrElse _
						  hXInst.Status = JobStatusEnum.ADT_STATUS_PENDING OrElse _
						  hXInst.Status = JobStatusEnum.ADT_STATUS_QUEUED Then
							pending = True
							If options.verbose Then
								If formerStatuses.ContainsKey(hXInst.OID) Then
									formerStatus = formerStatuses(hXInst.OID)
								Else
									formerStatus = JobStatusEnum.ADT_STATUS_UNKNOWN
								End If
								If formerStatus <> hXInst.Status Then
									Console.WriteLine("Instance " & hXInst.instanceID.ToString() & _
									  " status: " & StatusDescription(hXInst.Status))
								End If
								formerStatuses(hXInst.OID) = hXInst.Status
							End If
						Else
							'' Instance has exited
							formerInstances(hXInst.OID) = Nothing
							Console.WriteLine("Instance " & hXInst.instanceID.ToString() & _
							  " finished with status " & StatusDescription(hXInst.Status))
							' Any failure status sets jobFailed, and no later success resets it.
							' So with several instances, one failure decides the exit code.
							Select Case hXInst.Status
								Case JobStatusEnum.ADT_STATUS_ABANDONED, _
								  JobStatusEnum.ADT_STATUS_ABORTED_BY_USER, _
								  JobStatusEnum.ADT_STATUS_CONDITION_FAIL, _
								  JobStatusEnum.ADT_STATUS_CONDITION_NOT_MET, _
								  JobStatusEnum.ADT_STATUS_ERROR, _
								  JobStatusEnum.ADT_STATUS_EXECUTION_FAIL, _
								  JobStatusEnum.ADT_STATUS_JOB_KILLED_TIMEOUT, _
								  JobStatusEnum.ADT_STATUS_JOB_SKIPPED_STATUS_FAILREQ, _
								  JobStatusEnum.ADT_STATUS_KILLING, _
								  JobStatusEnum.ADT_STATUS_PENDING, _
								  JobStatusEnum.ADT_STATUS_RESOURCE_FAIL
									''these status values are failures
									exitCode = ExitCodesEnum.jobFailed
							End Select		'instance status
						End If		'instance is running
					Next		'instance
				Loop While pending
				Exit Sub
			Else
				Console.WriteLine("Job " & JobDescription(job) & " submitted")
				exitCode = ExitCodesEnum.success
				Exit Sub
			End If

		Catch e As System.Runtime.InteropServices.COMException
			Select Case e.ErrorCode
				Case ADTError.ADT_E_OBJ_NOT_FOUND
					exitCode = ExitCodesEnum.jobNotFound
					Console.WriteLine("Job " & JobDescription(job) & " cannot be found.")
				Case ADTError.ADT_E_NO_PERMISSION
					exitCode = ExitCodesEnum.noPermission
					Console.WriteLine("No permission to retrieve job " & JobDescription(job))
				Case Else
					exitCode = ExitCodesEnum.otherError
					Console.WriteLine("Error: " & e.Message & " (0x" & Hex(e.ErrorCode) & ")")
			End Select
		Catch e As Exception
			exitCode = ExitCodesEnum.otherError
			Console.WriteLine("Error: " & e.Message)
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Maps a status to display text. An unlisted value yields "Unknown status: " followed by its
	''' number.
	''' </summary>
	Private Function StatusDescription(ByVal status As JobStatusEnum) As String
		Select Case status
			Case JobStatusEnum.ADT_STATUS_ERROR
				Return "Failed"
			Case JobStatusEnum.ADT_STATUS_SUCCESS
				Return "Succeeded"
			Case JobStatusEnum.ADT_STATUS_ABORTED_BY_USER
				Return "Aborted by user"
			Case JobStatusEnum.ADT_STATUS_CONDITION_FAIL
				Return "Condition failed"
			Case JobStatusEnum.ADT_STATUS_CONDITION_NOT_MET
				Return "Skipped--Condition Not Met"
			Case JobStatusEnum.ADT_STATUS_JOB_KILLED_TIMEOUT
				Return "Killed (run time exceeded)"
			Case JobStatusEnum.ADT_STATUS_RESOURCE_FAIL
				Return "Resource failed"
			Case JobStatusEnum.ADT_STATUS_SKIPPED
				Return "Skipped"
			Case JobStatusEnum.ADT_STATUS_ABANDONED
				Return "Abandoned"
			Case JobStatusEnum.ADT_STATUS_ABORTING
				Return "Aborting"
			Case JobStatusEnum.ADT_STATUS_EXECUTION_FAIL
				Return "Execution failed"
			Case JobStatusEnum.ADT_STATUS_KILLING
				Return "Killing"
			Case JobStatusEnum.ADT_STATUS_PENDING
				Return "Pending"
			Case JobStatusEnum.ADT_STATUS_QUEUED
				Return "Queued"
			Case JobStatusEnum.ADT_STATUS_RUNNING
				Return "Running"
			Case JobStatusEnum.ADT_STATUS_STARTING
				Return "Starting"
			Case JobStatusEnum.ADT_STATUS_UNKNOWN
				Return "Unknown"
			Case JobStatusEnum.ADT_STATUS_WAITING_FOR_CONDITION
				Return "Waiting for condition"
			Case JobStatusEnum.ADT_STATUS_WAITING_FOR_PREVIOUS_INSTANCE
				Return "Waiting for previous instance"
			Case JobStatusEnum.ADT_STATUS_WAITING_FOR_RESOURCE
				Return "Waiting for resource"
			Case JobStatusEnum.ADT_STATUS_WAITING_FOR_RESTART
				Return "Waiting for restart"
			Case JobStatusEnum.ADT_STATUS_WAITING_FOR_TRIGGER
				Return "Waiting for trigger"
			Case Else
				Return "Unknown status: " & status
		End Select
	End Function

	''' <summary>
	''' With no job object, falls back to the target ID as typed, e.g. with ID "{...}".
	''' </summary>
	Private Function JobDescription(ByVal job As Job) As String
		If job Is Nothing Then
			Return "with ID """ & targetJobID & """"
		Else
			Return """" & job.GetDescription & """"
		End If
	End Function

	''' <summary>
	''' Returns the single job matching the name. Zero matches sets jobNotFound; more than one match
	''' lists the candidates with their full names and IDs and returns Nothing.
	''' </summary>
	Private Function GetJobForName(ByVal name As String) As Job
		Dim selector As New JobByNameSelector(name)
		Dim objects As ADTObjects
		Try
			Dim numTotal As Integer
			' The pagination mode asks for every match, so the count below reflects all jobs with
			' that name.
			objects = scheduler.GetObjectsWhere(selector, PaginationType.ADT_PAGINATION_RETURN_ALL_OBJECTS, True, numTotal)
			If objects.Count = 0 Then
				exitCode = ExitCodesEnum.jobNotFound
				Console.WriteLine("Job """ & name & """ cannot be found.")
				Return Nothing
			ElseIf objects.Count > 1 Then
				Console.WriteLine("Found " & objects.Count & " jobs matching the specified name. Rerun the command specifying the full job name (including group) or the job ID.")
				Console.WriteLine("Jobs found: ")
				For Each job As Job In objects
					Console.WriteLine("     " & GetFullJobName(job) & " (ID " & GetJobID(job) & ")")
				Next
				Return Nothing
			Else
				Return objects(0)
			End If

		Catch e As System.Runtime.InteropServices.COMException
			Select Case e.ErrorCode
				Case ADTError.ADT_E_OBJ_NOT_FOUND
					exitCode = ExitCodesEnum.jobNotFound
					Console.WriteLine("Job " & JobDescription(Nothing) & " cannot be found.")
				Case ADTError.ADT_E_NO_PERMISSION
					exitCode = ExitCodesEnum.noPermission
					Console.WriteLine("No permission to retrieve job " & JobDescription(Nothing))
				Case Else
					exitCode = ExitCodesEnum.otherError
					Console.WriteLine("Error: " & e.Message & " (0x" & Hex(e.ErrorCode) & ")")
			End Select
			Return Nothing
		Catch e As Exception
			exitCode = ExitCodesEnum.otherError
			Console.WriteLine("Error: " & e.Message)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' The caught errors are reported using targetJobID, not the prefixed OID, because job is still
	''' Nothing when GetObject throws.
	''' </summary>
	Private Function GetJobForOID(ByVal oid As String) As Job
		Dim job As Job = Nothing
		Try
			job = scheduler.GetObject(oid)
		Catch e As System.Runtime.InteropServices.COMException
			Select Case e.ErrorCode
				Case ADTError.ADT_E_OBJ_NOT_FOUND
					exitCode = ExitCodesEnum.jobNotFound
					Console.WriteLine("Job " & JobDescription(job) & " cannot be found.")
				Case ADTError.ADT_E_NO_PERMISSION
					exitCode = ExitCodesEnum.noPermission
					Console.WriteLine("No permission to retrieve job " & JobDescription(job))
				Case Else
					exitCode = ExitCodesEnum.otherError
					Console.WriteLine("Error: " & e.Message & " (0x" & Hex(e.ErrorCode) & ")")
			End Select
			Return Nothing
		Catch e As Exception
			exitCode = ExitCodesEnum.otherError
			Console.WriteLine("Error: " & e.Message)
			Return Nothing
		End Try
		Return job
	End Function

	''' <summary>
	''' Each definition is split at the first "=": the name cannot contain "=", but the value can.
	''' For example, " A = x=1 " gives name "A" and value "x=1". Entries with no "=", an empty name
	''' or an empty value are skipped silently.
	''' </summary>
	Private Sub AddJobVariables(ByVal exOptions As JobExecutionOptions)
		For Each jobVarDefinition As String In options.jobVariables
			Dim m As Match = Regex.Match(jobVarDefinition, "([^=]+)=(.+)")
			If m.Success Then
				AddJobVariable(exOptions, m.Groups(1).Value.Trim(), m.Groups(2).Value.Trim)
			End If
		Next
	End Sub

	''' <summary>
	''' Creates the variable through the scheduler, which requires Connect to have run.
	''' AddToEnvironment is set on every variable created here.
	''' </summary>
	Private Sub AddJobVariable(ByVal exOptions As JobExecutionOptions, ByVal key As String, ByVal value As String)
		Dim v As JobVariable = scheduler.CreateObject(ClassIDEnum.ADT_CLID_JOBVARIABLE)
		v.AddToEnvironment = True
		v.Name = key
		v.Value = value
		exOptions.JobVariables.Add(v)
	End Sub

	''' <summary>
	''' Parses a step list such as "1,3-5,7-,-2". The regex also produces empty matches between
	''' tokens; those fall through every branch. A lone "-" is ignored.
	''' </summary>
	Private Function AddSteps(ByVal exOptions As JobExecutionOptions, ByVal job As Job) As Boolean
		Dim stepNumbers As MatchCollection = Regex.Matches(options.steps, "(\d+){0,1}(-{0,1})(\d+){0,1}")
		For Each m As Match In stepNumbers
			If m.Groups(1).Length > 0 Then
				If m.Groups(2).Length > 0 Then
					If m.Groups(3).Length > 0 Then
						'12-14
						If Not AddStepRange(exOptions, job, CType(m.Groups(1).Value, Integer), CType(m.Groups(3).Value, Integer)) Then
							Return False
						End If
					Else
						'12-
						If Not AddStepRange(exOptions, job, CType(m.Groups(1).Value, Integer), job.Steps.Count) Then
							Return False
						End If
					End If
				Else
					'12
					If Not AddStepRange(exOptions, job, CType(m.Groups(1).Value, Integer), CType(m.Groups(1).Value, Integer)) Then
						Return False
					End If
				End If
			ElseIf m.Groups(3).Length > 0 AndAlso m.Groups(2).Length > 0 Then
				'-14
				If Not AddStepRange(exOptions, job, 1, CType(m.Groups(3).Value, Integer)) Then
					Return False
				End If
			End If
		Next
		Return True
	End Function

	''' <summary>
	''' Step numbers are 1-based and inclusive. If startIndex is greater than stopIndex, the loop
	''' body never runs and True is returned with nothing added.
	''' </summary>
	Private Function AddStepRange(ByVal exOptions As JobExecutionOptions, ByVal job As Job, ByVal startIndex As Integer, ByVal stopIndex As Integer) As Boolean
		Dim [step] As JobStep = Nothing
		For i As Integer = startIndex To stopIndex
			' Any out-of-range number stops the whole run before submission. On a 5-step job,
			' "4-6" adds step 4 and then fails at step 6.
			If i < 1 OrElse i > job.Steps.Count Then
				Console.WriteLine("Invalid step number specified: " & i.ToString)
				Return False
			End If
			Try
				[step] = job.Steps(i - 1)
			Catch e As Exception
				Console.WriteLine("Could not find step " & i.ToString & ": " & e.Message)
				Return False
			End Try
			' Membership is checked by step OID before the step object is added.
			If Not exOptions.StepsToExecute.Contains([step].OID) Then
				exOptions.StepsToExecute.Add([step])
			End If
		Next
		Return True
	End Function

	''' <summary>
	''' Lists the jobs the user may execute, optionally filtered by a wildcard pattern in
	''' targetJobID, sorted by name.
	''' </summary>
	Sub ListJobs()
		Try
			Connect()
			Dim filter As Regex = Nothing
			If targetJobID.Length > 0 Then
				Dim pattern As String
				Dim regexString As New StringBuilder

				' Anchors are added before the replacements, which leave them untouched, so the
				' pattern must match the whole name.
				regexString.Append("^")
				regexString.Append(targetJobID)
				regexString.Append("$")

				' Backslash and dot are escaped before "?" and "*" are expanded, so the dots those
				' expansions insert stay wildcards. For example, "Daily*.bat" becomes
				' "^Daily.*\.bat$". Other regex metacharacters pass through unescaped, and a bad
				' pattern is caught below.
				regexString.Replace("\", "\\")
				regexString.Replace(".", "\.")
				' "?" matches zero or one character, not exactly one.
				regexString.Replace("?", ".{0,1}")
				regexString.Replace("*", ".*")

				pattern = regexString.ToString
				Try
					filter = New Regex(pattern, RegexOptions.IgnoreCase)
				Catch e As Exception
					Console.WriteLine("Invalid matching pattern specified")
					exitCode = ExitCodesEnum.badArgs
					Exit Sub
				End Try
			End If
			Dim jobs As New Generic.List(Of IJob)
			Dim objects As IADTObjects = scheduler.GetObjectsForClass(ClassIDEnum.ADT_CLID_JOB)
			Dim job As IJob
			For Each job In objects
				' Only jobs the user can execute are listed, and the filter is tested against the
				' bare job name, not the group path.
				If job.CanPerform(SecurityActionsEnum.ADT_SEC_Execute) Then
					If filter Is Nothing Then
						jobs.Add(job)
					ElseIf filter.IsMatch(job.Name) Then
						jobs.Add(job)
					End If
				End If
			Next
			If jobs.Count = 0 Then
				Console.WriteLine("No jobs found")
				Exit Sub
			End If
			jobs.Sort(New JobSorter)
			Console.WriteLine("Matching jobs:")
			For Each job In jobs
				Console.WriteLine("     " & GetFullJobName(job) & " (ID " & GetJobID(job) & ")")
			Next

		Catch e As Exception
			exitCode = ExitCodesEnum.otherError
			Console.WriteLine("Error: " & e.Message)
		End Try
	End Sub

	''' <summary>
	''' A job in the root group gives "\Name". A job in group A under the root gives "\A\Name".
	''' </summary>
	Private Function GetFullJobName(ByVal job As IJob) As String
		Return GetFullGroupName(job.Group) & "\" & job.Name
	End Function

	Private Function GetFullGroupName(ByVal group As IJobGroup) As String
		' The root group, which has no parent, contributes no name of its own. This makes the
		' recursion end with an empty prefix.
		If group.ParentGroup Is Nothing Then
			Return ""
		Else
			Return GetFullGroupName(group.ParentGroup) & "\" & group.Name
		End If
	End Function

	Private Function GetJobID(ByVal job As IJob) As String
		' Drops the first 39 characters. That is the length of the fixed prefix RunJob prepends to
		' an ID beginning with "{", so the value printed here can be passed back as the job
		' argument.
		Return job.OID.Substring(39)
	End Function

	''' <summary>
	''' Orders jobs by bare name only, so jobs with the same name in different groups have no
	''' defined relative order.
	''' </summary>
	Private Class JobSorter
		Implements Generic.IComparer(Of IJob)

		Public Function Compare(ByVal x As IJob, ByVal y As IJob) As Integer Implements System.Collections.Generic.IComparer(Of IJob).Compare
			Return x.Name.CompareTo(y.Name)
		End Function
	End Class
End Module
