''' <summary>
''' Unit tests that each call one shared helper of the library with a fixed input and assert the
''' result. The IniFile, log, folder and thumbnail tests also touch the disk, using temp paths or
''' the library's own log file. IniFile.IniFilePath is shared static state, so the value this test
''' sets stays in effect for later callers in the same run.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub RemoveWhitetextCutsFromTheLastMatch()
        ' The text is cut at the last ".", at index 3, so "a.b" is kept and ".c" is dropped.
        Assert.Equal("a.b", StringHelper.RemoveWhitetext("a.b.c", "."))
    End Sub

    <Fact>
    Public Sub RemoveErrorCharsDropsCharactersAFileNameCannotHold()
        ' The "/" and the NUL character are both removed, which leaves "ab.mp4".
        Assert.Equal("ab.mp4", FileNameHelper.RemoveErrorChars("a/b" & ChrW(0) & ".mp4"))
    End Sub

    <Fact>
    Public Sub SecondToFormattedTimeShowsHoursMinutesSeconds()
        ' 3725 seconds is 3600 + 120 + 5, so the result is 1 hour, 2 minutes and 5 seconds, each
        ' padded to two digits.
        Assert.Equal("01:02:05", TimeHelper.SecondToFormattedTime(3725))
    End Sub

    <Fact>
    Public Sub IniFileReadsBackWhatItWrote()
        ' GetTempFileName creates an empty file, so the write goes to an existing path, and
        ' Finally deletes it even when the assert fails.
        Dim file As String = Path.GetTempFileName()
        Try
            IniFile.IniFilePath = file
            IniFile.Write("PAAS", "languageCurrent", "de")
            Assert.Equal("de", IniFile.Get("PAAS", "languageCurrent", "en"))
        Finally
            System.IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub CheckRegKeyRefusesAKey()
        ' Only Valid is checked, so this key must decode to a refused KeyState.
        Assert.False(LicenseMgr.ActivateKeys.RegisterMgr.CheckRegKey("UC3K7-Q2M8H-B5T1X-W4N6P9").Valid)
    End Sub

    <Fact>
    Public Sub AWarningIsWrittenToTheLibrarysLog()
        MessagePro.Logger.w("a warning")
        Assert.True(File.Exists(Config.CommUtilitiesLogFile))
    End Sub

    <Fact>
    Public Sub DeleteFoldersRemovesTheWholeTree()
        ' A GUID name keeps parallel or repeated runs from sharing one folder.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        File.WriteAllText(Path.Combine(dir, "sub", "a.txt"), "a")
        DirectoryHelper.DeleteFolders(dir)
        Assert.False(Directory.Exists(dir))
    End Sub

    <Fact>
    Public Sub AThumbnailThatCannotBeSavedIsReported()
        Using picture As New System.Drawing.Bitmap(40, 30), stream As New MemoryStream()
            picture.Save(stream, System.Drawing.Imaging.ImageFormat.Png)
            ' The stream is rewound so the PNG is read from its first byte, not from the end left
            ' by Save.
            stream.Position = 0
            ' The GUID folder is never created, so saving the thumbnail there has to fail, and any
            ' exception type is accepted.
            Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "thumb.jpg")
            Assert.ThrowsAny(Of Exception)(Sub() ImageUtility.ThumbAsJPG(stream, target, 20, 20))
        End Using
    End Sub
End Class
