' Stand-in for the third-party report library CrystalDecisions.Shared (not served by any
' registry): database logon details and parameter values, held as set.
Namespace [Shared]

    Public Enum OpenReportMethod
        OpenReportByDefault
        ''' <summary>
        ''' Load in this stub ignores the method, whereas the library's temp-copy mode opens a copy
        ''' of the file.
        ''' </summary>
        OpenReportByTempCopy
    End Enum

    Public Class ConnectionInfo
        Public Property ServerName As String = ""
        Public Property DatabaseName As String = ""
        Public Property UserID As String = ""
        Public Property Password As String = ""
        Public Property IntegratedSecurity As Boolean
    End Class

    Public Class TableLogOnInfo
        Public Property ConnectionInfo As New ConnectionInfo()
    End Class

    Public Class TableLogOnInfos
        Inherits Collection(Of TableLogOnInfo)
    End Class

    Public MustInherit Class ParameterValue
    End Class

    Public Class ParameterDiscreteValue
        Inherits ParameterValue
        Public Property Value As Object

        Public Overrides Function ToString() As String
            Return If(Value Is Nothing, "", Value.ToString())
        End Function
    End Class

    Public Class ParameterValues
        Inherits Collection(Of ParameterValue)
    End Class
End Namespace
