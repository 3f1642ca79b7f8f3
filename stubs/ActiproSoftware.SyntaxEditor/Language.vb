' Stand-in for the third-party ActiproSoftware.SyntaxEditor library and its .NET, VB and C#
' add-ons (not served by any registry): languages are kept by name with their line comment; there
' is no lexer, parser or IntelliPrompt.

''' <summary>A processor of the semantic parser service; the stand-in parses nothing.</summary>
Public Interface ISemanticParserServiceProcessor
End Interface

''' <summary>A language: its key and its line comment. It supports no IntelliPrompt.</summary>
Public Class SyntaxLanguage
    Friend Shared ReadOnly PlainText As New SyntaxLanguage("PlainText", "")

    Private ReadOnly myKey As String
    Private ReadOnly myLineComment As String

    Public Sub New(ByVal key As String, ByVal lineCommentDelimiter As String)
        myKey = key
        myLineComment = If(lineCommentDelimiter, "")
    End Sub

    Public ReadOnly Property Key() As String
        Get
            Return myKey
        End Get
    End Property

    Public ReadOnly Property LineCommentDelimiter() As String
        Get
            Return myLineComment
        End Get
    End Property

    Public Overridable ReadOnly Property IntelliPromptMemberListSupported() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IntelliPromptParameterInfoSupported() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property IntelliPromptQuickInfoSupported() As Boolean
        Get
            Return False
        End Get
    End Property

    ' Unsupported, as the properties above say: asking shows nothing.
    Public Overridable Sub ShowIntelliPromptMemberList(ByVal editor As SyntaxEditor)
    End Sub

    Public Overridable Sub ShowIntelliPromptParameterInfo(ByVal editor As SyntaxEditor)
    End Sub

    Public Overridable Sub ShowIntelliPromptQuickInfo(ByVal editor As SyntaxEditor)
    End Sub

    Public Overridable Sub IntelliPromptCompleteWord(ByVal editor As SyntaxEditor)
    End Sub
End Class

Namespace Addons.DotNet.Dom

    ''' <summary>A .NET language; its code can be handed to a project resolver.</summary>
    Public MustInherit Class DotNetSyntaxLanguage
        Inherits SyntaxLanguage
        Implements ISemanticParserServiceProcessor

        Protected Sub New(ByVal key As String, ByVal lineCommentDelimiter As String)
            MyBase.New(key, lineCommentDelimiter)
        End Sub
    End Class

    ''' <summary>Source code loaded for completion, by key.</summary>
    Public Class SourceProjectContent
        Private ReadOnly code As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub LoadForCode(ByVal language As ISemanticParserServiceProcessor, ByVal key As String, ByVal source As String)
            code(key) = source
        End Sub

        Public Sub Clear()
            code.Clear()
        End Sub

        Public Sub Clear(ByVal key As String)
            code.Remove(key)
        End Sub
    End Class

    ''' <summary>
    ''' The assemblies and source a .NET language resolves names against. The stand-in keeps the
    ''' lists; it writes no cache, so pruning the cache finds nothing to remove.
    ''' </summary>
    Public Class DotNetProjectResolver
        Private ReadOnly references As New List(Of String)
        Private ReadOnly mySource As New SourceProjectContent()
        Private ReadOnly snippetFolders As New List(Of String)

        Public Property CachePath As String = ""

        Public ReadOnly Property SourceProjectContent() As SourceProjectContent
            Get
                Return mySource
            End Get
        End Property

        Public ReadOnly Property CodeSnippetFolders() As List(Of String)
            Get
                Return snippetFolders
            End Get
        End Property

        Public Sub AddExternalReferenceForMSCorLib()
            AddExternalReference(GetType(Object).Assembly)
        End Sub

        Public Sub AddExternalReference(ByVal assembly As System.Reflection.Assembly)
            AddExternalReference(assembly.GetName().Name)
        End Sub

        Public Sub AddExternalReference(ByVal assemblyName As String)
            If Not references.Contains(assemblyName) Then references.Add(assemblyName)
        End Sub

        Public Sub AddExternalReferenceForSystemAssembly(ByVal assemblyName As String)
            AddExternalReference(assemblyName)
        End Sub

        Public Sub RemoveExternalReference(ByVal assemblyName As String)
            references.Remove(assemblyName)
        End Sub

        Public Sub PruneCache()
        End Sub
    End Class
End Namespace

Namespace Addons.VB
    Public Class VBSyntaxLanguage
        Inherits Addons.DotNet.Dom.DotNetSyntaxLanguage

        Public Sub New()
            MyBase.New("VB.NET", "'")
        End Sub
    End Class
End Namespace

Namespace Addons.CSharp
    Public Class CSharpSyntaxLanguage
        Inherits Addons.DotNet.Dom.DotNetSyntaxLanguage

        Public Sub New()
            MyBase.New("C#", "//")
        End Sub
    End Class
End Namespace
