Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypt and Decrypt must receive the same key string, because each derives the AES key from it
''' on its own and neither stores a key.
''' </summary>
Public Class Crypto
    ''' <summary>
    ''' Hashes the key string's UTF-8 bytes to a 16-byte digest, which AES takes as a 128-bit key,
    ''' so a key string of any length, even empty, gives a valid key.
    ''' </summary>
    Private Shared Function GetKey(ByVal key As String) As Byte()
        Using md5 As MD5 = MD5.Create()
            Return md5.ComputeHash(Encoding.UTF8.GetBytes(key))
        End Using
    End Function

    Public Shared Function Encrypt(ByVal plainText As String, ByVal key As String) As String
        'Create Aes object
        'with the specified key.
        Dim aes As New System.Security.Cryptography.AesCryptoServiceProvider
        aes.Key = GetKey(key)
        ' ECB uses no IV, so Decrypt can rebuild the matching transform from the key alone.
        aes.Mode = CipherMode.ECB
        ' PKCS7 pads to whole 16-byte blocks, so 5 bytes of text give 16 cipher bytes and exactly
        ' 16 bytes give 32.
        aes.Padding = PaddingMode.PKCS7
        'Create an encryptor to perform the stream transform.
        Dim encryptor As ICryptoTransform = aes.CreateEncryptor()
        Dim clearBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(plainText)
        Dim cipherBytes As Byte() = encryptor.TransformFinalBlock(clearBytes, 0, clearBytes.Length)
        Return Convert.ToBase64String(cipherBytes)
    End Function

    Public Shared Function Decrypt(ByVal encryptedText As String, ByVal key As String) As String

        Dim aes As New System.Security.Cryptography.AesCryptoServiceProvider
        aes.Key = GetKey(key)
        aes.Mode = CipherMode.ECB
        aes.Padding = PaddingMode.PKCS7

        'Create a decryptor to perform the stream transform.
        Dim decryptor As ICryptoTransform = aes.CreateDecryptor()

        ' Accepts only Base64 text such as Encrypt returns; anything else makes FromBase64String
        ' throw a FormatException.
        Dim cipherBytes As Byte() = Convert.FromBase64String(encryptedText)
        ' With a wrong key the padding check usually fails, and a CryptographicException is thrown
        ' instead of text being returned.
        Dim clearBytes As Byte() = decryptor.TransformFinalBlock(cipherBytes, 0, cipherBytes.Length)
        Return Encoding.UTF8.GetString(clearBytes)
    End Function
End Class
