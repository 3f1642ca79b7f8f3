' Wraps RSA and DES behind string and byte helpers. Each RSA call loads its key from XML, uses
' PKCS#1 v1.5 padding and moves ciphertext to or from Base64. The DES pair splits one 16-byte
' secret into key and IV, and both must split it the same way to round-trip.
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Module encryption

    ' RSA encryption/decryption, and DES encryption/decryption

    Public Function RSAEncrypt(ByVal val As Byte(), ByVal publicKey As String) As String
        Dim rsa As New RSACryptoServiceProvider
        rsa.FromXmlString(publicKey)
        ' False selects PKCS#1 v1.5 padding, which caps the input at the key size less 11 bytes,
        ' e.g. 117 bytes for a 1024-bit key; longer input throws.
        Return Convert.ToBase64String(rsa.Encrypt(val, False))
    End Function
    Public Function RSADecrypt(ByVal val As Byte(), ByVal privateKey As String) As Byte()
        Dim rsa As New RSACryptoServiceProvider
        rsa.FromXmlString(privateKey)
        Return rsa.Decrypt(val, False)
    End Function

#Region "String Overloads"


    Public Function RSADecrypt(ByVal val As String, ByVal privateKey As String) As String
        Dim rsa As New RSACryptoServiceProvider
        rsa.FromXmlString(privateKey)
        Dim ascii As New ASCIIEncoding
        ' val must be Base64, and the result is decoded as ASCII, so only text that was ASCII
        ' comes back unchanged.
        Dim b() As Byte = rsa.Decrypt(Convert.FromBase64String(val), False)
        Return ascii.GetString(b)
    End Function

    Public Function RSADecryptToBytes(ByVal val As String, ByVal privateKey As String) As Byte()
        Dim rsa As New RSACryptoServiceProvider
        rsa.FromXmlString(privateKey)
        Dim b() As Byte = rsa.Decrypt(Convert.FromBase64String(val), False)
        Return b
    End Function

    Public Function RSAEncrypt(ByVal val As String, ByVal publicKey As String) As String
        Dim rsa As New RSACryptoServiceProvider
        Dim ascii As New ASCIIEncoding()
        rsa.FromXmlString(publicKey)
        ' Characters outside ASCII become question marks before encryption.
        Return Convert.ToBase64String(rsa.Encrypt(ascii.GetBytes(val), False))
    End Function



#End Region

    Public Function DESDecryptString(ByVal str As String, ByVal pw() As Byte) As String
        Dim EncKey(8) As Byte
        Dim EncIV(8) As Byte
        ' ReDim to upper bound 7 leaves 8 elements each, the size DES needs.
        ReDim EncKey(7)
        ReDim EncIV(7)
        ' pw must hold at least 16 bytes or Array.Copy throws; bytes 0–7 fill EncKey and bytes
        ' 8–15 fill EncIV.
        Array.Copy(pw, 0, EncKey, 0, 8)
        Array.Copy(pw, 8, EncIV, 0, 8)
        Dim byt() As Byte = Convert.FromBase64String(str)
        Dim ms As IO.MemoryStream = New IO.MemoryStream(byt)
        Dim desencrypt As DESCryptoServiceProvider = New DESCryptoServiceProvider

        ' EncIV is passed as the key argument and EncKey as the IV, so bytes 8–15 act as the DES
        ' key; the encryptor passes them the same way.
        Dim encryptor As ICryptoTransform = desencrypt.CreateDecryptor(EncIV, EncKey)
        Dim crypto As CryptoStream = New CryptoStream(ms, encryptor, CryptoStreamMode.Read)
        Dim sr As IO.StreamReader = New IO.StreamReader(crypto, New ASCIIEncoding)
        Dim res As String = sr.ReadToEnd

        ms.Close()
        crypto.Close()
        encryptor.Dispose()
        encryptor = Nothing
        Return res
    End Function

    Public Function DESEncryptString(ByVal str As String, ByVal pw() As Byte) As String
        Dim EncKey(8) As Byte
        Dim EncIV(8) As Byte
        ReDim EncKey(7)
        ReDim EncIV(7)
        Array.Copy(pw, 0, EncKey, 0, 8)
        Array.Copy(pw, 8, EncIV, 0, 8)
        Dim byt() As Byte = System.Text.Encoding.ASCII.GetBytes(str)
        Dim ms As IO.MemoryStream = New IO.MemoryStream()
        Dim desencrypt As DESCryptoServiceProvider = New DESCryptoServiceProvider
        Dim encryptor As ICryptoTransform = desencrypt.CreateEncryptor(EncIV, EncKey)
        Dim cs As CryptoStream = New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
        cs.Write(byt, 0, byt.Length)
        ' FlushFinalBlock writes the padded last block, so a 5-character string yields 8 cipher
        ' bytes, which become 12 Base64 characters.
        cs.FlushFinalBlock()
        cs.Close()

        ms.Flush()
        Dim str2 As String = Convert.ToBase64String(ms.ToArray())
        ms.Close()
        encryptor.Dispose()
        encryptor = Nothing
        Return str2
    End Function

End Module
