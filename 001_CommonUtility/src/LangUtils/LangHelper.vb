''' <summary>
''' Text of the interface in the chosen language. A language file (see LangUtils.GetLangFiles)
''' holds &lt;Item Key="..."&gt;text&lt;/Item&gt; entries; a key it lacks gives the caller's default.
''' </summary>
Public Class LangHelper

    Public Delegate Sub LangChangedEventHandler()

    Public Shared Event LanguageChanged As LangChangedEventHandler
    Public Shared Event LangChanged As LangChangedEventHandler

    Private Shared texts As New Dictionary(Of String, String)

    ''' <summary>Two-letter code of the loaded language, e.g. "en", "zh".</summary>
    Public Shared Property lang As String = "en"

    ''' <summary>Loads the language whose LanguageName is languageName (from Languages.LangInfo), else English.</summary>
    Public Shared Sub Load(languageName As String)
        Dim info As LangInfo = Languages.LangInfo.Find(Function(l) l IsNot Nothing AndAlso l.LanguageName = languageName)
        UseLanguage(If(info, Languages.LangInfo.Find(Function(l) l IsNot Nothing AndAlso l.LanguageName = "en")))
    End Sub

    ''' <summary>Switches to the given language and tells every listener.</summary>
    Public Shared Sub ChangedLanguage(info As LangInfo)
        UseLanguage(info)
        RaiseEvent LanguageChanged()
        RaiseEvent LangChanged()
    End Sub

    Private Shared Sub UseLanguage(info As LangInfo)
        If info Is Nothing OrElse info.LangDocument Is Nothing Then Return
        Dim table As New Dictionary(Of String, String)
        For Each item As XmlElement In info.LangDocument.DocumentElement.SelectNodes("Item")
            table(item.GetAttribute("Key")) = item.InnerText
        Next
        texts = table
        lang = info.LanguageName.Substring(0, Math.Min(2, info.LanguageName.Length)).ToLower()
    End Sub

    Public Shared Function GetLang(key As String, defaultText As String) As String
        Dim text As String = Nothing
        If key IsNot Nothing AndAlso texts.TryGetValue(key, text) Then Return text
        Return defaultText
    End Function

    ''' <summary>Stand-in for the hidden-string table: returns the number it got, as text.</summary>
    Public Shared Function GetTextFromKey(id As Integer) As String
        Return id.ToString()
    End Function
End Class
