Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Management
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports log4net

Partial Public Class Utils

	''' <summary>
	''' Get the modify datetime of current file
	''' </summary>
	''' <param name="Filename">full file path</param>
	''' <returns>format is string of yyyy/MM/dd</returns>
	Public Shared Function GetFileModifyDate(ByVal Filename As String) As String

		Dim sResult As String
		Try
			If String.IsNullOrEmpty(Filename) = False AndAlso File.Exists(Filename) = True Then
				Dim dLastWriteTime As Date = File.GetLastWriteTime(Filename)
				' Month and day are not zero-padded, so the third day of March comes out as
				' "year/3/3", not "year/03/03".
				sResult = String.Format("{0}/{1}/{2}", dLastWriteTime.Year, dLastWriteTime.Month, dLastWriteTime.Day)
				Return sResult
			End If

		Catch ex As Exception

		End Try

		' Reached when the name is empty, the file is missing, or reading the time throws.
		sResult = String.Empty
		Return sResult

	End Function

	''' <summary>
	''' Generate file-name by time
	''' </summary>
	''' <param name="IncludeMilliseconds">if the file-name include milliseconds or not</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetFilenameFromTime(ByVal IncludeMilliseconds As Boolean, Optional ByVal Separator As String = "-") As String
		Dim sResult As String = String.Empty

		Dim oParamList() As Object = {Separator, Date.Now.Year, Date.Now.Month, Date.Now.Day, Date.Now.Hour, Date.Now.Minute, Date.Now.Second}

		sResult = String.Format("{1:0000}{0}{2:00}{0}{3:00}{0}{4:00}{0}{5:00}{0}{6:00}", oParamList)

		If IncludeMilliseconds = True Then
			' Milliseconds are not padded, so 7 ms is appended as "7", not "007".
			sResult = sResult & Separator & Date.Now.Millisecond.ToString()
		End If

		Return sResult

	End Function

	Public Shared Function GetFileVersion(ByVal Filename As String) As String

		' This default is returned when the file is missing, has no version, or reading it throws.
		Dim sResult As String = "0.0.0.0"
		Try
			If String.IsNullOrEmpty(Filename) = False AndAlso File.Exists(Filename) = True Then
				Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Filename)

				If fvi IsNot Nothing Then
					sResult = String.Format("{0}.{1}.{2}", fvi.FileMajorPart, fvi.FileMinorPart, fvi.FileBuildPart)

					If fvi.FilePrivatePart > 0 Then
						sResult = String.Format("{0}.{1}.{2}.{3}", fvi.FileMajorPart, fvi.FileMinorPart, fvi.FileBuildPart, fvi.FilePrivatePart)
					End If
				End If
			End If

		Catch ex As Exception

		End Try

		Return sResult

	End Function

	''' <summary>
	''' Get the value of a meta tag from html source.
	''' </summary>
	''' <param name="name">name of the meta tag</param>
	''' <param name="html">html source</param>
	''' <returns></returns>
	Public Shared Function GetHtmlMetaValue(ByVal name As String, ByVal html As String) As String
		Dim sValue As String

		sValue = RegexGet(html, String.Format("", name), True)

		If sValue <> "" Then
			sValue = RegexGet(sValue, "", True)
			sValue = Trim(RegexGet(sValue, "", True).Replace("", ""))
		End If

		Return sValue

	End Function

	''' <summary>
	''' Get the title from html source, at most 200 characters.
	''' </summary>
	''' <param name="HtmlSource">html source</param>
	''' <returns></returns>
	Public Shared Function GetHtmlTitle(ByVal HtmlSource As String) As String
		Dim sResult As String

		Try
			Dim sTitle As String = RegexGet(HtmlSource, "", True).Trim()
			' Entities are decoded before the length cut, so the 200 limit counts decoded
			' characters.
			sTitle = HttpUtility.HtmlDecode(sTitle)
			sTitle = Regex.Match(sTitle, "").Value

			' A 250-character title keeps its first 200 characters.
			If Len(sTitle) > 200 Then
				sTitle = sTitle.Substring(0, 200)
			End If

			sResult = sTitle
		Catch ex As Exception
			sResult = ""

		End Try

		Return sResult

	End Function

	Public Shared Function GetHttpAcceptLanguage(Optional ByVal withKey As Boolean = True) As String
		Dim Result As String = String.Empty
		Dim CultureName As String = String.Empty, UICultureName As String = String.Empty

		' If reading a culture fails, its name stays empty and the markup is still built.
		Try
			' Get the cultures of the current thread.
			CultureName = Thread.CurrentThread.CurrentCulture.ToString()
			UICultureName = CultureInfo.CurrentUICulture.ToString()
		Catch ex As Exception
			' Nothing to do.
		End Try

		If withKey = True Then
			Result = String.Format("<br /><div style='float:right; {0}'>{1}</div>", CultureName, UICultureName)
		Else
			' Only {0} appears in this format, so only the culture name is written.
			Result = String.Format("<br /><div style='float:right;'>{0}</div>", CultureName, UICultureName)
		End If

		Return Result
	End Function

	''' <summary>
	''' Load an image from file
	''' </summary>
	''' <param name="path"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetImageFromFile(ByVal path As String) As System.Drawing.Image
		Dim imageToReturn As Image

		Try
			' The image is decoded from memory, so Image does not keep the file locked.
			Dim bytes As Byte() = System.IO.File.ReadAllBytes(path)

			' The stream is not disposed because GDI+ needs it for as long as the image is used.
			imageToReturn = Image.FromStream(New MemoryStream(bytes))
			Return imageToReturn
		Catch ex As Exception
			' Callers must expect Nothing on any read or decode failure.
			imageToReturn = Nothing

		End Try

		Return imageToReturn

	End Function

	''' <summary>
	''' Get value from input JObject with default value.
	''' </summary>
	''' <param name="json"></param>
	''' <param name="key"></param>
	''' <param name="default_value"></param>
	''' <returns></returns>
	Public Shared Function GetJsonValueFromKey(ByVal json As Newtonsoft.Json.Linq.JObject, ByVal key As String, Optional ByVal default_value As Object = "") As Object
		Dim Result As Object

		Try
			If json IsNot Nothing AndAlso json(key) IsNot Nothing Then
				' The result is always a String here. A token that cannot convert throws and falls
				' to the default.
				Result = CStr(json(key))
				Return Result
			End If
		Catch ex As Exception

		End Try

		Result = default_value
		Return Result

	End Function

	''' <summary>
	''' Loop to get value from input json with given keys. Default value will be returned if it cannot be found.
	''' </summary>
	''' <param name="json">JObject or string.</param>
	''' <param name="keys">Array of keys.</param>
	''' <param name="default_value"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetJsonValueFromKey(ByVal json As Object, ByVal keys() As String, Optional ByVal default_value As Object = Nothing) As String
		Dim Result As String

		Try
			If keys IsNot Nothing Then
				' An empty keys array skips the loop and returns the input's own ToString().
				For Each current_key As String In keys
					' Stop when the current value is not of the expected type.
					If json.GetType().Name <> "JObject" Then
						Result = CType(default_value, String)
						Return Result
					End If

					' Get the value of the key, then go on with the next key.
					json = json.GetValue(current_key)

					If json Is Nothing Then
						Result = CType(default_value, String)
						Return Result
					End If
				Next

				Result = json.ToString()
				Return Result
			End If
		Catch ex As Exception

		End Try

		Result = CType(default_value, String)
		Return Result
	End Function

End Class
