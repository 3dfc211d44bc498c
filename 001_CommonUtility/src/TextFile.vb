Imports System.IO
Imports System.Text

''' <summary>
''' Keeps one text file per user under a CommonUtility folder in the machine-wide application data
''' directory, and separately appends timestamped lines to a caller-named log file.
''' </summary>
Public Module TextFile
	''' <summary>
	''' Returns the whole content of the user's file, or Nothing when it does not exist; the path
	''' comes from TempFilePath, so a user name resolving outside the folder throws
	''' ArgumentException before any read.
	''' </summary>
	Public Function ReadTemp(ByVal user As String) As String
		Dim result As String
		Dim text As String = Nothing
		Dim commonAppData As String
		commonAppData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
		Dim fileInfo As New FileInfo(TempFilePath(commonAppData, user))
		Dim content As String
		If fileInfo.Exists Then
			' StreamReader picks up the UTF-16 byte order mark that WriteTemp's Unicode writer
			' puts first, so text written there reads back unchanged.
			Dim streamReader As New StreamReader(New FileStream(fileInfo.ToString(), FileMode.Open))
			content = streamReader.ReadToEnd()
			streamReader.Close()
		Else
			content = Nothing
		End If
		text = content
		result = text
		Return result
	End Function

	''' <summary>
	''' Appends one line shaped "timestamp  ==&gt;   message", creating the file when absent; any
	''' exception is swallowed and reported only as a False result.
	''' </summary>
	Public Function WriteLog(ByVal _LogFile As String, ByVal Msg As String) As Boolean
		Dim result As Boolean
		Dim streamWriter As StreamWriter = Nothing
		Dim written As Boolean
		Try
			written = False
			If File.Exists(_LogFile) Then
				streamWriter = File.AppendText(_LogFile)
			Else
				streamWriter = File.CreateText(_LogFile)
			End If

			Dim now As DateTime = DateTime.Now
			streamWriter.WriteLine(String.Concat("", now.ToString(), "  ==>   ", Msg))
			written = True
		Catch ex As Exception
		End Try

		' Closing after the Try runs whether or not the write failed.
		If streamWriter IsNot Nothing Then
			streamWriter.Close()
		End If
		result = written
		Return result
	End Function

	Public Sub WriteTemp(ByVal user As String, ByVal password As String)
		Dim commonAppData As String
		Dim path As String
		commonAppData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
		path = TempFilePath(commonAppData, user)
		' FileMode.Truncate throws on a missing file, so an empty one is created first; truncating
		' then removes any longer earlier content.
		If Not File.Exists(path) Then
			File.Create(path).Close()
		End If

		Dim fileStream As New FileStream(path.ToString(), FileMode.Truncate)
		Dim streamWriter As New StreamWriter(fileStream, Encoding.Unicode)
		streamWriter.Write(password)
		streamWriter.Flush()
		streamWriter.Close()
	End Sub

	''' <summary>
	''' Example: user "bob" resolves to the application data folder plus CommonUtility\bob, while
	''' "..\bob" resolves above baseDir and fails the prefix check.
	''' </summary>
	Private Function TempFilePath(ByVal folder As String, ByVal user As String) As String
		Dim baseDir As String = Path.GetFullPath([String].Concat(folder, "\CommonUtility\"))
		' The trailing separator keeps the prefix test from accepting a sibling folder such as
		' CommonUtilityX.
		If Not baseDir.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
			baseDir &= Path.DirectorySeparatorChar
		End If
		Dim fullPath As String = Path.GetFullPath([String].Concat(baseDir, user, ""))
		If Not fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
			Throw New ArgumentException("The user name does not denote a file in the application folder.", "user")
		End If
		Return fullPath
	End Function
End Module
