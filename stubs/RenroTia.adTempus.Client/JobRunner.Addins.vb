' Stand-in for the scheduler service's engine: a custom task (add-in) step. As the service does, the engine finds
' the add-in by the task's add-in ID among those registered on this machine (HKLM Software\RenroTia\adTempus\3.0\
' Addins\<add-in ID>, whose default value is "Type,File", as the console reads them), creates the add-in's
' settings from the step's stored definition, and runs the add-in's executor, handing it the running step.
' The client library does not reference the add-in SDK (the SDK references it), so the add-in is driven late-bound.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Friend Class JobRunner
    Friend Const AddinsKey As String = "Software\RenroTia\adTempus\3.0\Addins"

    ' Every job variable of the run, by name, for the variable tokens that a task replaces.
    Private ReadOnly jobVariables As New JobVariableDictionaryClass

    Private Function RunCustomTask(jobStep As JobStep, task As CustomTask) As Boolean
        Dim prefix As String = "Step " & jobStep.StepNumber & ": "
        Try
            Dim registration As String = Nothing
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(AddinsKey & "\" & task.CustomTaskTypeID)
                If key IsNot Nothing Then registration = CStr(key.GetValue(""))
            End Using
            If registration Is Nothing OrElse Not registration.Contains(",") Then
                Log(MessageTypeEnum.Error, jobStep.StepNumber, prefix & "the add-in """ & task.CustomTaskTypeID & """ is not installed on this computer.")
                Return False
            End If
            Dim parts As String() = registration.Split(New Char() {","c}, 2)
            Dim broker As Object = Activator.CreateInstance(Assembly.LoadFrom(parts(1).Trim()).GetType(parts(0).Trim(), True))
            ' The server context comes from the add-in SDK that the broker derives from, as the add-in loaded it.
            Dim contextType As Type = broker.GetType().BaseType.Assembly.GetType("RenroTia.adTempus.AddinSupport.Server.AddinServerContext", True)
            Dim host As Object = Activator.CreateInstance(contextType, New StepIntegration(Me, jobStep), task.ReferencedObjects)
            Dim executor As Object = broker.CreateExecutor(host, broker.CreateInstance(task.TaskDefinition))
            Dim succeeded As Boolean = executor.Execute()
            Log(If(succeeded, MessageTypeEnum.Information, MessageTypeEnum.Error), jobStep.StepNumber,
                prefix & "the task's result is """ & CStr(executor.TaskResult) & """" & If(CStr(executor.ResultMessage) <> "", " (" & CStr(executor.ResultMessage) & ")", "") & ".")
            Return succeeded
        Catch ex As Exception
            If TypeOf ex Is TargetInvocationException Then ex = ex.InnerException
            executionFailed = True
            Log(MessageTypeEnum.Error, jobStep.StepNumber, prefix & "the add-in """ & task.CustomTaskTypeID & """ could not run: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>The running step as the engine hands it to a task or a script: the instance's IDs, checkpoint,
    ''' variables, log and captured files. A script of the job itself (a job condition or response) has no step.</summary>
    Private NotInheritable Class StepIntegration
        Implements IApplicationIntegration

        Private ReadOnly runner As JobRunner
        Private ReadOnly jobStep As JobStep

        Public Sub New(runner As JobRunner, jobStep As JobStep)
            Me.runner = runner
            Me.jobStep = jobStep
        End Sub

        Public Property checkpoint As String Implements IApplicationIntegration.checkpoint
            Get
                Return If(runner.scheduler.Store.Find(runner.instanceOID).@LastCheckpoint, "")
            End Get
            Set(value As String)
                runner.Update("LastCheckpoint", value)
            End Set
        End Property

        Public ReadOnly Property JobID As String Implements IApplicationIntegration.JobID
            Get
                Return runner.job.OID
            End Get
        End Property

        Public ReadOnly Property JobInstanceID As String Implements IApplicationIntegration.JobInstanceID
            Get
                Return runner.instanceOID
            End Get
        End Property

        Public ReadOnly Property stepID As String Implements IApplicationIntegration.stepID
            Get
                Return If(jobStep Is Nothing, "", jobStep.OID)
            End Get
        End Property

        Public ReadOnly Property StepNumber As Integer Implements IApplicationIntegration.StepNumber
            Get
                Return If(jobStep Is Nothing, 0, jobStep.StepNumber)
            End Get
        End Property

        Public ReadOnly Property JobVariables As IJobVariableDictionary Implements IApplicationIntegration.JobVariables
            Get
                Return runner.jobVariables
            End Get
        End Property

        Public Sub LogMessage(messageType As Server.MessageTypeEnum, messageCode As Integer, message As String, Optional source As String = "", Optional messageClass As Integer = 0) Implements IApplicationIntegration.LogMessage
            runner.Log(CType(messageType, MessageTypeEnum), StepNumber, message, messageCode)
        End Sub

        Public Sub CaptureFileData(data() As Byte, fileName As String, originalPath As String, fileDate As Date) Implements IApplicationIntegration.CaptureFileData
            runner.KeepCapturedFile(StepNumber, data, fileName, originalPath, fileDate, "")
        End Sub

        ''' <summary>A token that names no variable of the run stays as it is.</summary>
        Public Function ReplaceVariableTokens(text As String) As String Implements IApplicationIntegration.ReplaceVariableTokens
            Dim variables As IJobVariableDictionary = runner.jobVariables
            Return Regex.Replace(text, "%([^%\s]+)%",
                Function(token) If(Enumerable.Range(1, variables.Count).Any(Function(i) String.Equals(variables.Key(i), token.Groups(1).Value, StringComparison.OrdinalIgnoreCase)),
                                   variables(token.Groups(1).Value), token.Value))
        End Function
    End Class
End Class
