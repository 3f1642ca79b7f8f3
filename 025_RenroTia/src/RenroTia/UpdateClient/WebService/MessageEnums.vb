' XML-serializable enumerations for the update service message format. They cover how an exit code
' range is read, whether a message is general or a product update, and its priority from low (0)
' to critical (3).
Namespace RenroTia.UpdateClient.WebService

    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlType(AnonymousType:=True),  _
     Global.System.CodeDom.Compiler.GeneratedCode("Director", "0.0.57.0")>  _
    Public Enum MessageExitCodeRangeMeaning
        Success = 0
        Failure = 1
        RebootRequired = 2
        Custom = 3
    End Enum

    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlType(AnonymousType:=True),  _
     Global.System.CodeDom.Compiler.GeneratedCode("Director", "0.0.57.0")>  _
    Public Enum MessageMessageType
        ''' <summary>
        ''' UpdateSet counts general messages as informational and productUpdate messages as
        ''' installable updates.
        ''' </summary>
        general = 0
        productUpdate = 1
    End Enum

    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlType(AnonymousType:=True),  _
     Global.System.CodeDom.Compiler.GeneratedCode("Director", "0.0.57.0")>  _
    Public Enum MessagePriority
        ''' <summary>
        ''' UpdateSet keeps a separate counter for each of these four priorities.
        ''' </summary>
        low = 0
        medium = 1
        high = 2
        critical = 3
    End Enum
End Namespace
