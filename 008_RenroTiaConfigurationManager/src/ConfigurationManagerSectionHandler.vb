Imports System.Configuration
Imports System.Xml

''' <summary>
''' Centralised Configuration Settings Management
''' </summary>
''' <remarks>This is primarily a class to be used for the configSections element of the web.config.</remarks>
Public Class ConfigurationManagerSectionHandler
    Implements IConfigurationSectionHandler

    Public Function Create(ByVal parent As Object, ByVal configContext As Object, ByVal section As System.Xml.XmlNode) As Object Implements System.Configuration.IConfigurationSectionHandler.Create
        ' Returns the section XML unchanged, so the ConfigurationManager section-name constructor
        ' can use it as a layer.
        Return section
    End Function
End Class
