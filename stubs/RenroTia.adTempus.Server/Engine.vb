' Stand-in for the scheduler engine's interface (RenroTia.adTempus.Server.Engine / EngineClass) that a job's
' program reaches through adtchkpt: the checkpoint of a running job instance, which the instance's record in
' the shared store (SchedulerStore) holds as its LastCheckpoint.
Public Interface Engine
    Function GetJobCheckpoint(instanceOID As String) As String
    Sub SetJobCheckpoint(instanceOID As String, checkpoint As String)
End Interface

Public Class EngineClass
    Implements Engine

    ' The client stand-in's ADTError.ADT_E_OBJ_NOT_FOUND.
    Private Const ObjectNotFound As Integer = &H80040301
    Private ReadOnly store As SchedulerStore = SchedulerStore.Open()

    Public Function GetJobCheckpoint(instanceOID As String) As String Implements Engine.GetJobCheckpoint
        Return If(FindInstance(instanceOID).@LastCheckpoint, "")
    End Function

    Public Sub SetJobCheckpoint(instanceOID As String, checkpoint As String) Implements Engine.SetJobCheckpoint
        FindInstance(instanceOID)
        store.Update(Sub(root) store.Find(instanceOID).SetAttributeValue("LastCheckpoint", checkpoint))
    End Sub

    Private Function FindInstance(instanceOID As String) As XElement
        Dim record As XElement = store.Find(instanceOID)
        If record Is Nothing OrElse record.@Class <> "ExecutionHistoryItem" Then
            Throw New COMException("Job instance """ & instanceOID & """ was not found.", ObjectNotFound)
        End If
        Return record
    End Function
End Class
