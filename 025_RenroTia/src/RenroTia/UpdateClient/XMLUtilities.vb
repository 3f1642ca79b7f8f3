Imports System.Xml

Namespace RenroTia.UpdateClient
''' <summary>
''' Small helpers that build the status file: each adds one attribute or text element to a node.
''' </summary>
Friend Module XMLUtilities

    Public Sub AddAttribute(ByVal node As XmlElement, ByVal name As String, ByVal value As String)
        node.SetAttribute(name, value)
    End Sub

    Public Function AddElement(ByVal parent As XmlElement, ByVal name As String, ByVal value As String) As XmlElement
        Dim child As XmlElement = parent.OwnerDocument.CreateElement(name)
        child.InnerText = value
        parent.AppendChild(child)
        Return child
    End Function

End Module
End Namespace
