Imports CommonUtility.Logger
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Text.RegularExpressions
Imports Newtonsoft.JSON.Linq
Imports System.Web.HttpUtility
Imports Utils.WinAPI
Imports System.Security.Cryptography

Partial Public Class Utils

    Private Declare Function GetSystemWow64Directory Lib "kernel32.dll" Alias "GetSystemWow64DirectoryA" (ByVal sb As String, ByVal length As Integer) As Integer

    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" ( _
        ByVal RootPath As String, _
        ByVal VolumeName As String, _
        ByVal VolumeNameSize As Integer, _
        ByRef VolumeSerialNumber As Long, _
        ByVal MaximumComponentLength As Integer, _
        ByVal FileSystemFlags As Integer, _
        ByVal FileSystemNameBuffer As String, _
        ByVal nFileSystemNameBuffer As Integer) As Integer

    ''' <summary>
    ''' GetVolumeInformation has two overloads that differ by buffer type: the String one yields a
    ''' Long serial, this one an Integer serial, and getCPUHarddiskGUID uses both.
    ''' </summary>
    <DllImport("kernel32.dll")> _
    Private Shared Function GetVolumeInformation(ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As StringBuilder, ByVal nFileSystemNameSize As Integer) As Boolean
    End Function

    ' Utils.Ascii("a")
    ' 97
    ' Utils.Ascii("abc")
    ' 979899
    Public Shared Function Ascii(ByVal str As String) As String
        Dim result As String = ""

        ' Each character is appended as the decimal text of its UTF-16 code, with no separator, so
        ' "ab" and the single code 9798 both give "9798".
        Dim len As Integer = str.Length - 1

        For i As Integer = 0 To len Step 1

            Dim code As String = str.Substring(i, 1)

            result &= AscW(code)
        Next

        Return result
    End Function

    Public Shared Function Base10To36(input As Long) As String
        Dim result As String = Nothing
        Try
            ' Zero is returned early because the loop below would build nothing for it; a negative
            ' input skips both branches and ends with an empty string.
            If input = 0 Then Return "0"
            If input > 0 Then
                Const Base36 As String = "0123456789abcdefghijklmnopqrstuvwxyz"
                Dim chars As Char() = Base36.ToCharArray()
                Dim output As New Stack(Of Char)

                ' Digits come out least significant first and the stack reverses them, e.g. 71
                ' pushes 'z' (71 mod 36 = 35) and then '1' (floor of 71/36), giving "1z".
                While (input <> 0)
                    output.Push(chars(CInt(input Mod 36)))
                    input = CLng(Math.Floor(input / 36))
                End While
                result = New String(output.ToArray())
                Return result
            End If
        Catch ex As Exception
            Logger.outputException(ex)
        End Try

        result = String.Empty
        Return result
    End Function

    Public Shared Function Base36To10(input As String) As Long

        Dim result As Long = 0

        Try

            Const Base36 As String = "0123456789abcdefghijklmnopqrstuvwxyz"
            Dim power As Integer = 0
            ' Reversing the text makes the loop index equal the digit's power, so "1Z" becomes
            ' "z1" and gives 35*1 + 1*36 = 71.
            Dim aString As String = StrReverse(LCase(input))
            Dim slen As Integer = aString.Length - 1
            For i As Integer = 0 To slen
                Dim ch As Char = aString.Chars(i)
                result += Base36.IndexOf(ch) * CLng(36 ^ power)
                power += 1
            Next

        Catch ex As Exception
            ' After an exception the value summed so far is returned, not zero.
            Logger.outputException(ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' The array is sorted in place and also returned; an exception gives Nothing even though some
    ''' elements may already be swapped.
    ''' </summary>
    Public Shared Function BubbleSort(Ar As Array)

        Dim result As Object = Nothing

        Try

            Dim Ep As Integer = Ar.Length - 1 ' 获取数组长度

            Dim Sc As Boolean

            For J As Integer = 1 To Ep '排序的趟数
                Sc = False
                For I As Integer = 0 To Ep - J '比较的次数
                    ' The late-bound comparison lets any element type with a > operator be sorted,
                    ' e.g. [3,1,2] becomes [1,2,3] in the first pass and the second pass finds no
                    ' swap.
                    If (Ar(I) > Ar(I + 1)) Then
                        ' 交换值
                        Dim TValue As Object = Ar(I + 1)
                        Ar(I + 1) = Ar(I)
                        Ar(I) = TValue
                        Sc = True
                    End If
                Next
                ' A pass with no swap means the array is ordered, so the remaining passes are
                ' skipped.
                If (Sc = False) Then
                    Exit For
                End If
            Next

            result = Ar

        Catch ex As Exception
            Logger.outputException(ex)
        End Try
        Return result

    End Function

    ' 1：版本号1大于版本号2
    'Utils.compaireVersion("1.1.1.1", "1.1.1") = 1
    'Utils.compaireVersion("1.0.1.2", "1.0.1") = 1
    'Utils.compaireVersion("1.1.1.1", "1.2.1.2") = -1
    'Utils.compaireVersion("1.1.1", "1.1.0.2") = 1
    'Utils.compaireVersion("1.1.1", "1.1.2") = -1
    'Utils.compaireVersion("1.114.169", "1.115.100") = -1
    Public Shared Function CompaireVersion(ver1 As String, ver2 As String) As Int16
        Dim result As Int16

        ' Letters and other characters are removed first, so "v1.2.3 beta" compares as "1.2.3".
        ver1 = RemoveNumberAndPoint(ver1)
        ver2 = RemoveNumberAndPoint(ver2)

        If Not IsNullOrWhiteSpace(ver1) AndAlso Not IsNullOrWhiteSpace(ver2) Then

            ' Version needs at least two parts, so "5" is read as "5.0"; text it still cannot
            ' read, such as five parts, raises to the caller because there is no Try here.
            Dim v1 As New Version(If(ver1.Contains("."), ver1, ver1 & ".0"))
            Dim v2 As New Version(If(ver2.Contains("."), ver2, ver2 & ".0"))

            If v1 > v2 Then
                result = 1
            ElseIf v1 < v2 Then
                result = -1
            Else
                result = 0
            End If

        ElseIf IsNullOrWhiteSpace(ver1) AndAlso Not IsNullOrWhiteSpace(ver2) Then
            result = -1
        ElseIf Not IsNullOrWhiteSpace(ver1) AndAlso IsNullOrWhiteSpace(ver2) Then
            result = 1
        Else
            result = 0
        End If

        Return result

    End Function

    ' 将原始流写入到目标流中
    Public Shared Sub CopyStreamTo(original As Stream, destination As Stream)
        ' Copying starts at the source's current position, and neither stream is rewound or
        ' closed.
        original.CopyTo(destination)
    End Sub

    Public Shared Sub CreateDirectory(dir As String, Optional defaultDir As String = "")

        If IsNullOrWhiteSpace(dir) Then
            dir = defaultDir
        End If

        ' An existing folder returns before any call, and CreateDirectory also makes each missing
        ' parent folder.
        If IsNullOrWhiteSpace(dir) OrElse Directory.Exists(dir) Then
            Return
        End If

        Try
            Directory.CreateDirectory(dir)
        Catch ex As Exception
            Logger.outputException(ex)
        End Try
    End Sub


    Public Shared Function CurrentThreadIsMainThread() As Boolean
        Return UIThread.Current.IsMain
    End Function

    '「解码」 网页中返回的json格式字符串
    Public Shared Function DecodeJSString(s As String) As String
        s = Regex.Unescape(s)
        s = HtmlDecode(s)
        s = UrlDecode(s)
        Return s
    End Function

    Public Shared Function DecryptString(EncryptString As String, Optional Password As String = "") As String

        Dim result As String

        Try

            ' Blank input, or text that fails to decode or decrypt, comes back unchanged, so a
            ' caller cannot tell plain text from a failed decryption.
            If Not IsNullOrWhiteSpace(EncryptString) Then
                ' 密钥必须是8位,
                result = DESDecode(EncryptString, Password)
                Return result
            End If

        Catch ex As Exception
            Logger.outputException(ex)
        End Try

        result = EncryptString

        Return result

    End Function

    Public Shared Sub DeleteAllFilesInDirectory(dir As String, extensionName As String)

        Try

            extensionName = LCase(extensionName)
            If Not Directory.Exists(dir) Then
                Return
            End If

            ' Files in all subfolders are matched, not only files in the top folder.
            Dim array() As String = Directory.GetFiles(dir, "*.*", SearchOption.AllDirectories)

            Dim i = 0
            Dim length As Integer = array.Length - 1

            While i <= length

                Dim value As String = array(i)
                ' "a.TXT" gives "txt", which matches both "txt" and ".txt"; an empty extensionName
                ' matches files that have no extension.
                Dim arg As String = LCase(Replace(New FileInfo(value).Extension, ".", ""))
                If extensionName = arg OrElse extensionName = ("." & arg) Then

                    DeleteFile(value)

                End If

                i += 1
            End While

        Catch ex As Exception
            Logger.outputException(ex)
        End Try

    End Sub

    Public Shared Sub DeleteFile(file As String)

        If IsNullOrWhiteSpace(file) OrElse Not System.IO.File.Exists(file) Then
            Return
        End If

        Try
            ' Setting the attributes to Normal lets read-only files be deleted; the separate Try
            ' means the delete is still attempted if this step fails.
            System.IO.File.SetAttributes(file, System.IO.FileAttributes.Normal)
        Catch ex As Exception
            Logger.outputException(ex)
        End Try

        Try
            System.IO.File.Delete(file)
        Catch ex As Exception
            Logger.outputException(ex)
        End Try
    End Sub

End Class
