' Shared helpers: regex-based word wrapping for usage text, and in-place sorting of option groups
' by GroupName and of arguments by Flag.
Option Compare Text
Imports System.Text.RegularExpressions
Imports System.Text
Friend Module util


    Friend Function WordWrap(ByVal txt As String, ByVal lineLength As Integer) As List(Of String)
        Dim l As New List(Of String)
        ' Each line is a non-space character plus up to lineLength-1 more characters, followed by
        ' whitespace (not the CR of a CRLF) or the end of the text; otherwise the line is one
        ' whole unbroken word. With 10, "the quick brown fox" gives "the quick " and "brown fox".
        ' The doubled braces produce literal braces in String.Format.
        Dim regexp As String = String.Format("\S(.{{0,{0}}}(\s(?!\r\n)|$)|\S+)", lineLength - 1)
        Dim mtch As Match
        mtch = Regex.Match(txt, regexp)
        Do While (mtch.Success)
            l.Add(mtch.Value)
            mtch = mtch.NextMatch()
        Loop
        Return l
    End Function

    Friend Function WordWrapToString(ByVal txt As String, ByVal lineLength As Integer) As String
        Dim sb As New StringBuilder
        Dim lines As List(Of String)
        lines = WordWrap(txt, lineLength)
        For Each l As String In lines
            ' Every line ends with a newline, the last one included; when nothing matches, the
            ' result is an empty string.
            sb.Append(l & Environment.NewLine)
        Next
        Return sb.ToString
    End Function

    Friend Sub SortGroupCollection(ByRef src As List(Of OptionGroup))
        ' List.Sort is unstable, so groups with equal names may change order.
        src.Sort(New GroupSorter())
    End Sub

    Friend Sub SortArgumentCollection(ByRef src As List(Of CommandLineArgument))
        src.Sort(New ArgumentSorter())
    End Sub

    Private Class GroupSorter
        Implements IComparer(Of OptionGroup)

        Public Function Compare(ByVal x As OptionGroup, ByVal y As OptionGroup) As Integer Implements System.Collections.Generic.IComparer(Of RenroTia.CommandLineParser.OptionGroup).Compare
            ' String.CompareTo is culture-sensitive and is not affected by Option Compare Text. A
            ' Nothing GroupName on x throws.
            Return x.GroupName.CompareTo(y.GroupName)
        End Function
    End Class

    Private Class ArgumentSorter
        Implements IComparer(Of CommandLineArgument)

        Public Function Compare(ByVal x As CommandLineArgument, ByVal y As CommandLineArgument) As Integer Implements System.Collections.Generic.IComparer(Of RenroTia.CommandLineParser.CommandLineArgument).Compare
            ' Orders arguments by Flag, using the same culture-sensitive comparison as the group
            ' sorter.
            Return x.Flag.CompareTo(y.Flag)
        End Function


    End Class

End Module
