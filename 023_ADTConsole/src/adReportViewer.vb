' Intercepts the Crystal Reports viewer's HandleException event, shows the error through
' ErrorHandling and marks it handled. When the source is a MainReportDocument, a text summary of
' the report file and the first table's logon details is built first. The handler then branches on
' the exception type while holding a mutex. Logon failures are shown only once per viewer
' instance, and a known header/footer formatting failure gets its own resource-based message.
Option Compare Text

Imports RenroTia.adTempus.UI
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System
Imports System.Text
Imports System.Threading

Public Class adReportViewer
    Inherits CrystalReportViewer
    'this class is a workaround for bugs in the crystal reports viewer, which can crash
    'the entire application (but only with some report definitions)

    Public Sub New()
        MyBase.New()
    End Sub

    Friend usedReportName As String = ""
    Friend usedUserID As String = ""
    Friend usedServer As String = ""
    Friend usedDatabase As String = ""
    ''' <summary>
    ''' Once True, later LogOnExceptions are marked handled without any dialog; nothing in this
    ''' class resets it.
    ''' </summary>
    Friend loginExceptionEncountered As Boolean = False
    ''' <summary>
    ''' Serializes the handler so that the check-and-set of loginExceptionEncountered and the
    ''' dialogs cannot interleave. Mutex ownership is per thread, and the Finally block releases it
    ''' on every exit path.
    ''' </summary>
    Friend exceptionHandlerMutex As Mutex = New Mutex

    Private Sub adReportViewer_HandleException(ByVal source As Object, ByVal e As ExceptionEventArgs) Handles MyBase.HandleException
        Dim sb As New StringBuilder()
        'dump the arguments
        If TypeOf (source) Is MainReportDocument Then
            Dim rep As MainReportDocument = CType(source, MainReportDocument)
            sb.Append("Settings:" & System.Environment.NewLine)
            sb.Append("Report: " & rep.ReportInfo.ReportFileName & System.Environment.NewLine)

            ' Only the first table's logon info is included in the dump.
            If rep.ReportInfo.LogOnInfo.Count > 0 Then
                Dim logoninfo As TableLogOnInfo = rep.ReportInfo.LogOnInfo.Item(0)

                sb.Append("Database Server: " & logoninfo.ConnectionInfo.ServerName & System.Environment.NewLine)
                sb.Append("Database: " & logoninfo.ConnectionInfo.DatabaseName & System.Environment.NewLine)
                sb.Append("User ID: " & logoninfo.ConnectionInfo.UserID & System.Environment.NewLine)
            End If

        End If

        Try
            'lock mutex
            exceptionHandlerMutex.WaitOne()

            'if this is an exception that represents a failed login attempt, then there is no point
            'continuing
            If TypeOf (e.Exception) Is CrystalDecisions.CrystalReports.Engine.LogOnException Then
                If Not loginExceptionEncountered Then
                    loginExceptionEncountered = True
                    sb.Append("Details: " + DirectCast(e.Exception, LogOnException).Message)
                    Call ErrorHandling.ShowError("Cannot connect to database", sb.ToString, Nothing)
                End If
                e.Handled = True
                ' Returning inside Try still runs Finally, so the mutex is released.
                Return
            ElseIf TypeOf (e.Exception) Is CrystalDecisions.CrystalReports.Engine.FormattingException Then
                Dim fe As FormattingException = CType(e.Exception, FormattingException)
                ' String.IndexOf is unaffected by Option Compare Text, so the phrase must match
                ' exactly, including case.
                If fe.Message.IndexOf("header or footer longer than a page") >= 0 Then
                    ErrorHandling.ShowError(GlobalResources.GetStringResource("rptpageheadererror"), GlobalResources.GetStringResource("rptpageheadererrorextended"), Nothing)
                Else
                    Call ErrorHandling.ShowError(e.Exception)
                End If
                e.Handled = True
                Return
            Else
                Call ErrorHandling.ShowError(e.Exception)
                e.Handled = True
            End If
        Catch f As FormattingException
            ' Reached if showing the error itself throws a FormattingException; only the error ID
            ' is shown, and e.Handled keeps whatever value it had.
            Call ErrorHandling.ShowError("Error: " & f.ErrorID)
        Catch ex As Exception
            ' For any other failure while reporting, both the message and the full exception are
            ' shown, and the event is marked handled.
            Call ErrorHandling.ShowError("Error: " & ex.Message)
            Call ErrorHandling.ShowError(ex)
            e.Handled = True
        Finally
            exceptionHandlerMutex.ReleaseMutex()
        End Try
    End Sub

End Class
