''' <summary>
''' Borderless, centred loading notice with fixed text and no status or progress methods.
''' </summary>
Public Class smallsplash
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Icon = New System.Drawing.Icon(GetType(dlgConsole), "adtempus.ico")

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

End Class
