''' <summary>
''' Splits and inspects file paths using plain string searches and System.IO calls, creates missing
''' parent directories, starts an external process to show a directory or file, and checks whether a
''' path's first letter matches a ready local drive. GetFileTitle builds on GetFileDirAndName: it
''' takes the name part and cuts it at the last dot. Failures in directory creation, process start
''' and drive enumeration are logged through log4net and swallowed, so callers never see an
''' exception from them.
''' </summary>
Public Module FileDirectoryHelper
    Private Log As log4net.ILog = log4net.LogManager.GetLogger(GetType(FileDirectoryHelper))
    Private _value1 As String = ""
    Private _value2 As String = ""

    '''<summary>
    ''' 创建文件目录
    '''</summary>
    Public Sub CreateDirForFilePath(filePath As String)
        If Not String.IsNullOrEmpty(filePath) Then
            ' GetDirectoryName returns an empty string for a bare name such as "a.txt", so no
            ' directory is created in that case.
            Dim path = System.IO.Path.GetDirectoryName(filePath)
            If Not String.IsNullOrEmpty(path) AndAlso Not System.IO.Directory.Exists(path) Then
                Try
                    System.IO.Directory.CreateDirectory(path)
                    Log.InfoFormat(TryGet(15656), path)
                Catch ex As Exception
                    ' The failure is only logged as a warning, so callers cannot tell that the
                    ' directory is still missing.
                    Log.WarnFormat(TryGet(15706), path, ex.Message)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' 将文件的完整路径分割成文件路径和文件名
    ''' </summary>
    Public Sub GetFileDirAndName(fullPath As String, <System.Runtime.InteropServices.Out()> ByRef dir As String, <System.Runtime.InteropServices.Out()> ByRef name As String)
        dir = ""
        name = ""
        If String.IsNullOrEmpty(fullPath) Then
            Return
        End If
        ' Backslash takes priority, and "/" is searched only when no "\" exists, so "C:\x/y.txt"
        ' gives dir "C:\" and name "x/y.txt".
        Dim i = fullPath.LastIndexOf("\"c)
        If i = -1 Then
            i = fullPath.LastIndexOf("/"c)
        End If
        ' A separator at index 0, as in "\a.txt", makes the whole input the name and leaves dir
        ' empty.
        If i = -1 OrElse i = 0 Then
            name = fullPath
            Return
        ElseIf i = fullPath.Length - 1 Then
            dir = fullPath
            Return
        End If
        ' The directory keeps its trailing separator, so "C:\logs\a.txt" gives dir "C:\logs\" and
        ' name "a.txt".
        dir = fullPath.Substring(0, i + 1)
        name = fullPath.Substring(i + 1)
    End Sub

    '''<summary>
    ''' 获取文件后缀名
    '''</summary>
    Public Function GetFileExt(filePath As String) As String
        Try
            ' The result keeps its leading dot (".txt"), unlike the ext that GetFileTitleAndExt
            ' returns, and any exception yields an empty string.
            Return System.IO.Path.GetExtension(filePath)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '''<summary>
    ''' 拿到文件标题(不带路径，不带后缀）
    '''</summary>
    Public Function GetFileTitle(fullPath As String) As String
        Dim dir As String = Nothing
        Dim fileName As String = Nothing
        GetFileDirAndName(fullPath, dir, fileName)
        Dim title As String = ""
        If Not String.IsNullOrEmpty(fileName) Then
            ' The name is cut at the last dot, so "a.b.txt" gives "a.b", "name." gives "name", and
            ' a name with no dot is returned whole.
            Dim i = fileName.LastIndexOf("."c)
            If i <> -1 Then
                title = If(i <> fileName.Length - 1, fileName.Substring(0, i), fileName.Substring(0, i))
            Else
                title = fileName
            End If
        End If
        Return title
    End Function

    ''' <summary>
    ''' 将文件名分割出不带后缀的文件标题，以及后缀名
    ''' </summary>
    Public Sub GetFileTitleAndExt(fileName As String, <System.Runtime.InteropServices.Out()> ByRef title As String, <System.Runtime.InteropServices.Out()> ByRef ext As String)
        title = ""
        ext = ""
        If String.IsNullOrEmpty(fileName) Then
            Return
        End If
        '查找最后一个点的位置，文件后缀从这个点的下一位开始，文件标题到此点的前一位
        Dim i = fileName.LastIndexOf("."c)
        If i = -1 Then
            title = fileName
            Return
        End If
        ' A trailing dot yields the title without the dot and an empty ext, while ".config" yields
        ' an empty title and ext "config".
        Dim bEndsWithDot = i = fileName.Length - 1
        If bEndsWithDot Then
            title = fileName.Substring(0, i)
            Return
        End If
        title = fileName.Substring(0, i)
        ext = fileName.Substring(i + 1)
    End Sub

    '''<summary>
    ''' 判断目录是否存在
    '''</summary>
    Public Function IsValidDir(path As String) As Boolean
        Return (Not String.IsNullOrEmpty(path) AndAlso System.IO.Directory.Exists(path))
    End Function

    '''<summary>
    ''' 打开目录
    '''</summary>
    Public Sub OpenDirectory(dirPath As String, Optional targetFile As String = "")
        Try
            ' An existing targetFile takes precedence over dirPath, and if neither exists no
            ' process is started.
            If Not String.IsNullOrEmpty(targetFile) AndAlso System.IO.File.Exists(targetFile) Then
                System.Diagnostics.Process.Start(TryGet(1116), String.Format(TryGet(1144), targetFile))
            ElseIf System.IO.Directory.Exists(dirPath) Then
                System.Diagnostics.Process.Start(TryGet(1116), String.Format(TryGet(1176), dirPath))
            End If
        Catch ex As Exception
            Log.ErrorFormat(TryGet(15786), dirPath, targetFile, ex.Message)
        End Try
    End Sub

    '''<summary>
    ''' 测试盘符是否存在 不传入文件将测试盘符，传入文件将测试文件所在盘符
    '''</summary>
    Public Function DriveOfPathExist(path As String) As Boolean
        Dim found As Boolean
        Dim driveNum As Integer
        Dim lastDriveIndex As Integer
        Dim drive As System.IO.DriveInfo
        Dim driveName As String
        If String.IsNullOrEmpty(path) Then
            found = False
        Else
            Try
                Dim driveList As System.IO.DriveInfo() = System.IO.DriveInfo.GetDrives()
                lastDriveIndex = driveList.Length - 1
                driveNum = 0
                While driveNum <= lastDriveIndex
                    drive = driveList(driveNum)
                    ' Only drives that are ready and of type fixed or removable are compared, so
                    ' network and optical drives never match.
                    If drive IsNot Nothing AndAlso drive.IsReady AndAlso (drive.DriveType = System.IO.DriveType.Fixed OrElse drive.DriveType = System.IO.DriveType.Removable) Then
                        driveName = drive.RootDirectory.FullName
                        ' Only the first character is compared, case-insensitively, so "d:\x"
                        ' matches root "D:\", and a relative path such as "data\x" is also tested
                        ' by its letter 'd'.
                        If Not String.IsNullOrEmpty(driveName) AndAlso Char.ToUpperInvariant(driveName(0)) = Char.ToUpperInvariant(path(0)) Then
                            found = True
                            Return found
                        End If
                    End If
                    driveNum = driveNum + 1
                End While
            Catch ex As Exception
                ' If enumerating the drives throws, the error is logged and the function falls
                ' through to return false.
                Log.InfoFormat(TryGet(15858), path, ex.Message)
            End Try
            found = False
        End If
        Return found
    End Function
End Module
