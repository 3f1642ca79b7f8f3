''' <summary>
''' Receives messages of a given kind, such as progress, warning, error or result, with an optional
''' exception, so each caller chooses where output appears.
''' </summary>
Public Interface IOutputDevice
    Enum MessageTypeEnum
        ProgressMessage = 0
        VerboseProgressMessage = 1
        InformationalMessage = 2
        WarningMessage = 3
        ErrorMessage = 4
        ResultMessage = 5
    End Enum

    Sub LogMessage(ByVal msg As String, ByVal messageType As MessageTypeEnum, Optional ByVal ex As Exception = Nothing)
End Interface
