' Runs a SQL Server query task on the server side: RunAddin logs an information message and then
' reports success through TaskSucceeded, TaskResult and ResultMessage.
Option Explicit On
Option Strict On

Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.AddinSupport.Server
Imports RenroTia.adTempus.Server

Namespace QueryRunner
  Public Class Executor
    Inherits CustomTaskExecutor

    Private myInstance As CustomTaskInstance

    Friend Sub New(ByVal host As AddinSupport.Server.AddinServerContext, ByVal instance As CustomTaskInstance)
      MyBase.New(host)
      Me.myInstance = instance
    End Sub

    Public Overrides Sub TerminateExecution(ByVal reason As AddinSupport.Server.TerminationReasonEnum)
      MyBase.TerminateExecution(reason)
    End Sub

    Protected Overrides Sub RunAddin()
      Me.Host.LogMessage(MessageTypeEnum.Information, 0, "SQL task here")
      Me.TaskSucceeded = True
      ' The result name has to match one declared in the Broker constructor, which "Success" does.
      Me.TaskResult = "Success"
      Me.ResultMessage = "Selected 32 records"
    End Sub
  End Class
End Namespace
