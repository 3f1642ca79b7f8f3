Namespace RenroTia.UpdateClient
''' <summary>
''' One row of the viewer's message list: the message, whether it is selected for download and
''' whether it may be installed now. With showProduct the headline names the product, for the view
''' of all products.
''' </summary>
Public Class MessageListItem
    Private mMessage As UpdateMessage
    Private showProduct As Boolean

    Public Property Selected As Boolean = False
    Public Property CanInstall As Boolean = True
    Public Property MustInstallFirst As Boolean = False

    Public Sub New(ByVal aMessage As UpdateMessage, ByVal showProductName As Boolean)
        mMessage = aMessage
        showProduct = showProductName
    End Sub

    Public ReadOnly Property Message As UpdateMessage
        Get
            Return mMessage
        End Get
    End Property

    Public ReadOnly Property Headline As String
        Get
            If showProduct Then Return mMessage.Product.ProductName & ": " & mMessage.Message.headline
            Return mMessage.Message.headline
        End Get
    End Property

    Public ReadOnly Property Priority As String
        Get
            Return mMessage.Message.priority.ToString()
        End Get
    End Property
End Class
End Namespace
