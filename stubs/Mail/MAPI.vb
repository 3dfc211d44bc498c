' Stand-in for the Simple MAPI mail client (mapi32 MAPISendMail) that ShareTo hands a message to.
' It opens the user's mail program through a mailto: address instead; 0 means success, as in MAPI.

Public Class MAPI
    Public Function SendMailPopup(strSubject As String, strBody As String) As Integer
        Try
            ' Handed to the desktop's opener (xdg-open) by name: Mono's shell start of an address finds no handler.
            Process.Start("xdg-open", "mailto:?subject=" & Uri.EscapeDataString(strSubject) & "&body=" & Uri.EscapeDataString(strBody))
            Return 0
        Catch ex As Exception
            Return 2
        End Try
    End Function
End Class
