' Turns the error shapes the console meets into client-library error objects and shows them in a
' modal message viewer. Those shapes are free text, the VB Err object, .NET, COM and SEH
' exceptions, error objects and result sets. Most paths build an ADErrorClass, set description,
' severity and sometimes code and extra details, then pass it to a ShowError or ShowADError
' overload. That overload constructs a MessageViewer with lookup information from the registry and
' application settings, then calls ShowDialog, which blocks until the user closes it. Optional
' console tracing depends on a switch that is created on first use and kept in a module field.
Option Compare Text
Option Strict On
Option Explicit On


Imports RenroTia.adTempus.Client
Imports RenroTia.WelroRio


''' <summary><para>
''' The ErrorHandling module provides various functions for handling 
''' errors that occur pertaining to adTempus.
''' </para></summary>
Public Module ErrorHandling

#Region "Logging and Trace"

    ''' <summary>
    ''' Created by TraceMessage on its first call and reused afterwards; Enabled comes from the
    ''' "TraceEnabled" switch in the application configuration, so tracing stays off unless it is
    ''' configured there.
    ''' </summary>
    Private traceSwitch As BooleanSwitch

    Public Sub TraceError(ByVal message As String, Optional ByVal scope As String = "")

        ' The prefix marks errors inside the shared trace stream; the switch check in TraceMessage
        ' applies here too, so nothing is written when tracing is off.
        TraceMessage("!ERROR: " & message, scope)

    End Sub

    Public Sub TraceMessage(ByVal message As String, Optional ByVal scope As String = "")

        If (traceSwitch Is Nothing) Then

            traceSwitch = New BooleanSwitch("TraceEnabled", "Enables console tracing")

        End If

        If Not traceSwitch.Enabled Then Exit Sub

        ' An empty scope drops the scope column: scope "Jobs" with message "loaded" gives
        ' timestamp, tab, "Jobs:", tab, "loaded", while an empty scope gives timestamp, tab,
        ' message.
        If (scope.Length > 0) Then

            Trace.WriteLine(Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & scope & ":" & vbTab & message)

        Else

            Trace.WriteLine(Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & message)

        End If

    End Sub

#End Region

#Region "Error Classes"

    ''' <summary>
    ''' Collapses the severities into dialog wording: critical, error and minor all read as "Error",
    ''' and any value not listed yields "Unknown".
    ''' </summary>
    Public Function SeverityDescription(ByVal s As ADErrorSeverity) As String

        Select Case s

            Case ADErrorSeverity.adSeverityCritical
                Return "Error"

            Case ADErrorSeverity.adSeverityError
                Return "Error"

            Case ADErrorSeverity.adSeverityInformation
                Return "Information"

            Case ADErrorSeverity.adSeverityMinor
                Return "Error"

            Case ADErrorSeverity.adSeveritySuccess
                Return "Success"

            Case ADErrorSeverity.adSeverityWarning
                Return "Warning"

            Case Else
                Return "Unknown"

        End Select


    End Function

    ''' <summary>
    ''' Maps severity to an image index using the same grouping as SeverityDescription: 2 for
    ''' critical, error and minor, 1 for warning, 0 for information and -1 for success. A value
    ''' outside these cases reaches End Function and returns the Integer default 0, the same as
    ''' information.
    ''' </summary>
    Public Function SeverityIconIndex(ByVal s As ADErrorSeverity) As Integer

        Select Case s

            Case ADErrorSeverity.adSeverityCritical
                Return 2

            Case ADErrorSeverity.adSeverityError
                Return 2

            Case ADErrorSeverity.adSeverityInformation
                Return 0

            Case ADErrorSeverity.adSeverityMinor
                Return 2

            Case ADErrorSeverity.adSeveritySuccess
                Return -1

            Case ADErrorSeverity.adSeverityWarning
                Return 1

        End Select


    End Function

    ''' <summary>
    ''' Wraps a plain message and numeric code in an error-severity object and shows it with no
    ''' owner window; the call returns only after the dialog is dismissed.
    ''' </summary>
    Public Sub ErrorMessage(ByVal txt As String, ByVal errorCode As Integer)

        Dim err As ADError = New ADErrorClass
        err.Code = errorCode
        err.Description = txt
        err.Severity = ADErrorSeverity.adSeverityError

        ShowADError(err)

        err = Nothing

    End Sub

    ''' <summary>
    ''' Builds multi-line version text, each line ended by Environment.NewLine. The product line
    ''' comes from a registry value under LocalMachine opened read-only and is skipped when the key
    ''' is absent. The console, client and server lines are added only when a context is given, with
    ''' the client and server values queried through its Scheduler. With no key and no context the
    ''' result is an empty string.
    ''' </summary>
    Public Function GatherVersionInfo(Optional ByVal context As UIShared.ClientContext = Nothing) As String

        Dim sb As New Text.StringBuilder()

        Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
            "Software\RenroTia\adTempus\3.0", False)

        If (regkey IsNot Nothing) Then

            ' A missing value yields the empty default, so the line is still written as "Product
            ' Version: " with nothing after it.
            Dim installedVersion As String = CStr(regkey.GetValue("InstalledVersion", ""))
            sb.Append("Product Version: " & installedVersion & Environment.NewLine)

        End If

        If (context IsNot Nothing) Then

            'console
            sb.Append("Console Version: " & context.ProductVersion & Environment.NewLine)

            'client 
            sb.Append("Client Version: " & context.Scheduler.GetClientVersion & Environment.NewLine)

            'server
            sb.Append("Server Version: " & context.Scheduler.GetServerVersion & Environment.NewLine)

        End If

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Packages product id, version text and lookup address for the message viewer; every caller in
    ''' this module passes Nothing, so the version text holds at most the registry product line.
    ''' </summary>
    Public Function GetMessageLookupInfo( _
        Optional ByVal context As UIShared.ClientContext = Nothing _
        ) As MessageLookupInfo

        Dim info As New MessageLookupInfo()

        'product id
        info.ProductID = "adTempus"

        'product version
        info.ProductVersion = GatherVersionInfo(context)

        'lookup url
        Dim lookupUrl As String = Configuration.ConfigurationManager.AppSettings("MessageLookupURL")

        ' Only an absent MessageLookupURL setting falls back to the built-in address; a setting
        ' that is present but empty is used as it is.
        If lookupUrl Is Nothing Then
            info.LookupURL = "http://www.vendor.example/support/messagelookup.aspx"
        Else
            info.LookupURL = lookupUrl
        End If

        Return info

    End Function

    Public Sub ShowADError(ByVal e As IADError, Optional ByVal parent As Control = Nothing)

        ' Lookup info is rebuilt on every display, so the registry and configuration are read each
        ' time a dialog opens.
        Dim viewer As WelroRio.MessageViewer = New WelroRio.MessageViewer(e, Nothing, ErrorHandling.GetMessageLookupInfo(Nothing))

        Call viewer.ShowDialog(parent)

    End Sub

    ''' <summary>
    ''' Sets only description and severity; Code is not assigned here, so use ErrorMessage or set
    ''' Code afterwards when a number matters.
    ''' </summary>
    Public Function CreateADError(ByVal msg As String, _
        Optional ByVal severity As ADErrorSeverity = ADErrorSeverity.adSeverityError _
        ) As ADError

        Dim err As ADError = New ADErrorClass()

        err.Description = msg
        err.Severity = severity

        Return err

    End Function

#End Region

#Region "Handling System.Exception objects"

    ''' <summary>
    ''' If the Err object also implements ADError it is shown as is; otherwise its Description and
    ''' Number are copied into a new error-severity object.
    ''' </summary>
    Public Sub ShowErr(ByVal eo As ErrObject)

        If (TypeOf CObj(eo) Is ADError) Then

            ShowADError(DirectCast(CObj(eo), ADError))

        Else

            Dim err As ADError = New ADErrorClass
            err.Description = eo.Description
            err.Code = eo.Number
            err.Severity = ADErrorSeverity.adSeverityError

            ShowADError(err)

            err = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Routes an exception by runtime type: the DirectCast sends COM exceptions to their own
    ''' overload below, while SEH exceptions and every other type become critical errors whose
    ''' details carry source, message and stack trace.
    ''' </summary>
    Public Sub ShowError(ByVal e As Exception, Optional ByVal parent As Control = Nothing)

        If (TypeOf e Is Runtime.InteropServices.COMException) Then

            ShowError(DirectCast(e, Runtime.InteropServices.COMException), parent)

        ElseIf (TypeOf e Is Runtime.InteropServices.SEHException) Then

            Dim x As Runtime.InteropServices.SEHException = _
                DirectCast(e, Runtime.InteropServices.SEHException)

            Dim err As ADError = New ADErrorClass
            err.Severity = ADErrorSeverity.adSeverityCritical
            err.Description = "An unexpected error has occurred."
            err.AdditionalInformation = "0x" & Hex(x.ErrorCode) & vbCrLf & _
                x.Source & vbCrLf & e.Message & vbCrLf & e.StackTrace

            ShowADError(err, parent)

        Else

            Dim err As ADError = New ADErrorClass
            err.Severity = ADErrorSeverity.adSeverityCritical
            err.Description = e.Message
            ' The full type name leads the details, for example "System.IO.IOException:" followed
            ' by source, message and stack trace on separate lines.
            err.AdditionalInformation = e.GetType.FullName & ":" & vbCrLf & _
                e.Source & vbCrLf & e.Message & vbCrLf & e.StackTrace

            ShowADError(err, parent)

        End If

    End Sub

    ''' <summary>
    ''' COM failures are shown at error rather than critical severity and keep the HRESULT as Code.
    ''' </summary>
    Public Sub ShowError(ByVal e As Runtime.InteropServices.COMException, _
        Optional ByVal parent As Control = Nothing)

        Dim err As ADError = New ADErrorClass()

        ' A message starting with this phrase carries only the code, so the description is
        ' replaced by the code in hex; an ErrorCode of -1 gives "Unknown error (0xFFFFFFFF)".
        If (e.Message.StartsWith("Exception from HRESULT")) Then

            err.Description = "Unknown error (0x" & Hex(e.ErrorCode) & ")"

        Else

            err.Description = e.Message

        End If

        err.Code = e.ErrorCode
        err.Severity = ADErrorSeverity.adSeverityError
        err.AdditionalInformation = "0x" & Hex(e.ErrorCode) & vbCrLf & _
            e.Source & vbCrLf & e.Message & vbCrLf & e.StackTrace

        ' err is typed ADError, so this binds to the ADError overload rather than back to an
        ' exception overload.
        ShowError(err, parent)

    End Sub

#End Region

#Region "Handling IADError objects"

    ''' <summary>Shows an ADError object in an ADErrorViewer. This call will block until
    ''' the user dismisses the dialog.</summary>
    ''' <param name="e">error to show</param>
    Public Sub ShowError(ByVal e As IADError, _
        Optional ByVal parent As Control = Nothing)

        ' The viewer needs an ADError; an object that does not implement it throws
        ' InvalidCastException at this cast.
        Dim viewer As WelroRio.MessageViewer = New WelroRio.MessageViewer(DirectCast(e, ADError), Nothing, GetMessageLookupInfo(Nothing))

        Call viewer.ShowDialog(parent)

    End Sub

    Public Sub ShowError(ByVal e As ADError, _
        Optional ByVal parent As Control = Nothing)

        Dim viewer As WelroRio.MessageViewer = New WelroRio.MessageViewer(e, Nothing, GetMessageLookupInfo(Nothing))

        Call viewer.ShowDialog(parent)

    End Sub

    Public Sub ShowError(ByVal msg As String, _
        Optional ByVal parent As Control = Nothing)

        ' Delegates to the three-argument overload with empty additional details.
        ShowError(msg, "", parent)

    End Sub

    ''' <summary>
    ''' Like the string ShowError overloads but with a caller-chosen severity, so warnings,
    ''' information and success messages use the same viewer.
    ''' </summary>
    Public Sub ShowMessage(ByVal msg As String, ByVal severity As ADErrorSeverity, Optional ByVal additionalInfo As String = "", Optional ByVal parent As Control = Nothing)

        Dim err As ADError = New ADErrorClass()
        err.Description = msg
        err.AdditionalInformation = additionalInfo
        err.Severity = severity

        Dim viewer As WelroRio.MessageViewer = New WelroRio.MessageViewer(err, Nothing, GetMessageLookupInfo(Nothing))

        Call viewer.ShowDialog(parent)


    End Sub

    Public Sub ShowError(ByVal msg As String, ByVal additionalInfo As String, _
        ByVal parent As Control)

        Dim err As ADError = New ADErrorClass()

        err.Description = msg
        err.AdditionalInformation = additionalInfo
        err.Severity = ADErrorSeverity.adSeverityError

        Dim viewer As WelroRio.MessageViewer = New WelroRio.MessageViewer(err, Nothing, GetMessageLookupInfo(Nothing))

        Call viewer.ShowDialog(parent)

    End Sub

    ''' <summary>Shows an ADErrors object in an ADErrorViewer. This call will block until
    ''' the user dismisses the dialog.</summary>
    ''' <param name="errors">errors to show</param>
    Public Sub ShowErrors(ByVal errors As ADErrors, ByVal parent As Control)

        ' Casting to the interface selects the IADErrors overload, which casts back to ADErrors
        ' for the viewer.
        ShowErrors(DirectCast(errors, IADErrors), parent)

    End Sub

    ''' <summary>Shows an ADErrors object in an ADErrorViewer. This call will block until
    ''' the user dismisses the dialog.</summary>
    ''' <param name="errors">errors to show</param>
    Public Sub ShowErrors(ByVal errors As IADErrors, ByVal parent As Control)

        Dim viewer As WelroRio.MessageViewer = New WelroRio.MessageViewer(DirectCast(errors, ADErrors), Nothing, GetMessageLookupInfo(Nothing))

        Call viewer.ShowDialog()

    End Sub

#End Region

#Region "Handling ErrorHandling.Message objects"

    Public Sub ShowMessage(ByVal msg As Global.RenroTia.ErrorHandling.Message, _
        Optional ByVal parent As Control = Nothing)

        ' A single Message is wrapped in a new ResultSet so it follows the same viewer path as a
        ' batch of results.
        Dim rs As New Global.RenroTia.ErrorHandling.ResultSet()

        rs.Add(msg)

        ShowErrors(rs, parent)

    End Sub

#End Region

#Region "Handling ErrorHandling.ResultSet objects"

    ''' <summary>Shows a set of results as part of an error message dialog.</summary>
    ''' <param name="errors">set of results to show</param>
    Public Sub ShowErrors(ByVal errors As Global.RenroTia.ErrorHandling.ResultSet, _
        ByVal parent As Control)

        Dim viewer As WelroRio.MessageViewer = New WelroRio.MessageViewer(errors, Nothing, GetMessageLookupInfo(Nothing))

        Call viewer.ShowDialog()

    End Sub

#End Region

    ''' <summary>
    ''' With an exception, the description joins msg and the exception message with a colon, so
    ''' "Save failed" and "Access denied" give "Save failed: Access denied". ex.ToString, which
    ''' includes the type and stack trace, goes into the details. With Nothing, only msg is used.
    ''' </summary>
    Public Function CreateADError(ByVal msg As String, ByVal ex As Exception, _
        Optional ByVal severity As ADErrorSeverity = ADErrorSeverity.adSeverityError _
        ) As ADError

        Dim err As ADError = New ADErrorClass()

        If (ex Is Nothing) Then
            err.Description = msg
        Else
            err.Description = msg & ": " & ex.Message
            err.AdditionalInformation = ex.ToString()
        End If

        err.Severity = severity

        Return err

    End Function

End Module
