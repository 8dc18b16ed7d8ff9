Option Strict On
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text


Public Class CEncryptionAES
    ''' <summary>
    ''' Each call refills this from the first 32 characters of m_key, so the key length depends on
    ''' m_key and AES accepts only 16, 24 or 32 bytes; any other length fails inside the Try and is
    ''' rethrown.
    ''' </summary>
    Private key As Byte() = New Byte(-1) {}
    ''' <summary>
    ''' Encrypt and Decrypt both use this fixed 16-byte IV, one AES block, so text from Encrypt
    ''' decrypts here.
    ''' </summary>
    Private IV As Byte() = New Byte() {25, 50, 81, 120, 120, 171, 205, 234, 33, 173, 161, 34, 238, 16, 204, 25}
    Private m_key As String = "REPLACE_WITH_SECRET_KEY_OF_32_CHARS_OR_MORE"

    Public Function Decrypt(ByVal stringToDecrypt As String) As String
        Dim exceptionMessage As String = ""

        ' Null or whitespace-only input returns an empty string without decrypting, the same as
        ' Encrypt does.
        If IsNothing(stringToDecrypt) Then Return ""
        If stringToDecrypt.Trim().Length = 0 Then Return ""


        Dim strEncryptionKey As String
        Dim InputByteArray As [Byte]()
        Dim aes As New AesCryptoServiceProvider()
        Dim sDecrypted As String
        sDecrypted = ""
        strEncryptionKey = m_key
        ReDim InputByteArray(stringToDecrypt.Length)

        Try
            Me.key = ASCIIEncoding.UTF8.GetBytes(Left(strEncryptionKey, 32))
            ' The input must be Base64 text like Encrypt's output; malformed text throws here and
            ' is caught below.
            InputByteArray = Convert.FromBase64String(stringToDecrypt)
            Dim str As New System.IO.MemoryStream()
            Dim cs As New CryptoStream(str, aes.CreateDecryptor(key, Me.IV), CryptoStreamMode.Write)
            cs.Write(InputByteArray, 0, InputByteArray.Length)
            ' This processes the last block and removes the padding, so a wrong key or damaged
            ' data usually fails here.
            cs.FlushFinalBlock()
            sDecrypted = Encoding.UTF8.GetString(str.ToArray())
        Catch e As Exception
            exceptionMessage = e.Message
        Finally
            aes.Clear()
        End Try
        ' The original exception type is lost: callers get a plain Exception carrying only its
        ' message, raised after Clear has run.
        If exceptionMessage.Length > 0 Then
            Throw (New Exception(exceptionMessage))
        Else
            Return sDecrypted
        End If
    End Function


    'Encrypt the string to AES
    Public Function Encrypt(ByVal stringToEncrypt As String) As String
        If IsNothing(stringToEncrypt) Then Return ""
        If stringToEncrypt.Trim().Length = 0 Then Return ""
        Dim sEncrypted As String = ""
        Dim strEncryptionKey As String = m_key
        Dim exceptionMessage As String = ""
        Dim aes As New AesCryptoServiceProvider()

        Try
            ' The default PKCS7 padding rounds the output up to whole 16-byte blocks: "abc" gives
            ' 16 bytes, or 24 Base64 characters, and exactly 16 bytes gives 32, or 44 characters.
            Dim InputByteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(stringToEncrypt)
            Me.key = ASCIIEncoding.ASCII.GetBytes(Left(strEncryptionKey, 32))
            aes.Key = Me.key
            aes.IV = IV


            Dim str As New System.IO.MemoryStream()
            Dim cs As New CryptoStream(str, aes.CreateEncryptor(), CryptoStreamMode.Write)
            cs.Write(InputByteArray, 0, InputByteArray.Length)
            cs.FlushFinalBlock()
            sEncrypted = Convert.ToBase64String(str.ToArray())
            If sEncrypted.Length = 0 Then _
                exceptionMessage = "Could not encrypt the string"
        Catch e As Exception
            sEncrypted = ""
            exceptionMessage = e.Message
        Finally
            aes.Clear()
        End Try

        ' Any caught exception leaves sEncrypted empty, so this rethrows its message.
        If sEncrypted.Length <= 0 Then
            Throw (New Exception(exceptionMessage))
        End If
        Return sEncrypted
    End Function
End Class
