' Stand-in for the Windows profile (ini file) calls of kernel32, which Mono on Linux doesn't have:
' GetPrivateProfileString and WritePrivateProfileString, done in managed code on the same ini files.

Friend Module ProfileApi

    Private ReadOnly FileLock As New Object

    Private Function ReadLines(fileName As String) As List(Of String)
        If File.Exists(fileName) Then Return New List(Of String)(File.ReadAllLines(fileName, Encoding.Default))
        Return New List(Of String)
    End Function

    ' Returns the index of the section's header line, or -1.
    Private Function FindSection(lines As List(Of String), section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            Dim t As String = lines(i).Trim()
            If t.StartsWith("[") AndAlso t.EndsWith("]") AndAlso String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ' Returns the index of the key's line inside the section starting after header, or -1; sectionEnd gets the line after the section.
    Private Function FindKey(lines As List(Of String), header As Integer, key As String, ByRef sectionEnd As Integer) As Integer
        Dim found As Integer = -1
        sectionEnd = lines.Count
        For i As Integer = header + 1 To lines.Count - 1
            Dim t As String = lines(i).Trim()
            If t.StartsWith("[") Then
                sectionEnd = i
                Exit For
            End If
            Dim eq As Integer = t.IndexOf("="c)
            If found < 0 AndAlso eq > 0 AndAlso String.Equals(t.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then found = i
        Next
        Return found
    End Function

    ''' <summary>
    ''' A null key name gives the default here, whereas Windows returns every key name of the
    ''' section; values also keep any surrounding quotes, which Windows strips.
    ''' </summary>
    Public Function GetPrivateProfileString(lpApplicationName As String, lpKeyName As String, lpDefault As String, lpReturnedString As StringBuilder, nSize As Integer, lpFileName As String) As Integer
        Dim value As String = If(lpDefault, "")
        SyncLock FileLock
            Dim lines As List(Of String) = ReadLines(lpFileName)
            Dim header As Integer = FindSection(lines, lpApplicationName)
            If header >= 0 Then
                Dim sectionEnd As Integer
                Dim k As Integer = FindKey(lines, header, lpKeyName, sectionEnd)
                If k >= 0 Then value = lines(k).Substring(lines(k).IndexOf("="c) + 1).Trim()
            End If
        End SyncLock
        If value.Length > nSize - 1 Then value = value.Substring(0, Math.Max(0, nSize - 1))
        lpReturnedString.Length = 0
        lpReturnedString.Append(value)
        Return value.Length
    End Function

    Public Function WritePrivateProfileString(lpApplicationName As String, lpKeyName As String, lpString As String, lpFileName As String) As Integer
        SyncLock FileLock
            Dim lines As List(Of String) = ReadLines(lpFileName)
            Dim header As Integer = FindSection(lines, lpApplicationName)
            If header < 0 Then
                If lpKeyName Is Nothing OrElse lpString Is Nothing Then Return 1
                lines.Add("[" & lpApplicationName & "]")
                header = lines.Count - 1
            End If
            Dim sectionEnd As Integer
            Dim k As Integer = FindKey(lines, header, If(lpKeyName, ""), sectionEnd)
            If lpKeyName Is Nothing Then
                lines.RemoveRange(header, sectionEnd - header)
            ElseIf lpString Is Nothing Then
                If k >= 0 Then lines.RemoveAt(k)
            ElseIf k >= 0 Then
                lines(k) = lpKeyName & "=" & lpString
            Else
                lines.Insert(sectionEnd, lpKeyName & "=" & lpString)
            End If
            Dim dir As String = Path.GetDirectoryName(lpFileName)
            ' Creating a missing folder goes beyond Windows, which fails the write instead; an I/O
            ' error here throws rather than making the call return 0.
            If Not String.IsNullOrEmpty(dir) Then Directory.CreateDirectory(dir)
            File.WriteAllLines(lpFileName, lines.ToArray(), Encoding.Default)
        End SyncLock
        Return 1
    End Function

End Module
