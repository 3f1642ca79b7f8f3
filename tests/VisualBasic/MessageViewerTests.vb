' Builds a MessageViewer from a client error collection or from a shared message, shows it, and
' reads its grid rows to check which messages are listed and, for warnings, whether the Ignore
' button appears.
Imports System.Windows.Forms
Imports RenroTia.adTempus.Client
Imports RenroTia.WelroRio
Imports SharedMessage = RenroTia.adTempus.Shared.Message

Public Class MessageViewerTests
    ''' <summary>
    ''' Searches the whole control tree for the grid after showing the form, so the rows read are
    ''' those of the displayed viewer.
    ''' </summary>
    Private Shared Function ShownRows(viewer As MessageViewer) As DataGridViewRowCollection
        viewer.Show()
        Return DirectCast(viewer.Controls.Find("messageGrid", True)(0), DataGridView).Rows
    End Function

    ' The console's error dialog (ErrorHandling.ShowErrors) hands the viewer the client's errors.
    <Fact>
    Public Sub ShowsTheClientsErrorsAndOffersIgnoreWhenTheWorstIsAWarning()
        Dim errs As New ADErrorsClass
        errs.Add(New ADErrorClass With {.Description = "The job has no schedule.", .Severity = ADErrorSeverity.adSeverityWarning})
        errs.Add(New ADErrorClass With {.Description = "The job has no steps.", .Severity = ADErrorSeverity.Warning, .Code = 12})
        Using viewer As New MessageViewer(errs, Nothing, Nothing)
            viewer.ShowIgnoreForWarnings = True
            Dim rows = ShownRows(viewer)
            Assert.Equal(2, rows.Count)
            ' Rows keep the order the errors were added and column 1 holds the description, so row
            ' 1 is the second error.
            Assert.Equal("The job has no steps.", rows(1).Cells(1).Value)
            Assert.True(viewer.Controls.Find("btnIgnore", True)(0).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ListsTheMessagesThatAnADT000068MessageCarriesInItsPlace()
        Dim outer As New SharedMessage With {.MessageCode = "ADT000068", .Text = "The job is not valid."}
        outer.AdditionalMessages.Add(New SharedMessage With {.Text = "The job has no name."})
        outer.AdditionalMessages.Add(New SharedMessage With {.Text = "The job has no steps."})
        Using viewer As New MessageViewer(outer)
            Dim rows = ShownRows(viewer)
            ' One outer message with two additions gives two rows: the ADT000068 message is
            ' replaced by what it carries, not listed beside it.
            Assert.Equal(2, rows.Count)
            Assert.Equal("The job has no name.", rows(0).Cells(1).Value)
        End Using
    End Sub
End Class
