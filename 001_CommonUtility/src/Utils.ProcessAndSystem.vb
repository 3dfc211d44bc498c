' Shared helpers in the partial Utils class: walking a nested late-bound object by a key path,
' picking an unused file name, reading the culture name, machine id, processes, per-user registry
' values, free loopback ports, and random base64url text. Most helpers catch their own exceptions,
' report them through Utils.Warn, and return a fallback (Nothing, an empty string, a default
' value, or the current path) instead of throwing. The helpers share no state. GetOSUID and
' GetRandomDataBase64Url hand their work to GetMachineGuid and Base64UrlEncode.
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Text
Imports System.Globalization
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class Utils

#Region "Json"
    ''' <summary>
    ''' Each key indexes the value produced by the previous key through late binding, so keys
    ''' {"a","b"} on an object shaped like {"a":{"b":5}} yield 5. If keys is Nothing or empty, the
    ''' loop never runs and the result is Nothing, not the input object.
    ''' </summary>
    Public Shared Function GetJsonValueFromKey(ByVal json As Object, ByVal keys As String()) As Object
        Dim j As Object = json
        Dim result As Object = Nothing
        Dim index As Integer, key As String, blnKey As Boolean
        Try
            If keys IsNot Nothing Then
                For index = 0 To keys.Length - 1
                    key = keys(index)
                    ' j is re-pointed at the current level because json is advanced to the last
                    ' lookup result at the end of each pass.
                    j = json
                    blnKey = key.GetType Is GetType(String)
                    If blnKey Then
                        result = j(key)
                    Else
                        result = j.Item(key)
                    End If
                    json = result
                Next
            End If
        Catch ex As Exception
            ' A failing lookup makes the whole path return Nothing. This includes indexing Nothing
            ' at an intermediate level or a Nothing key, whose GetType call throws.
            Utils.Warn(ex)
            result = Nothing
        End Try
        Return result
    End Function
#End Region

#Region "File"
    ''' <summary>
    ''' If the path does not exist, it is returned unchanged. If it exists, a ".N" counter is
    ''' inserted before the extension until a free name is found. On an exception, the last
    ''' candidate tried is returned.
    ''' </summary>
    Public Shared Function GetNoDuplicateName(ByVal filepath As String) As String
        Try
            If FileUtil.FileExist(filepath) Then
                Const sCpyString As String = ".{0}{1}"
                Dim sNoExtName As String = filepath
                Dim sExtName As String = String.Empty
                ' The lazy group anchored at $ matches from the first dot of the file name onward.
                ' "C:\a\report.tar.gz" gives base "C:\a\report" and extension ".tar.gz", so the
                ' first candidate is "C:\a\report.1.tar.gz". A name with no dot, such as "a",
                ' becomes "a.1".
                Dim oMatch As Match = Regex.Match(filepath, "(\.[^\\/]+?)$")
                If oMatch.Success Then
                    sExtName = oMatch.Groups(1).Value
                    sNoExtName = filepath.Substring(0, oMatch.Groups(1).Index)
                End If
                Dim nCount As Integer = 1
                ' Every candidate is rebuilt from the original base and extension, so counters do
                ' not stack. If "report.1.tar.gz" also exists, the next try is "report.2.tar.gz".
                Do While FileUtil.FileExist(filepath)
                    filepath = String.Concat(sNoExtName, String.Format(sCpyString, nCount, sExtName))
                    Threading.Interlocked.Increment(nCount)
                Loop
            End If
        Catch ex As Exception
            Utils.Warn(ex)
        End Try
        Return filepath
    End Function
#End Region

#Region "System"
    ''' <summary>
    ''' The current culture name is used. A blank name or "." falls back to "en-US".
    ''' </summary>
    Public Shared Function GetOSLanguage() As String
        Dim result As String
        Dim OSLanguage As String = String.Empty
        Try
            OSLanguage = CultureInfo.CurrentCulture.Name
        Catch ex As Exception
            Utils.Warn(ex)
        End Try
        If String.IsNullOrWhiteSpace(OSLanguage) OrElse OSLanguage.Equals(".") Then
            result = "en-US"
        Else
            result = OSLanguage
        End If
        Return result
    End Function

    ''' <summary>
    ''' 机器码
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetOSUID() As String
        Return Utils.GetMachineGuid()
    End Function
#End Region

#Region "Process"
    ''' <summary>
    ''' 根据进程id获取一个进程
    ''' </summary>
    ''' <param name="id">进程id的字符串形式</param>
    ''' <returns></returns>
    Public Shared Function GetProcessByID(ByVal id As String) As Process
        ' A non-numeric id or a missing process makes Parse or GetProcessById throw, which is
        ' warned and gives Nothing. For example, "1234" returns the process with id 1234 if it is
        ' running.
        Dim result As Process = Nothing
        Try
            result = Process.GetProcessById(Integer.Parse(id))
        Catch ex As Exception
            Utils.Warn(ex)
        Finally
            ' This runs after any exception as well, so a blank id always ends as Nothing.
            If String.IsNullOrWhiteSpace(id) Then
                result = Nothing
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 根据进程名字获取一个进程（如果有多个进程一致，返回第一个）
    ''' </summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProcessByName(ByVal name As String) As Process
        Dim result As Process = Nothing
        Dim boLength As Boolean
        Try
            ' GetProcessesByName matches the process name without its ".exe" extension. The first
            ' element of the returned array is taken, and an empty array gives Nothing.
            Dim plist As Process() = Process.GetProcessesByName(name)
            If plist IsNot Nothing Then
                boLength = plist.Length() > 0
            Else
                boLength = False
            End If

            If boLength Then
                result = plist(0)
            End If
        Catch ex As Exception
            Utils.Warn(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 执行一个控制台程序，并得到输出
    ''' </summary>
    ''' <param name="fileName">文件名</param>
    ''' <param name="args">参数</param>
    ''' <param name="exception">异常</param>
    ''' <returns>Process的StandardOutput.ReadToEnd()结果</returns>
    ''' <remarks></remarks>
    Public Shared Function GetProcessOutput(ByVal fileName As String, ByVal args As String, Optional ByRef exception As Exception = Nothing) As String
        ' The target is run without a shell or window, and its whole standard output is returned.
        ' Standard error is not redirected. On failure the empty string is returned and the
        ' exception is passed back through the ByRef parameter. On success that parameter is left
        ' as the caller passed it.
        Dim result As String
        Try
            Using oInfo As New Process
            With oInfo
                .StartInfo.UseShellExecute = False         '是否使用操作系统shell启动此程序。CreateNoWindow 相应应用程序的设置，这里始终设置为 false，使用独立进程。
                .StartInfo.RedirectStandardInput = True    '控制台应用程式的输入方式。
                .StartInfo.RedirectStandardOutput = True ' If true, uses the Process.StandardOutput to read output text.
                .StartInfo.CreateNoWindow = True    ' 不创建窗口
                .StartInfo.FileName = fileName
                .StartInfo.Arguments = args
                .StartInfo.ErrorDialog = True
                .Start()
                ' Output is read to the end before WaitForExit so a child that fills the output
                ' pipe cannot block while this thread waits for it to exit.
                result = .StandardOutput.ReadToEnd()
                .WaitForExit()
            End With
            End Using
        Catch ex As Exception
            Utils.Warn(ex)
            exception = ex
            result = String.Empty
        End Try
        Return result
    End Function

#End Region

#Region "Registry"
    ''' <summary>
    ''' The value named Key is read as text from HKEY_CURRENT_USER\Software\AppName, and the subkey
    ''' is opened read-only. A missing subkey, a missing value or an exception returns DefaultValue,
    ''' so GetRegistry("X", "Port", "80") gives "80" when nothing is stored.
    ''' </summary>
    Public Shared Function GetRegistry(ByVal AppName As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        Dim result As String
        Try
            Dim rKeyStr As String = String.Concat("Software\", AppName)
            Using rKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(rKeyStr)
            If rKey Is Nothing Then
                result = DefaultValue
            Else
                Dim val As Object = rKey.GetValue(Key)
                If val IsNot Nothing Then
                    result = val.ToString
                Else
                    result = DefaultValue
                End If
            End If
            End Using
        Catch ex As Exception
            Utils.Warn(ex)
            result = DefaultValue
        End Try
        Return result
    End Function
#End Region

#Region "NetWork"

    ''' <summary>
    ''' 生成一个随机未使用的端口号
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetRandomUnusedPort() As Integer
        Return GetRandomUnusedPort(Nothing)
    End Function

    ''' <summary>
    ''' With Ports as Nothing, binding to port 0 lets the OS pick a free loopback port, with up to
    ''' 11 attempts. With a list, each port is tried in order and the first one that binds is
    ''' returned. The listener is stopped before returning, so the port is free again and another
    ''' process could take it before the caller does.
    ''' </summary>
    Public Shared Function GetRandomUnusedPort(ByVal Ports() As Integer) As Integer
        Dim result As Integer
        Dim tryPort As Integer
        Dim i As Integer
        Dim port As Integer
        Dim boundPort As Integer
        Dim listener As TcpListener
        Dim ex As Exception
        If Ports Is Nothing Then
            For tryPort = 0 To 10
                Try
                    listener = New TcpListener(IPAddress.Loopback, 0)
                    listener.Start()
                    boundPort = CType(listener.LocalEndpoint, IPEndPoint).Port
                    listener.[Stop]()
                    result = boundPort
                    Return result
                Catch exception1 As Exception
                    ex = exception1
                End Try
            Next
        Else
            For i = 0 To Ports.Length - 1
                port = Ports(i)
                Try
                    listener = New TcpListener(IPAddress.Loopback, port)
                    listener.Start()
                    boundPort = CType(listener.LocalEndpoint, IPEndPoint).Port
                    listener.[Stop]()
                    result = boundPort
                    Return result
                Catch exception2 As Exception
                End Try
            Next
        End If
        ' This is reached when every attempt failed, or when Ports is an empty array.
        result = 54321
        Return result
    End Function

#End Region

    ''' <summary>
    ''' 获取随机的base64url编码，没有+/=
    ''' </summary>
    ''' <param name="length">字节数组的长度</param>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    ''' <example>
    ''' AuthBase64Url = Utils.GetRandomDataBase64Url(32)
    '''</example>
    Public Shared Function GetRandomDataBase64Url(ByVal length As UInteger) As String
        ' The buffer is filled with length bytes from the cryptographic generator. A length of 0
        ' gives an empty array, since CInt(0) - 1 is -1. A length above Integer.MaxValue makes
        ' CInt throw, and that exception is not caught here.
        Dim result As String
        Using RNG As RNGCryptoServiceProvider = New RNGCryptoServiceProvider()
            Dim buffer As Byte() = New Byte(CInt(length) - 1) {}
            RNG.GetBytes(buffer)
            result = Base64UrlEncode(buffer)
        End Using
        Return result
    End Function

End Class
