Imports System.Security.Cryptography
Imports System.Text

Namespace LicenseMgr
Public MustInherit Class BaseAES

    ''' <summary>
    ''' Holds the one 32-byte key shared by every instance and derived type; it stays Nothing until
    ''' SetKey runs, either from the keyed constructor or lazily from EncryptData or DecryptData.
    ''' </summary>
    Public Shared Property AesKey As Byte()

    ''' <summary>
    ''' Runs once per type load, so the shared key starts unset and DefaultKey has a fallback value
    ''' before any constructor or shared call uses it.
    ''' </summary>
    Shared Sub New()
        AesKey = Nothing
        DefaultKey = "<default-aes-key>"
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A non-empty key replaces DefaultKey for every later caller, not just this instance; a null
    ''' or empty key re-derives AesKey from the existing DefaultKey.
    ''' </summary>
    Public Sub New(key As String)

        If Not String.IsNullOrEmpty(key) Then DefaultKey = key
        SetKey(DefaultKey)
    End Sub

    Public Shared DefaultKey As String


    Private Shared Function DecryptStringFromBytes_Aes(ByVal encrypted As Object) As String

        Dim decryptedStr As String = String.Empty

        ' Both length checks throw instead of returning, and DecryptData turns those exceptions
        ' into an empty string.
        If AesKey Is Nothing Then
            Throw New Exception("The AES key has not been set.")
        End If

        If AesKey.Length <> 32 Then
            Throw New Exception("The AES key must be 32 bytes long.")
        End If

        Dim ifCanDecrypted As Boolean = String.IsNullOrEmpty(encrypted)

        If ifCanDecrypted Then
            Throw New Exception("There is no data to decrypt.")
        End If

        Dim rijAlg As System.Security.Cryptography.RijndaelManaged = New System.Security.Cryptography.RijndaelManaged

        rijAlg.Key = AesKey
        rijAlg.Mode = System.Security.Cryptography.CipherMode.ECB
        rijAlg.Padding = System.Security.Cryptography.PaddingMode.PKCS7

        Try

            ' Malformed Base64, wrong padding or a wrong key all land in the Catch, so callers get
            ' an empty string rather than an exception.
            Dim buf() As Byte = Convert.FromBase64String(encrypted)

            Dim decryptor As ICryptoTransform = rijAlg.CreateDecryptor()

            Dim decrBuf() As Byte = decryptor.TransformFinalBlock(buf, 0, buf.Length)
            decryptedStr = Encoding.UTF8.GetString(decrBuf)
        Catch ex As Exception
            decryptedStr = String.Empty
        End Try

        Return decryptedStr

    End Function
    Private Shared Function EncryptStringToBytes_Aes(ByVal plainStr As Object) As String

        Dim encryptedStr As String = String.Empty

        If AesKey Is Nothing Then
            Throw New Exception("The AES key has not been set.")
        End If

        If AesKey.Length <> 32 Then
            Throw New Exception("The AES key must be 32 bytes long.")
        End If

        Dim ifCanEncrypted = String.IsNullOrEmpty(plainStr)

        If ifCanEncrypted Then
            Throw New Exception("There is no data to encrypt.")
        End If

        Dim rijAlg As New RijndaelManaged()
        rijAlg.Key = AesKey
        rijAlg.Mode = System.Security.Cryptography.CipherMode.ECB
        rijAlg.Padding = System.Security.Cryptography.PaddingMode.PKCS7

        Try
            ' Unlike decryption, a failure here yields Nothing rather than an empty string.
            Dim buf() As Byte = Encoding.ASCII.GetBytes(plainStr)

            Dim encryptor As ICryptoTransform = rijAlg.CreateEncryptor()

            Dim encrBuf() As Byte = encryptor.TransformFinalBlock(buf, 0, buf.Length)

            encryptedStr = Convert.ToBase64String(encrBuf, 0, encrBuf.Length)
        Catch ex As Exception
            encryptedStr = Nothing
        End Try

        Return encryptedStr

    End Function


    ''' <summary>
    ''' Produces exactly 32 bytes when the text is short; for example "abc" gives bytes 97, 98, 99
    ''' followed by 29 zero bytes, and empty text leaves AesKey unchanged.
    ''' </summary>
    Private Shared Sub SetKey(keyText As Object)

        If String.IsNullOrEmpty(keyText) Then
            Return
        End If

        If keyText.Length <= 32 Then
            AesKey = New Byte(31) {}
            Try
                Dim keyBytes() As Byte = Encoding.UTF8.GetBytes(keyText)
                ' Copies at most 32 UTF-8 bytes, so multibyte characters in a key of 32 characters
                ' or fewer are cut off at the byte limit.
                For k As Integer = 0 To 31
                    If k >= keyBytes.Length Then
                        AesKey(k) = 0
                    Else
                        AesKey(k) = keyBytes(k)
                    End If
                Next
            Catch ex As Exception
                AesKey = Nothing
            End Try
            Return
        End If

        Try
            ' A 40-character ASCII key keeps only its first 32 characters, giving 32 bytes.
            AesKey = Encoding.UTF8.GetBytes(keyText.Substring(0, 32))
        Catch ex As Exception
            AesKey = Nothing
        End Try

    End Sub


    Public Shared Function DecryptData(encryptStr As String) As String
        Try

            ' The key is derived lazily only when unset, so a key set earlier by a constructor is
            ' reused.
            If AesKey Is Nothing Then

                SetKey(DefaultKey)

            End If

            Dim decryptedStr As String = String.Empty

            If AesKey IsNot Nothing Then
                decryptedStr = DecryptStringFromBytes_Aes(encryptStr)
            End If


            Return decryptedStr

        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    Public Shared Function EncryptData(plainStr As String) As String
        Try
            Dim encryptedstr As String = String.Empty


            Dim flag As Boolean = AesKey Is Nothing

            If flag Then

                SetKey(DefaultKey)

            End If

            ' SetKey can leave AesKey as Nothing, in which case an empty string is returned
            ' without attempting encryption.
            If AesKey IsNot Nothing Then
                encryptedstr = EncryptStringToBytes_Aes(plainStr)
            End If

            Return encryptedstr

        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

End Class
End Namespace
