Namespace LangUtils
''' <summary>
''' Finds the language files the program ships: Lang\*.xml beside the program, each
''' &lt;Language Name="en" DisplayName="English"&gt; with &lt;Item Key=".."&gt; entries.
''' </summary>
Public Class LangUtils

    ''' <summary>Adds every readable file of folder (default: Lang beside the program) to Languages.LangInfo.</summary>
    Public Sub GetLangFiles(folder As String, clear As Boolean)
        If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Application.StartupPath, "Lang")
        If clear Then Languages.LangInfo.Clear()
        If Not Directory.Exists(folder) Then Return
        For Each file As String In Directory.GetFiles(folder, "*.xml")
            Try
                Dim doc As New XmlDocument With {.XmlResolver = Nothing}
                doc.Load(file)
                Dim info As New LangInfo With {.ID = Languages.LangInfo.Count, .FilePath = file, .LangDocument = doc}
                info.LanguageName = doc.DocumentElement.GetAttribute("Name")
                If info.LanguageName = "" Then info.LanguageName = Path.GetFileNameWithoutExtension(file)
                info.DisplayName = doc.DocumentElement.GetAttribute("DisplayName")
                If info.DisplayName = "" Then info.DisplayName = info.LanguageName
                Languages.LangInfo.Add(info)
            Catch ex As XmlException
            End Try
        Next
    End Sub
End Class
End Namespace
