''' <summary>
''' Typed collection of ParserMessage items over CollectionBase's internal list, where Add returns
''' the new item's index and the indexer casts each stored object back to ParserMessage.
''' </summary>
Public Class ParserMessageCollection
    Inherits CollectionBase

    Public Function Add(ByVal item As ParserMessage) As Integer
        Return MyBase.List.Add(item)
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As ParserMessage
        Get
            Return CType(MyBase.List.Item(index), ParserMessage)
        End Get
    End Property
End Class
