''' <summary>
''' The time zones of this computer; SelectedTimeZoneID is the zone's ID, and the selected zone's
''' Bias is minutes to add to its local time to get UTC.
''' </summary>
Public Class TimeZoneList
    Inherits ComboBox

    Public Class TimeZoneListItem
        Public ReadOnly Zone As TimeZoneInfo

        Public Sub New(ByVal theZone As TimeZoneInfo)
            Zone = theZone
        End Sub

        Public ReadOnly Property ID() As String
            Get
                Return Zone.Id
            End Get
        End Property

        Public ReadOnly Property Bias() As Integer
            Get
                ' Uses the standard offset only, not daylight saving. A zone at UTC+01:00 gives
                ' -60 and one at UTC-05:00 gives 300, which added to local time gives UTC.
                Return -CInt(Zone.BaseUtcOffset.TotalMinutes)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Zone.DisplayName
        End Function
    End Class

    Public Sub New()
        DropDownStyle = ComboBoxStyle.DropDownList
        ' Items follow the order that GetSystemTimeZones returns.
        For Each z As TimeZoneInfo In TimeZoneInfo.GetSystemTimeZones
            Items.Add(New TimeZoneListItem(z))
        Next
    End Sub

    Public ReadOnly Property SelectedZone() As TimeZoneListItem
        Get
            Return CType(SelectedItem, TimeZoneListItem)
        End Get
    End Property

    Public Property SelectedTimeZoneID() As String
        Get
            ' An empty string stands for no selection.
            If SelectedZone Is Nothing Then Return ""
            Return SelectedZone.ID
        End Get
        Set(ByVal value As String)
            ' Resetting first means an ID that matches no zone, or an empty one, leaves nothing
            ' selected. The loop does not stop at a match.
            SelectedIndex = -1
            For i As Integer = 0 To Items.Count - 1
                If CType(Items(i), TimeZoneListItem).ID = value Then SelectedIndex = i
            Next
        End Set
    End Property
End Class
