' Holds the version key name, as text and as a number.
Option Compare Text

Friend Module SharedConstants
    Friend Const VersionRegistryKeyName As String = "3.0"
    Friend Const VersionRegistryKeyNameNumber As Double = 3.0
End Module
