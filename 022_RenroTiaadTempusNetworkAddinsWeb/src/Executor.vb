' Fetches one URL over HTTP or HTTPS as a scheduled task step and reports the outcome to the host.
' RunAddin expands variable tokens in the configured URL and adds a scheme if one is missing. It
' then chooses credentials from an assigned credential profile or falls back to the process
' defaults, and downloads the body with a WebClient. On a failed download it sets the task result,
' the message and a host log entry, then returns. On success it can save the bytes to a file and
' capture them under a suggested name, and it stores the ASCII-decoded body in the HTTPResponse
' job variable.
Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports log4net
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.AddinSupport

Public Class Executor
    Inherits AddinSupport.Server.CustomTaskExecutor

    Private ReadOnly log As ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    ''' <summary>
    ''' Holds the configuration that RunAddin reads (URL, CredentialOID, SaveResponseToFilename,
    ''' CaptureResponse). It is set once by the constructor.
    ''' </summary>
    Private TaskInstance As Instance

    Public Sub New(ByVal context As AddinSupport.Server.AddinServerContext, _
                   ByVal instance As Instance)
        MyBase.New(context)

        Me.TaskInstance = instance
    End Sub

    ''' <summary>
    ''' Anything not handled by the inner Try blocks reaches the outer Catch, which marks the task
    ''' failed and logs message 11001.
    ''' </summary>
    Protected Overrides Sub RunAddin()
        Try
            log.Info("Raw URL: " & Me.TaskInstance.Configuration.URL)

            Dim targetURL As String = MyBase.Host.ApplicationIntegration.ReplaceVariableTokens( _
                                        Me.TaskInstance.Configuration.URL)

            Dim request As WebClient = New WebClient
            Dim userDomain As String = ""
            Dim undomainedUserID As String = ""

            ' Valide the URL
            Dim oMatch As Match = Regex.Match(targetURL, "(?:http(?:s{0,1})://).+", RegexOptions.IgnoreCase)
            If oMatch.Success = False Then
                ' Force a valid protocol
                targetURL = "http://" & targetURL
            End If

            log.Info("Final URL: " & targetURL)

            ' Obtain the credential profile, if one is assigned to this task
            Dim userID As String = ""
            Dim password As String = ""

            ' Credentials are looked up only when a profile OID is configured. If the lookup
            ' fails, credProfile stays Nothing and userID stays empty, so the check further down
            ' falls back to default credentials.
            If Me.TaskInstance.Configuration.CredentialOID.Length > 0 Then
                Dim credProfile As CredentialProfile = Nothing

                log.Debug("Looking for credential profile " & Me.TaskInstance.Configuration.CredentialOID)

                Try
                    credProfile = DirectCast(MyBase.Host.ReferencedObjects(Me.TaskInstance.Configuration.CredentialOID), CredentialProfile)
                Catch ex As Exception
                    log.Error("Could not retrieve credential profile " & Me.TaskInstance.Configuration.CredentialOID, ex)

                    MyBase.Host.LogMessage(MessageTypeEnum.Error_Level, 11007, _
                                           "The credentials for this task could not be retrieved. " _
                                           & "This indicates an adTempus data problem.")
                End Try

                If credProfile IsNot Nothing Then
                    userID = credProfile.UserID
                    password = credProfile.GetPassword
                End If

                log.Debug("Credentials specified: " & userID)

                Dim creds As Match = Regex.Match(userID, "(?:(\S+)\\){0,1}(\S+)")

                If creds.Success Then
                    If creds.Groups(1).Success Then
                        userDomain = creds.Groups(1).Value
                    Else
                        userDomain = ""
                    End If
                    undomainedUserID = creds.Groups(2).Value

                    request.Credentials = New NetworkCredential(undomainedUserID, password, userDomain)
                Else
                    ' Fall back to default credentials
                    request.Credentials = System.Net.CredentialCache.DefaultCredentials
                End If
            End If

            ' This check covers two cases: no profile is assigned, or the profile could not be
            ' read. It replaces credentials only when no user ID was obtained.
            If userID.Length = 0 Then
                ' Use default credentials
                log.Debug("Using default credentials")
                request.Credentials = System.Net.CredentialCache.DefaultCredentials
            End If

            Dim responseText As String = ""
            Dim server_response As Byte()

            Try
                log.Debug("Sending request")
                server_response = request.DownloadData(targetURL)
                ' The raw bytes stay in server_response and are used for the file save and the
                ' capture. Only the job variable uses this ASCII text, in which non-ASCII bytes do
                ' not survive decoding.
                responseText = Encoding.ASCII.GetString(server_response)
            Catch wex As WebException
                log.Warn("Request failed", wex)

                MyBase.TaskSucceeded() = False

                ' ProtocolError means the server answered with an error status. That number
                ' becomes TaskResult and the HTTPStatusCode job variable, so a 404 gives "404".
                ' Failures with no response, such as name resolution or connection errors, give
                ' "RequestFailed" instead.
                If wex.Status = WebExceptionStatus.ProtocolError Then
                    Dim res As HttpWebResponse = CType(wex.Response, HttpWebResponse)

                    log.Warn("HTTP Response: " & CType(res.StatusCode, String) & ": " & res.StatusDescription)

                    MyBase.TaskResult() = CInt(res.StatusCode).ToString()
                    MyBase.ResultMessage() = res.StatusDescription

                    MyBase.Host.LogMessage(MessageTypeEnum.Error_Level, 11004, _
                        "The HTTP request failed: " & wex.Message & " (" & CInt(res.StatusCode).ToString & ")")

                    MyBase.Host.ApplicationIntegration.JobVariables.Add("HTTPStatusCode", CInt(res.StatusCode).ToString, False)
                Else
                    MyBase.TaskResult() = "RequestFailed"
                    MyBase.ResultMessage() = wex.Message

                    MyBase.Host.LogMessage(MessageTypeEnum.Error_Level, 11005, _
                        "The HTTP request failed: " & wex.Message)
                End If

                ' Returning here skips the success flags, the file save, the capture and the
                ' HTTPResponse variable.
                Return
            Catch e As Exception
                MyBase.TaskSucceeded() = False
                log.Error("Request failed", e)
                MyBase.TaskResult() = "RequestFailed"
                MyBase.ResultMessage() = e.Message
                MyBase.Host.LogMessage(MessageTypeEnum.Error_Level, 11006, _
                    "The HTTP request failed: " & e.Message)
                Return
            End Try

            MyBase.TaskSucceeded() = True
            MyBase.TaskResult() = "Success"

            log.Debug("Received " & server_response.Length & " bytes from server")

            Dim SuggestedFilename As String = ""

            ' An empty save path skips writing. Errors while creating or writing the file are only
            ' logged as 11002 and leave TaskSucceeded True.
            If Me.TaskInstance.Configuration.SaveResponseToFilename.Length > 0 Then
                Dim targetFile As String = MyBase.Host.ApplicationIntegration.ReplaceVariableTokens( _
                                            Me.TaskInstance.Configuration.SaveResponseToFilename)

                ' The name part of the save path is reused as the capture name. For example,
                ' "C:\out\report.csv" gives "report.csv".
                SuggestedFilename = Path.GetFileName(targetFile)

                log.Debug("Saving response to file """ & targetFile & """")

                Dim fs As FileStream = Nothing

                Try
                    fs = File.Create(targetFile)
                Catch ex As Exception
                    log.Warn("Could not create output file """ & targetFile & """", ex)

                    MyBase.Host.LogMessage(MessageTypeEnum.Error_Level, 11002, _
                        "Could not write server response to file """ & targetFile & """: " & ex.Message)
                End Try

                If fs IsNot Nothing Then
                    Try
                        log.Debug("Writing data")
                        fs.Write(server_response, 0, server_response.Length())

                        ' Close filestream
                        fs.Close()

                        MyBase.Host.LogMessage(MessageTypeEnum.Info, 11003, _
                            "Server response written to """ & targetFile & """")
                    Catch ex As Exception
                        log.Warn("Could not write to output file """ & targetFile & """", ex)

                        MyBase.Host.LogMessage(MessageTypeEnum.Error_Level, 11002, _
                            "Could not write server response to file """ & targetFile & """: " & ex.Message)
                    Finally
                        ' The Finally block closes the stream even when Write throws, so the
                        ' output file is not left open.
                        fs.Close()
                    End Try
                End If
            End If

            If Me.TaskInstance.Configuration.CaptureResponse = True Then
                ' Name precedence for the capture: the save file's name first, then the filename
                ' from Content-Disposition, then "response.htm".
                If SuggestedFilename.Length = 0 Then
                    Dim contentDisposition As String = request.ResponseHeaders.Get("Content-Disposition")

                    If contentDisposition IsNot Nothing AndAlso contentDisposition.Length > 0 Then
                        ' The value must be quoted for this pattern to match. For example,
                        ' attachment; filename="data.xml" gives "data.xml", while an unquoted
                        ' filename=data.xml falls through to "response.htm". The greedy ".*" makes
                        ' the last quoted filename win.
                        Dim aMatch As Match = Regex.Match(contentDisposition, ".*filename=""(.+)""", _
                                                          RegexOptions.IgnoreCase)
                        If aMatch.Success Then
                            SuggestedFilename = aMatch.Groups(1).Value
                        End If
                    End If

                    If SuggestedFilename.Length = 0 Then
                        SuggestedFilename = "response.htm"
                    End If

                End If

                ' The capture receives the raw response bytes and is stamped with the current
                ' local time.
                MyBase.Host.CaptureFile(server_response, SuggestedFilename, DateTime.Now, "")
            End If


            ' This variable is added only on the success path, after any save or capture has
            ' finished.
            MyBase.Host.ApplicationIntegration.JobVariables.Add("HTTPResponse", responseText, False)

            log.Info("Finished OK")
        Catch ex As Exception
            log.Error("Exception caught", ex)

            ' The outer handler sets a failed result but leaves ResultMessage unchanged. The
            ' exception text goes only to the log entries.
            MyBase.TaskResult = "RequestFailed"
            MyBase.TaskSucceeded = False

            MyBase.Host.LogMessage(MessageTypeEnum.Error_Level, 11001, _
                "Web request could not be processed due to an internal error: " & ex.Message)
        End Try
    End Sub
End Class
