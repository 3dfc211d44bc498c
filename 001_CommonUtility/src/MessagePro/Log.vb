' Appends timestamped, tab-separated lines to one text file, tagging each line as Log, Wan or Err.
' Construction first deletes an oversized file, then writes a blank separator and startup lines
' with the assembly, version and OS details. The short-name methods find their caller through the
' stack trace and prefix its class and method names, while the overloads that take explicit names
' skip that lookup. Every write opens, appends to and closes the file, and I/O and lookup failures
' are caught and ignored.
Imports System.IO
Imports System.Reflection

Namespace MessagePro
Public Class Log
    Public Sub New(ByVal logfile As String, ByVal version As String)
        Me.LogFile = String.Empty
        Me.LogFile = logfile

        ' Check runs before any write, so a file over the size limit is removed and this session
        ' starts in a fresh file.
        Check()

        newLine()
        i("Log started")
        ' GetCallingAssembly reports the assembly whose code called this constructor, not the one
        ' containing this class.
        i([String].Concat(Assembly.GetCallingAssembly().FullName, "ExeVersion: ", version))

        Dim strBit As String
        strBit = "Win32"

        If Utils.Is64BitOperatingSystem() Then
            strBit = "Win64"
        End If

        i(String.Concat(Environment.OSVersion.ToString(), " ", strBit))
    End Sub

    Public Property LogFile As String

    Public Sub Check()
        Try
            If (String.IsNullOrEmpty(LogFile) OrElse (Not File.Exists(LogFile))) Then
                Return
            End If

            ' 4096 * 1024 bytes is 4 MB; a file of exactly that size is kept, and one more byte
            ' gets it deleted.
            If ((New FileInfo(LogFile)).Length > 4096 * 1024) Then
                Utils.DeleteFile(LogFile)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub e(ByVal content As String)
        Dim className As String = String.Empty
        Dim funcName As String = String.Empty

        Try
            Dim trace As New StackTrace()
            ' Frame 0 is this method, so frame 1 is its caller; a constructor caller is a
            ' ConstructorInfo, not a MethodInfo, so the names stay empty.
            Dim info As MethodInfo = TryCast(trace.GetFrames()(1).GetMethod(), MethodInfo)
            If info IsNot Nothing Then
                funcName = info.Name
                className = info.DeclaringType.Name
            End If

        Catch ex As Exception
        End Try

        ' If either name is missing, only the bare content is written, without the class:method
        ' prefix.
        If String.IsNullOrEmpty(className) OrElse String.IsNullOrEmpty(funcName) Then
            WriteLog("Err", content)
            Return
        End If
        WriteLog("Err", [String].Format("{0}:{1}:{2}", className, funcName, content))
    End Sub

    Public Sub e(ByVal ex As Exception)
        ' A null exception writes nothing at all.
        If ex Is Nothing Then
            Return
        End If

        Dim className As String = String.Empty
        Dim funcName As String = String.Empty

        Try
            Dim trace As New StackTrace()
            Dim info As MethodInfo = TryCast(trace.GetFrames()(1).GetMethod(), MethodInfo)
            If info IsNot Nothing Then
                funcName = info.Name
                className = info.DeclaringType.Name
            End If

        Catch ex2 As Exception
        End Try

        If String.IsNullOrEmpty(className) OrElse String.IsNullOrEmpty(funcName) Then
            WriteLog("Err", ex.ToString())
            Return
        End If
        WriteLog("Err", [String].Format("{0}:{1}:{2}", className, funcName, ex.ToString()))
    End Sub

    ''' <summary>
    ''' Names are written as given, with no stack inspection, which avoids the cost of building a
    ''' StackTrace.
    ''' </summary>
    Public Sub e(ByVal className As String, ByVal funcName As String, ByVal content As String)
        WriteLog("Err", [String].Format("{0}:{1}:{2}", className, funcName, content))
    End Sub

    Public Sub i(ByVal content As String)
        Dim className As String = String.Empty
        Dim funcName As String = String.Empty

        Try
            Dim trace As New StackTrace()
            Dim info As MethodInfo = TryCast(trace.GetFrames()(1).GetMethod(), MethodInfo)
            If info IsNot Nothing Then
                funcName = info.Name
                className = info.DeclaringType.Name
            End If

        Catch ex As Exception
        End Try

        If String.IsNullOrEmpty(className) OrElse String.IsNullOrEmpty(funcName) Then
            WriteLog("Log", content)
            Return
        End If
        WriteLog("Log", [String].Format("{0}:{1}:{2}", className, funcName, content))
    End Sub

    Public Sub i(ByVal className As String, ByVal funcName As String, ByVal content As String)
        WriteLog("Log", [String].Format("{0}:{1}:{2}", className, funcName, content))
    End Sub

    Private Sub WriteLog(ByVal typeName As String, ByVal content As String)
        Try
            If String.IsNullOrEmpty(LogFile) Then
                Return
            End If

            Dim writer As StreamWriter
            ' Only when both type and content are empty does the entry become a bare line break,
            ' which is how newLine writes a separator; a call such as i("x") from method Bar of
            ' class Foo gives "[timestamp] Log Foo:Bar:x" with tab separators.
            If (Not String.IsNullOrEmpty(typeName)) OrElse (Not String.IsNullOrEmpty(content)) Then
                content = [String].Concat(Date.Now.ToString("[yyyy-MM-dd HH:mm:ss]"), vbTab, typeName, vbTab, content, vbCrLf)
            Else
                content = vbCrLf
            End If

            ' AppendText creates the file if it is missing, and the Finally block closes it even
            ' when Write fails, so the handle is never left open.
            writer = File.AppendText(LogFile)
            Try
                writer.Write(content)
                writer.Flush()
            Finally
                writer.Close()
            End Try
        Catch ex As Exception
        End Try
    End Sub

    Public Sub log(ByVal logType As enumLogType, ByVal content As String)
        ' The enum member's name becomes the type column in place of Log, Wan or Err.
        WriteLog(logType.ToString(), content)
    End Sub

    Public Sub newLine()
        WriteLog([String].Empty, [String].Empty)
    End Sub

    Public Sub w(ByVal content As String)
        Dim className As String = String.Empty
        Dim funcName As String = String.Empty

        Try
            Dim trace As New StackTrace()
            Dim info As MethodInfo = TryCast(trace.GetFrames()(1).GetMethod(), MethodInfo)
            If info IsNot Nothing Then
                funcName = info.Name
                className = info.DeclaringType.Name
            End If

        Catch ex As Exception
        End Try

        If String.IsNullOrEmpty(className) OrElse String.IsNullOrEmpty(funcName) Then
            ' Uses the same caller lookup and fallback as i, but tags the line Wan.
            WriteLog("Wan", content)
            Return
        End If
        WriteLog("Wan", [String].Format("{0}:{1}:{2}", className, funcName, content))
    End Sub

    Public Sub w(ByVal className As String, ByVal funcName As String, ByVal content As String)
        WriteLog("Wan", [String].Format("{0}:{1}:{2}", className, funcName, content))
    End Sub

End Class
End Namespace
