' Stand-in for the hidden-string tables of CommonUtility (TryGet, Lang.MSGnnnnn, LangRes.LoadString).
' The texts stay hidden: every lookup answers with the number it was given, never real text.

Friend Module HiddenStrings
    Friend Function TryGet(id As Integer) As String
        Return id.ToString()
    End Function
End Module

Friend Class Lang
    Friend Const MSG16970 As String = "16970"
    Friend Const MSG17084 As String = "17084"
End Class

Friend Class LangRes
    Friend Shared Function LoadString(id As Integer) As String
        Return id.ToString()
    End Function
End Class

''' <summary>Ids of the window-information texts of CommWindowInfo.ToString.</summary>
Friend Class LangResDef
    Friend Const RES_WIN_HANDLE_INFO_ID As Integer = 1
    Friend Const RES_WIN_BAR_INFO_ID As Integer = 2
    Friend Const RES_WIN_WIN32WINDOW_INFO_ID As Integer = 3
    Friend Const RES_WIN_ICON_INFO_ID As Integer = 4
End Class
