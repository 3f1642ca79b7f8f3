' Runs an object's own validation and, when it reports any messages, shows them in a modal
' MessageViewer whose result becomes the caller's answer. The one-argument overload supplies a
' fresh error list to the overload that does the work. Nothing or no messages gives OK, and any
' exception gives Cancel.
Imports RenroTia.WelroRio
Imports RenroTia.adTempus.Client

Public Module Validation
    Public Function ValidateObject(ByVal obj As IADTObject) As System.Windows.Forms.DialogResult
        Dim errors As ADErrors = New ADErrorsClass
        Return ValidateObject(obj, errors)
    End Function

    Public Function ValidateObject(ByVal obj As IADTObject, ByVal errors As ADErrors) As System.Windows.Forms.DialogResult
        If obj Is Nothing Then Return Windows.Forms.DialogResult.OK

        Dim validate As IProvideValidation
        Dim severity As ADErrorSeverity
        Try
            ' DirectCast throws when obj lacks IProvideValidation, and that is reported as an
            ' internal fault.
            validate = DirectCast(obj, IProvideValidation)
        Catch ex As Exception
            ErrorHandling.ShowError("Internal error. Please contact Technical Support. Double-click for additional diagnostic information.", _
                                    "Object '" & obj.GetDescription & "' does not support validation" & vbCrLf & ex.ToString, Nothing)
            Return Windows.Forms.DialogResult.Cancel
        End Try

        Try
            severity = validate.Validate(errors)
            If errors.Count = 0 Then Return System.Windows.Forms.DialogResult.OK

            Using mv As New MessageViewer(errors, Nothing, ErrorHandling.GetMessageLookupInfo(Nothing))
                ' Warnings also fill errors, so this lets the user accept them.
                mv.ShowIgnoreForWarnings = True
                Return mv.ShowDialog
            End Using
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return Windows.Forms.DialogResult.Cancel
        End Try

    End Function

End Module
