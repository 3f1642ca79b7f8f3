''' <summary>
''' One run of a job wizard on a new job: the pages that JobWizardDialog shows after the wizard's
''' type is chosen. Finish asks each page in turn; a page can add messages and cancel.
''' </summary>
Public Class JobWizardInstance
    Protected Pages As New List(Of JobWizardPage)

    Public Sub New(ByVal ParamArray wizardPages() As JobWizardPage)
        Pages.AddRange(wizardPages)
    End Sub

    Public Overridable Function GetPages() As List(Of JobWizardPage)
        Return Pages
    End Function

    ''' <summary>The messages of the pages are shown here; any of them, or a cancel, keeps the
    ''' wizard open.</summary>
    Public Overridable Sub OnFinish(ByVal messages As RenroTia.ErrorHandling.ResultSet, ByRef cancel As Boolean)
        For Each page As JobWizardPage In Pages
            page.FinishButtonClicked(messages, cancel)
        Next
        If messages.Count > 0 Then
            ErrorHandling.ShowErrors(messages, Nothing)
            cancel = True
        End If
    End Sub
End Class
