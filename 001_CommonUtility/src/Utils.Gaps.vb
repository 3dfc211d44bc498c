' Members of Utils that its other parts call and no file of the first commit defines.
Partial Public Class Utils

    ''' <summary>Name of the throw-away file IsForderWritable writes to test a folder.</summary>
    Public Shared ReadOnly HelogensTXT As String = "\~writetest.tmp"

    ''' <summary>7-Zip command-line program that Unzip and Zip run, beside the program.</summary>
    Private Shared ReadOnly Property SevenZipDllPath As String
        Get
            Return Path.Combine(Application.StartupPath, "7z.exe")
        End Get
    End Property

    ''' <summary>The library's exception log (MessagePro.Logger).</summary>
    Private Class Logger
        Public Shared Sub outputException(ex As Exception)
            MessagePro.Logger.log(ex)
        End Sub
    End Class

    ''' <summary>The user32 calls of NativeInterop.NativeMethods, plus the callback type EnumWindows takes.</summary>
    Private Class NativeMethods
        Inherits Global.NativeInterop.NativeMethods
        Public Delegate Function EnumWindowsCallback(hWnd As IntPtr, lParam As IntPtr) As Boolean
        Public Overloads Shared Function EnumWindows(callback As EnumWindowsCallback, lParam As IntPtr) As Boolean
            Return Global.NativeInterop.NativeMethods.EnumWindows(New EnumWindowsProc(AddressOf callback.Invoke), lParam)
        End Function
    End Class

    ''' <summary>State of GetWindowsByClassName's EnumWindows walk.</summary>
    Friend Class GetWindowsByClassNameInternalParam
        Public className As String
        Public handleList As List(Of IntPtr)
        Public buffer As StringBuilder

        Public Function GetWindowsByClassNameHandler(hWnd As IntPtr, lParam As IntPtr) As Boolean
            buffer.Length = 0
            If NativeMethods.GetClassName(hWnd, buffer, buffer.Capacity) > 0 AndAlso buffer.ToString() = className Then
                handleList.Add(hWnd)
            End If
            Return True
        End Function
    End Class

    Public Shared Sub Warn(ex As Exception)
        MessagePro.Logger.w(ex.Message)
    End Sub

    Public Shared Function GetMachineGuid() As String
        Return CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Cryptography", "MachineGuid", ""))
    End Function

    Public Shared Function GetRandomNumber() As Integer
        Return New Random().Next(100000, 999999)
    End Function

    Private Shared Function IsWow64Process() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function

    Private Shared Function GetFileAttributes(fileName As String) As FileAttributes
        Return File.GetAttributes(fileName)
    End Function

    Private Shared Function IsNullOrWhiteSpace(s As String) As Boolean
        Return String.IsNullOrWhiteSpace(s)
    End Function

    ''' <summary>Keeps only the digits and points of a version text, e.g. "v1.2.3 beta" gives "1.2.3".</summary>
    Private Shared Function RemoveNumberAndPoint(s As String) As String
        Return If(s Is Nothing, Nothing, Regex.Replace(s, "[^0-9.]", "").Trim("."c))
    End Function

    Private Shared Function GegexRemove(content As String, pattern As String) As String
        Return Regex.Replace(content, pattern, "")
    End Function

    ''' <summary>Base64 with the URL alphabet and no padding.</summary>
    Private Shared Function Base64UrlEncode(bytes As Byte()) As String
        Return Convert.ToBase64String(bytes).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    ''' <summary>DES key and IV: the password's first 8 bytes (the key must be 8 long), padded.</summary>
    Private Shared Function DESKey(password As String) As Byte()
        Return Encoding.UTF8.GetBytes((If(password, "") & "        ").Substring(0, 8))
    End Function

    Public Shared Function EncryptString(text As String, Optional password As String = "") As String
        Using des As New DESCryptoServiceProvider()
            Dim data As Byte() = Encoding.UTF8.GetBytes(text)
            Dim key As Byte() = DESKey(password)
            Return Convert.ToBase64String(des.CreateEncryptor(key, key).TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

    Private Shared Function DESDecode(text As String, password As String) As String
        Using des As New DESCryptoServiceProvider()
            Dim data As Byte() = Convert.FromBase64String(text)
            Dim key As Byte() = DESKey(password)
            Return Encoding.UTF8.GetString(des.CreateDecryptor(key, key).TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

    ''' <summary>Collects the error and output lines of Unzip's 7-Zip run.</summary>
    Friend Class WaitStrDelegate
        Public ErrorMessageStr As StringBuilder

        Public Sub WaitStrErrorDataReceivedEventHandler(sender As Object, e As DataReceivedEventArgs)
            If e.Data IsNot Nothing Then ErrorMessageStr.AppendLine(e.Data)
        End Sub
    End Class

    ''' <summary>What RunProcessAsync starts: the program, its arguments and the callbacks.</summary>
    Public Class StartProcessAsyncEventArgs
        Public FileName As String
        Public Args As String
        Public OutputDataReceivedHandler As DataReceivedEventHandler
        Public ErrorDataReceivedHandler As DataReceivedEventHandler
        Public ProcessExitedHandler As ProcessExitedEventHandler
        Public OutputText As String
        Public ErrorText As String
    End Class

    ''' <summary>Runs RunProcessAsync's process on a worker thread and reports its end.</summary>
    Friend Class RunProcessAsyncState
        Public StartArgs As StartProcessAsyncEventArgs
        Public Process As Process

        Public Sub DoWork(sender As Object, e As DoWorkEventArgs)
            Dim failure As Exception = Nothing
            Try
                With Process.StartInfo
                    .FileName = StartArgs.FileName
                    .Arguments = StartArgs.Args
                    .UseShellExecute = False
                    .CreateNoWindow = True
                    .RedirectStandardOutput = StartArgs.OutputDataReceivedHandler IsNot Nothing
                    .RedirectStandardError = StartArgs.ErrorDataReceivedHandler IsNot Nothing
                End With
                If StartArgs.OutputDataReceivedHandler IsNot Nothing Then AddHandler Process.OutputDataReceived, StartArgs.OutputDataReceivedHandler
                If StartArgs.ErrorDataReceivedHandler IsNot Nothing Then AddHandler Process.ErrorDataReceived, StartArgs.ErrorDataReceivedHandler
                Process.Start()
                If Process.StartInfo.RedirectStandardOutput Then Process.BeginOutputReadLine()
                If Process.StartInfo.RedirectStandardError Then Process.BeginErrorReadLine()
                Process.WaitForExit()
            Catch ex As Exception
                failure = ex
            End Try
            If StartArgs.ProcessExitedHandler IsNot Nothing Then StartArgs.ProcessExitedHandler(Process, failure)
        End Sub
    End Class
End Class

Partial Public Class Utils
    ''' <summary>InArray over the lines of a text stream (as GetResource gives it); Nothing holds nothing.</summary>
    Public Shared Function InArray(obj As Object, lines As Stream) As Boolean
        If lines Is Nothing Then Return False
        lines.Position = 0
        Return InArray(obj, New StreamReader(lines).ReadToEnd().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>Obfuscated member whose body did not survive; its only caller, the unused proxy CallHelperMember, gets Nothing.</summary>
    Private Shared Function u7gCyJcLvT() As Object
        Return Nothing
    End Function
End Class

''' <summary>Address prefix GetCodeEmail puts before a sequence code; none is known.</summary>
Friend Class ListNewData
    Friend Const text_LinkGetCodeEmail As String = ""
End Class

''' <summary>File checks Utils uses.</summary>
Friend Class FileUtil
    Friend Shared Function FileExist(path As String) As Boolean
        Return File.Exists(path)
    End Function
End Class

''' <summary>The calling thread's relation to the interface thread.</summary>
Friend Class UIThread
    Public Shared ReadOnly Property Current As New UIThread

    ''' <summary>True on the thread that runs the program's message loop.</summary>
    Public ReadOnly Property IsMain As Boolean
        Get
            Return Application.MessageLoop
        End Get
    End Property
End Class
