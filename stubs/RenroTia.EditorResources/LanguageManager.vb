' Stand-in for RenroTia.EditorResources.LanguageManager (the maker's helper library is not in the
' repo): hands out the code editor's definition of a script language, read from the XML embedded
' under the language's name.
Public Class LanguageManager

    Public Enum Language
        Unknown
        VBScript
        VBNET
        CSharp
        JScript
    End Enum

    Private Sub New()
    End Sub

    ''' <summary>The definition of a language as an XML stream; Unknown has none.</summary>
    Public Shared Function GetLanguageDefinition(ByVal lang As Language) As Stream
        Dim s As Stream = GetType(LanguageManager).Assembly.GetManifestResourceStream(lang.ToString() & ".xml")
        If s Is Nothing Then Throw New ArgumentException("No language definition for " & lang.ToString(), "lang")
        Return s
    End Function
End Class
