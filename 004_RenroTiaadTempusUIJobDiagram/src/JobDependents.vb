''' <summary>
''' The links that end at one job: the job conditions that wait for it and the job control actions
''' that act on it, each recorded as a LinkInfo.
''' </summary>
Public Class JobDependents
    Public targetOID As String = ""
    Public dependencies As New List(Of LinkInfo)
End Class

''' <summary>
''' The JobDependents of each job, keyed by the job's OID.
''' </summary>
Public Class JobDependentsDictionary
    Inherits System.Collections.Hashtable
End Class
