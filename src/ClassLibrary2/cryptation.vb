Option Explicit On
Option Strict On
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Convert

''' <summary>
''' Encrypts strings to Base64 text and back with Triple DES, using a fixed key and IV held in
''' fields. Encrypt turns UTF-8 bytes into ciphertext and Base64-encodes it, and Decrypt reverses
''' those steps. Both pass bytes through Transform and return False instead of throwing when a step
''' fails.
''' </summary>
Public Class cryptation
    Private m_des As New TripleDESCryptoServiceProvider
    Private m_utf8 As New UTF8Encoding
    ' Placeholder values; supply the real key and IV.
    Private m_key As Byte() = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
    Private m_iv As Byte() = {1, 2, 3, 4, 5, 6, 7, 8}

    Public Function Encrypt(ByVal text As String, ByRef encryptedText As String) As Boolean
        On Error GoTo L0
        Dim input As Byte() = m_utf8.GetBytes(text)
        Dim output As Byte()
        Dim okResult As Boolean
        output = Transform(input, m_des.CreateEncryptor(m_key, m_iv), okResult)
        ' Any error, including a failed Transform, jumps to L0, so the caller gets False and
        ' encryptedText keeps its old value.
        If Not okResult Then GoTo L0
        encryptedText = Convert.ToBase64String(output)
        Return True
L0:     Return False
    End Function

    Public Function Decrypt(ByVal text As String, ByRef decryptedText As String) As Boolean
        On Error GoTo L0
        ' Text that is not valid Base64 raises an error here, which jumps to L0 and returns False.
        Dim input As Byte() = Convert.FromBase64String(text)
        Dim output As Byte()
        Dim okResult As Boolean
        output = Transform(input, m_des.CreateDecryptor(m_key, m_iv), okResult)
        If Not okResult Then GoTo L0
        decryptedText = m_utf8.GetString(output)
        Return True
L0:     Return False
    End Function

    Private Function Transform(ByVal input As Byte(), _
                               ByVal CryptoTransform As ICryptoTransform, _
                               ByRef okResult As Boolean) As Byte()
        On Error GoTo L0
        Dim memStream As New MemoryStream()
        Dim cryptStream As New CryptoStream(memStream, CryptoTransform, CryptoStreamMode.Write)

        cryptStream.Write(input, 0, input.Length)
        ' FlushFinalBlock writes the final padded block; without it, memStream would lack the
        ' trailing bytes.
        cryptStream.FlushFinalBlock()

        memStream.Position = 0

        ' VB array bounds are upper indices, so a 16-byte stream gives Result(15), which holds
        ' exactly 16 bytes.
        Dim Result(CInt(memStream.Length - 1)) As Byte
        memStream.Read(Result, 0, Result.Length)

        memStream.Close()
        cryptStream.Close()

        okResult = True
        Return Result
' Control reaches End Function without a Return, so the function returns Nothing and okResult is
' False.
L0:     okResult = False
    End Function

End Class
