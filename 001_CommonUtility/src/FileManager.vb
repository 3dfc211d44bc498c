' Provides shell and file helpers: opening local paths or web URLs, deleting files or sending them
' to the recycle bin, showing items selected in Explorer, and computing a file's MD5 as hex text.
' OpenWebUrl finds a browser command in the registry, splits it with ParseCommandLine (which uses
' SplitArguments and TrimMatchingQuotes), and puts the quoted URL into the arguments. Shell item
' ID lists made in OpenFolderAndSelectFiles are freed in Finally blocks. Most failures are
' swallowed or logged instead of thrown, and GetFileMD5 reports them as an empty string.
Imports System.IO
Imports System.Runtime.InteropServices.ComTypes
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

Public Module FileManager

    Private log As log4net.ILog = log4net.LogManager.GetLogger(GetType(FileManager))

    Private Const FallbackBrowserCommandKey As String = "FALLBACK_BROWSER_COMMAND_KEY"

    ''' <summary>
    ''' Placeholder in a browser command's arguments; it is replaced by the quoted URL and checked
    ''' before "%1".
    ''' </summary>
    Private Const UrlToken As String = "URL_TOKEN"

  ''' <summary>
  ''' 使用本地浏览器打开Url
  ''' </summary>
  ''' <param name="url">本地文件的路径或浏览器地址栏的Url</param>
  Public Sub OpenLocalUrl(url As String)

    If String.IsNullOrEmpty(url) Then
      Exit Sub
    End If

    ' Any exception from Process.Start is swallowed, so the caller cannot tell whether anything
    ' opened.
    Try
      ' Start()会打开一个新的窗体(当然，IE中可以同时打开多个窗体)
      '     而如果浏览器已经打开，Start()只会重用当前窗体，不会建立新的窗体。
      Process.Start(url)
    Catch ex As Exception
    End Try
  End Sub

  Public Sub OpenWebUrl(url As String)
    Dim browser As String

    If String.IsNullOrEmpty(url) Then
      Exit Sub
    End If

    ' 为原始Url加上双引号
    url = """" & TrimMatchingQuotes(url.Trim(), """"c) & """"

    browser = Nothing

    ' There are three lookups, each tried only while browser is still empty: the user's https
    ' UserChoice ProgId and its open command, then the http class command, then
    ' FallbackBrowserCommandKey under HKCU. A failing lookup resets browser to Nothing so the next
    ' one runs.
    Try
      ' 优先使用用户选择的默认浏览器
      Using userChoice = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\Shell\Associations\UrlAssociations\https\UserChoice")
        If userChoice IsNot Nothing Then
          Using command = Registry.ClassesRoot.OpenSubKey(Convert.ToString(userChoice.GetValue("Progid")) & "\shell\open\command")
            If command IsNot Nothing Then
              ' GetValue(Nothing) reads the key's default value, which holds the full command
              ' line.
              browser = Convert.ToString(command.GetValue(Nothing))
            End If
          End Using
        End If
      End Using
    Catch ex As Exception
      browser = Nothing
    End Try

    If String.IsNullOrEmpty(browser) Then
      Try
        Using command = Registry.ClassesRoot.OpenSubKey("http\shell\open\command")
          If command IsNot Nothing Then
            browser = Convert.ToString(command.GetValue(Nothing))
          End If
        End Using
      Catch ex As Exception
        browser = Nothing
      End Try
    End If

    If String.IsNullOrEmpty(browser) Then
      Try
        Using command = Registry.CurrentUser.OpenSubKey(FallbackBrowserCommandKey)
          If command IsNot Nothing Then
            browser = Convert.ToString(command.GetValue(Nothing))
          End If
        End Using
      Catch ex As Exception
        browser = Nothing
      End Try
    End If

    ' For example, "C:\B\b.exe" --single "%1" gives {C:\B\b.exe, --single, %1}. An empty browser
    ' gives an empty array.
    Dim arr() As String = ParseCommandLine(browser, " "c, """"c)

    ' 找不到浏览器，则交给系统打开
    If arr Is Nothing OrElse arr.Length = 0 Then
      Process.Start(url)
      Return
    End If

    ' The arguments after the executable are joined again with single spaces.
    Dim param As String = String.Join(" ", arr.Skip(1).ToArray())

    ' Only the first matching form is used: a UrlToken is replaced, otherwise "%1" is replaced,
    ' otherwise the URL is added at the end.
    If param.Contains(UrlToken) Then
      param = param.Replace(UrlToken, url)
    ElseIf param.Contains("%1") Then
      param = param.Replace("%1", url)
    Else
      param = param & " " & url
    End If

    Process.Start(arr(0), param)
  End Sub


  ''' <summary>
  ''' Splits at delimiters that fall outside quote pairs, trims each piece and removes one pair of
  ''' enclosing quotes, then drops empty pieces. For example, "a b" c  d gives {a b, c, d}.
  ''' </summary>
  Private Function ParseCommandLine(ByVal str As String, Optional ByVal delim As Char = " "c, Optional ByVal quote As Char = """"c) As String()

    If (String.IsNullOrEmpty(str)) Then Return New String() {}

    ' The lambda captures this flag and flips it at each quote, so it relies on SplitArguments
    ' calling it once per character, from left to right.
    Dim inQuotes As Boolean = False

    'Gather the arguments and run them through a full parse.
    Dim args = SplitArguments(str, Function(ch As Char)
                                     If ch = quote Then
                                       inQuotes = Not inQuotes
                                     End If
                                     Return Not inQuotes AndAlso ch = delim
                                   End Function)

    'Do a full parse of them to reconstruct the possibly mangled entities
    Dim parsedArgs = (From arg In args
                     Select a = TrimMatchingQuotes(arg.Trim(), quote)
                     Where Not String.IsNullOrEmpty(a)).ToArray()

    'Return the result
    Return parsedArgs
  End Function

  ''' <summary>
  ''' The string is cut at each index where controller returns True, and that character is dropped.
  ''' The last piece is always added, so n cuts give n+1 pieces, with empty pieces between adjacent
  ''' delimiters.
  ''' </summary>
  Private Function SplitArguments(ByVal str As String, ByVal controller As Func(Of Char, Boolean)) As IEnumerable(Of String)

    If String.IsNullOrEmpty(str) Then Return Nothing

    Dim pieces As New List(Of String)
    Dim nextPiece As Integer = 0

    For c As Integer = 0 To str.Length - 1
      If controller(str(c)) Then
        pieces.Add(str.Substring(nextPiece, c - nextPiece))
        nextPiece = c + 1
      End If
    Next

    pieces.Add(str.Substring(nextPiece))
    Return pieces
  End Function

  ''' <summary>
  ''' One pair is removed only when both ends are the quote and the length is at least 2, so a lone
  ''' quote character stays as it is. Null or empty input gives String.Empty.
  ''' </summary>
  Private Function TrimMatchingQuotes(ByVal str As String, Optional ByVal quote As Char = """"c) As String
    Dim result As String

    If String.IsNullOrEmpty(str) Then
      result = String.Empty
    ElseIf str.Length >= 2 AndAlso str(0) = quote AndAlso str(str.Length - 1) = quote Then
      result = str.Substring(1, str.Length - 2)
    Else
      result = str
    End If

    Return result
  End Function

  ''' <summary> 
  ''' 删除文件 
  ''' </summary> 
  ''' <param name="path">全路径</param> 
  Public Sub RemoveFileDirectly(path As String)

    ' A missing path does nothing, and delete errors such as a locked file are ignored.
    Try
      If File.Exists(path) Then
        File.Delete(path)
      End If

    Catch ex As Exception
    End Try
  End Sub


  ''' <summary> 
  ''' 放入回收站 
  ''' </summary> 
  ''' <param name="path">文件完整路径</param> 
  Public Sub RemoveFileToRecycleBin(path As String)

    ' 文件不存在则不处理
    If File.Exists(path) Then
      Utils.SendFileToRecycleBin(path)
      Return
    End If

    ' Checked only when no file exists at the path; a path that is neither a file nor a directory
    ' does nothing.
    If Directory.Exists(path) Then
      Utils.SendDirToRecycleBin(path)
    End If
  End Sub


  ' ILCreateFromPath and SHOpenFolderAndSelectItems: Shell32Api (stubs/Windows).
  <System.Runtime.InteropServices.DllImport("shell32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, PreserveSig:=False)>
  Private Sub SHParseDisplayName(<System.Runtime.InteropServices.[In]()> ByVal name As [String], <System.Runtime.InteropServices.[In]()> ByVal bindingContext As IBindCtx, <System.Runtime.InteropServices.Out()> ByRef pidl As IntPtr, <System.Runtime.InteropServices.[In]()> ByVal sfgaoIn As Integer, <System.Runtime.InteropServices.Out()> ByRef psfgaoOut As Integer)
  End Sub

  ''' <summary>
  ''' 打开文件所在的文件夹，并高亮显示指定的文件(们)
  ''' </summary>
  ''' <param name="folderOrFile">指定的文件所在文件夹的全路径</param>
  ''' <param name="filesToSelect">要高亮显示的一个或多个*文件名</param>
  Public Sub OpenFolderAndSelectFiles(folderOrFile As String, ByVal ParamArray filesToSelect() As [String])

    ' Returns before any ID list is made, so nothing has to be freed.
    If Not (Directory.Exists(folderOrFile) OrElse File.Exists(folderOrFile)) Then
      Return
    End If

    ' Freed in the outer Finally on every branch below.
    Dim pidlFolder As IntPtr = ILCreateFromPath(folderOrFile)

    Try

      If Directory.Exists(folderOrFile) Then

        ' Entries that File.Exists rejects are dropped without notice.
        Dim pidls As IntPtr() = (From fileName In filesToSelect
                      Where File.Exists(fileName)
                      Select ILCreateFromPath(fileName)).ToArray()

        Try

          ' If no entry is left, Explorer is started with /select on the folder itself, which
          ' opens the parent folder with this folder highlighted.
          If (pidls.Length <> 0) Then
            ' The Finally frees every item pidl, also when the call throws.
            SHOpenFolderAndSelectItems(pidlFolder, CType(pidls.Length, UInteger), pidls, 0)
          Else

            ' 调用Process，打开文件夹
            Process.Start("explorer.exe", String.Format("/n,/select,{0}", folderOrFile))
          End If

        Finally

          Array.ForEach(pidls, AddressOf System.Runtime.InteropServices.Marshal.FreeCoTaskMem)
        End Try

      ElseIf File.Exists(folderOrFile) Then

        ' With a count of 0, pidlFolder must name the single item, so the shell opens the file's
        ' containing folder with the file selected.
        SHOpenFolderAndSelectItems(pidlFolder, 0, Nothing, 0)
      End If

    Finally

      System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pidlFolder)
    End Try
  End Sub

  ''' <summary>
  ''' 获取文件的MD5信息
  ''' </summary>
  ''' <param name="filePath">文件路径</param>
  ''' <param name="upperCase">是否使用大写，默认True-大写</param>
  ''' <returns></returns>
  Public Function GetFileMD5(filePath As String, Optional upperCase As Boolean = True) As String

    ' A missing file returns the same "" as a read failure, so callers cannot tell the two apart.
    Dim isEmpty = Not File.Exists(filePath)

    ' 文件不存在，则不需要读取文件内容，直接返回
    If (isEmpty) Then Return ""

    Try
      Using fs = New FileStream(filePath, FileMode.Open, FileAccess.Read)
        ' ComputeHash reads the stream to its end and returns a 16-byte digest.
        Dim md5 = New MD5CryptoServiceProvider().ComputeHash(fs)
        fs.Close()
        ' 转换十六进制
        Dim sb = New StringBuilder
        Dim i As Integer = 0

        While i < md5.Length
          ' Each byte becomes two hex digits, for example 10 becomes "0A" or "0a", so the result
          ' is always 32 characters.
          sb.Append(md5(i).ToString(If(upperCase, "X2", "x2")))
          i += 1
        End While

        Dim verifyCode = sb.ToString()
        Return verifyCode
      End Using
    Catch ex As Exception
      ' Open and read errors are logged with the path, and an empty result is returned.
      log.ErrorFormat("读取文件MD5失败: {0} 原因: {1}", filePath, ex.Message)
      Return ""
    End Try
  End Function
End Module
