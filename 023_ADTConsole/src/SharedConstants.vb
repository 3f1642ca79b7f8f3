' Holds one version label as both a string and a number.
Option Explicit On
Option Strict On

Module SharedConstants

    Friend Const VersionRegistryKeyName As String = "3.0"
    Friend Const VersionRegistryKeyNameNumber As Double = 3.0
End Module
