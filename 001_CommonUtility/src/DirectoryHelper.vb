' Shared helpers that copy, delete and measure directory trees by recursing over their entries.
' Each routine walks one level with the System.IO directory listing calls, then calls itself for
' every subdirectory. No state is shared between calls. Paths are split on the last backslash, so
' they are expected in Windows form.
Imports System.IO
Public Class DirectoryHelper


    Public Shared Sub CopyDirectory(ByVal srcdir As String, ByVal desdir As String)
        ' The copy lands inside desdir as a folder named after srcdir's last segment, e.g.
        ' C:\a\logs with D:\bak or D:\bak\ both give D:\bak\logs; the check below avoids a doubled
        ' backslash.
        Dim foldername As String = srcdir.Substring(srcdir.LastIndexOf("\") + 1)
        Dim desfolderdir As String = desdir & "\" & foldername

        If desdir.LastIndexOf("\") = (desdir.Length - 1) Then
            desfolderdir = desdir & foldername
        End If

        Dim filenames As String() = Directory.GetFileSystemEntries(srcdir)

        For Each entry As String In filenames

            If Directory.Exists(entry) Then
                Dim currentdir As String = desfolderdir & "\" & entry.Substring(entry.LastIndexOf("\") + 1)
                If Directory.Exists(currentdir) = False Then
                    Directory.CreateDirectory(currentdir)
                End If
                ' The recursion passes desfolderdir, not currentdir, because the next call appends
                ' the subfolder's own name again.
                CopyDirectory(entry, desfolderdir)
            Else

                Dim srcfileName As String = desfolderdir & "\" & entry.Substring(entry.LastIndexOf("\") + 1)
                ' The target folder is created only when a file is met, so an empty source tree
                ' yields no destination folder.
                If Directory.Exists(desfolderdir) = False Then
                    Directory.CreateDirectory(desfolderdir)
                End If

                ' File.Copy is called without overwrite, so an existing target file makes it
                ' throw.
                File.Copy(entry, srcfileName)

            End If
        Next

    End Sub

    Public Shared Sub DeleteFolder(ByVal deleteDirectory As String)
        If Directory.Exists(deleteDirectory) = False Then Exit Sub

        Dim fs As String() = Directory.GetFileSystemEntries(deleteDirectory)
        For Each entry As String In fs
            If File.Exists(entry) Then
                ' Attributes are reset first because File.Delete throws on read-only files.
                File.SetAttributes(entry, FileAttributes.Normal)
                File.Delete(entry)
            Else
                DeleteFolder(entry)
            End If
        Next
        ' Directory.Delete without the recursive flag needs the folder empty, which the loop above
        ' ensures.
        Directory.Delete(deleteDirectory)
    End Sub

    ''' <summary>
    ''' Returns the byte total of all files in the tree; a missing path makes GetFiles throw.
    ''' </summary>
    Public Shared Function GetDirectorySize(ByVal path As String) As Long

        Dim dir As New DirectoryInfo(path)
        Dim size As Long = 0
        Dim fis As FileInfo() = dir.GetFiles()
        For i As Integer = 0 To fis.Length - 1
            size += fis(i).Length
        Next

        Dim dis As DirectoryInfo() = dir.GetDirectories()
        For j As Integer = 0 To dis.Length - 1
            size += GetDirectorySize(dis(j).FullName)
        Next
        Return size
    End Function

    Public Shared Sub DeleteFolders(ByVal dir As String)
        Try
            Dim files As String()
            files = Directory.GetFileSystemEntries(dir)
            Dim x As Integer
            Dim getfilepath As String
            Dim getattributes As FileAttributes
            Dim ishext As Boolean
            For x = 0 To files.Length - 1
                getfilepath = files(x)
                If File.Exists(getfilepath) Then
                    Dim finfo As New FileInfo(getfilepath)
                    getattributes = finfo.Attributes
                    ' Only files whose attribute text contains "Hidden" are reset to Normal before
                    ' deletion.
                    ishext = getattributes.ToString().IndexOf("Hidden") <> -1

                    If ishext = True Then
                        finfo.Attributes = FileAttributes.Normal
                    End If

                    File.Delete(getfilepath)
                Else
                    DeleteFolders(getfilepath)
                End If
            Next
            Directory.Delete(dir)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    '''     拷贝文件夹
    ''' </summary>
    ''' <param name="varFromDirectory">源目录</param>
    ''' <param name="varToDirectory">目的目录</param>
    Public Shared Sub CopyFiles(ByVal varFromDirectory As String, ByVal varToDirectory As String)
        Try
            ' The destination is created before the source check, so it exists even when the
            ' source is missing.
            Directory.CreateDirectory(varToDirectory)
            If Directory.Exists(varFromDirectory) = False Then Exit Sub
            Dim subdirectories As String() = Directory.GetDirectories(varFromDirectory)
            If subdirectories.Length > 0 Then
                For Each subdirectory As String In subdirectories
                    ' The substring keeps the leading backslash, so varToDirectory is joined
                    ' without adding one.
                    CopyFiles(subdirectory, varToDirectory + subdirectory.Substring(subdirectory.LastIndexOf("\")))
                Next
            End If
            Dim files As String() = Directory.GetFiles(varFromDirectory)
            If files.Length > 0 Then
                For Each filestring As String In files
                    File.Copy(filestring, varToDirectory + filestring.Substring(filestring.LastIndexOf("\")))
                Next
            End If
        Catch ex As Exception
            ' The failure is traced and then rethrown unchanged to the caller.
            Trace.WriteLine("拷贝文件夹失败：" + ex.Message)
            Throw
        End Try

    End Sub

End Class
