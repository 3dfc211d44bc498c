Imports System.Security.Cryptography
Imports System.Text

Namespace LicenseMgr
    ''' <summary>
    ''' AES 加密解密工具
    ''' </summary>
    Public Class AESTool


        ''' <summary>
        ''' Shared key text that every method here reads as UTF-8 bytes; that byte count must be 16,
        ''' 24 or 32, or assigning it to the Rijndael Key throws.
        ''' </summary>
        Private Shared key As String
        Shared Sub New()
            key = "吩遏vi怮darors๕էauዟ1ryኵ噣.২n"
        End Sub

        ''' <summary>
        ''' AES256算法加密
        ''' </summary>
        Public Shared Function AES256Encrypt(ByVal toEncrypt As String) As String
            Dim keyArray As Byte() = Encoding.UTF8.GetBytes(key)
            Dim toEncryptArray As Byte() = Nothing
            Try
                ' A null input makes GetBytes throw; the catch turns this into a Nothing result
                ' instead of an exception reaching the caller.
                toEncryptArray = Encoding.UTF8.GetBytes(toEncrypt)
            Catch
                toEncryptArray = Nothing
            End Try
            If toEncryptArray Is Nothing Then
                Return Nothing
            End If

            Dim rDel As New RijndaelManaged()
            rDel.Key = keyArray
            rDel.Mode = CipherMode.ECB
            ' Zero padding fills the last 16-byte block with zero bytes, so a 5-byte UTF-8 input
            ' such as "hello" becomes one 16-byte block, which encodes to a 24-character Base64
            ' string.
            rDel.Padding = PaddingMode.Zeros
            ' Any failure while creating the encryptor or transforming the bytes is swallowed and
            ' reported as Nothing, the same result as a null input.
            Try
                Dim cTransform As ICryptoTransform = rDel.CreateEncryptor()
                Dim resultArray As Byte() = cTransform.TransformFinalBlock(toEncryptArray, 0, toEncryptArray.Length)
                Return Convert.ToBase64String(resultArray, 0, resultArray.Length)
            Catch
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' AES256算法解密
        ''' </summary>
        Public Shared Function AES256Decrypt(ByVal toDecrypt As String) As String
            Dim keyArray As Byte() = Encoding.UTF8.GetBytes(key)
            Dim toEncryptArray As Byte() = Nothing
            Try
                ' A null string or text that is not valid Base64 is caught here, and the method
                ' returns Nothing.
                toEncryptArray = Convert.FromBase64String(toDecrypt)
            Catch
                toEncryptArray = Nothing
            End Try
            If toEncryptArray Is Nothing Then
                Return Nothing
            End If

            Dim rDel As New RijndaelManaged()
            rDel.Key = keyArray
            rDel.Mode = CipherMode.ECB
            rDel.Padding = PaddingMode.Zeros
            Try
                Dim cTransform As ICryptoTransform = rDel.CreateDecryptor()
                Dim resultArray As Byte() = cTransform.TransformFinalBlock(toEncryptArray, 0, toEncryptArray.Length)
                ' Zero padding is not stripped on decryption, so the returned string can end in
                ' NUL characters after the original text.
                Return Encoding.UTF8.GetString(resultArray)
            Catch
                Return Nothing
            End Try

        End Function


        Private Shared Function EncryptStringToBytes(ByVal plainText As String, ByVal iv As Byte()) As Byte()
            Dim encrypted As Byte()
            Dim result As Byte()
            Dim keyBytes As Byte() = Encoding.UTF8.GetBytes(key)
            ' Null or empty plain text is rejected before any cryptographic objects are created.
            If plainText Is Nothing OrElse plainText.Length <= 0 Then
                Throw New ArgumentNullException("plainText")
            End If
            If keyBytes Is Nothing OrElse keyBytes.Length <= 0 Then
                Throw New ArgumentNullException("Key")
            End If
            If iv Is Nothing OrElse iv.Length <= 0 Then
                Throw New ArgumentNullException("Key")
            End If
            ' This path keeps the algorithm's default mode and padding (CBC with PKCS7), so its
            ' output decrypts only through DecryptStringFromBytes with the same IV, not through
            ' AES256Decrypt.
            Using rijAlg As New RijndaelManaged()
                rijAlg.Key = keyBytes
                rijAlg.IV = iv
                Dim encryptor As ICryptoTransform = rijAlg.CreateEncryptor(rijAlg.Key, rijAlg.IV)
                Using ms As New System.IO.MemoryStream()

                    Using csEncrypt As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)

                        Using sw As New System.IO.StreamWriter(csEncrypt)
                            sw.Write(plainText)
                        End Using
                        ' The array is read after the writer is disposed, which flushes and closes
                        ' the CryptoStream so the final padded block is in the MemoryStream;
                        ' ToArray still works on a closed MemoryStream.
                        result = ms.ToArray()
                    End Using

                End Using
            End Using
            encrypted = result
            Return encrypted

        End Function

        Private Shared Function DecryptStringFromBytes(ByVal cipherText As Byte(), ByVal iv As Byte()) As String
            Dim plaintext As String = Nothing
            Dim keyBytes As Byte() = Encoding.UTF8.GetBytes(key)
            If cipherText Is Nothing OrElse cipherText.Length <= 0 Then
                Throw New ArgumentNullException("cipherText")
            End If
            If keyBytes Is Nothing OrElse keyBytes.Length <= 0 Then
                Throw New ArgumentNullException("Key")
            End If
            If iv Is Nothing OrElse iv.Length <= 0 Then
                Throw New ArgumentNullException("Key")
            End If
            Using rijAlg As New RijndaelManaged()
                rijAlg.Key = keyBytes
                rijAlg.IV = iv
                Dim decryptor As ICryptoTransform = rijAlg.CreateDecryptor(rijAlg.Key, rijAlg.IV)
                Using msDecrypt As New System.IO.MemoryStream(cipherText)
                    ' Reading pulls bytes through the decryptor, which removes the PKCS7 padding
                    ' and throws if the bytes don't decrypt to valid padding under this key and
                    ' IV.
                    Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
                        Using srDecrypt As New System.IO.StreamReader(csDecrypt)
                            plaintext = srDecrypt.ReadToEnd()
                        End Using

                    End Using

                End Using

            End Using
            Return plaintext
        End Function
    End Class
End Namespace
