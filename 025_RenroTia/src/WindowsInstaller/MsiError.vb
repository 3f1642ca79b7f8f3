Namespace WindowsInstaller
''' <summary>
''' Result codes of the Windows Installer calls in MSIInterop. Any other code a call returns is kept
''' as its number and counts as a failure.
''' </summary>
Public Enum MsiError As Integer
    NoError = 0
    NoMoreItems = 259
End Enum
End Namespace
