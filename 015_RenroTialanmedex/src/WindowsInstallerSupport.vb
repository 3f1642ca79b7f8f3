''' <summary>
''' What the licence manager knows of the Windows Installer that starts it.
''' </summary>
Public Class WindowsInstallerSupport

    ''' <summary>The installer's UI levels, as passed on the command line.</summary>
    Public Enum UILevelEnum
        None
        Basic
        Reduced
        FullBackgrounded
        BasicWithProgress
        DefaultUI
    End Enum
End Class
