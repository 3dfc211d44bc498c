' Converts between display language names and short culture-style codes, and picks a language from
' the current thread's culture. GetAutoLanguage cuts the culture name to its first two letters and
' hands them to LangCodeToName. GetLanguageCode maps a name back to a code. GetCorrectLangName
' checks a name against a fixed list. Several of these fall back to a Traditional Chinese name or
' code when nothing matches. Initilize loads language files through LangUtils.
Imports System.Threading

Namespace LangUtils
Public Module Languages
    ''' <summary>
    ''' Default language name
    ''' </summary>
    Public Const DefaultLanguageName As String = "English"
    ''' <summary>
    ''' Public list shared by every caller of the module; the code shown here neither reads nor
    ''' writes it.
    ''' </summary>
    Public LangInfo As New List(Of LangInfo)
    ''' <summary>
    ''' Initilize languages
    ''' </summary>
    Public Sub Initilize()
        ' Any exception from loading is caught and discarded, so a failed load leaves callers
        ' running with no error raised.
        Try
            Dim langUtility As New LangUtils
            langUtility.GetLangFiles("", True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Get correct language name
    ''' </summary>
    ''' <param name="langName">Language</param>
    Public Function GetCorrectLangName(ByVal langName As String) As String
        ' This alias is rewritten first so that it matches the "Chinese (Taiwan)" entry in the
        ' list below.
        If langName = "Traditional Chinese" Then
            langName = "Chinese (Taiwan)"
        End If

        Dim LanguageArray() As String = {"English", "French", "Arabic", "German", "Italian", "Chinese Traditional", "Chinese Simplified", "Chinese", "Dutch", "Russian", "Spanish", "Turkish", "Portuguese", "Urdu", "Vietnamese", "Chinese (Taiwan)", "Hindi", "Swedish", "Ukrainian", "Czech", "Indonesian"}
        Dim LangResult As String
        ' The loop runs one step past the last index on purpose: i reaches Length only when no
        ' entry matched, and that pass picks the fallback "Chinese Traditional". Matching ignores
        ' case but returns the caller's spelling, so "english" gives "english", while "Klingon"
        ' gives "Chinese Traditional".
        For i As Integer = 0 To LanguageArray.Length
            If i >= LanguageArray.Length Then
                LangResult = "Chinese Traditional"
                Exit For
            End If
            If LanguageArray(i).ToLower = langName.ToLower Then
                LangResult = langName
                Exit For
            End If
        Next i
        Return LangResult
    End Function
    ''' <summary>
    ''' Get language from language code
    ''' </summary>
    ''' <param name="code">Code</param>
    ''' <remarks>http://www.codeproject.com/Articles/1621/Locale-Codes</remarks>
    Public Function LangCodeToName(ByVal code As String) As String
        Dim lResult As String

        If String.IsNullOrEmpty(code) Then
            lResult = ""
        Else
            ' Codes are matched as whole strings with no trimming. "zh-tw" and "zh-TW" are
            ' separate cases that give different names. An unlisted code such as "ja" returns an
            ' empty string, just as null or empty input does.
            Select Case code
                Case "zh"
                    lResult = "Chinese"
                Case "nl"
                    lResult = "Dutch"
                Case "tr"
                    lResult = "Turkish"
                Case "hi"
                    lResult = "Hindi"
                Case "zh-tw"
                    lResult = "Traditional Chinese"
                Case "zh-Hant"
                    lResult = "Chinese (Taiwan)"
                Case "it"
                    lResult = "Italian"
                Case "pt", "pt-br"
                    lResult = "Portuguese"
                Case "en", "en-au", "en-ca"
                    lResult = "English"
                Case "fr"
                    lResult = "French"
                Case "zh-CN"
                    lResult = "Chinese Simplified"
                Case "ur"
                    lResult = "Urdu"
                Case "sv", "sv-fi"
                    lResult = "Swedish"
                Case "uk"
                    lResult = "Ukrainian"
                Case "vi"
                    lResult = "Vietnamese"
                Case "de", "de-at"
                    lResult = "German"
                Case "es"
                    lResult = "Spanish"
                Case "ar", "ar-sa"
                    lResult = "Arabic"
                Case "ru", "ru-mo"
                    lResult = "Russian"
                Case "zh-TW"
                    lResult = "Chinese Traditional"
                Case "cs"
                    lResult = "Czech"
                Case Else
                    lResult = ""
            End Select
        End If
        Return lResult


    End Function

    ''' <summary>
    ''' Get language code
    ''' </summary>
    ''' <param name="langName">Language name</param>
    Public Function GetLanguageCode(ByVal langName As String) As String
        ' Names are compared exactly. Anything unmatched, including "Chinese Traditional" and
        ' "Indonesian", falls through to "zh-TW", which LangCodeToName maps back to "Chinese
        ' Traditional".
        If langName = "English" Then
            Return "en"

        ElseIf langName = "French" Then
            Return "fr"
        ElseIf langName = "Arabic" Then
            Return "ar"
        ElseIf langName = "German" Then
            Return "de"
        ElseIf langName = "Italian" Then
            Return "it"
        ElseIf langName = "Chinese Simplified" Then
            Return "zh-CN"
        ElseIf langName = "Chinese" Then
            Return "zh"
        ElseIf langName = "Dutch" Then
            Return "nl"
        ElseIf langName = "Russian" Then
            Return "ru"
        ElseIf langName = "Spanish" Then
            Return "es"
        ElseIf langName = "Turkish" Then
            Return "tr"
        ElseIf langName = "Portuguese" Then
            Return "pt"
        ElseIf langName = "Urdu" Then
            Return "ur"
        ElseIf langName = "Vietnamese" Then
            Return "vi"
        ElseIf langName = "Traditional Chinese" OrElse langName = "Chinese (Taiwan)" Then
            Return "zh-tw"
        ElseIf langName = "Hindi" Then
            Return "hi"
        ElseIf langName = "Swedish" Then
            Return "sv"
        ElseIf langName = "Ukrainian" Then
            Return "uk"
        ElseIf langName = "Czech" Then
            Return "cs"
        End If

        Return "zh-TW"
    End Function

    ''' <summary>
    ''' Gets auto language
    ''' </summary>
    Public Function GetAutoLanguage() As String
        ' An empty culture name, as with the invariant culture, selects "Chinese Traditional".
        Dim lAutoLang = System.Threading.Thread.CurrentThread.CurrentCulture.Name
        Dim lLang As String
        If String.IsNullOrEmpty(lAutoLang) Then
            lLang = "Chinese Traditional"
        Else
            ' Only the first two letters reach LangCodeToName, so "fr-FR" gives "French" and
            ' "zh-TW" gives "Chinese". The region-specific cases there are never reached from this
            ' path.
            lLang = Languages.LangCodeToName(lAutoLang.Substring(0, 2))
        End If
        Return lLang
    End Function
End Module
End Namespace
