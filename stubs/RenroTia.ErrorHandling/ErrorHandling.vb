' Stand-in for the maker's older message library RenroTia.ErrorHandling (not in the repo): a message that
' can be thrown or collected, and a result set of them, which is the newer library's MessageCollection so
' that the message viewer shows it as it stands.

Public Enum MessageTypeEnum
    [Error]
    Fatal
    Warning
    Fail
End Enum

Public Class Message
    Inherits Exception

    Public ReadOnly Property MessageType As MessageTypeEnum

    Public Sub New(ByVal text As String, ByVal type As MessageTypeEnum)
        MyBase.New(text)
        MessageType = type
    End Sub

    Public Sub New(ByVal text As String, ByVal inner As Exception, ByVal type As MessageTypeEnum)
        MyBase.New(text, inner)
        MessageType = type
    End Sub
End Class

Public Class ResultSet
    Inherits RenroTia.adTempus.Shared.MessageCollection

    ''' <summary>
    ''' Adds the message in the newer form: Warning stays a warning, Error and Fail are errors, Fatal is
    ''' critical; the inner exception's text goes with it as additional information.
    ''' </summary>
    Public Overloads Sub Add(ByVal m As Message)
        Dim converted As New RenroTia.adTempus.Shared.Message()
        converted.Text = m.Message
        Select Case m.MessageType
            Case MessageTypeEnum.Warning
                converted.MessageType = RenroTia.adTempus.Shared.MessageType.Warning
            Case MessageTypeEnum.Fatal
                converted.MessageType = RenroTia.adTempus.Shared.MessageType.Critical
            Case Else
                converted.MessageType = RenroTia.adTempus.Shared.MessageType.Error
        End Select
        If m.InnerException IsNot Nothing Then converted.AdditionalProperties.Add("Additional Information", m.InnerException.Message)
        Add(converted)
    End Sub
End Class
