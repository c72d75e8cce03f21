Imports System
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

Public Class cryptation
    Private m_des As TripleDESCryptoServiceProvider
    Private m_utf8 As UTF8Encoding
    Private m_key() As Byte
    Private m_iv() As Byte

    Public Sub New()
        m_des = New TripleDESCryptoServiceProvider()
        ' A new instance of UTF8Encoding to
        ' translate the sorce and result strings.

        m_utf8 = New UTF8Encoding()

        '-- key and iv: set these to the application's own values
        m_key = New Byte() {&H1, &H2, &H3, &H4, &H5, &H6, &H7, _
            &H8, &H9, &HA, &HB, &HC, &HD, &HE, &HF, _
            &H10, &H11, &H12, &H13, &H14, &H15, &H16, &H17, _
            &H18}

        m_iv = New Byte() {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}

    End Sub 'New

    ' Encrypts the string text to encryptedText.
    ' The result can be any string (not necessarily 
    ' what you're really expecting when you call).
    ' Returns True if the encryption succeeded.
    Public Function Encrypt(ByVal text As String, ByRef encryptedText As String) As Boolean
        Dim src As Byte()

        On Error GoTo L0

        ' First we translate the source string to a Unicode array.
        src = m_utf8.GetBytes(text)

        ' declare a okResult flag; the Transform function will
        ' set this flag to False if the operation fails (e.g.
        ' the transformation is not performed).
        Dim okResult As Boolean

        ' Then we encrypt the array, returning the possibly
        ' new okResult flag.
        Dim encryptedValue As Byte() = Transform(src, _
        m_des.CreateEncryptor(m_key, m_iv), okResult)

        ' If the operation was not succeeded, just exit.
        If Not okResult Then Return False

        encryptedText = System.Convert.ToBase64String(encryptedValue)

        ' So far so good, return success.
        Return True

L0:
        Return False
    End Function 'Encrypt

    ' Decrypts the string text to decryptedText.
    ' The result is the exact same string that you originally 
    ' encrypted.
    ' Returns True if the decryption succeeded.
    Public Function Decrypt(ByVal text As String, _
                ByRef decryptedText As String) As Boolean

        Dim src As Byte()

        On Error GoTo L0

        src = System.Convert.FromBase64String(text)

        ' declare a okResult flag; the Transform function will
        ' set this flag to False if the operation fails.
        Dim okResult As Boolean

        ' Then we decrypt the resulting array and reconstruct the
        ' string calling the GetString method.
        Dim decryptedValue As Byte() = Transform(src, _
            m_des.CreateDecryptor(m_key, m_iv), okResult)

        ' If the operation was not succeeded, just exit.
        If Not okResult Then Return False

        ' All right, convert the array of Unicodes back to 
        ' a string and return success.
        decryptedText = m_utf8.GetString(decryptedValue)

        Return True

L0:
        Return False
    End Function 'Decrypt

    ' Performs the cryptographic transformation on the input Byte[] value.
    ' If the operation succeeds, the okResult flag will be true;
    ' it will be set to false otherwise.
    Private Function Transform(ByVal input As Byte(), _
                ByVal CryptoTransform As ICryptoTransform, _
                ByRef okResult As Boolean) As Byte()

        On Error GoTo L0

        ' Create the necessary streams.

        Dim memStream As MemoryStream = New MemoryStream()
        Dim crStream As CryptoStream = New CryptoStream(memStream, _
            CryptoTransform, CryptoStreamMode.Write)

        ' Transform the bytes in the input Byte array
        ' and write the result into the CryptoStream (and therefore
        ' into memStream).
        crStream.Write(input, 0, input.Length)

        ' Complete the transformation
        crStream.FlushFinalBlock()

        memStream.Position = 0

        Dim result As Byte() = New Byte(CInt(memStream.Length - 1)) {}
        memStream.Read(result, 0, result.Length)

        ' Release resources and return the resulting Byte() array
        ' to the caller.

        memStream.Close()
        crStream.Close()

        ' All right, all's well!
        okResult = True

        Return result

L0:
        ' If we're here, the operation failed; just set the
        ' okResult flag and exit.

        okResult = False

    End Function 'Transform


End Class 'cryptation
