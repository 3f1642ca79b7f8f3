''' <summary>
''' The security settings of an object, for callers that leave the saving to the dialog: OK
''' writes the permissions and saves the object. IntroText is the line shown above them.
''' </summary>
Public Class dlgObjectSecurity
    Inherits dlgSecuritySettings

    Public Sub New(ByVal obj As IADTObject, ByVal s As UIShared.ClientContext)
        MyBase.New(obj, s)
        Name = "dlgObjectSecurity"
        saveOnOK = True
    End Sub

    Public Property IntroText() As String
        Get
            Return HeaderText
        End Get
        Set(ByVal value As String)
            HeaderText = value
        End Set
    End Property

End Class
