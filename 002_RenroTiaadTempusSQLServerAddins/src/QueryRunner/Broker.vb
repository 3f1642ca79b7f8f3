' Registers the SQL Server query task type with the add-in host and acts as its factory. It names
' and describes the task, and it creates the Instance that holds settings, the UserInterface that
' edits them on the client and the Executor that runs them on the server. The constructor declares
' the result names an Executor may report, together with custom response events that carry
' matching descriptions.
Option Explicit On
Option Strict On

Imports RenroTia.adTempus
Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.AddinSupport.Client
Imports RenroTia.adTempus.AddinSupport.Server

Namespace QueryRunner
  Public Class Broker
    Inherits CustomTaskBroker

    Public Sub New()
      MyBase.m_HelpKeyword = ""

      ' Each result name here is paired, in the same order, with a response event below that has
      ' the same description, so the two lists need to be changed together when a result is added
      ' or renamed.
      DefinedResults.Add("SQLError", "The SQL statement was invalid")
      DefinedResults.Add("RecordsReturned", "Records were returned by the query")
      DefinedResults.Add("NoRecordsReturned", "No records were returned by the query")
      DefinedResults.Add("Success", "The query succeeded")
      DefinedResults.Add("Failure", "The query failed")
      CustomResponseEvents.Add(New CustomResponseEvent("124E7F4E-AFCF-4F6D-9337-35F3FB5E3100", "The SQL statement was invalid"))
      CustomResponseEvents.Add(New CustomResponseEvent("6775489A-ED38-4C45-A2BA-0E5CDB860F20", "Records were returned by the query"))
      CustomResponseEvents.Add(New CustomResponseEvent("6BB07AE1-27B8-4358-AEE6-71AB83DE4AC3", "No records were returned by the query"))
      CustomResponseEvents.Add(New CustomResponseEvent("78DE752E-B0EC-4CC9-A03D-C901D36A71A9", "The query succeeded"))
      CustomResponseEvents.Add(New CustomResponseEvent("6B590EE2-68DD-4DC7-86B7-06E099C968B6", "The query failed"))
    End Sub

    Public Overrides Function CreateUserInterface(ByVal host As AddinSupport.Client.AddinClientContext, ByVal instance As CustomTaskInstance) As AddinSupport.Client.CustomTaskUserInterface
      ' The cast throws if the host passes an instance that was not built by CreateInstance here.
      Return New UserInterface(host, CType(instance, Instance))
    End Function

    Public Shared ReadOnly Property TaskTypeID() As String
      Get
        Return "RenroTia.adTempus.SQLServerQueryTask"
      End Get
    End Property

#Region "Client-side support"
    Public Overrides ReadOnly Property AddinID() As String
      Get
        ' Instance.AddinID returns the same shared TaskTypeID, so stored instances and this broker
        ' report one identifier.
        Return TaskTypeID()
      End Get
    End Property

    Public Overrides Function CreateInstance(ByVal dataStore As String) As AddinSupport.AddinInstance
      Return New Instance(dataStore)
    End Function

    Public Overrides ReadOnly Property Name() As String
      Get
        Return "Run a SQL Server Query"
      End Get
    End Property

    Public Overrides ReadOnly Property TaskGroup() As String
      Get
        Return "SQL Server Management"
      End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
      Get
        Return "Executes a SQL query against a SQL Server instance."
      End Get
    End Property

    Public Overrides Function CreateExecutor(ByVal host As AddinSupport.Server.AddinServerContext, ByVal instance As CustomTaskInstance) As AddinSupport.Server.CustomTaskExecutor
      Return New Executor(host, instance)
    End Function

#End Region
  End Class
End Namespace
