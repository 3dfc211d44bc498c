' Enums and small types that the library's own files use and no file of the first commit defines.
' Members are the ones the callers name.

''' <summary>Windows family reported by SoftwareEnv.GetSystemVersion and SystemUtil.GetWinVersion.</summary>
Public Enum SystemVersion
    UnKnown
    Win32S
    Win95
    Win98
    WinMe
    NT351
    NT40
    Win2000
    XP
    Vista
    Win7
    Win8
    WinCE
    Unix
End Enum

''' <summary>How FileNameHelper.GenerateFileName builds a name.</summary>
Public Enum FileNameRule
    Datetime
    Number
    Pattern
End Enum

Namespace MessagePro
    ''' <summary>Entry kind written by Log.log; the name is the line's prefix.</summary>
    Public Enum enumLogType
        INFO
        WARN
        ERRO
    End Enum

    ''' <summary>Level of a LogManager.WriteLine line.</summary>
    Public Enum InfoType
        DEBUG
        INFO
        WARNING
        [ERROR]
    End Enum
End Namespace

Namespace keyboard
    ''' <summary>Called when a registered hot key is pressed.</summary>
    Public Delegate Sub HotKeyHandler()
End Namespace

Namespace LicenseMgr.ActivateKeys
    Public Enum enumLicenseState
        stateUnRegistered
        stateRegistered
    End Enum

    ''' <summary>Fields a serial number decodes to (ActivateKey.VerifyKey); Valid stays False for a refused key.</summary>
    Public Class KeyState
        Public Valid As Boolean
        Public Activiate As Integer
        Public License As Integer
        Public Quota As Integer
        Public Duration As Integer
        Public Timelimitation As Integer
        Public Versiolimitation As Integer
        Public Version1 As Integer
        Public Version2 As Integer
        Public Version3 As Integer
        Public Year As Integer
        Public Month As Integer
        Public Day As Integer
    End Class

    ''' <summary>The activation item ActivateKey may be built with; it only stores it.</summary>
    Public Class ActivateModel
    End Class
End Namespace
