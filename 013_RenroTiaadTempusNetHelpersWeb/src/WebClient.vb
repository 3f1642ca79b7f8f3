Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions


<System.Runtime.InteropServices.Guid("7608D76C-5EC3-4897-B406-563B4AD7915F")> _
Public Interface IWebClient
    Property UserID() As String
    Property Password() As String
    Function GetPage(ByVal url As String) As Boolean
    ReadOnly Property LastError() As Integer
    ReadOnly Property LastErrorMessage() As String
    ReadOnly Property Status() As String
    ReadOnly Property Response() As String
End Interface


<System.Runtime.InteropServices.Guid("74991633-712D-470F-9CB0-552D0F71BC13")> _
Public Class WebClient
    Implements IWebClient

#Region "Private Vars"
    Protected sUserID As String = ""
    Protected sPassword As String = ""
    Protected iLastError As Integer = 0
    Protected sLastErrorMessage As String = ""
    Protected sStatus As String = ""
    Protected sResponse As String = ""
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Interface IWebClient Properties"
    Public Property UserID() As String Implements IWebClient.UserID
        Get
            Return sUserID
        End Get
        Set(ByVal Value As String)
            sUserID = Value
        End Set
    End Property


    Public Property Password() As String Implements IWebClient.Password
        Get
            Return sPassword
        End Get
        Set(ByVal Value As String)
            sPassword = Value
        End Set
    End Property


    Public ReadOnly Property LastError() As Integer Implements IWebClient.LastError
        Get
            Return iLastError
        End Get
    End Property

    Public ReadOnly Property LastErrorMessage() As String Implements IWebClient.LastErrorMessage
        Get
            Return sLastErrorMessage
        End Get
    End Property

    Public ReadOnly Property Status() As String Implements IWebClient.Status
        Get
            Return sStatus
        End Get
    End Property

    Public ReadOnly Property Response() As String Implements IWebClient.Response
        Get
            Return sResponse
        End Get
    End Property
#End Region

#Region "Interface IWebClient Methods"
    Public Function GetPage(ByVal url As String) As Boolean Implements IWebClient.GetPage

        Try

            ' These are reset first so that Response and the error fields never show a previous
            ' call's outcome. LastError stays 0 on both failure paths below, so callers must check
            ' the return value or LastErrorMessage.
            Me.sResponse = ""
            Me.iLastError = 0
            Me.sLastErrorMessage = ""
            Me.sStatus = ""

            Using oWebClient As New System.Net.WebClient
            Dim sUser As String = "", sDomain As String = ""
            Try
                'Extract user credentials from the URL if present
                Dim oMatch As Match
                oMatch = Regex.Match(url, "(?:http(?:s{0,1})://){0,1}((.+):(.+)@){0,1}(.+)", RegexOptions.IgnoreCase)
                If oMatch.Groups(1).Success Then
                    Me.sUserID = oMatch.Groups(2).Value
                    Me.sPassword = oMatch.Groups(3).Value
                    url = url.Remove(oMatch.Groups(1).Index, oMatch.Groups(1).Length)
                End If
                oMatch = Regex.Match(url, "(?:http(?:s{0,1})://).+", RegexOptions.IgnoreCase)
                If oMatch.Success = False Then
                    url = "http://" + url
                End If

                'Set the user credentials
                If sUserID.Length > 0 Then
                    ' An optional domain before a backslash is split off. CORP\bob gives domain
                    ' CORP and user bob, while bob alone gives an empty domain.
                    oMatch = Regex.Match(sUserID, "(?:(\S+)\\){0,1}(\S+)")
                    If oMatch.Success Then
                        If oMatch.Groups.Item(1).Success Then
                            sDomain = oMatch.Groups.Item(1).Value
                        Else
                            sDomain = ""
                        End If
                        sUser = oMatch.Groups.Item(2).Value
                        oWebClient.Credentials = New NetworkCredential(sUser, sPassword, sDomain)
                    Else
                        ' Reached only when the user ID has no non-space characters, in which case
                        ' the process's own Windows credentials are sent instead.
                        oWebClient.Credentials = CredentialCache.DefaultCredentials
                    End If
                Else
                    oWebClient.Credentials = CredentialCache.DefaultCredentials
                End If
            Catch ex As Exception
                ' Stops before any download when URL or credential parsing throws.
                Me.sLastErrorMessage = "Failed to set credentials: " & ex.Message
                Return False
            End Try

            Dim bFile As Byte() = oWebClient.DownloadData(url)
            ' The bytes are decoded as ASCII whatever charset the page declares, so any byte above
            ' 127 turns into a replacement character.
            Me.sResponse = System.Text.Encoding.ASCII.GetString(bFile)
            Return True
            End Using
        Catch ex As Exception
            Me.sLastErrorMessage = ex.Message
            Return False
        End Try

    End Function
#End Region


End Class
