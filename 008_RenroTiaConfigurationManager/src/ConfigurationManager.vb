Imports System.Configuration
Imports System.Xml

''' <summary>
''' Centralised Configuration Settings Management
''' </summary>
''' <remarks>Blend Xml and .Net ConfigurationManager</remarks>
Public Class ConfigurationManager
    Inherits XMLWrapper

    Public Sub New(ByVal doc As XmlDocument)
        MyBase.New(doc)
    End Sub

    ''' <summary>
    ''' Constructor to contain a custom XmlElement as a parameter source
    ''' </summary>
    ''' <param name="element">An XmlElement containg the parmeter source</param>
    Public Sub New(ByVal element As XmlElement)
        MyBase.New(element)
    End Sub

    Public Sub New(ByVal sectionName As String)
        ' The section handler returns the raw section XML. If the section is absent, Nothing
        ' reaches the base constructor and leaves the stack empty.
        MyBase.New(CType(System.Configuration.ConfigurationManager.GetSection(sectionName), XmlElement))
    End Sub


    ''' <summary>
    ''' Add another layer of settings.
    ''' </summary>
    ''' <param name="filename">Full path of file name.</param>
    ''' <remarks>Process of merging reads any include directive.</remarks>
    Public Sub AddSettingLayer(ByVal filename As String)
        Dim theDocument As New XmlDocument
        ' Stops the settings file from loading external DTDs or entities.
        theDocument.XmlResolver = Nothing
        theDocument.Load(filename)
        ' The loaded file becomes the new top, so later SetOption calls write into it.
        AddDocument(theDocument)
    End Sub

    ''' <summary>
    ''' Add anew layer of settings.
    ''' </summary>
    ''' <param name="documentElementName">Name of the root element.</param>
    Public Sub AddEmptySettingLayer(ByVal documentElementName As String)
        Dim theDocument As New XmlDocument
        Dim theRoot As XmlElement = theDocument.CreateElement(documentElementName)
        theDocument.AppendChild(theRoot)
        ' An empty top layer keeps user changes apart from loaded settings, so SaveUserSettings
        ' writes only those changes.
        AddRoot(theRoot)
    End Sub

    ''' <summary>
    ''' Save the top layer of settings to the specified file name.
    ''' </summary>
    ''' <param name="filename">Full path of file name.</param>
    ''' <remarks>Settings are only saved as is.</remarks>
    Public Sub SaveUserSettings(ByVal filename As String)
        ' Only the top layer is written. Values inherited from lower layers are not saved.
        Dim xte As XmlElement = Top()
        ' With Nothing as the encoding the writer uses UTF-8, and an existing file is overwritten.
        Dim xtw As New XmlTextWriter(filename, Nothing)
        Try
            xte.WriteTo(xtw)
        Finally
            xtw.Close()
        End Try
    End Sub

End Class
