' Stand-in for the scheduler service's client library: the errors that it reports in lists (an import's,
' a validation's) rather than throws.

Public Interface IADError
    Property Severity As ADErrorSeverity
    Property Description As String
    Property Code As Integer
    Property AdditionalInformation As String
End Interface

Public Class ADError
    Implements IADError

    Public Property Severity As ADErrorSeverity Implements IADError.Severity
    Public Property Description As String = "" Implements IADError.Description
    Public Property Code As Integer Implements IADError.Code
    Public Property AdditionalInformation As String = "" Implements IADError.AdditionalInformation
End Class

Public Class ADErrorClass
    Inherits ADError
End Class

Public Interface IADErrors
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    Default ReadOnly Property Item(index As Object) As ADError
    Sub Add(err As IADError)
    Sub Clear()
End Interface

Public Class ADErrors
    Implements IADErrors

    Private ReadOnly list As New List(Of IADError)

    Public ReadOnly Property Count As Integer Implements IADErrors.Count
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Object) As ADError Implements IADErrors.Item
        Get
            Return CType(list(CInt(index)), ADError)
        End Get
    End Property

    Public Sub Add(err As IADError) Implements IADErrors.Add
        list.Add(err)
    End Sub

    Public Sub Clear() Implements IADErrors.Clear
        list.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function

    Friend Sub Add(severity As ADErrorSeverity, description As String)
        Add(New ADError With {.Severity = severity, .Description = description})
    End Sub
End Class

Public Class ADErrorsClass
    Inherits ADErrors
End Class

''' <summary>An object that can check itself, adding what is wrong to errors; it returns the gravest severity.</summary>
Public Interface IProvideValidation
    Function Validate(errors As ADErrors) As ADErrorSeverity
End Interface
