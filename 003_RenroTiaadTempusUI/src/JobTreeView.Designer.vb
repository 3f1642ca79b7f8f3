Option Compare Text
Option Strict On
Option Explicit On

Partial Class JobTreeView
    Inherits System.Windows.Forms.TreeView

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TreeImages As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JobTreeView))
        Me.TreeImages = New System.Windows.Forms.ImageList(Me.components)
        '
        'TreeImages
        '
        Me.TreeImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.TreeImages.ImageStream = CType(resources.GetObject("TreeImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'JobTreeView
        '
        Me.ImageIndex = 0
        Me.ImageList = Me.TreeImages
        Me.SelectedImageIndex = 0

    End Sub

End Class
