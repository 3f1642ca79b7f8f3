Imports System.Windows.Forms
Imports ActiproSoftware.Wizard

''' <summary>
''' Keeps its own back history so that Back returns to the page actually visited, including pages
''' reached through GoToPage.
''' </summary>
Public Class adWizardForm
    Inherits WizardDialogForm
    Private pageHistory As New Stack

    Private previousPage As WizardPage
    Private movingBack As Boolean = False

    Public Sub New()

        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.ControlBox = False

    End Sub

    ' Response to selection of a new page
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)

        ' Forward moves push the page being left; back moves skip the push so the history unwinds.
        If Not movingBack And _
           Not (previousPage Is Nothing) Then
            pageHistory.Push(previousPage)
        End If

        previousPage = Wizard.SelectedPage

    End Sub

    ' Allow Pages to goto a page independently
    Protected Sub GoToPage(ByVal p As WizardPage)
        Wizard.SelectedPage = p
    End Sub

    ' Go to a page that takes the place of the current one, so that Back skips the current one
    Protected Sub ReplacePage(ByVal p As WizardPage)
        previousPage = Nothing
        Wizard.SelectedPage = p
    End Sub

    ' Process response to Back button
    Protected Overrides Sub _
       OnBackButtonClick(ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs)

        ' The built-in Back step is always cancelled, and an empty history leaves the current page
        ' unchanged.
        e.Cancel = True
        GoBack()
    End Sub

    ' Return to the page visited before the current one
    Protected Sub GoBack()
        If pageHistory.Count = 0 Then Return
        ' The flag stays set during the selection change so that OnSelectionChanged does not push
        ' the page being left.
        movingBack = True
        Wizard.SelectedPage = DirectCast(pageHistory.Pop, WizardPage)
        movingBack = False

    End Sub
End Class
