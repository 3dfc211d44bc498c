Option Explicit On
Imports System
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography


Public Class CryptoLicense

    Private Shared Function GetKeyText() As String
        Return "<DESKEY>"
    End Function

    Private Shared Function GetIvText() As String
        Return "<DES_IV>"
    End Function

    ''' <summary>    
    ''' 加密串    
    ''' </summary>    
    ''' <param name="Username">原串</param>    
    ''' <returns>加密后串</returns>    
    Public Shared Function base64(ByVal Username As String) As String
        ' Encrypts the UTF-8 bytes of the input with DES, using the key and IV texts from
        ' GetKeyText and GetIvText, and returns the ciphertext as Base64. With the provider's
        ' default PKCS7 padding, a 5-byte input becomes one 8-byte block (12 Base64 characters),
        ' and an 8-byte input gains a full padding block (16 bytes, 24 characters). Any exception
        ' inside the Try, such as a key or IV whose UTF-8 form is not 8 bytes, leaves the result
        ' as Nothing.
        Dim result As String = Nothing
        Dim key As Byte()
        Dim data As Byte()
        Dim iv As Byte()
        Dim destinationArray() As Byte

        Dim desProvider As New DESCryptoServiceProvider()
        key = Encoding.UTF8.GetBytes(GetKeyText)
        data = Encoding.UTF8.GetBytes(Username)
        iv = Encoding.UTF8.GetBytes(GetIvText)

        Try
            Using memStream As New System.IO.MemoryStream()
                Using cryptStream As New CryptoStream(memStream, desProvider.CreateEncryptor(key, iv), CryptoStreamMode.Write)
                    cryptStream.Write(data, 0, data.Length)
                    cryptStream.FlushFinalBlock()
                    destinationArray = memStream.ToArray()
                    result = Convert.ToBase64String(destinationArray)
                End Using
            End Using
        Catch ex As Exception

        End Try
        ' Clear wipes the key material held by the provider once the result is built, whether or
        ' not encryption succeeded.
        desProvider.Clear()
        Return result
    End Function

    ''' <summary>    
    ''' 密码解密方法    
    ''' </summary>    
    ''' <param name="Pwd">密码串</param>    
    ''' <returns>解密结果</returns>    
    Public Shared Function DES(ByVal Pwd As String) As String
        ' Reverses base64: decodes the Base64 text, decrypts it with the same key and IV and reads
        ' the bytes back as UTF-8, so DES(base64(s)) returns s.
        Dim value As String = Nothing
        ' Nothing or empty input returns Nothing before any decoding is tried.
        If Pwd Is Nothing OrElse Pwd = String.Empty Then
            Return Nothing
        End If

        Dim key As Byte()
        Dim data As Byte()
        Dim iv As Byte()
        Dim destinationArray() As Byte

        Dim desProvider As New System.Security.Cryptography.DESCryptoServiceProvider()
        ' This decode sits outside the Try, so text that is not valid Base64 throws
        ' FormatException to the caller; only failures inside the Try, such as bad padding from a
        ' wrong key, give Nothing.
        data = Convert.FromBase64String(Pwd)
        key = Encoding.UTF8.GetBytes(GetKeyText)
        iv = Encoding.UTF8.GetBytes(GetIvText)

        Try
            Using memStream As New System.IO.MemoryStream()
                Using cryptStream As New CryptoStream(memStream, desProvider.CreateDecryptor(key, iv), CryptoStreamMode.Write)
                    cryptStream.Write(data, 0, data.Length)
                    cryptStream.FlushFinalBlock()
                    destinationArray = memStream.ToArray()
                    value = Encoding.UTF8.GetString(destinationArray)
                End Using
            End Using
        Catch ex As Exception

        End Try
        desProvider.Clear()
        Return value
    End Function

    Public Shared Function GetLicenseText() As String
        Return Nothing
    End Function

    Public Shared Function GetLicenseSignature() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets licenseValid to True only when the license text plus decrypted salt, hashed and
    ''' encrypted, matches the stored signature in Base64 form.
    ''' </summary>
    Private Shared Sub VerifyLicense()
        Dim publicKey As Byte()
        Dim saltText As String
        Dim salt As Byte()
        Dim licenseText As String

        ' When either value is missing, the method returns without touching licenseValid, so it
        ' stays Nothing.
        If GetLicenseText() Is Nothing OrElse GetLicenseText().Length = 0 OrElse GetLicenseSignature() Is Nothing OrElse GetLicenseSignature().Length = 0 Then
            Return
        End If

        ' The strong-name public key is hashed with SHA-1, giving 20 bytes whatever its length, so
        ' both 8-byte slices below fit.
        publicKey = System.Reflection.Assembly.GetExecutingAssembly().GetName().GetPublicKey()
        Using sha1Provider As New SHA1CryptoServiceProvider()
            publicKey = sha1Provider.ComputeHash(publicKey)
        End Using

        saltText = GetEncodedSalt()
        salt = Convert.FromBase64String(saltText)
        licenseText = GetLicenseText()

        Using desProvider As New DESCryptoServiceProvider()
            Dim desKey As Byte() = New Byte(7) {}
            Dim desIv As Byte() = New Byte(7) {}
            ' The key comes from hash bytes 2 to 9 and the IV from bytes 10 to 17.
            Array.Copy(publicKey, 2, desKey, 0, 8)
            Array.Copy(publicKey, 10, desIv, 0, 8)
            desProvider.Key = desKey
            desProvider.IV = desIv

            Dim hash As Byte()
            Using memStream As New MemoryStream()
                ' Leaving the Using disposes the CryptoStream, which flushes the final block, so
                ' memStream holds the whole plaintext when it is read.
                Using cryptStream As New CryptoStream(memStream, desProvider.CreateDecryptor(), CryptoStreamMode.Write)
                    cryptStream.Write(salt, 0, salt.Length)
                End Using

                salt = memStream.ToArray()
            End Using

            saltText = Convert.ToBase64String(salt)
            licenseText = licenseText & saltText
            ' UTF-32 turns each character of the combined text into 4 bytes before MD5 reduces
            ' them to 16.
            hash = Encoding.UTF32.GetBytes(licenseText)
            Using md5Provider As New MD5CryptoServiceProvider()
                hash = md5Provider.ComputeHash(hash)
            End Using

            Using memStream2 As New MemoryStream()
                ' With PKCS7 padding, the 16-byte digest encrypts to 24 bytes, which is 32 Base64
                ' characters for the compare.
                Using cryptStream2 As New CryptoStream(memStream2, desProvider.CreateEncryptor(), CryptoStreamMode.Write)
                    cryptStream2.Write(hash, 0, hash.Length)
                End Using

                hash = memStream2.ToArray()
            End Using

            If Convert.ToBase64String(hash) = GetLicenseSignature() Then
                licenseValid = True
            Else
                licenseValid = False
                Return
            End If
        End Using
    End Sub

    Private Shared Function GetEncodedSalt() As String
        Return Nothing
    End Function

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Three states: Nothing means no check was done, and True or False records whether the last
    ''' check matched.
    ''' </summary>
    Private Shared licenseValid As Boolean?
End Class
