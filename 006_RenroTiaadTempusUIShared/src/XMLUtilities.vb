' Reads and writes simple settings stored as child elements and attributes of an XmlElement.
' Element names go to SelectSingleNode, so each is evaluated as an XPath relative to the parent,
' and only the first match is used. Readers return the given default when the element or attribute
' is missing. Element readers that parse text let parse errors escape, while attribute readers
' swallow them.
Imports System.Xml
Imports System.Xml.XPath

Namespace Global.RenroTia.adTempus.UI

Public Module XMLUtilities
    ''' <summary>
    ''' Updates the first matching child in place, or creates and appends one with that name when
    ''' none exists, so repeated calls do not duplicate the element. The name must therefore work
    ''' both as an XPath and as an element name.
    ''' </summary>
    Public Function SetTextElement(ByVal parent As XmlElement, ByVal name As String, ByVal value As Object) As XmlElement
        Dim el As XmlElement = DirectCast(parent.SelectSingleNode(name), XmlElement)
        If el Is Nothing Then
            el = parent.OwnerDocument.CreateElement(name)
            parent.AppendChild(el)
        End If
        el.InnerText = value.ToString
        Return el
    End Function

    ''' <summary>
    ''' Always adds a new element, even when one with that name exists, so it suits lists of
    ''' repeated elements.
    ''' </summary>
    Public Function AppendTextElement(ByVal parent As XmlElement, ByVal name As String, ByVal value As String) As XmlElement
        Dim el As XmlElement = parent.OwnerDocument.CreateElement(name)
        parent.AppendChild(el)
        el.InnerText = value
        Return el
    End Function

    Public Function GetValue(ByVal parent As XmlElement, ByVal name As String, ByVal defaultValue As Boolean) As Boolean
        Dim el As XmlElement = DirectCast(parent.SelectSingleNode(name), XmlElement)
        If el Is Nothing Then Return defaultValue
        ' Boolean.Parse accepts "true" or "false" in any case and throws on other text, including
        ' an empty element.
        Return Boolean.Parse(el.InnerText)
    End Function

    Public Function GetValue(ByVal parent As XmlElement, ByVal name As String, ByVal defaultValue As Integer) As Integer
        Dim el As XmlElement = DirectCast(parent.SelectSingleNode(name), XmlElement)
        If el Is Nothing Then Return defaultValue
        ' CInt throws on non-numeric text.
        Return CInt(el.InnerText)
    End Function

    Public Function GetEnumValue(ByVal parent As XmlElement, ByVal name As String, ByVal defaultValue As [Enum]) As Object
        Dim el As XmlElement = DirectCast(parent.SelectSingleNode(name), XmlElement)
        If el Is Nothing Then Return defaultValue
        ' Enum.Parse takes a member name or a number and gets the enum type from defaultValue, so
        ' the default cannot be Nothing. The result is boxed and must be cast by the caller.
        Return [Enum].Parse(defaultValue.GetType, el.InnerText)
    End Function

    Public Function GetValue(ByVal parent As XmlElement, ByVal name As String, ByVal defaultValue As Object) As Object
        Dim el As XmlElement = DirectCast(parent.SelectSingleNode(name), XmlElement)
        If el Is Nothing Then Return defaultValue
        ' Returns the raw text as a String even if defaultValue has another type.
        Return el.InnerText
    End Function
    Public Function GetXMLValue(ByVal parent As XmlNode, ByVal key As String, _
       Optional ByVal defaultValue As String = "") As String
        ' The cast throws if the node is not an element.
        Return GetXMLValue(CType(parent, XmlElement), key, defaultValue)
    End Function

    Public Function GetXMLValue(ByVal parent As XmlElement, ByVal key As String, _
       Optional ByVal defaultValue As String = "") As String
        Dim el As XmlElement = DirectCast(parent.SelectSingleNode(key), XmlElement)
        If el Is Nothing Then Return defaultValue
        Return el.InnerText
    End Function

    Public Sub PutXMLAttribute(ByVal parent As XmlElement, ByVal key As String, ByVal value As Boolean)
        If value Then
            ' Writes lowercase "true"/"false", which the Boolean readers parse back.
            PutXMLAttribute(parent, key, "true")
        Else
            PutXMLAttribute(parent, key, "false")
        End If
    End Sub

    Public Sub PutXMLAttribute(ByVal parent As XmlElement, ByVal key As String, ByVal value As String)
        Dim attr As XmlAttribute = parent.OwnerDocument.CreateAttribute(key)
        attr.Value = value
        ' Appending an attribute whose name is already present replaces the old one, so repeated
        ' writes overwrite rather than duplicate.
        parent.Attributes.Append(attr)
    End Sub

    Public Sub PutXMLAttribute(ByVal parent As XmlElement, ByVal key As String, ByVal value As Integer)
        Dim attr As XmlAttribute = parent.OwnerDocument.CreateAttribute(key)
        attr.Value = CStr(value)
        parent.Attributes.Append(attr)
    End Sub

    Public Function GetXMLAttribute(ByVal parent As XmlElement, ByVal key As String) As String
        Try
            ' A missing attribute yields an empty string from GetAttribute.
            Return parent.GetAttribute(key)
        Catch ex As Exception

        End Try
        Return ""
    End Function

    Public Function GetXMLAttribute(ByVal parent As XmlElement, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Try
            Dim txtval As String = parent.GetAttribute(key)
            ' GetAttribute returns an empty string for a missing attribute, which Boolean.Parse
            ' rejects, so the default comes back through the Catch; text that is not a Boolean
            ' also gives the default.
            If txtval IsNot Nothing Then Return Boolean.Parse(txtval)
        Catch ex As Exception

        End Try
        Return defaultValue
    End Function

    Public Function GetXMLAttribute(ByVal parent As XmlElement, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Try
            Dim txtval As String = parent.GetAttribute(key)
            ' Likewise, a missing or non-numeric attribute makes CInt throw, and the default is
            ' returned.
            If txtval IsNot Nothing Then Return CInt(txtval)
        Catch ex As Exception

        End Try
        Return defaultValue
    End Function

End Module

End Namespace
