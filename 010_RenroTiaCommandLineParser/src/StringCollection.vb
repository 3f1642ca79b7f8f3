' Stores strings in CollectionBase's internal list with a typed Add and indexer, a membership test
' that ignores case by default, and a comma-separated rendering built with StringBuilder.
Imports System.Text

Public Class StringCollection
    Inherits CollectionBase

    Public Function Add(ByVal item As String) As Integer
        Return MyBase.List.Add(item)
    End Function

    Default Public Property Item(ByVal index As Integer) As String
        Get
            Return CType(MyBase.List.Item(index), String)
        End Get
        Set(ByVal value As String)
            MyBase.List.Item(index) = value
        End Set
    End Property

    Public Function Contains(ByVal item As String, Optional ByVal caseSensitiveCompare As Boolean = False) As Boolean
        For Each val As String In MyBase.List
            ' The third argument of String.Compare means ignore case, so the flag is inverted and
            ' by default "Help" matches "help".
            If String.Compare(item, val, Not caseSensitiveCompare) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder
        Dim str As String
        For Each str In Me.List
            ' Only items after the first get a leading separator, so {"a","b"} gives "a, b" and an
            ' empty collection gives an empty string.
            If sb.Length > 0 Then
                sb.Append(", " & str)
            Else
                sb.Append(str)
            End If
        Next
        Return sb.ToString
    End Function

End Class
