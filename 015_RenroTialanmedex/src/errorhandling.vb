' Reports failures to the user in exclamation message boxes, logging to log4net when an exception
' or server error text is present. Service exceptions get a resource-formatted message chosen by
' exception type, while server Response objects are routed by their response type.
Imports log4net
Imports System.Windows.Forms
Imports System.Reflection

Module errorhandling

    Private ReadOnly log As ILog = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType)


    Public Sub ShowError(ByVal msg As String, Optional ByVal ex As Exception = Nothing)
        ' Logging happens only when an exception is passed.
        If ex IsNot Nothing Then log.Error(msg, ex)
        MsgBox(msg, MsgBoxStyle.Exclamation, "Error")
    End Sub

    Public Sub HandleServiceException(ByVal ex As Exception)
        Dim msg As String
        If TypeOf (ex) Is Net.WebException Then
            ' Each resource format receives the support link as {0}, the exception message as {1}
            ' and the license link as {2}.
            msg = String.Format(GetStringResource("HTTPErrorMessage"), GetConfigStringOption("SupportLink", ""), ex.Message, GetConfigStringOption("LicenseManagementWebLink", ""))
        ElseIf TypeOf (ex) Is Web.Services.Protocols.SoapException Then
            msg = String.Format(GetStringResource("SoapExceptionMessage"), GetConfigStringOption("SupportLink", ""), ex.Message, GetConfigStringOption("LicenseManagementWebLink", ""))
        Else
            msg = String.Format(GetStringResource("GeneralExceptionMessage"), GetConfigStringOption("SupportLink", ""), ex.Message, GetConfigStringOption("LicenseManagementWebLink", ""))
        End If
        ' Unlike ShowError, this path writes nothing to the log.
        MsgBox(msg, MsgBoxStyle.Exclamation, "Error")
    End Sub

    Public Sub HandleBadData(ByVal ex As Exception)
        ShowError("Invalid data received from server", ex)
    End Sub

    Public Sub HandleErrorResponse(ByVal message As adlm.WebService.Messages.Response)
        log.Error("Error returned: " & message.ErrorMessage)
        ' Canceled, Error and Warning all show the same box; any other type is reported as
        ' unexpected with the runtime type name.
        Select Case message.ResponseType
            Case adlm.WebService.Messages.ResponseResponseType.Canceled, adlm.WebService.Messages.ResponseResponseType.Error
                ShowError(message.ErrorMessage)
            Case adlm.WebService.Messages.ResponseResponseType.Warning
                ShowError(message.ErrorMessage)
            Case Else
                HandleUnexpectedResponse(message)
        End Select
    End Sub

    Public Sub HandleUnexpectedResponse(ByVal reply As Object)
        ShowError("Unexpected response received from server: " & reply.GetType.ToString)
    End Sub


End Module
