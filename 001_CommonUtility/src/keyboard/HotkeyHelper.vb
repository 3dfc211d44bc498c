' Registers system-wide hotkeys for one window by turning text such as "Ctrl+Alt+F5" into a key
' code and modifier flags, then keeping each handler under the id given to RegisterHotKey. The
' owning window must pass its messages to HandleMessages, which runs the stored handler for a
' WM_HOTKEY (0x312) message by the id in wParam. All state is shared at module level: the window
' handle, the next id, the handler map and the list of failed key strings. RegisterHotkeys must
' run before hotkeys fire, and UnRegisterHotkeys releases them and clears the map and handle but
' leaves the id counter where it is.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports log4net
Imports Utils.WinAPI

Namespace keyboard

Public Module HotkeyHelper
    Private LOG As ILog = LogManager.GetLogger(GetType(HotkeyHelper))

    Private hHotKeyWnd As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Ids start at 1 and only grow, advancing just after a successful registration.
    ''' </summary>
    Private iHotKeyID As Integer = 1
    Private failedKeyNames As New List(Of String)
    Private hotkeyHandlers As New Dictionary(Of Integer, HotKeyHandler)

    Private ReadOnly Property HasFailedKeyNames As Boolean
        Get
            Return failedKeyNames.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Each failed key becomes prefix + name + separator, so a non-empty result ends with the
    ''' separator; it is empty when nothing failed in the last RegisterHotkeys call.
    ''' </summary>
    Public Function GetFailedKeyNames() As String
        Dim failedKeyNamesResult As String = ""
        Dim count As Integer = 0
        Do While count < failedKeyNames.Count
            failedKeyNamesResult += My.Resources.FailedKeyPrefix
            failedKeyNamesResult += failedKeyNames(count)
            failedKeyNamesResult += My.Resources.FailedKeySeparator
            count += 1
        Loop

        Return failedKeyNamesResult
    End Function

    Public Function GetHotkeyFromString(hotkey As String) As Keys
        Dim retVal = Keys.None
        Dim isNotEmpty = Not String.IsNullOrEmpty(hotkey)
        If isNotEmpty Then
            ' Only a "+" after position 0 counts, and everything up to the last one is dropped:
            ' "Ctrl + Alt + F5" leaves " F5", trimmed to "F5".
            Dim hasModifiers = hotkey.LastIndexOf("+"c) > 0
            If hasModifiers Then
                hotkey = hotkey.Remove(0, hotkey.LastIndexOf("+"c) + 1).Trim()
            End If

            Try
                ' Any parse failure is logged and yields Keys.None, which MakeRegisterHotkeyCall
                ' rejects without calling Windows.
                retVal = DirectCast([Enum].Parse(GetType(Keys), hotkey), Keys)
            Catch ex As Exception
                LOG.ErrorFormat(My.Resources.FailedStr7, hotkey, ex.Message)
            End Try
        End If

        Return retVal
    End Function

    Public Function GetHotkeyModifiersFromString(modifiersString As String) As Keys
        Dim retVal As Keys = Keys.None
        Dim isNotEmpty = Not String.IsNullOrEmpty(modifiersString)
        If isNotEmpty Then
            ' Each check is a substring test on the lowered text, so it also looks at the key
            ' part; Win is stored as the LWin key code, not as a modifier flag.
            Dim hasAltString = modifiersString.ToLower().Contains(My.Resources.AltKey)
            If hasAltString Then
                retVal = retVal Or Keys.Alt
            End If

            Dim hasCtrlString = modifiersString.ToLower().Contains(My.Resources.CtrlKey)
            If hasCtrlString Then
                retVal = retVal Or Keys.Control
            End If

            Dim hasShiftString = modifiersString.ToLower().Contains(My.Resources.ShiftKey)
            If hasShiftString Then
                retVal = retVal Or Keys.Shift
            End If

            Dim hasWinString = modifiersString.ToLower().Contains(My.Resources.WinKey)
            If hasWinString Then
                retVal = retVal Or Keys.LWin
            End If
        End If

        Return retVal
    End Function

    Public Function HandleMessages(ByRef m As Message) As Boolean
        Dim retval As Boolean = False

        If m.Msg <> &H312 Then
            retval = False
        Else
            ' Any WM_HOTKEY returns True even if no handler matches, so the caller treats it as
            ' handled.
            SyncLock hotkeyHandlers
                Dim id = CInt(m.WParam)
                If hotkeyHandlers.ContainsKey(id) AndAlso hotkeyHandlers(id) IsNot Nothing Then
                    hotkeyHandlers(id).Invoke()
                End If
            End SyncLock
            retval = True
        End If

        Return retval
    End Function

    Private Function MakeRegisterHotkeyCall(modifiers As Keys, key As Keys, handler As Object) As Boolean
        Dim process As Boolean

        If key = Keys.None Then
            process = False
        Else
            Dim uMod As UInteger = 0

            ' The flags map to RegisterHotKey's modifier values Alt=1, Control=2, Shift=4, Win=8;
            ' for example Ctrl+Shift gives 6.
            If ((modifiers And Keys.Alt) > 0) Then
                uMod = CUInt(uMod Or 1UL)
            End If

            If ((modifiers And Keys.Control) > 0) Then
                uMod = CUInt(uMod Or 2UL)
            End If

            If ((modifiers And Keys.Shift) > 0) Then
                uMod = CUInt(uMod Or 4UL)
            End If

            ' Win sits in the key-code bits, so it is compared after masking rather than
            ' bit-tested: Alt with LWin gives 1 or 8, which is 9.
            If ((modifiers And Keys.KeyCode) = Keys.LWin OrElse (modifiers And Keys.KeyCode) = Keys.RWin) Then
                uMod = CUInt(uMod Or 8UL)
            End If

            If Not User32.RegisterHotKey(hHotKeyWnd, iHotKeyID, uMod, CUInt(CInt(key))) Then
                LOG.WarnFormat(My.Resources.RegisterHotkeyFailedStr, modifiers, key)
                process = False
            Else
                LOG.DebugFormat(My.Resources.RegisteringHotkeyStr, hHotKeyWnd.ToString(), uMod.ToString(), key.ToString())
                ' The id is used up only on success, so a failed attempt leaves it free for the
                ' next key.
                Dim iNewId = iHotKeyID
                iHotKeyID = iNewId + 1
                hotkeyHandlers.Add(iNewId, DirectCast(handler, HotKeyHandler))
                process = True
            End If
        End If

        Return process
    End Function

    Public Function RegisterHotkeys(hwnd As IntPtr, hotkeyInfoList As List(Of HotkeyInfo)) As Boolean
        hHotKeyWnd = hwnd
        ' The failure list is rebuilt on every call; blank or NONE entries are skipped and neither
        ' flagged nor recorded.
        failedKeyNames.Clear()
        Dim retval = True

        For Each hotkeyInfo As HotkeyInfo In hotkeyInfoList
            If (String.IsNullOrEmpty(hotkeyInfo.Key) OrElse hotkeyInfo.Key = My.Resources.NONE) Then
                Continue For
            End If

            Try
                ' The same string feeds both parsers: modifiers are searched across the whole
                ' text, and the key is taken from after the last "+".
                If (MakeRegisterHotkeyCall(GetHotkeyModifiersFromString(hotkeyInfo.Key), GetHotkeyFromString(hotkeyInfo.Key), hotkeyInfo.Handler)) Then
                    hotkeyInfo.RegisteredOK = True
                Else
                    failedKeyNames.Add(hotkeyInfo.Key)
                    retval = False
                    hotkeyInfo.RegisteredOK = False
                End If
            Catch ex As Exception
                ' After an exception the key is only logged; it is not added to the failures,
                ' RegisteredOK is left unchanged and the result stays True.
                LOG.ErrorFormat(My.Resources.FailedStr8, hotkeyInfo.Key, ex.Message)
            End Try
        Next

        Return retval
    End Function

    Public Sub UnRegisterHotkeys()
        Try
            ' If one unregister throws, the loop stops, but the map and handle below are still
            ' cleared.
            For Each el As KeyValuePair(Of Integer, HotKeyHandler) In hotkeyHandlers
                User32.UnregisterHotKey(hHotKeyWnd, el.Key)
            Next
        Catch ex As Exception
            LOG.ErrorFormat(My.Resources.Error & ex.Message)
        End Try

        hotkeyHandlers.Clear()
        hHotKeyWnd = IntPtr.Zero
    End Sub

End Module

End Namespace
