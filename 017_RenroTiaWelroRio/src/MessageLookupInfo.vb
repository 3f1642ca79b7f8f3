Imports RenroTia.adTempus.Shared

''' <summary>
''' What dlgMessageLookup sends to the product's message lookup page: the product, its version,
''' the page's address, where the message was shown, and the message itself (filled by CopyFrom).
''' </summary>
Public Class MessageLookupInfo
    Public ProductID As String = ""
    Public ProductVersion As String = ""
    Public LookupURL As String = ""
    Public Source As String = ""
    Public MessageCode As String = ""
    Public MessageText As String = ""

    Public Sub CopyFrom(ByVal m As Message)
        MessageCode = m.FormattedMessageCode
        MessageText = m.Text
    End Sub

End Class
