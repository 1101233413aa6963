Imports System.Text
Imports System.Security
Imports System.Security.Cryptography
Imports System.IO

Public Class modCrypt

    Private msModuleName As String = "modCrypt"
    ''' <summary>
    ''' The key and IV are set once in the constructor and shared by both directions, so text
    ''' decrypts only with an instance built from the same key string.
    ''' </summary>
    Private TripleDes As New TripleDESCryptoServiceProvider

    Public Function EncryptData(ByVal plaintext As String) As String
        ' Text is encoded as UTF-16, so "abc" is 6 bytes, padded to one 8-byte block and returned
        ' as 12 Base64 characters.
        Dim plaintextbytes As Byte() = Encoding.Unicode.GetBytes(plaintext)
        Dim ms As New MemoryStream
        Dim encStream As New CryptoStream(ms, TripleDes.CreateEncryptor(), CryptoStreamMode.Write)
        encStream.Write(plaintextbytes, 0, plaintextbytes.Length)
        ' FlushFinalBlock writes the padded last block; without it the output would lack its final
        ' block.
        encStream.FlushFinalBlock()
        Return Convert.ToBase64String(ms.ToArray)
    End Function

    Public Function DecryptData(ByVal encryptedtext As String) As String
        ' Nothing is caught here: bad Base64 or a mismatched key throws to the caller.
        Dim encryptedBytes As Byte() = Convert.FromBase64String(encryptedtext)
        Dim ms As New MemoryStream()
        Dim encStream As New CryptoStream(ms, TripleDes.CreateDecryptor(), CryptoStreamMode.Write)
        encStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        encStream.FlushFinalBlock()
        Return Encoding.Unicode.GetString(ms.ToArray)
    End Function


    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As New SHA1CryptoServiceProvider
        Dim keyBytes As Byte() = Encoding.Unicode.GetBytes(key)
        Dim hash As Byte() = sha1.ComputeHash(keyBytes)
        ' SHA1 gives 20 bytes; ReDim Preserve cuts the hash to 8 bytes for the IV, or extends it
        ' with zero bytes to 24 for the default 192-bit key.
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    Sub New(ByVal key As String)

        ' Initialize the crypto provider, use SHA1 to hash the key
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)

    End Sub

End Class
