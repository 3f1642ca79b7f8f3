' Opens the editing dialog that matches a notification recipient's class ID (individual, address
' or group) modally over the parent, optionally read-only, and returns that dialog's result. A
' Nothing recipient or any other class ID returns Cancel without showing a dialog.
Imports ADTU = RenroTia.adTempus.UIShared
Imports CS = RenroTia.adTempus.Client

Public Module RecipientEditor
    Public Function EditRecipient(ByVal parent As Form, ByVal connection As ADTU.ClientContext, ByVal recipient As CS.INotificationRecipient, ByVal isReadOnly As Boolean) As DialogResult
        If recipient Is Nothing Then Return Windows.Forms.DialogResult.Cancel
        Select Case recipient.CID
            Case CS.ClassIDEnum.wfNotificationIndividual
                Dim dlg = New dlgNotificationRecipient(recipient, connection)
                If isReadOnly Then dlg.isReadOnly = True
                dlg.ShowDialog(parent)
                Return dlg.DialogResult
            Case CS.ClassIDEnum.wfNotificationAddress
                ' This dialog takes the connection first, unlike the other two.
                Dim dlg = New dlgNotificationAddress(connection, recipient)
                If isReadOnly Then dlg.isReadOnly = True
                dlg.ShowDialog(parent)
                Return dlg.DialogResult
            Case CS.ClassIDEnum.wfNotificationGroup
                Dim dlg = New dlgNotificationGroup(recipient, connection)
                If isReadOnly Then dlg.isReadOnly = True
                dlg.ShowDialog(parent)
                Return dlg.DialogResult
        End Select

        ' Reached only for class IDs none of the cases handle.
        Return Windows.Forms.DialogResult.Cancel
    End Function
End Module
