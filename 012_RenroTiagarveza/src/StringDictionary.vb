' Types a DictionaryBase as string to string; keys use the hashtable's case-sensitive hashing,
' which Option Compare Text does not change.
Option Compare Text

Option Strict On
Option Explicit On

Public Class StringDictionary
    Inherits System.Collections.DictionaryBase

    Public Sub Add(ByVal key As String, ByVal value As String)

        ' Throws ArgumentException if the key already exists.
        Dictionary.Add(key, value)

    End Sub
    Default Public ReadOnly Property Item(ByVal index As String) As String
        Get
            ' A missing key yields Nothing rather than an error.
            Return CStr(Dictionary(index))

        End Get
    End Property
    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys

        End Get
    End Property
    Public Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)

    End Function
    Public Sub Remove(ByVal key As String)

        Dictionary.Remove(key)

    End Sub

End Class
