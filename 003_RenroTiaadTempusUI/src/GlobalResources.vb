' Looks up display strings in the assembly's string resources and maps client enumeration values
' to resource keys or icon indexes. Every lookup goes through one ResourceManager, created on
' first use and kept in a module field. The enum helpers build a key and hand it to
' GetStringResource, which returns an empty string for a missing key. A separate helper reads an
' embedded manifest resource as text.
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports RenroTia.adTempus.Client

Public Module GlobalResources

    '/// <summary>
    '/// Strongly-typed and parameterized string resources.
    '/// </summary>

    Private _resourceManager As System.Resources.ResourceManager

    ''' <summary>
    ''' The manager is built on first call from the base name that ResourcePrefix() returns, and
    ''' later calls reuse it.
    ''' </summary>
    Private Function GetResourceManager() As ResourceManager

        If (_resourceManager Is Nothing) Then _
            _resourceManager = New ResourceManager(ResourcePrefix() & ".strings1", GetType(GlobalResources).Assembly)

        Return _resourceManager
    End Function

    Public Function GetStringResource(ByVal key As String) As String
        Dim s As String

        s = GetResourceManager().GetString(key)

        ' A missing key trips Debug.Fail in debug builds and becomes an empty string, so callers
        ' never get Nothing.
        If s Is Nothing Then
            Debug.Fail(key)
            s = ""
        End If

        Return s
    End Function

    Public Function GetStringResource(ByVal key As String, ByVal ParamArray tokens() As String) As String
        Dim s, key2 As String
        Dim i As Integer

        s = GetStringResource(key)

        ' Token i replaces "%" followed by i + 1, so "Job %1 on %2" with "A", "B" gives "Job A on
        ' B"; an empty array has upper bound -1 and changes nothing.
        For i = 0 To tokens.GetUpperBound(0)
            key2 = "%" & i + 1
            s = s.Replace(key2, tokens(i))
        Next

        Return s
    End Function

    Public Function GetResponseEventDescription(ByVal ev As JobEventEnum) As String
        Return GetStringResource(ev.ToString())
    End Function

    Public Function GetJobStatusDescription(ByVal Status As JobStatusEnum) As String
        Static s_JobStatusMask As String = "00000000"

        Dim s As String

        s = Hex(Status)
        ' Hex text is zero-padded to eight digits, so a status of 26 gives "1A" and the key
        ' "JobStatus:0000001A".
        s = "JobStatus:" + Left$(s_JobStatusMask, 8 - Len(s)) + s

        Return GetStringResource(s)
    End Function

    Public Function GetMessageTypeDescription(ByVal severity As MessageTypeEnum) As String
        Dim ResourceName As String

        Select Case severity

            Case MessageTypeEnum.msgDebug : ResourceName = "MessageType:Debug"

            Case MessageTypeEnum.msgError : ResourceName = "MessageType:Error"

            Case MessageTypeEnum.msgFatal : ResourceName = "MessageType:Fatal"

            Case MessageTypeEnum.msgInfo : ResourceName = "MessageType:Informational"

            Case MessageTypeEnum.msgWarning : ResourceName = "MessageType:Warning"

            Case Else
                Return "Unknown"

        End Select

        Return GetStringResource(ResourceName)
    End Function

    Public Function GetErrorSeverityDescription(ByVal severity As ADErrorSeverity) As String
        Dim ResourceName As String

        Select Case severity
            Case ADErrorSeverity.msgError : ResourceName = "ErrorSeverity:Error"
            Case ADErrorSeverity.msgException : ResourceName = "ErrorSeverity:Exception"
            Case ADErrorSeverity.msgInfo : ResourceName = "ErrorSeverity:Informational"
            Case ADErrorSeverity.msgOverrideable : ResourceName = "ErrorSeverity:Overrideable"
            Case ADErrorSeverity.msgSuccess : ResourceName = "ErrorSeverity:Success"
            Case ADErrorSeverity.msgWarning : ResourceName = "ErrorSeverity:Warning"

            Case Else
                Return "Unknown"
        End Select

        Return GetStringResource(ResourceName)
    End Function

    Public Function GetMessageTypeIconIndex(ByVal s As MessageTypeEnum) As Integer
        ' Error and fatal map to 2, warning to 1, info and debug to 0; any other value ends the
        ' function with Integer's default 0.
        Select Case s
            Case MessageTypeEnum.msgError : Return 2
            Case MessageTypeEnum.msgFatal : Return 2
            Case MessageTypeEnum.msgInfo : Return 0
            Case MessageTypeEnum.msgDebug : Return 0
            Case MessageTypeEnum.msgWarning : Return 1
        End Select
    End Function

    Public Function GetStreamResourceAsString(ByVal resourceName As String) As String
        Dim t As Type = GetType(GlobalResources)

        Dim asm As Assembly = t.Assembly
        Dim [nameSpace] As String = t.Namespace

        Dim resStream As Stream

        ' The resource name is the GlobalResources namespace plus "." plus resourceName; if no
        ' resource has that name, the result is "".
        resStream = asm.GetManifestResourceStream([nameSpace] & "." & resourceName)
        If resStream Is Nothing Then Return ""

        Using sr As New StreamReader(resStream)
            Return sr.ReadToEnd()
        End Using
    End Function

End Module
