Imports MelviRia.TELROLIXModule
Imports System.IO
Imports System.IO.MemoryStream
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.MelviRia.Security
Public Class Md5
    ''' <summary>
    ''' Returns the MD5 of the UTF-8 bytes of str as 32 uppercase hex characters. X2 pads each byte
    ''' to two digits, so the byte 0x0A becomes 0A.
    ''' </summary>
    Shared Function GetStringMd5(ByVal str As String) As String
        Dim md5Provider As New MD5CryptoServiceProvider()
        Dim bytes As Byte() = md5Provider.ComputeHash(Encoding.UTF8.GetBytes(str))
        Dim sb As New StringBuilder()
        For i As Int32 = 0 To bytes.Length - 1
            sb.Append(bytes(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function

    Shared Function GetFileMd5(ByVal filepath As String) As String
        Dim md5Provider As New MD5CryptoServiceProvider()
        ' Reads the whole file into memory before hashing. The hex formatting matches
        ' GetStringMd5, so a file holding exactly the UTF-8 bytes of a string gives that string's
        ' digest.
        Dim bytes As Byte() = md5Provider.ComputeHash(File.ReadAllBytes(filepath))
        Dim sb As New StringBuilder()
        For i As Int32 = 0 To bytes.Length - 1
            sb.Append(bytes(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function
End Class
End Namespace
