Public Class Form1

    ''' <summary>
    ''' Placeholder form; it has only the designer-generated layout.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

End Class
