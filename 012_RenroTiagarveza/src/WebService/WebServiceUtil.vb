' Helpers that turn web service messages into XML text and back with XmlSerializer, and that
' encrypt or decrypt strings with DES using Base64 text. DeserializeMessage needs a type name
' because it builds a serializer for that exact class. EncryptString and DecryptString must
' receive the same array of at least 16 bytes, whose two halves supply the IV and the key.
Option Compare Text

Imports System.IO
Imports System.Security.Cryptography

Namespace WebService


Public Module WebServiceUtil
    ''' <summary>
    ''' Serialize a message returning the XML string
    ''' </summary>
    ''' <param name="msg">This can be any type of message listed in RenroTia.adlm.WebService.Messages</param>
    ''' <returns>A XML formatted string</returns>
    Public Function SerializeMessage(ByVal msg As WebService.Messages.MessageType) As String
        Dim xmlout As New StringWriter(), xmlSerial As System.Xml.Serialization.XmlSerializer
        ' The serializer is built for the runtime type, so the members of the subclass are
        ' written; StringWriter output declares UTF-16 encoding.
        xmlSerial = New System.Xml.Serialization.XmlSerializer(msg.GetType)

        xmlSerial.Serialize(xmlout, msg)

        Return xmlout.ToString()
    End Function

    ''' <summary>
    ''' De-Serialize a message returning the Message object
    ''' </summary>
    ''' <param name="msg">This must be a valid XML message string</param>
    ''' <returns>This can be cast into any of the message's types listed in RenroTia.adlm.WebService.Messages</returns>
    Public Function DeserializeMessage(ByVal msg As String, ByVal messageTypeName As String) As WebService.Messages.MessageType
        ' Type.GetType matches the name case-insensitively and throws if it cannot be resolved.
        ' The name must be assembly-qualified unless the type lives in the calling assembly or
        ' mscorlib.
        Dim _msgtype As Type = Type.GetType(messageTypeName, True, True), ctor As System.Reflection.ConstructorInfo, o As Object, xmlout As New StringReader(msg), xmlSerial As System.Xml.Serialization.XmlSerializer

        ' The type needs a public parameterless constructor; otherwise GetConstructor returns
        ' Nothing and Invoke throws.
        ctor = _msgtype.GetConstructor(System.Type.EmptyTypes)
        o = ctor.Invoke(Nothing)

        xmlSerial = New System.Xml.Serialization.XmlSerializer(_msgtype)
        o = xmlSerial.Deserialize(xmlout)

        Return CType(o, RenroTia.garveza.WebService.Messages.MessageType)
    End Function

    Public Function EncryptString(ByVal str As String, ByVal pw() As Byte) As String
        Dim ioKey(7) As Byte, ioIV(7) As Byte, buf() As Byte, sout As New MemoryStream
        Dim cs As CryptoStream, crypto As ICryptoTransform, des As New System.Security.Cryptography.DESCryptoServiceProvider
        Dim s As String

        ' If pw holds fewer than 16 bytes, Array.Copy throws. CreateEncryptor takes the key first,
        ' so bytes 8 to 15 act as the DES key and bytes 0 to 7 act as the IV.
        Array.Copy(pw, 0, ioKey, 0, 8)
        Array.Copy(pw, 8, ioIV, 0, 8)

        ' ASCII encoding turns each non-ASCII character into a question mark, so such text does
        ' not survive a round trip.
        buf = System.Text.Encoding.ASCII.GetBytes(str)

        crypto = des.CreateEncryptor(ioIV, ioKey)

        cs = New CryptoStream(sout, crypto, System.Security.Cryptography.CryptoStreamMode.Write)
        cs.Write(buf, 0, buf.Length)
        cs.FlushFinalBlock()
        cs.Close()

        sout.Flush()

        ' Default PKCS7 padding fills whole 8-byte blocks, so a 5-character string becomes 8
        ' cipher bytes and 12 Base64 characters.
        s = Convert.ToBase64String(sout.ToArray)

        sout.Close()

        crypto.Dispose()
        crypto = Nothing

        Return s
    End Function

    Public Function DecryptString(ByVal str As String, ByVal pw() As Byte) As String
        Dim ioKey(7) As Byte, ioIV(7) As Byte, buf() As Byte, sin As MemoryStream
        Dim cs As CryptoStream, crypto As ICryptoTransform, des As New System.Security.Cryptography.DESCryptoServiceProvider
        Dim s As String

        ' Splits pw the same way as EncryptString, so the same array decrypts what it encrypted.
        Array.Copy(pw, 0, ioKey, 0, 8)
        Array.Copy(pw, 8, ioIV, 0, 8)

        ' Input that is not valid Base64 throws FormatException here, before any decryption.
        buf = Convert.FromBase64String(str)

        sin = New MemoryStream(buf)
        crypto = des.CreateDecryptor(ioIV, ioKey)

        cs = New CryptoStream(sin, crypto, System.Security.Cryptography.CryptoStreamMode.Read)

        Dim SR As New StreamReader(cs, New System.Text.ASCIIEncoding())

        s = SR.ReadToEnd()

        sin.Close()
        cs.Close()


        crypto.Dispose()
        crypto = Nothing

        Return s
    End Function


End Module

End Namespace
