Imports RenroTia.adTempus.Client

''' <summary>
''' A list or combo item that holds a scheduler object: the list shows the object's description after
''' the prefix, and pObj gives the object back.
''' </summary>
Public Class ADTObjectHolder
    Public pObj As IADTObject
    Public prefix As String = ""

    Public Sub New(ByVal obj As IADTObject)
        pObj = obj
    End Sub

    Public ReadOnly Property OID() As String
        Get
            Return pObj.OID
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return prefix & pObj.GetDescription()
    End Function
End Class
