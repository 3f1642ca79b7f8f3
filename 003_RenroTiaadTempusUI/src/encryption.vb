' Encrypts and decrypts text with DES using a key and IV the caller supplies. EncryptString turns
' the text into UTF-16 bytes, encrypts them and returns Base64. DecryptString decodes the Base64,
' decrypts it and reads the bytes back as UTF-16, so both calls must get the same key and IV.
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Module encryption

    #Region "kryptering og dekryptering"

    ' ---------------------------------------------------------------------
    ' kryptering af tekst med DES
    Public Function EncryptString(ByVal unEncrytedString As String, ByVal k() As Byte, ByVal _iv() As Byte) As String

        ' Declarations
        Dim cryptoStream As CryptoStream
        Dim cryptoTransform As ICryptoTransform
        Dim memStream As MemoryStream
        Dim desProvider As DESCryptoServiceProvider
        Dim iv(8) As Byte

        ' Replaced with exactly 8 bytes, the DES block size. A shorter _iv leaves the trailing
        ' bytes zero, and a longer one makes CopyTo throw.
        iv = CType(Array.CreateInstance(GetType(Byte), 8), Byte())

        ' setting the initialization vector.
        _iv.CopyTo(iv, 0)

        Dim byteArray() As Byte = System.Text.Encoding.Unicode.GetBytes(unEncrytedString)

        memStream = New MemoryStream()
        desProvider = New DESCryptoServiceProvider()

        ' The key array goes to the provider as passed, so it must be a valid DES key length.
        cryptoTransform = desProvider.CreateEncryptor(k, iv)
        cryptoStream = New CryptoStream(memStream, cryptoTransform, CryptoStreamMode.Write)
        cryptoStream.Write(byteArray, 0, byteArray.Length)
        ' Writes the final padded block; the stream is only read after this and Close, so the
        ' Base64 covers the whole ciphertext.
        cryptoStream.FlushFinalBlock()

        cryptoStream.Close()
        memStream.Flush()

        ' ToArray still works after the CryptoStream has closed the memory stream, so the full
        ' ciphertext is read here.
        Dim krypteretString As String = Convert.ToBase64String(memStream.ToArray())

        memStream.Close()

        cryptoTransform.Dispose()
        cryptoTransform = Nothing

        Return krypteretString
    End Function

    ' ---------------------------------------------------------------------
    ' dekryptering af en tekst med DES
    Public Function DecryptString(ByVal encryptedString As String, ByVal k() As Byte, ByVal _iv() As Byte) As String

        ' Declarations
        Dim cryptoStream As CryptoStream
        Dim cryptoTransform As ICryptoTransform
        Dim memStream As MemoryStream
        Dim desProvider As DESCryptoServiceProvider
        Dim iv(8) As Byte

        iv = CType(Array.CreateInstance(GetType(Byte), 8), Byte())

        ' setting the initialization vector.
        _iv.CopyTo(iv, 0)

        ' retrieving the byte array from the base64 string.
        Dim byteArray() As Byte = Convert.FromBase64String(encryptedString)

        ' read the encrypted stream.
        memStream = New MemoryStream(byteArray)

        ' setting the cryptografic values
        desProvider = New DESCryptoServiceProvider()

        ' creating a transformater
        cryptoTransform = desProvider.CreateDecryptor(k, iv)

        ' creating the cryptography stream.
        cryptoStream = New CryptoStream(memStream, cryptoTransform, CryptoStreamMode.Read)

        ' opbevaring af værdien
        Dim reader As New StreamReader(cryptoStream, New UnicodeEncoding())

        ' A wrong key or IV, or damaged data, makes decryption fail when the padding is checked
        ' while reading, so the exception comes from this call.
        Dim unEncryptedString As String = reader.ReadToEnd()

        ' oprydning.
        memStream.Close()
        cryptoStream.Close()

        cryptoTransform.Dispose()
        cryptoTransform = Nothing

        Return unEncryptedString
    End Function

    #End Region

End Module
