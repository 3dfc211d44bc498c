Option Explicit On
Imports CommonUtility
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Global.NativeInterop
Friend Class NativeMethods
    <StructLayout(LayoutKind.Sequential)>
    Public Structure WindowSearchData
        Public WindowHandle As IntPtr
        Public ProcessId As Integer
        Public FoundHandle As IntPtr
    End Structure

    ''' <summary>
    ''' Calls the delegate once for each top-level window until it returns False; the delegate must
    ''' stay referenced until the call returns.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="EnumWindows")>
    <System.Security.SuppressUnmanagedCodeSecurity()>
    Public Shared Function EnumWindows(ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Boolean
    End Function

    Public Delegate Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lparam As IntPtr) As Boolean

    ''' <summary>
    ''' The ANSI entry point with ExactSpelling marshals both strings as ANSI; a Nothing argument
    ''' matches any class or title.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Ansi, EntryPoint:="FindWindowA", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' A hwndChildAfter of 0 starts the search at the first child of hwndParent.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Ansi, EntryPoint:="FindWindowExA", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function FindWindowEx(ByVal hwndParent As IntPtr, ByVal hwndChildAfter As Integer, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    End Function

    ''' <summary>
    ''' The StringBuilder needs a capacity of at least nMaxCount; the result is the number of
    ''' characters copied, or 0 on failure.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, EntryPoint:="GetClassName", SetLastError:=True)>
    Public Shared Function GetClassName(ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    ''' <summary>
    ''' Each device context from GetDC must be handed back through ReleaseDC with the same window
    ''' handle.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetDC", SetLastError:=True)>
    Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", EntryPoint:="GetDeviceCaps", SetLastError:=True)>
    Public Shared Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Size the buffer from GetWindowTextLength plus one, for the terminating null.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Ansi, EntryPoint:="GetWindowText")>
    Public Shared Function GetWindowText(ByVal hWnd As IntPtr, <[Out]()> ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, EntryPoint:="GetWindowTextLength", SetLastError:=True)>
    Public Shared Function GetWindowTextLength(ByVal hWnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Returns the thread id and writes the owning process id into lpdwProcessId.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowThreadProcessId", SetLastError:=True)>
    Public Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function

    ''' <summary>
    ''' PostMessage queues the message and returns at once, unlike SendMessage, which waits until
    ''' the target window has processed it.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Ansi, EntryPoint:="PostMessageA", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function PostMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseDC")>
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hdc As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, EntryPoint:="SendMessage", SetLastError:=True)>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
    End Function

    ''' <summary>
    ''' This only takes effect for windows created after the call, so it belongs before any UI is
    ''' shown.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SetProcessDPIAware", SetLastError:=True)>
    Public Shared Function SetProcessDPIAware() As Boolean
    End Function

End Class
End Namespace
