' Stand-in for the scheduler service's database queries: the where and order clauses that filters give
' (GetObjectsWhere), read over the store's records. A field is a record's attribute (any case); a Boolean
' field reads as 1 or 0, a missing one as ''. The clause may hold comparisons (= <> != < > <= >=, LIKE with
' % and _), IN lists, AND, OR, NOT and parentheses; values are numbers or 'quoted text' ('' for a quote).
' Two values compare as numbers when both are numbers, as dates when both are dates, else as text.
Imports System.Globalization
Imports System.Text.RegularExpressions

Friend NotInheritable Class WhereClause
    Private Shared ReadOnly TokenPattern As New Regex("\s*(?:('(?:[^']|'')*')|(-?\d+(?:\.\d+)?)(?![\w.])|(<>|!=|<=|>=|=|<|>|\(|\)|,)|([A-Za-z_][\w.]*))")
    Private ReadOnly tokens As New List(Of String)
    Private position As Integer
    Private record As XElement

    Public Sub New(clause As String)
        Dim at As Integer = 0
        clause = If(clause, "").Trim()
        Do While at < clause.Length
            Dim match As Match = TokenPattern.Match(clause, at)
            If Not match.Success OrElse match.Index <> at OrElse match.Length = 0 Then Throw New FormatException("The filter """ & clause & """ cannot be read at: " & clause.Substring(at))
            tokens.Add(match.Value.Trim())
            at += match.Length
        Loop
    End Sub

    ''' <summary>Text as a quoted value of a clause.</summary>
    Public Shared Function Quote(text As String) As String
        Return "'" & text.Replace("'", "''") & "'"
    End Function

    Public Function Matches(record As XElement) As Boolean
        If tokens.Count = 0 Then Return True
        Me.record = record
        position = 0
        Dim result As Boolean = ReadOr()
        If position < tokens.Count Then Throw New FormatException("Unexpected """ & tokens(position) & """ in the filter.")
        Return result
    End Function

    ''' <summary>Sorts the objects by an "order by field [asc|desc], ..." clause.</summary>
    Public Sub Sort(items As List(Of IADTObject), orderClause As String)
        Dim match As Match = Regex.Match(If(orderClause, ""), "^\s*order\s+by\s+(.+)$", RegexOptions.IgnoreCase)
        If Not match.Success Then Return
        Dim keys As String() = match.Groups(1).Value.Split(","c).Reverse().ToArray()
        For Each key As String In keys
            Dim parts As String() = key.Trim().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim descending As Boolean = parts.Length > 1 AndAlso parts(1).Equals("desc", StringComparison.OrdinalIgnoreCase)
            Dim ordered As List(Of IADTObject) = items.OrderBy(Function(o) Field(CType(o, ADTObject).m_Element, parts(0)), Comparer(Of String).Create(AddressOf Compare)).ToList()
            If descending Then ordered.Reverse()
            items.Clear()
            items.AddRange(ordered)
        Next
    End Sub

    Private Function ReadOr() As Boolean
        Dim result As Boolean = ReadAnd()
        Do While Accept("or")
            result = ReadAnd() Or result
        Loop
        Return result
    End Function

    Private Function ReadAnd() As Boolean
        Dim result As Boolean = ReadNot()
        Do While Accept("and")
            result = ReadNot() And result
        Loop
        Return result
    End Function

    Private Function ReadNot() As Boolean
        If Accept("not") Then Return Not ReadNot()
        If Accept("(") Then
            Dim result As Boolean = ReadOr()
            Expect(")")
            Return result
        End If
        Dim left As String = ReadValue()
        If Accept("in") Then
            Expect("(")
            Dim values As New List(Of String) From {ReadValue()}
            Do While Accept(",")
                values.Add(ReadValue())
            Loop
            Expect(")")
            Return values.Any(Function(v) Compare(left, v) = 0)
        End If
        Dim op As String = NextToken().ToLowerInvariant()
        Dim right As String = ReadValue()
        Select Case op
            Case "=" : Return Compare(left, right) = 0
            Case "<>", "!=" : Return Compare(left, right) <> 0
            Case "<" : Return Compare(left, right) < 0
            Case ">" : Return Compare(left, right) > 0
            Case "<=" : Return Compare(left, right) <= 0
            Case ">=" : Return Compare(left, right) >= 0
            Case "like" : Return Regex.IsMatch(left, "^" & Regex.Escape(right).Replace("%", ".*").Replace("_", ".") & "$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Select
        Throw New FormatException("Unknown operator """ & op & """ in the filter.")
    End Function

    ' A literal, or the value of a record's field.
    Private Function ReadValue() As String
        Dim token As String = NextToken()
        If token.StartsWith("'") Then Return token.Substring(1, token.Length - 2).Replace("''", "'")
        If Char.IsDigit(token(0)) OrElse token(0) = "-"c Then Return token
        Return Field(record, token)
    End Function

    Private Shared Function Field(record As XElement, name As String) As String
        Dim value As String = record.Attributes().FirstOrDefault(Function(a) a.Name.LocalName.Equals(name, StringComparison.OrdinalIgnoreCase))?.Value
        If value = "True" Then Return "1"
        If value = "False" Then Return "0"
        Return If(value, "")
    End Function

    Private Shared Function Compare(left As String, right As String) As Integer
        Dim x, y As Double
        If Double.TryParse(If(left = "", "0", left), NumberStyles.Float, CultureInfo.InvariantCulture, x) AndAlso
                Double.TryParse(If(right = "", "0", right), NumberStyles.Float, CultureInfo.InvariantCulture, y) Then Return x.CompareTo(y)
        Dim a, b As Date
        If Date.TryParse(left, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, a) AndAlso
                Date.TryParse(right, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, b) Then Return a.CompareTo(b)
        Return String.Compare(left, right, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function NextToken() As String
        If position >= tokens.Count Then Throw New FormatException("The filter ends too soon.")
        position += 1
        Return tokens(position - 1)
    End Function

    Private Function Accept(token As String) As Boolean
        If position < tokens.Count AndAlso tokens(position).Equals(token, StringComparison.OrdinalIgnoreCase) Then
            position += 1
            Return True
        End If
        Return False
    End Function

    Private Sub Expect(token As String)
        If Not Accept(token) Then Throw New FormatException("""" & token & """ expected in the filter.")
    End Sub
End Class
