''' <summary>
''' A drop-down list of scheduler objects, shown by their descriptions.
''' </summary>
Public Class ObjectComboBox
    Inherits ComboBox

    Public Overloads Sub Load(ByVal objects As IADTObjects)
        Items.Clear()
        For Each obj As IADTObject In objects
            AddObject(obj)
        Next
    End Sub

    Public Sub AddObject(ByVal obj As IADTObject)
        ' Each object is wrapped in an ADTObjectHolder, whose pObj SelectedObject reads back.
        Items.Add(New UIShared.ADTObjectHolder(obj))
    End Sub

    Public Sub SelectObject(ByVal oid As String)
        For i As Integer = 0 To Items.Count - 1
            ' OIDs are compared ignoring case, and the first match wins.
            If String.Compare(CType(Items(i), UIShared.ADTObjectHolder).OID, oid, True) = 0 Then
                SelectedIndex = i
                Exit Sub
            End If
        Next
        ' No match clears the selection instead of keeping the previous one.
        SelectedIndex = -1
    End Sub

    Public ReadOnly Property SelectedObject() As IADTObject
        Get
            If SelectedItem Is Nothing Then Return Nothing
            Return CType(SelectedItem, UIShared.ADTObjectHolder).pObj
        End Get
    End Property
End Class
