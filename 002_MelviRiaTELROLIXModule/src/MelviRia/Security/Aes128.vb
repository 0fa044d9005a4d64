Imports MelviRia.TELROLIXModule
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.MelviRia.Security
Public Class Aes128
    ''' <summary>
    '''  256bit密钥
    ''' </summary>
    Public Shared ReadOnly ServerAesKey As String = "<SERVER_AES_KEY>"

    ''' <summary>
    ''' Hashes the UTF-8 key with MD5 to 16 bytes and uses that digest as both the AES-128 key and
    ''' the IV, with CBC and PKCS7, then returns Base64. DecryptStr with the same key reverses it.
    ''' Padding always adds 1 to 16 bytes, so a 5-byte text gives 16 cipher bytes and 24 Base64
    ''' characters, and a 16-byte text gives 32 bytes and 44 characters.
    ''' </summary>
    Public Shared Function EncryptStr(source As String, key As String) As String
        Dim md5Provider As New MD5CryptoServiceProvider()
        Dim encryptor As ICryptoTransform
        Using objRijndaelManaged As Aes = Aes.Create("AES")
            Dim digestedFromPassword As Byte() = md5Provider.ComputeHash(Encoding.UTF8.GetBytes(key))
            'Aes.BlockSize = [Length of hash in bytes] * 8
            objRijndaelManaged.BlockSize = digestedFromPassword.Length * 8
            objRijndaelManaged.Key = digestedFromPassword
            objRijndaelManaged.IV = digestedFromPassword
            objRijndaelManaged.Mode = CipherMode.CBC
            objRijndaelManaged.Padding = PaddingMode.PKCS7
            encryptor = objRijndaelManaged.CreateEncryptor()
        End Using

        ' The source text is encoded as UTF-8, the encoding the two-argument DecryptStr uses to
        ' read the plaintext back.
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(source)
        md5Provider.Dispose()
        Return Convert.ToBase64String(encryptor.TransformFinalBlock(bytes, 0, bytes.Length))
    End Function

    ''' <summary>
    ''' Same scheme, with a caller-chosen encoding for both the key and the text. Decryption must
    ''' use the same encoding, and passing UTF8 gives the same output as the two-argument overload.
    ''' </summary>
    Public Shared Function EncryptStr(source As String, key As String, encode As Encoding) As String
        Dim md5Provider As New MD5CryptoServiceProvider()
        Dim encryptor As ICryptoTransform
        Using objRijndaelManaged As Aes = Aes.Create("AES")
            Dim digestedFromPassword As Byte() = md5Provider.ComputeHash(encode.GetBytes(key))
            'Aes.BlockSize = [Length of hash in bytes] * 8
            objRijndaelManaged.BlockSize = digestedFromPassword.Length * 8
            objRijndaelManaged.Key = digestedFromPassword
            objRijndaelManaged.IV = digestedFromPassword
            objRijndaelManaged.Mode = CipherMode.CBC
            objRijndaelManaged.Padding = PaddingMode.PKCS7
            encryptor = objRijndaelManaged.CreateEncryptor()
        End Using

        Dim bytes As Byte() = encode.GetBytes(source)
        md5Provider.Dispose()
        Return Convert.ToBase64String(encryptor.TransformFinalBlock(bytes, 0, bytes.Length))
    End Function

    ''' <summary>
    ''' Rebuilds the same MD5-derived key and IV and decrypts. Text that is not Base64 throws
    ''' FormatException, and a wrong key usually fails the PKCS7 padding check with a
    ''' CryptographicException.
    ''' </summary>
    Public Shared Function DecryptStr(encodedStr As String, key As String) As String
        Dim md5Provider As New MD5CryptoServiceProvider()
        Dim decryptor As ICryptoTransform
        Using objRijndaelManaged As Aes = Aes.Create("AES")
            Dim digestedFromPassword As Byte() = md5Provider.ComputeHash(Encoding.UTF8.GetBytes(key))
            'Aes.BlockSize = [Length of hash in bytes] * 8
            objRijndaelManaged.BlockSize = digestedFromPassword.Length * 8
            objRijndaelManaged.Key = digestedFromPassword
            objRijndaelManaged.IV = digestedFromPassword
            objRijndaelManaged.Mode = CipherMode.CBC
            objRijndaelManaged.Padding = PaddingMode.PKCS7
            decryptor = objRijndaelManaged.CreateDecryptor()
        End Using

        Dim bytes As Byte() = Convert.FromBase64String(encodedStr)
        md5Provider.Dispose()
        ' The plaintext bytes are read as UTF-8, matching the two-argument EncryptStr.
        Return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(bytes, 0, bytes.Length))
    End Function

    ''' <summary>
    ''' Counterpart of the encoding overload of EncryptStr: encode converts both the key and the
    ''' plaintext. Decrypting under a different encoding changes the key digest or garbles the text.
    ''' </summary>
    Public Shared Function DecryptStr(encodedStr As String, key As String, encode As Encoding) As String
        Dim md5Provider As New MD5CryptoServiceProvider()
        Dim decryptor As ICryptoTransform
        Using objRijndaelManaged As Aes = Aes.Create("AES")
            Dim digestedFromPassword As Byte() = md5Provider.ComputeHash(encode.GetBytes(key))
            objRijndaelManaged.BlockSize = digestedFromPassword.Length * 8
            objRijndaelManaged.Key = digestedFromPassword
            objRijndaelManaged.IV = digestedFromPassword
            objRijndaelManaged.Mode = CipherMode.CBC
            objRijndaelManaged.Padding = PaddingMode.PKCS7
            decryptor = objRijndaelManaged.CreateDecryptor()
        End Using

        Dim bytes As Byte() = Convert.FromBase64String(encodedStr)
        md5Provider.Dispose()
        Return encode.GetString(decryptor.TransformFinalBlock(bytes, 0, bytes.Length))
    End Function

End Class
End Namespace
