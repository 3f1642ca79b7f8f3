Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The update client's own resources (Resources.resx beside this file).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property updateservice64x64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("updateservice64x64"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
