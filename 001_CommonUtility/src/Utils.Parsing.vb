' Shared helpers that turn text into structured values and back: JSON strings, dictionaries,
' name-value collections, query strings, URIs, HTTP header sets, "WxH" sizes and regex matches.
' Many of them catch exceptions and return Nothing, an empty string, an empty dictionary or
' Size.Empty instead, so callers must check the result. The methods share no state and can be
' called in any order.
Imports System.Collections.Specialized
Imports System.Drawing
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class Utils
    Public Shared Sub OpenFile(ByVal file As String)
        If Not String.IsNullOrEmpty(file) Then
            Try
                ' Any failure to start the process is swallowed, so the caller gets no signal that
                ' nothing opened.
                Process.Start(file)
            Catch ee As Exception
            End Try
        End If
    End Sub

    Public Shared Function ParaseDictionaryFromJson(json As String) As Dictionary(Of Object, Object)
        Try
            ' The conversion to Dictionary(Of Object, Object) also happens inside the Try, so a
            ' result of another type yields Nothing rather than an exception.
            Return JsonConvert.DeserializeObject(json, GetType(IDictionary))
        Catch
            Return Nothing
        End Try
    End Function

    Public Shared Function ParaseJsonFromDictionary(dict As Dictionary(Of Object, Object)) As String
        Return SerializeDictionaryToJsonString(dict)
    End Function

    Public Shared Function ParaseJsonFromNameValueCollection(nvc As NameValueCollection) As String
        Return JsonConvert.SerializeObject(nvc)
    End Function

    Public Shared Function ParseHttpRequestHeaders(request As WebRequest) As Dictionary(Of String, Object)
        Dim headers = New Dictionary(Of String, Object)()
        If request IsNot Nothing AndAlso request.Headers IsNot Nothing Then
            ' The enumerator only drives the loop count; the Int16 index i fetches each key
            ' through GetKey.
            Dim items As IEnumerator = request.Headers.GetEnumerator()
            Dim i As Int16 = 0
            While items.MoveNext()
                Dim headerName = request.Headers.GetKey(i)
                Dim headerValue = request.Headers.GetValues(headerName)
                If headerValue IsNot Nothing AndAlso headerValue.Length > 0 Then
                    ' Only the first value of a multi-valued header is kept.
                    headers.Add(headerName, headerValue(0))
                End If
                i += 1
            End While
            ' These two entries are appended after the real headers, so the dictionary mixes
            ' header names with request properties.
            headers.Add("RequestUri", request.RequestUri)
            headers.Add("Timeout", request.Timeout)
        End If
        Return headers
    End Function

    Public Shared Function ParseHttpResponseHeaders(response As WebResponse) As Dictionary(Of String, Object)
        Dim headers = New Dictionary(Of String, Object)()
        If response IsNot Nothing AndAlso response.Headers IsNot Nothing Then
            Dim items As IEnumerator = response.Headers.GetEnumerator()
            Dim i As Int16 = 0
            While items.MoveNext()
                Dim headerName = response.Headers.GetKey(i)
                Dim headerValue = response.Headers.GetValues(headerName)
                If headerValue IsNot Nothing AndAlso headerValue.Length > 0 Then
                    headers.Add(headerName, headerValue(0))
                End If
                i += 1
            End While
            ' ResponseUri is added only when present, while IsFromCache is always added.
            If response.ResponseUri IsNot Nothing Then
                headers.Add("ResponseUri", response.ResponseUri)
            End If
            headers.Add("IsFromCache", response.IsFromCache)
        End If
        Return headers
    End Function

    Public Shared Function ParseJson(ByVal str As String) As JObject
        If Not String.IsNullOrEmpty(str) Then
            Try
                ' JObject.Parse throws for a JSON array or scalar, so those inputs also return
                ' Nothing.
                Dim j As JObject = JObject.Parse(str)
                Return j
            Catch ex As Exception
            End Try
        End If
        Return Nothing
    End Function

    Public Shared Function ParseQueryStringFromDictionary(Params As Dictionary(Of Object, Object)) As String
        Try
            Dim pas = New List(Of String)()
            ' Keys are cast to String and are not encoded; only values are. A non-string key or a
            ' Nothing Params is caught and gives an empty string. For example, {"q": "a b"} gives
            ' "q=a+b".
            For Each k As String In Params.Keys
                pas.Add(k + "=" + HttpUtility.UrlEncode(Params(k)))
            Next
            Return String.Join("&", pas.ToArray)
        Catch
            Return String.Empty
        End Try
    End Function

    Public Shared Function ParseQueryStringFromNameValueCollection(Params As NameValueCollection) As String
        Try
            Dim pas As List(Of String) = New List(Of String)()
            ' Iterating a NameValueCollection yields its keys, and Params(k) joins multiple values
            ' with commas, which UrlEncode then escapes.
            For Each k As String In Params
                pas.Add((k + ("=" + HttpUtility.UrlEncode(Params(k)))))
            Next
            Dim parames As String = String.Join("&", pas.ToArray)
            Return parames
        Catch
            Return String.Empty
        End Try
    End Function

    Public Shared Function ParseQueryStringToDictionary(ByVal str As String) As Dictionary(Of Object, Object)
        Try
            ' A Nothing str makes ParseQueryString throw, which returns an empty dictionary.
            Return NameValueCollectionToDictionary(HttpUtility.ParseQueryString(str), True)
        Catch
            Return New Dictionary(Of Object, Object)()
        End Try
    End Function

    Public Shared Function ParseUrl(ByVal url As String) As Uri
        If Not String.IsNullOrEmpty(url) Then
            Try
                Return New Uri(url)
            Catch ex As Exception
            End Try
        End If
        Return Nothing
    End Function

    Public Shared Function ParseWindowSize(ByVal m_size As String, Optional ByVal min_size As Size = Nothing) As Size
        ' The check is case-sensitive, so "800X600" is rejected while "800x600" gives 800 by 600.
        If String.IsNullOrEmpty(m_size) OrElse Not m_size.Contains("x") Then
            Return Size.Empty
        End If

        Dim width As Integer = 0
        Dim height As Integer = 0
        If Not Integer.TryParse(m_size.Split("x"c)(0).Trim(), width) OrElse width <= 0 Then
            Return Size.Empty
        End If
        ' Only the first two parts are read, so "800x600x10" still gives 800 by 600.
        If Not Integer.TryParse(m_size.Split("x"c)(1).Trim(), height) OrElse height <= 0 Then
            Return Size.Empty
        End If

        ' An omitted min_size equals Size.Empty (0,0), so the minimum check is skipped. With
        ' min_size 640x480, the input "600x600" returns Size.Empty.
        If min_size <> Nothing Then
            If width < min_size.Width OrElse height < min_size.Height Then
                Return Size.Empty
            End If
        End If

        Return New Size(width, height)
    End Function

    Public Shared Function RegexGet(ByVal content As String, ByVal regexp As String, Optional ByVal IgnoreCase As Boolean = True) As String
        Try
            Dim ss = Regex.Matches(content, regexp, IIf(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None))
            For Each s As Match In ss
                ' Returns on the first match, so later matches are ignored. No match or an invalid
                ' pattern gives an empty string.
                Return s.Value.Trim()
            Next
        Catch
        End Try
        Return String.Empty
    End Function

    Public Shared Function RegexGet(ByVal content As String, ByVal regexps As String(), Optional ByVal IgnoreCase As Boolean = True) As String
        Try
            For Each u In regexps
                ' Each pattern runs on the previous pattern's result, and content keeps that
                ' pattern's last match. A pattern with no match leaves content unchanged. For
                ' example, "id=42;" with {"id=\d+", "\d+"} gives "id=42" and then "42".
                For Each s As Match In Regex.Matches(content, u, IIf(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None))
                    content = s.Value.Trim()
                Next
            Next
            Return content
        Catch
        End Try
        Return ""
    End Function

    Public Shared Function RegexGetAll(ByVal content As String, ByVal regexp As String, Optional ByVal IgnoreCase As Boolean = True) As String()
        Dim list = New List(Of String)()
        ' Unlike RegexGet, this has no Try, so an invalid pattern or Nothing content throws to the
        ' caller.
        For Each s As Match In Regex.Matches(content, regexp, IIf(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None))
            list.Add(s.Value.Trim())
        Next
        Return list.ToArray()
    End Function
End Class
