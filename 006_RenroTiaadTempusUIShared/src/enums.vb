''' <summary>
''' Holds the Flags enum DateTimeDisplayOption, where ServerAndClient is Server Or Client (2 Or 4 =
''' 6).
''' </summary>
Public Module enums
    <Flags()> _
    Public Enum DateTimeDisplayOption
        [Default] = 0
        Original = 1
        Server = 2
        Client = 4
        ServerAndClient = Server Or Client
        IncludeTimeZoneOffset = 8
    End Enum
End Module
