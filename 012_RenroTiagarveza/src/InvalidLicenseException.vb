Imports System.Runtime.InteropServices

''' <summary>
''' Thrown whenever a license attribute can not be found by the license checkers
''' </summary>
<Guid("98C84EF2-2DE3-425C-B3DA-782A24A935E4")> _
Public Class InvalidLicenseException
    Inherits Exception
    Public Sub New(ByVal str As String)
        ' The message is passed through unchanged, with no prefix added here.
        MyBase.New(str)
    End Sub
End Class
