' Shared helpers for writing registry values, computing a keyed SHA-1 hex digest, slicing arrays,
' escaping XML entities, writing files, and running the 7-Zip command-line program at
' SevenZipDllPath to extract or build archives. The methods are independent of each other apart
' from the 7-Zip path, which Unzip and ZipFiles both read and check for existence before launching
' a process. Most of them catch every exception and report failure through a False or empty-string
' result rather than throwing, so callers must check the return value.
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports System.Security.Cryptography
Partial Public Class Utils
    Public Shared Sub SetRegistryValue(ByVal registryKey As Microsoft.Win32.RegistryKey, ByVal keyName As String, ByVal value As Object)
        Try
            ' Does nothing when the key is Nothing or the name is empty, and any exception from
            ' SetValue (for example a key opened read-only) is swallowed, so the caller gets no
            ' signal of failure.
            If registryKey IsNot Nothing Then
                If String.IsNullOrEmpty(keyName) = False Then
                    registryKey.SetValue(keyName, value)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Despite its name, this computes an HMAC-SHA1 rather than a plain SHA-1, so the same text
    ''' gives different digests for different passwords; the 20-byte result becomes a 40-character
    ''' uppercase hex string.
    ''' </summary>
    Public Shared Function SHA1(ByVal Password As String, ByVal ClearString As String) As String
        '给字符串加密（使用密钥）
        'Password String 生成密钥字符串(可以修改它改变自己的字符串加密方式) 
        Dim HMACSHA1Text As HMACSHA1
        Dim KeyByte() As Byte
        Dim TextBytes() As Byte
        Dim EnText As String
        HMACSHA1Text = New HMACSHA1()
        KeyByte = System.Text.Encoding.UTF8.GetBytes(Password)
        HMACSHA1Text.Key = KeyByte
        TextBytes = System.Text.Encoding.UTF8.GetBytes(ClearString)
        TextBytes = HMACSHA1Text.ComputeHash(TextBytes)
        Dim sb As StringBuilder = New StringBuilder()
        Dim b() As Byte = TextBytes
        Dim j As Integer = 0
        While j < b.Length
            Dim n As Integer = CInt(b(j))
            ' "X2" pads each byte to two uppercase hex digits, for example 10 becomes "0A", which
            ' keeps the output length fixed.
            sb.Append(n.ToString("X2"))
            j += 1
        End While

        EnText = sb.ToString
        Return EnText
    End Function
    ''' <summary>
    ''' Copies the inclusive range Source(StartIndex) to Source(EndIndex) into a new String array,
    ''' converting each element with CStr; for example StartIndex 2 and EndIndex 4 give a 3-element
    ''' array holding Source(2), Source(3) and Source(4).
    ''' </summary>
    Public Shared Function SplitArray(ByVal Source As Array, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As Array
        Try
            Dim ResultArray As String()
            ' The upper bound is EndIndex - StartIndex, so when EndIndex equals StartIndex - 1 the
            ' result is an empty array.
            ReDim ResultArray(EndIndex - StartIndex)

            Dim i, j As Integer

            i = 0
            j = 0
            Do While (i <= EndIndex - StartIndex)
                ResultArray(i) = CStr(Source(i + StartIndex))
                i += 1
            Loop

            Return ResultArray
        Catch ex As System.IndexOutOfRangeException
            ' Only index errors are rewrapped here, as a plain Exception whose message is the full
            ' original text; other exceptions, such as a failed CStr conversion, pass through
            ' unchanged.
            Throw New Exception(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Returns True only when 7-Zip exits with code 0; errorMsg is filled only for a nonzero exit
    ''' code, so a missing executable or an exception yields False with errorMsg untouched.
    ''' </summary>
    Public Shared Function Unzip(ByVal ZipFile As String, ByVal DestDir As String, Optional ByRef errorMsg As String = "") As Boolean

        Try
            Dim SevenZipExe As String
            SevenZipExe = SevenZipDllPath
            If IO.File.Exists(SevenZipExe) Then
                Dim MyDelegate As New WaitStrDelegate

                MyDelegate.ErrorMessageStr = New StringBuilder

                Using processFirst As New Process
                Dim psi As ProcessStartInfo
                ' "x" extracts with the archive's folder structure, -y answers yes to every prompt
                ' such as overwrites, and -o must be joined to the destination path with no space.
                Dim MyCommand As String = String.Format("x -y ""{0}"" -o""{1}""", ZipFile, DestDir)
                psi = processFirst.StartInfo
                psi.FileName = SevenZipExe
                psi.Arguments = MyCommand
                psi.CreateNoWindow = True
                psi.UseShellExecute = False
                psi.RedirectStandardOutput = True
                psi.RedirectStandardError = True
                processFirst.Start()
                AddHandler processFirst.ErrorDataReceived, AddressOf MyDelegate.WaitStrErrorDataReceivedEventHandler
                processFirst.BeginErrorReadLine()

                ' Standard output goes to the same handler as standard error, so on failure the
                ' collected text can hold ordinary progress lines as well as error lines.
                AddHandler processFirst.OutputDataReceived, AddressOf MyDelegate.WaitStrErrorDataReceivedEventHandler
                processFirst.BeginOutputReadLine()

                ' WaitForExit without a timeout blocks until the process ends and the asynchronous
                ' output readers have drained, so the collected text is complete before the exit
                ' code is checked.
                processFirst.WaitForExit()
                Dim iResult As Integer = processFirst.ExitCode

                If iResult = 0 Then
                    Return True
                Else
                    MyDelegate.ErrorMessageStr.AppendLine("Exit code: " & iResult)
                    errorMsg = MyDelegate.ErrorMessageStr.ToString
                    Return False
                End If
                End Using
            End If

        Catch ex As Exception
        End Try
        Return False
    End Function
    Public Shared Function WriteFile(ByVal file As String, ByVal content As String) As Boolean
        Dim bSuc As Boolean = False
        Try
            ' WriteAllText creates or overwrites the file; any exception (bad path, denied access)
            ' turns into a False result.
            System.IO.File.WriteAllText(file, content)
            bSuc = True
            Return bSuc
        Catch ex As Exception
        End Try
        bSuc = False
        Return bSuc
    End Function
    Public Shared Function WriteFile(ByVal file As String, ByVal stream As Stream) As Boolean
        Dim bSuc As Boolean = False
        Try
            If stream IsNot Nothing Then
                If String.IsNullOrEmpty(file) = False Then
                    ' The Using block disposes the caller's stream, so the stream cannot be used
                    ' after this call.
                    Using StreamResult As Stream = stream
                        ' The buffer is sized from stream.Length, so the stream must be seekable;
                        ' a zero-length stream gives an empty array and an empty file, and a
                        ' length above Integer.MaxValue makes CInt throw, which returns False.
                        Dim bytes(CInt(stream.Length - 1)) As Byte
                        stream.Position = 0
                        Dim offset As Integer = 0
                        ' Read may return fewer bytes than requested, so the loop keeps reading
                        ' until the buffer is full; a zero result before that means the stream
                        ' ended early and aborts the write.
                        Do While offset < bytes.Length
                            Dim count As Integer = stream.Read(bytes, offset, bytes.Length - offset)
                            If count = 0 Then
                                Throw New EndOfStreamException()
                            End If
                            offset += count
                        Loop
                        System.IO.File.WriteAllBytes(file, bytes)
                        bSuc = True
                        Return bSuc
                    End Using
                End If
            End If
        Catch ex As Exception
        End Try
        bSuc = False
        Return bSuc
    End Function
    Public Shared Sub WriteRegistry(ByVal AppName As String, ByVal Key As String, ByVal Value As String)
        Try
            Dim strAppPath As String
            Dim appSubKey As RegistryKey
            Dim alwaysPackKey As RegistryKey
            strAppPath = "SOFTWARE\" & AppName

            ' Opens HKEY_CURRENT_USER\SOFTWARE\AppName for writing and creates it if missing, so
            ' the first call for a new AppName also creates the key.
            appSubKey = Registry.CurrentUser.OpenSubKey(strAppPath, True)

            If appSubKey Is Nothing Then
                appSubKey = Registry.CurrentUser.CreateSubKey(strAppPath)
            End If
            alwaysPackKey = appSubKey
            Try
                alwaysPackKey.SetValue(Key, CStr(Value), RegistryValueKind.String)
            Finally
                alwaysPackKey.Close()
            End Try
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Function XMLDecode(ByVal content As String) As String
        Return _XML(content, False)
    End Function
    Public Shared Function XMLEncode(ByVal content As String) As String
        Return _XML(content, True)
    End Function
    ''' <summary>
    ''' Replaces the five XML special characters with their entities or back, depending on the flag;
    ''' for example encoding "a&lt;b &amp; c" gives "a&amp;lt;b &amp;amp; c".
    ''' </summary>
    Private Shared Function _XML(ByVal content As Object, encoding As Boolean) As String
        Dim xml As Dictionary(Of String, String)
        xml = New Dictionary(Of String, String)()
        xml.Add("&", "&amp;")
        xml.Add("<", "&lt;")
        xml.Add(">", "&gt;")
        xml.Add("""", "&quot;")
        xml.Add("'", "&apos;")
        If encoding Then
            ' "&" is replaced first so the ampersands inside the entities added afterwards are not
            ' escaped again; this relies on the pairs being enumerated in the order they were
            ' added.
            For Each kv In xml
                content = content.Replace(kv.Key, kv.Value)
            Next
        Else
            ' Decoding runs in reverse so "&amp;" is undone last; otherwise "&amp;lt;" would
            ' become "<" instead of the correct "&lt;".
            For Each kv In xml.Reverse()
                content = content.Replace(kv.Value, kv.Key)
            Next
        End If
        Return content
    End Function

    Public Shared Function ZipFiles(ByVal InputFiles As String(), ByVal Type As enumZipType, Optional ByVal DestFile As String = "") As String
        Try
            Dim SevenZipExe As String
            SevenZipExe = SevenZipDllPath
            If IO.File.Exists(SevenZipExe) Then
                ' The extension of a generated temp file name is "7z" for Zip7 and "abl" for any
                ' other type; the -tzip switch in the command below is the same for every type.
                Dim TmpDir As String = "abl"
                If Type = enumZipType.Zip7 Then
                    TmpDir = "7z"
                End If
                If String.IsNullOrEmpty(DestFile) Then
                    DestFile = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & "." & TmpDir)
                End If
                Dim i As Integer
                ' 7-Zip runs once per input, each time adding that file to the same archive;
                ' inputs that do not exist are skipped silently, and exit codes are not checked,
                ' so DestFile is returned even if nothing was added.
                For i = 0 To InputFiles.Length - 1 Step 1
                    Dim InputFile As String
                    InputFile = InputFiles(i)
                    If IO.File.Exists(InputFile) Then
                        Using ProcessZip As New Process
                        Dim psi As ProcessStartInfo
                        Dim MyCommand As String = String.Format("a -tzip ""{0}"" ""{1}"" ", DestFile, InputFile)
                        psi = ProcessZip.StartInfo
                        psi.FileName = SevenZipExe
                        psi.Arguments = MyCommand
                        psi.CreateNoWindow = True
                        psi.UseShellExecute = False
                        ProcessZip.Start()
                        ProcessZip.WaitForExit()
                        End Using
                    End If
                Next

                Return DestFile
            End If
        Catch ex As Exception
        End Try
        ' Reached when the 7-Zip executable is missing or an exception occurred, for example when
        ' InputFiles is Nothing.
        Return String.Empty
    End Function
    Public Shared Function ZipFiles(ByVal InputFiles As String(), Optional ByVal DestFile As String = "") As String
        ' Uses the Zip type, so a generated destination name ends in ".abl".
        Return ZipFiles(InputFiles, enumZipType.Zip, DestFile)
    End Function
End Class
