' Turns hotkey strings such as "Ctrl+Alt+F5" into Windows global hotkeys and runs a callback when
' one fires. RegisterHotkeys parses each string with GetHotkeyModifiersFromString and
' GetKeyFromString, then the private RegisterHotKey registers it against a stored window handle
' and maps the new id to its handler. The window's message loop must pass messages to
' HandleMessages, which looks up the id and invokes the handler. UnRegisterHotkeys releases every
' mapped id and clears the shared handle and map.
Imports System.Windows.Forms
Imports Utils.WinAPI

Namespace keyboard


Public Module HotkeyProcessor

    ''' <summary>
    ''' Window handle set by RegisterHotkeys and reused for unregistering.
    ''' </summary>
    Private hwnd__ As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Next id to give the OS. It only advances after a successful registration and is not reset by
    ''' UnRegisterHotkeys, so ids keep counting upward.
    ''' </summary>
    Private nHotKeyId As Integer = 1
    ''' <summary>
    ''' Maps each registered hotkey id to its handler. HandleMessages locks it while invoking.
    ''' </summary>
    Private ReadOnly keyMap As Dictionary(Of Integer, HotKeyHandler) = New Dictionary(Of Integer, HotKeyHandler)()

    ''' <summary>
    ''' Matches case-insensitive substrings anywhere in the text, so their order and separators do
    ''' not matter.
    ''' </summary>
    Public Function GetHotkeyModifiersFromString(modifiersString As String) As Keys
        Dim modifiers__ As Keys = Keys.None
        Dim hasCtrl As Boolean
        Dim hasAlt As Boolean
        Dim hasShift As Boolean
        Dim hasWin As Boolean
        If Not String.IsNullOrEmpty(modifiersString) Then
            hasAlt = modifiersString.ToLower().Contains("alt")
            If hasAlt Then
                modifiers__ = modifiers__ Or Keys.Alt
            End If

            hasCtrl = modifiersString.ToLower().Contains("ctrl")
            If hasCtrl Then
                modifiers__ = modifiers__ Or Keys.Control
            End If

            hasShift = modifiersString.ToLower().Contains("shift")
            If hasShift Then
                modifiers__ = modifiers__ Or Keys.Shift
            End If

            hasWin = modifiersString.ToLower().Contains("win")
            If hasWin Then
                ' Adds LWin's key-code bits. RegisterHotKey reads them back from the KeyCode part
                ' to detect Win.
                modifiers__ = modifiers__ Or Keys.LWin
            End If
        End If
        Return modifiers__
    End Function

    ''' <summary>
    ''' Keeps only the text after the last "+". For example, "Ctrl + Alt + F5" becomes "F5" and then
    ''' Keys.F5.
    ''' </summary>
    Public Function GetKeyFromString(hotkey As String) As Keys
        Dim hasModifiers As Boolean
        Dim retKey As Keys = Keys.None
        If Not String.IsNullOrEmpty(hotkey) Then
            ' A "+" at index 0 does not count, so "+" alone is parsed whole.
            hasModifiers = hotkey.LastIndexOf("+"c) > 0
            If hasModifiers Then
                hotkey = hotkey.Remove(0, hotkey.LastIndexOf("+"c) + 1)
                hotkey = hotkey.Trim
            End If
            Try
                ' The parse is case-sensitive. A failed parse leaves Keys.None, which
                ' RegisterHotKey rejects.
                retKey = DirectCast([Enum].Parse(GetType(Keys), hotkey), Keys)
            Catch ex As Exception
            End Try
        End If

        Return retKey
    End Function

    Public Function HandleMessages(ByRef m As Message) As Boolean
        Dim ret_ As Boolean
        Dim find_key As Integer
        Select Case m.Msg
            ' WM_HOTKEY. WParam carries the id that was given at registration.
            Case 786
                SyncLock keyMap
                    find_key = CInt(m.WParam)
                    If keyMap.ContainsKey(find_key) AndAlso keyMap(find_key) IsNot Nothing Then
                        keyMap(find_key).Invoke()
                    End If
                End SyncLock
                ' The message counts as handled even when no handler is mapped for the id.
                ret_ = True
            Case Else
                ret_ = False
        End Select

        Return ret_
    End Function

    ''' <summary>
    ''' Converts Keys modifier flags to RegisterHotKey's MOD_ALT (1), MOD_CONTROL (2), MOD_SHIFT (4)
    ''' and MOD_WIN (8) bits.
    ''' </summary>
    Private Function RegisterHotKey(modifierKeys_ As Keys, keyItself_ As Keys, sync As Object) As Boolean
        Dim fsModifiers_ As UInt32
        Dim registerFailed As Boolean
        Dim hasControl As Boolean
        Dim hasAlt As Boolean
        Dim hasShift As Boolean
        Dim hasWin As Boolean
        Dim nHotKeyId_ As Integer
        If keyItself_ = Keys.None Then
            Return False
        End If
        fsModifiers_ = 0
        ' These masks are Keys.Alt, Keys.Control and Keys.Shift.
        hasAlt = (CInt(modifierKeys_) And &H40000) > 0 ', alt)
        If (hasAlt) Then
            fsModifiers_ = fsModifiers_ Or CType(&H1, UInt32)
        End If
        hasControl = (CInt(modifierKeys_) And &H20000) > 0 ', control)
        If hasControl Then
            fsModifiers_ = fsModifiers_ Or CType(&H2, UInt32)
        End If
        hasShift = (CInt(modifierKeys_) And &H10000) > 0 ', shift)
        If (hasShift) Then
            fsModifiers_ = fsModifiers_ Or CType(&H4, UInt32)
        End If
        hasWin = (modifierKeys_ And Keys.KeyCode) = Keys.LWin OrElse (modifierKeys_ And Keys.KeyCode) = Keys.RWin
        If hasWin Then
            fsModifiers_ = fsModifiers_ Or CType(&H8, UInt32)
        End If

        ' On failure, no id is used up and no map entry is added.
        registerFailed = Not User32.RegisterHotKey(hwnd__, nHotKeyId, CType(fsModifiers_, UInt32), CType(CInt(keyItself_), UInt32))
        If registerFailed Then
            Return False
        End If
        nHotKeyId_ = nHotKeyId
        nHotKeyId = nHotKeyId_ + 1
        keyMap.Add(nHotKeyId_, CType(sync, HotKeyHandler))
        Return True
    End Function

    ''' <summary>
    ''' Returns False if any key fails. Failed strings go into failedKeys after it is cleared. An
    ''' empty list returns True without storing hwnd.
    ''' </summary>
    Public Function RegisterHotkeys(hwnd As IntPtr, hotkeyInfoList As List(Of HotkeyInfo), failedKeys As List(Of String)) As Boolean
        If hotkeyInfoList Is Nothing OrElse hotkeyInfoList.Count = 0 Then
            Return True
        Else
            hwnd__ = hwnd
            If failedKeys IsNot Nothing Then
                failedKeys.Clear()
            End If
            Dim ret As Boolean = True
            For Each keyInfo In hotkeyInfoList
                If String.IsNullOrEmpty(keyInfo.Key) OrElse keyInfo.Key = "" Then
                    Continue For
                End If
                ' An exception skips the key without marking it failed or changing the result.
                Try
                    If RegisterHotKey(GetHotkeyModifiersFromString(keyInfo.Key),
                                    GetKeyFromString(keyInfo.Key), keyInfo.Handler) Then
                        keyInfo.RegisteredOK = True
                    Else
                        ret = False
                        keyInfo.RegisteredOK = False
                        If failedKeys IsNot Nothing Then
                            failedKeys.Add(keyInfo.Key)
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Return ret
        End If

    End Function

    ''' <summary>
    ''' Errors while unregistering are ignored. The map and handle are cleared regardless.
    ''' </summary>
    Public Sub UnRegisterHotkeys()
        Try
            For Each item In keyMap
                User32.UnregisterHotKey(hwnd__, item.Key)
            Next
        Catch ex As Exception
        End Try
        keyMap.Clear()
        hwnd__ = IntPtr.Zero

    End Sub

End Module
End Namespace
