' Describes a native window by its handle and icon, and turns the handle into an owner object that
' Windows Forms calls accept. Assigning Handle rebuilds the IWin32WindowWrapper, so Win32Window
' stays Nothing until a handle is set. Rectangle asks user32 for the window's screen bounds on
' every read, and ToString combines handle, bounds, wrapper and icon size into localized lines.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class CommWindowInfo
    <DllImport("user32.dll", SetLastError:=True)> _
    Private Shared Function GetWindowRect(ByVal p0 As IntPtr, ByRef p1 As RECT) As Boolean

    End Function


    Public Property Handle() As IntPtr
        Get
            Return m_Handle
        End Get
        Set(ByVal value As IntPtr)
            m_Handle = value
            ' A new wrapper is built on each assignment so it always carries the current handle;
            ' the constructor writes m_Handle directly and so leaves no wrapper.
            m_windowWrapper = New IWin32WindowWrapper(m_Handle)
        End Set
    End Property
    Dim m_Handle As IntPtr
    Public Property Icon() As Icon
        Get
            Return m_Icon
        End Get
        Set(ByVal value As Icon)
            m_Icon = value
        End Set
    End Property
    Dim m_Icon As Icon
    Public ReadOnly Property Rectangle() As Rectangle
        Get
            Dim rect As New RECT

            GetWindowRect(Handle, rect)

            ' Converts edges to a width and height, e.g. Left 100, Top 50, Right 400, Bottom 250
            ' gives Rectangle(100, 50, 300, 200).
            Return New Rectangle(rect.Left, rect.Top, rect.Right - rect.Left, rect.Bottom - rect.Top)
        End Get
    End Property

    Dim m_windowWrapper As IWin32WindowWrapper
    Public ReadOnly Property Win32Window() As IWin32WindowWrapper
        Get
            Return m_windowWrapper
        End Get
    End Property
    ''' <summary>
    ''' Marshaled by reference to GetWindowRect, so the fields must keep this order.
    ''' </summary>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    Public Sub New()
        Icon = SystemIcons.Application
        m_Handle = System.IntPtr.Zero
        m_windowWrapper = Nothing
    End Sub

    Public Overrides Function ToString() As String
        Dim result As String
        Dim sb As StringBuilder
        Dim rect As Rectangle
        Dim iconSize As Size

        sb = New StringBuilder()
        sb.AppendLine(String.Format(LangRes.LoadString(LangResDef.RES_WIN_HANDLE_INFO_ID), Handle))
        rect = Rectangle
        sb.AppendLine(String.Format(LangRes.LoadString(LangResDef.RES_WIN_BAR_INFO_ID), rect.ToString()))
        sb.AppendLine(String.Format(LangRes.LoadString(LangResDef.RES_WIN_WIN32WINDOW_INFO_ID), Win32Window))

        iconSize = Icon.Size
        sb.AppendLine(String.Format(LangRes.LoadString(LangResDef.RES_WIN_ICON_INFO_ID), iconSize.ToString()))

        result = sb.ToString()
        Return result
    End Function


End Class

''' <summary>
''' Holds a handle fixed at construction and exposes it through IWin32Window.
''' </summary>
Public Class IWin32WindowWrapper
    Implements IWin32Window

    Private m_handle As IntPtr
    Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
        Get
            Return m_handle
        End Get
    End Property
    Public Sub New(ByVal handle As IntPtr)
        m_handle = handle
    End Sub
End Class
