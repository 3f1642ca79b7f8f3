Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

''' <summary>
''' Grid row for one log message.
''' </summary>
Public Class MessageListItem
    Private m_Message As LogMessage

    Public Sub New(source As LogMessage)
        m_Message = source
    End Sub

    Public ReadOnly Property OID As OID
        Get
            Return m_Message.OID
        End Get
    End Property

    Public ReadOnly Property MessageTimestamp As DateTimeOffset?
        Get
            Return m_Message.MessageTimestamp
        End Get
    End Property

    Public ReadOnly Property JobName As String
        Get
            Dim job As Job = m_Message.Job
            If job Is Nothing Then Return ""
            Return job.FullyQualifiedName
        End Get
    End Property

    Public ReadOnly Property Message As String
        Get
            Return m_Message.Message
        End Get
    End Property

    Public ReadOnly Property Icon As String
        Get
            Return IconManager.GetImageMarkup(IconManager.GetMessageTypeIconIndex(m_Message.MessageType))
        End Get
    End Property
End Class

''' <summary>
''' One job variable as the run dialog offers it: its value, and the value entered for the run.
''' </summary>
Public Class JobVariableListItem
    Public Sub New(source As JobVariable)
        VariableName = source.Name
        OID = source.OID
        VariableType = source.VariableType
        VariableValue = source.Value
    End Sub

    Public ReadOnly Property VariableName As String
    Public ReadOnly Property OID As OID
    Public ReadOnly Property VariableType As JobVariableType
    Public ReadOnly Property VariableValue As String
    ''' <summary>Whether the value is kept from view; no variable of the scheduler here hides its value.</summary>
    Public Property ValueHidden As Boolean
    ''' <summary>The value entered for the run, or Nothing.</summary>
    Public Property ValueOverride As String
End Class
