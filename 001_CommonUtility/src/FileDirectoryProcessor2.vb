' Provides shared path helpers and module-level directory state. IntializeDefaultOutputDirectory
' sets the output directory and derives the schedule directory from it. AutoSaveDirectory falls
' back to that output directory when no auto-save directory is set, so the initializer should run
' first. GetFileTitle builds on GetFileDirAndName to take a path's last segment and strip its
' extension. The remaining helpers check drives and directories or open a location in Explorer,
' and they swallow exceptions.
Imports System.IO
Imports System.Runtime.InteropServices

Public Module FileDirectoryProcessor2
    Private _defaultOutputDirectory As String = ""
    Private _defaultScheduleDirectory As String = ""

    Public OutputAutoSaveDir As String
    Public ReadOnly Property AutoSaveDirectory As String
        Get
            ' On the first read with an empty value, the field is overwritten with the current
            ' default. Later changes to the default are therefore not picked up unless
            ' OutputAutoSaveDir is cleared again.
            If String.IsNullOrEmpty(OutputAutoSaveDir) Then
                OutputAutoSaveDir = DefaultOutputDirectory
            End If
            Return OutputAutoSaveDir
        End Get
    End Property

    Public ReadOnly Property DefaultOutputDirectory As String
        Get
            Return _defaultOutputDirectory
        End Get
    End Property

    Public ReadOnly Property DefaultScheduleDirectory As String
        Get
            Return _defaultScheduleDirectory
        End Get
    End Property

    ''' <summary>
    ''' Return true if drive of path exists
    ''' </summary>
    Public Function DriveOfPathExist(path As String) As Boolean

        If String.IsNullOrEmpty(path) Then Return False

        Try
            Dim drives As DriveInfo() = DriveInfo.GetDrives()
            Dim driveName As String
            For Each drive As DriveInfo In drives
                If Not drive Is Nothing AndAlso drive.IsReady AndAlso (drive.DriveType = DriveType.Fixed OrElse drive.DriveType = DriveType.Removable) Then
                    driveName = drive.RootDirectory.FullName

                    ' Only the first character is compared, ignoring case, so "d:\data" matches a
                    ' ready fixed or removable drive rooted at "D:\". A relative or UNC path is
                    ' judged by its first character alone.
                    If Not String.IsNullOrEmpty(driveName) AndAlso (Char.ToUpperInvariant(driveName(0)) = Char.ToUpperInvariant(path(0))) Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        ' Reached when no drive matches or when enumerating the drives throws.
        Return False
    End Function

    Public Sub GetFileDirAndName(fullPath As String, <Out()> ByRef dir As String, <Out()> ByRef name As String)
        name = ""
        dir = ""
        If String.IsNullOrEmpty(fullPath) Then
            Return
        End If

        Dim pos As Integer = fullPath.LastIndexOf("\"c)
        'neu tim thay ki tu \ trong filePath thi giu lai thu muc, nguoc lai chi giu lai ten file
        ' Forward slashes are only looked for when the path has no backslash at all.
        If (pos = -1) Then
            pos = fullPath.LastIndexOf("/"c)
        End If

        ' A position of 0 means the separator is the first character, as in "\a.txt". In that case
        ' the whole string becomes the name and dir stays empty.
        If ((pos = -1) OrElse (pos = 0)) Then
            name = fullPath
            Return
        End If

        ' A trailing separator, as in "C:\logs\", makes the whole path the dir and leaves the name
        ' empty. Otherwise "C:\logs\a.txt" gives dir "C:\logs\" with the separator kept and name
        ' "a.txt".
        If pos = fullPath.Length - 1 Then
            dir = fullPath
        Else
            dir = fullPath.Substring(0, pos + 1)
            name = fullPath.Substring(pos + 1)
        End If
    End Sub

    Public Function GetFileTitle(fullPath As String) As String
        Dim dir As String = Nothing, name As String = Nothing, title As String
        GetFileDirAndName(fullPath, dir, name)
        title = ""
        If Not String.IsNullOrEmpty(name) Then
            ' The name is cut at its last dot, so "a.b.txt" gives "a.b" and "a." gives "a".
            Dim pos As Integer = name.LastIndexOf("."c)
            If (pos <> -1) Then
                If (pos = name.Length - 1) Then
                    title = name.Substring(0, pos)
                Else
                    title = name.Substring(0, pos)
                End If
            Else
                title = name
            End If
        End If
        Return title
    End Function

    Public Sub GetFileTitleAndExt(fileName As String, <Out()> ByRef title As String, <Out()> ByRef ext As String)
        ext = ""
        title = ""
        If (String.IsNullOrEmpty(fileName)) Then
            Return
        End If
        Dim dotPos As Integer = fileName.LastIndexOf("."c)
        Dim noDot = dotPos = -1
        If (noDot) Then
            title = fileName : Return
        End If
        ' "notes." gives title "notes" with an empty ext, and "x.tar.gz" gives title "x.tar" with
        ' ext "gz".
        Dim isLastPos = dotPos = fileName.Length - 1
        If (isLastPos) Then
            title = fileName.Substring(0, dotPos)
            Return
        End If
        title = fileName.Substring(0, dotPos)
        ext = fileName.Substring(dotPos + 1)
    End Sub

    Public Sub IntializeDefaultOutputDirectory(dir As String)
        Dim scheduleDir As String
        _defaultOutputDirectory = dir
        ' The schedule directory is the ".sync" subfolder of the output directory. If creating it
        ' throws, the schedule directory falls back to the output directory itself.
        scheduleDir = Path.Combine(DefaultOutputDirectory, ".sync")
        If Not Directory.Exists(scheduleDir) Then
            Try
                Directory.CreateDirectory(scheduleDir)
            Catch ex As Exception
                scheduleDir = ""
            End Try
        End If
        If (scheduleDir <> "") Then
            _defaultScheduleDirectory = scheduleDir
        Else
            _defaultScheduleDirectory = _defaultOutputDirectory
        End If
    End Sub

    Public Function IsValidDir(path As String) As Boolean
        If String.IsNullOrEmpty(path) Then
            Return False
        End If
        Return Directory.Exists(path)
    End Function

    Public Sub OpenDirectory(dirPath As String, Optional targetFile As String = "")
        ' Open file/directory location in OS explorer.
        Try
            Dim valid As Boolean
            If String.IsNullOrEmpty(targetFile) Then
                valid = False
            Else
                valid = File.Exists(targetFile)
            End If

            ' An existing target file is selected in its folder. Otherwise the directory is opened
            ' if it exists, and nothing happens if neither exists or launching Explorer fails.
            If (valid) Then
                Process.Start("explorer.exe", [String].Format("/select,""{0}""", targetFile))
            Else
                If Directory.Exists(dirPath) Then
                    Process.Start("explorer.exe", [String].Format("""{0}""", dirPath))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Module
