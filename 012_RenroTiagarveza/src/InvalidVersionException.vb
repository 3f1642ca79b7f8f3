''' <summary>
''' Exception thrown when the wrong version of the feature is requested
''' </summary>
Public Class InvalidVersionException
    Inherits Exception
    Public Sub New(ByVal str As String)
        ' Callers pass only the version text, because this prefix is added here.
        MyBase.New("Invalid version number: " + str)
    End Sub
End Class
