' Shared helpers on Utils for regex extraction, string cleanup, resetting the Internet Explorer
' proxy in the registry, image resizing with optional letterboxing, launching a process on a
' background worker, deleting to the Recycle Bin, JSON serialization and file attributes. Many of
' these methods catch every exception and fall back to an empty string, Nothing or no action, so
' callers must check results rather than catch errors. The NameValueCollection serializer goes
' through NameValueCollectionToDictionary and then the dictionary serializer. RunProcessAsync
' passes a RunProcessAsyncState to a BackgroundWorker and returns its Process straight away.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Management
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.CompilerServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports CommonUtility.Extensions
Imports Utility.WinAPITypes
Partial Public Class Utils

    ''' <summary>
    ''' Returns the requested group of the first match that has enough groups, where group 0 is the
    ''' whole match. A negative index skips every match, and no match, a bad pattern or null content
    ''' all give an empty string.
    ''' </summary>
    Public Shared Function RegexGetGroup(ByVal content As String, ByVal regexp As String, ByVal groupIndex As Integer, Optional ByVal IgnoreCase As Boolean = True) As String
        Try
            For Each m As Match In Regex.Matches(content, regexp, If(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None))
                If groupIndex < 0 Then
                    Continue For
                End If

                Dim groups As GroupCollection = m.Groups
                ' A match whose group count is below the index is skipped so the next match can be
                ' tried.
                If groups Is Nothing OrElse groups.Count < groupIndex Then
                    Continue For
                End If

                Return groups(groupIndex).ToString
            Next
        Catch ex As Exception
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Only the first match is used, so its groups come back at once; no match or a bad pattern
    ''' yields Nothing, which callers must test for.
    ''' </summary>
    Public Shared Function RegexGetGroups(ByVal content As String, ByVal regexp As String, Optional ByVal IgnoreCase As Boolean = True) As GroupCollection
        Try
            For Each m As Match In Regex.Matches(content, regexp, If(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None))
                Return m.Groups
            Next
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Removes the img tags
    ''' </summary>
    Public Shared Function RemoveHtmlTags(ByVal result As String) As String
        Dim x As String = result

        ' The lazy (.*?) stops at the first '>', so each img tag is matched on its own. Replace
        ' then removes every identical copy of that tag from the working string.
        For Each tag As Match In Regex.Matches(result, "<img(.*?)>", RegexOptions.IgnoreCase)
            x = x.Replace(tag.ToString, "")
        Next

        Return x
    End Function

    Public Shared Function RemoveInvalidChars(ByVal str As String) As String
        Try
            Dim Exist As Boolean

            Exist = Not String.IsNullOrEmpty(str)

            If Exist Then
                ' Triple angle brackets become guillemets before the single '<' and '>' are
                ' stripped, otherwise they would be erased. For example, "a<<<b>>>c?" becomes
                ' "a«b»c".
                str = str.Replace("<<<", "«").Replace(">>>", "»")

                ' These are the characters not allowed in Windows file names, plus braces; each is
                ' removed, not replaced.
                Dim CusChars As Char() = "\/:*?""<>|{}".ToCharArray()

                For Each c As Char In CusChars
                    str = str.Replace(c, "")
                Next

                Return str
            End If
        Catch ex As Exception
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' 重置IE代理设置
    ''' </summary>
    Public Shared Sub ResetInternetExplorerProxySettings()
        Try
            ' If the key is missing or cannot be opened for writing, the error is swallowed and
            ' nothing changes.
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
                ' Writing 0 turns the proxy off, and the server list is cleared so a stale address
                ' is not reused later.
                key.SetValue("ProxyEnable", 0)
                key.SetValue("ProxyServer", "")
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resizes the image.
    ''' </summary>
    ''' <param name="fullsizeImage">The fullsize image.</param>
    ''' <param name="keepAspect">if set to <c>true</c> [keep aspect].</param>
    ''' <param name="width">The width.</param>
    ''' <param name="height">The height.</param>
    ''' <param name="fillColor">Color of the fill.</param>
    ''' <returns>The bitmap of resized image.</returns>
    Public Shared Function ResizeImage(ByVal fullsizeImage As Image,
                                       ByVal keepAspect As Boolean,
                                       ByVal width As Integer,
                                       ByVal height As Integer,
                                       ByVal fillColor As Color) As Bitmap

        ' The canvas is created outside the Try, so a drawing failure still returns a bitmap of
        ' the requested size. A width or height of zero or less throws here to the caller.
        Dim fullsizeBmp As New Bitmap(width, height)

        Try
            fullsizeBmp.SetResolution(fullsizeImage.HorizontalResolution, fullsizeImage.VerticalResolution)
            Dim destRect As New Rectangle(0, 0, width, height)
            Dim srcRect As New Rectangle(0, 0, fullsizeImage.Width, fullsizeImage.Height)

            If keepAspect Then
                Dim srcWidth As Integer = fullsizeImage.Width
                Dim srcHeight As Integer = fullsizeImage.Height
                Dim destX As Integer = 0
                Dim destY As Integer = 0
                Dim scalingFactor As Single = 0
                Dim widthScaling As Single = CSng(width / srcWidth)
                Dim heightScaling As Single = CSng(height / srcHeight)

                ' Scales by the tighter axis and centres along the other. For example, 400x200
                ' into 100x100 gives width scaling 0.25 and height scaling 0.5, so the factor is
                ' 0.25, destY is (100-50)/2 = 25 and the image lands at 0,25 with size 100x50.
                If heightScaling >= widthScaling Then
                    scalingFactor = widthScaling
                    destY = CInt(((height - srcHeight * scalingFactor) / 2))
                Else
                    scalingFactor = heightScaling
                    destX = CInt(((width - srcWidth * scalingFactor) / 2))
                End If

                destRect = New Rectangle(destX, destY, CInt(srcWidth * scalingFactor), CInt(srcHeight * scalingFactor))
                srcRect = New Rectangle(0, 0, srcWidth, srcHeight)
            End If

            Using resizevGraph As Graphics = Graphics.FromImage(fullsizeBmp)

                ' Clearing first makes any letterbox margins left by the centred rectangle show
                ' the fill colour.
                resizevGraph.Clear(fillColor)
                ' SourceCopy overwrites the canvas pixels instead of blending with the fill
                ' colour.
                resizevGraph.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                resizevGraph.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                resizevGraph.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                resizevGraph.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                resizevGraph.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                resizevGraph.DrawImage(fullsizeImage, destRect, srcRect, GraphicsUnit.Pixel)
            End Using

        Catch ex As Exception
        End Try

        Return fullsizeBmp
    End Function

    Public Shared Function RunProcessAsync(ByVal fileName As String,
                                           ByVal args As String,
                                           ByVal outputDataReceivedHandler As DataReceivedEventHandler,
                                           ByVal errorDataReceivedHandler As DataReceivedEventHandler,
                                           ByVal processExitedHandler As ProcessExitedEventHandler) As Process
        Dim startProcessAsyncObject As New StartProcessAsyncEventArgs
        With startProcessAsyncObject
            .FileName = fileName
            .Args = args
            .OutputDataReceivedHandler = outputDataReceivedHandler
            .ErrorDataReceivedHandler = errorDataReceivedHandler
            .ProcessExitedHandler = processExitedHandler
            .OutputText = Nothing
            .ErrorText = Nothing
        End With

        ' A missing executable returns Nothing without starting any worker.
        If IO.File.Exists(startProcessAsyncObject.FileName) Then
            Dim state As New RunProcessAsyncState
            state.StartArgs = startProcessAsyncObject
            state.Process = New Process()

            ' RunWorkerAsync returns at once and DoWork runs on a pool thread. The caller
            ' therefore gets the Process object before the worker has done anything with it.
            Dim worker As New BackgroundWorker()
            AddHandler worker.DoWork, AddressOf state.DoWork
            worker.RunWorkerAsync()

            Return state.Process
        End If

        Return Nothing
    End Function

    Public Shared Function ScheduledTimerWithInterval(ByVal interval As Integer, ByVal repeats As Boolean, ByVal callback As Func(Of Long, Boolean)) As Object
        Return Nothing
    End Function

    Public Shared Sub SendDirToRecycleBin(ByVal dir As String)
        Try
            If IO.Directory.Exists(dir) Then
                ' Only error dialogs are shown, and a path that does not exist is silently
                ' ignored.
                My.Computer.FileSystem.DeleteDirectory(dir, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SendFileToRecycleBin(ByVal file As String)
        Try
            If IO.File.Exists(file) Then
                ' Same as the directory version: a missing file is a no-op, and failures are
                ' swallowed after any error dialog.
                My.Computer.FileSystem.DeleteFile(file, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function SerializeDictionaryToJsonString(ByVal dict As Dictionary(Of Object, Object)) As String
        Dim result As String = JsonConvert.SerializeObject(dict)
        Return result
    End Function

    ''' <summary>
    ''' 序列化NameValueCollection对象到Json格式的字符串
    ''' </summary>
    Public Shared Function SerializeNameValueCollectionToJsonString(ByVal nvc As NameValueCollection) As String
        ' Turns the collection into a dictionary first so Json.NET writes it through the
        ' dictionary path.
        Return SerializeDictionaryToJsonString(NameValueCollectionToDictionary(nvc, True))
    End Function

    ''' <summary>
    ''' 序列化任意对象到Json格式的字符串
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    Public Shared Function SerializeObjectToJsonString(ByVal obj As Object) As String
        Return JsonConvert.SerializeObject(obj)
    End Function

    Public Shared Sub SetFileAttributes(ByVal fileName As String, ByVal fileAttributes As FileAttributes)
        Try
            ' Writes only when the file exists and its current attributes differ.
            ' File.SetAttributes replaces the whole attribute set rather than adding flags.
            If IO.File.Exists(fileName) AndAlso GetFileAttributes(fileName) <> fileAttributes Then
                File.SetAttributes(fileName, fileAttributes)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
