Imports RenroTia.adTempus.Server

''' <summary>
''' Base class with interface common to all user
''' scripts.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class UserScriptBase

    ''' <summary>
    ''' Methods to run when invoking a script.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Function Run() As Object

End Class
