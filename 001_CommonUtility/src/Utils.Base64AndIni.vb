' Converts text to and from Base64 through UTF-8, and reads and writes key values in INI files
' through GetPrivateProfileString and WritePrivateProfileString. Decode uses Encode as a
' round-trip check, so Decode and Encode must keep the same trimming and encoding. When the input
' is unusable, each method returns a fallback instead of throwing: an empty string or the input
' for Decode, the default value for GetINI, and -1 for WriteINI.
Imports System.Text

Partial Public Class Utils
    Public Class Base64
#Region "Base64 Functions"
        ''' <summary>
        ''' Decode the input string 
        ''' </summary>
        ''' <param name="content">content</param>
        ''' <param name="returnOriginalValue">True: return the original value. False: return String.Empty</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Decode(content As String, Optional returnOriginalValue As Boolean = False) As String
            Dim resultValue As String
            Dim isOriginalFormat As Boolean
            Dim outputString As String

            If String.IsNullOrEmpty(content) Then
                Return String.Empty
            End If

            ' Keeps the untouched input so that the returnOriginalValue path can return it after
            ' the line feeds have been stripped below.
            outputString = content

            Try
                content = content.Replace(ControlChars.Lf, "").Trim()
                ' Valid Base64 length is a multiple of 4, so text such as "abc" skips decoding and
                ' goes straight to the fallback.
                If content.Length Mod 4 = 0 Then
                    Dim contentBytes As Byte() = Convert.FromBase64String(content)
                    Dim utf8Encoding As Encoding = Encoding.UTF8
                    Dim decoded As String = utf8Encoding.GetString(contentBytes)

                    ' Text that decodes to bytes that are not valid UTF-8, or that decodes to a
                    ' value with leading or trailing whitespace, re-encodes differently because
                    ' Encode trims its input. Such text is rejected.
                    isOriginalFormat = (Encode(decoded) = content)
                    If isOriginalFormat Then
                        Return decoded
                    End If
                End If
            Catch ex As Exception
            End Try

            ' Reached on a bad length, a failed round trip, or a FromBase64String exception, which
            ' the empty Catch above swallows.
            If (Not returnOriginalValue) Then
                resultValue = String.Empty
            Else
                resultValue = outputString
            End If

            Return resultValue
        End Function

        ''' <summary>
        ''' Encode the input string 
        ''' </summary>
        ''' <param name="content">content</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Encode(content As String) As String
            Dim encodedString As String

            ' Nothing, empty or whitespace-only input all encode to an empty string.
            If content IsNot Nothing Then
                content = content.Trim()
            End If

            If String.IsNullOrEmpty(content) Then
                encodedString = String.Empty
            Else
                Dim utf8Encoding As Encoding = Encoding.UTF8
                Dim encoded As Byte() = utf8Encoding.GetBytes(content)

                encodedString = Trim(Convert.ToBase64String(encoded))
            End If

            Return encodedString
        End Function

#End Region
    End Class

    Public Class INI
#Region "API Declare"
        ' GetPrivateProfileString and WritePrivateProfileString: ProfileApi (stubs/Windows).
#End Region

#Region "INI Function"
        ''' <summary>
        ''' Get value for specify by section and key in the INI file
        ''' </summary>
        ''' <param name="Section"></param>
        ''' <param name="Key"></param>
        ''' <param name="Value"></param>
        ''' <param name="FileName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetINI(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal FileName As String) As String
            Dim strReturn As String
            Dim fileValid As Boolean
            Dim builder As StringBuilder
            Dim lngResult As Integer

            ' A missing file returns the caller's default Value without calling the API.
            fileValid = IO.File.Exists(FileName)

            If fileValid Then
                Try
                    Dim lngDefault As Integer = 1024
                    Do
                        ' The buffer starts at 2048 characters and doubles on each pass.
                        lngDefault = (lngDefault * 2)
                        builder = New StringBuilder(lngDefault)
                        ' A result of capacity minus one means the value was truncated, so the
                        ' loop retries with a larger buffer. For example, a 3000-character value
                        ' returns 2047 with 2048 and 3000 with 4096, which ends the loop.
                        lngResult = GetPrivateProfileString(Section, Key, Value, builder, builder.Capacity, FileName)
                    Loop While (lngResult >= (builder.Capacity - 1))

                    strReturn = builder.ToString()
                Catch ex As Exception
                    ' Any failure while reading also falls back to the default Value.
                    strReturn = Value
                End Try
            Else
                strReturn = Value
            End If

            Return strReturn

        End Function

        ''' <summary>
        ''' Write Key 's value by given Section  and Key
        ''' </summary>
        ''' <param name="Section"></param>
        ''' <param name="Key"></param>
        ''' <param name="Value"></param>
        ''' <param name="FileName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function WriteINI(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal FileName As String) As Long
            Dim lngData As Long
            Try
                ' The API result is passed through unchanged. The catch below gives -1 so callers
                ' can tell an exception apart from an ordinary API result.
                lngData = WritePrivateProfileString(Section, Key, Value, FileName)
            Catch ex As Exception
                lngData = -1
            End Try

            Return lngData
        End Function
#End Region

    End Class


End Class
