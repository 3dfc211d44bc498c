Imports System.Windows.Forms

'Dev Note : all functions in this group relate to manipulating a clipboard content with ease via the use of text strings
Public Module ClipboardHelper
    ''' <summary>
    ''' Any exception from clipboard access, such as the clipboard being busy, gives an empty
    ''' string.
    ''' </summary>
    Public Function GetString() As String
        Try
            Return Clipboard.GetText()
        Catch
            Return ""
        End Try
    End Function

    Public Sub SetString(ByVal str As String)
        Try
            ' Failures are swallowed, so callers cannot tell whether the text was set.
            Clipboard.SetText(str)
        Catch
        End Try
    End Sub

End Module
