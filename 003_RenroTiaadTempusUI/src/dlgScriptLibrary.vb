''' <summary>
''' Edits a script library, whose functions scripts include, in the script dialog; it is saved on OK.
''' </summary>
Public Class dlgScriptLibrary
    Inherits dlgEditScript

    Private library As ScriptLibrary

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal obj As ScriptLibrary)
        MyBase.New(s, obj, "dlgScriptLibrary", "Script Library")
        library = obj
    End Sub

    Protected Overrides Property EditedName() As String
        Get
            Return library.Name
        End Get
        Set(ByVal value As String)
            library.Name = value
        End Set
    End Property

    Protected Overrides Sub InitializeEditor()
        ScriptEditor1.Initialize(library, Connection)
    End Sub

    Protected Overrides ReadOnly Property SavedOnOK() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
