' Tests whether a virtual key is held down; Win32 GetKeyState sets the high bit, making the Short
' negative.
Imports System.Runtime.InteropServices

Public Module WinAPI
    <DllImport("user32.dll")> _
    Public Function GetKeyState(ByVal nVirtKey As Integer) As Short
    End Function

    Public Function IsKeyPressed(ByVal nVirtKey As Integer) As Boolean
        Return GetKeyState(nVirtKey) < 0
    End Function

End Module
