''' <summary>
''' The notification recipients (individuals and groups) of the server, checked where they are in
''' the list handed to Init; SaveTo makes a recipient list hold the checked ones.
''' </summary>
Public Class notificationRecipientList
    Inherits UserControl

    Private recipients As New CheckedListBox
    Private m_ReadOnly As Boolean

    Public Sub New()
        recipients.Dock = DockStyle.Fill
        recipients.CheckOnClick = True
        recipients.Sorted = True
        Controls.Add(recipients)
    End Sub

    Public Property IsReadOnly() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_ReadOnly = value
            recipients.Enabled = Not value
        End Set
    End Property

    ''' <summary>current may be Nothing: nobody is checked.</summary>
    Public Sub Init(ByVal context As UIShared.ClientContext, ByVal current As IADTObjects)
        recipients.Items.Clear()
        For Each cid As ClassIDEnum In New ClassIDEnum() {ClassIDEnum.NotificationIndividual, ClassIDEnum.NotificationGroup}
            For Each r As IADTObject In context.Scheduler.GetObjectsForClass(cid)
                recipients.Items.Add(New UIShared.ADTObjectHolder(r), current IsNot Nothing AndAlso current.Contains(r.OID))
            Next
        Next
    End Sub

    Public Sub SaveTo(ByVal target As IADTObjects)
        target.RemoveAll()
        For Each holder As UIShared.ADTObjectHolder In recipients.CheckedItems
            target.Add(holder.pObj)
        Next
    End Sub
End Class
