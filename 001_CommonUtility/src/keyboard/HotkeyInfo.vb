' Holds one hotkey's name, key string, display text and handler, plus a flag recording whether it
' has been registered.
Namespace keyboard
Public Class HotkeyInfo
    Public Property Handler As HotKeyHandler
    Public Property Key As String
    Public Property Name As String
    Public Property RegisteredOK As Boolean
    Public Property ShowingText As String
    Sub New(name As String, showingText As String, key As String, handler As HotKeyHandler)
        Me.Handler = handler
        Me.Name = name
        Me.ShowingText = showingText
        Me.Key = key
        ' Every new instance starts unregistered; the constructor never registers the key.
        RegisteredOK = False
    End Sub
End Class
End Namespace
