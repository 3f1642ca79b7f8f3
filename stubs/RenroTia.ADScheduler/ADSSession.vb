' Stand-in for the COM interop of the older ADS scheduler (RenroTia.ADScheduler). That scheduler
' is not installed on this machine, so its session class is not registered: creating a session
' fails with REGDB_E_CLASSNOTREG, as creating an unregistered COM class does.

''' <summary>A session with the ADS scheduler; it cannot be created here.</summary>
Public Class ADSSession

    Private Const REGDB_E_CLASSNOTREG As Integer = &H80040154

    Public Sub New()
        Throw New System.Runtime.InteropServices.COMException( _
            "Class not registered: the ADS scheduler is not installed (REGDB_E_CLASSNOTREG)", REGDB_E_CLASSNOTREG)
    End Sub
End Class

''' <summary>A job of the ADS scheduler.</summary>
Public Interface IADSJob2
End Interface
