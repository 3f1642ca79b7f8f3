Option Strict On
Option Explicit On 
Imports System
Imports System.Security.Cryptography
Imports System.Text
Imports RenroTia.garveza.WebService
Imports RenroTia.lanmedex.ADLMWebService

''' <summary>
''' Each instance creates its own random session key. UnpackageMessage decrypts with this key, so
''' content encrypted under another instance's key will not decrypt.
''' </summary>
Public Class WebServiceUtil

    Private password As Byte()
    Private encryptedPassword As String = ""
    Private Const pubkey As String = "<RSAKeyValue><Modulus>pg1TFybld+TTxRwa+AcIMq4u9rlIehq39R97SYXHDzjwitBSs/C2MZTYoUAiztofNhZPT9fb8VZ6kX6Rzve9JAQ8JYH1lUvR1K0NUP2mrEPoRzhC0XjKpidUkyN+F2LNuXv8GPBNihsxxw0DXvjl1aKXeo8WApDjB+xXpGf11Ik=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    Public Sub New()

        ' Generate password for this application
        Dim random As New RNGCryptoServiceProvider()
        ' An upper bound of 15 gives a 16-byte key.
        password = New Byte(15) {}
        random.GetBytes(password)

        ' Encrypt password with RSA public key
        Dim rsa As New RSACryptoServiceProvider()
        rsa.FromXmlString(pubkey)
        ' False selects PKCS#1 v1.5 padding rather than OAEP. The encrypted key is sent with every
        ' package.
        encryptedPassword = Convert.ToBase64String(rsa.Encrypt(password, False))
    End Sub
    '-------------------------------------------------------------
    ' This takes a message and wraps it for the ADLM
    ' WebSerivce.
    '-------------------------------------------------------------
    Public Function PackageMessage(ByVal msg As Object) As ADLMWebService.ADLMMessage

        Dim package As New ADLMWebService.ADLMMessage()

        package.Key = encryptedPassword

        ' The full type name travels with the content and chooses the type on deserialization. A
        ' msg that is not a MessageType fails in the DirectCast below.
        package.MessageID = msg.GetType().ToString()

        ' Serialize message object
        package.Content = adlm.WebService.WebServiceUtil.EncryptString( _
           adlm.WebService.WebServiceUtil.SerializeMessage( _
           DirectCast(msg, adlm.WebService.Messages.MessageType)), password)

        ' Package message for web service
        Return package
    End Function

    '-------------------------------------------------
    ' This takes the body of the ADLM WebSerivce
    ' response and returns the deserialize message
    ' object
    '------------------------------------------------
    Public Function UnpackageMessage(ByVal package As ADLMWebService.ADLMMessage) As adlm.WebService.Messages.MessageType
        Return adlm.WebService.WebServiceUtil.DeserializeMessage( _
            adlm.WebService.WebServiceUtil.DecryptString(package.Content, password), _
            package.MessageID)
    End Function

End Class
