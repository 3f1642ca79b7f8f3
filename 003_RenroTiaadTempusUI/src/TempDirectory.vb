''' <summary>
''' A folder of this process under the system's temp folder, made when first asked for (and again
''' if it has since been deleted).
''' </summary>
Public Class TempDirectory
    Private m_Path As String = ""

    Public ReadOnly Property Path() As String
        Get
            If m_Path = "" Then
                m_Path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "adTempus" & Guid.NewGuid.ToString) & System.IO.Path.DirectorySeparatorChar
            End If
            If Not System.IO.Directory.Exists(m_Path) Then System.IO.Directory.CreateDirectory(m_Path)
            Return m_Path
        End Get
    End Property
End Class
