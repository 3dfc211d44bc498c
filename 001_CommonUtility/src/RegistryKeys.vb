' Wraps read, write, create and delete operations on one registry hive that is chosen by name. The
' constructor stores the hive in a Shared field, so every instance works on the hive set by the
' most recently constructed instance. Each method then opens subkeys relative to that hive.
' Failures are turned into Nothing, False or the caller's default instead of being raised as
' exceptions.
Imports System.Security.Principal
Imports Microsoft.Win32

''' <summary>
''' 用于操作注册表的公用类。
''' <param name="RootKey">作为根节点HKEY_xxxxxxxx的字符，对大小写不敏感（）</param>
''' </summary>
Public Class RegistryKeys
    ''' <summary>
    ''' Shared by all instances, so a later constructor call redirects earlier instances too, and
    ''' CloseRootKey closes the hive for all of them.
    ''' </summary>
    Private Shared RegistryKey As RegistryKey

    Public Sub New(RootKey As String)
        ' Matching uses ToUpper, so "hkey_users" selects Users, and any unrecognized name falls
        ' back to CurrentUser.
        Select Case RootKey.ToUpper
            Case "HKEY_LOCAL_MACHINE"
                RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Case "HKEY_CURRENT_USER"
                RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Case "HKEY_CLASSES_ROOT"
                RegistryKey = Microsoft.Win32.Registry.ClassesRoot
            Case "HKEY_USERS"
                RegistryKey = Microsoft.Win32.Registry.Users
            Case "HKEY_CURRENT_CONFIG"
                RegistryKey = Microsoft.Win32.Registry.CurrentConfig
            Case "HKEY_PERFORMANCE_DATA"
                RegistryKey = Microsoft.Win32.Registry.PerformanceData
            Case "HKEY_DYN_DATA"
                RegistryKey = Microsoft.Win32.Registry.DynData
            Case Else
                RegistryKey = Microsoft.Win32.Registry.CurrentUser
        End Select
    End Sub
    ''' <summary>
    ''' 清楚所有内存并注销这个键。
    ''' </summary>
    Public Sub CloseRootKey()
        RegistryKey.Close()
    End Sub
    ''' <summary>
    ''' 如果不存在则创建该子目录。
    ''' <param name="keypath">注册表子键目录</param>
    ''' </summary>
    Public Function CreateRegKey(keypath As String) As RegistryKey
        ' CreateSubKey returns the existing key when the path is already there. The returned key
        ' is left open for the caller to close, and any failure, such as lacking write access,
        ' yields Nothing.
        Dim SubKey As RegistryKey
        Try
            SubKey = RegistryKey.CreateSubKey(keypath)
        Catch
            SubKey = Nothing
        End Try
        Return SubKey
    End Function
    ''' <summary>
    ''' 删除注册表子键。
    ''' <param name="keypath">注册表子键目录</param>
    ''' <param name="keyname">注册表子键名称</param>
    ''' </summary>
    Public Function DelRegKeyVal(keypath As String, keyname As String) As Boolean
        Try
            ' OpenSubKey returns Nothing for a missing path, so DeleteValue then throws and the
            ' method returns False, as it also does when the value is absent.
            Using SubKey As RegistryKey = RegistryKey.OpenSubKey(keypath, True)
                SubKey.DeleteValue(keyname)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 删除注册表子目录。
    ''' <param name="keypath">注册表子键目录</param>
    ''' </summary>
    Public Function DelRegSubKey(keypath As String) As Boolean
        Try
            ' DeleteSubKey throws when the key still has subkeys, which gives False;
            ' DelRegSubKeyTree removes those.
            RegistryKey.DeleteSubKey(keypath)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 删除注册表子目录的所有内容（包含子项）
    ''' <param name="keypath">注册表子键目录</param>    
    ''' </summary>
    Public Function DelRegSubKeyTree(keypath As String) As Boolean
        Try
            ' Removes the key and every descendant; a missing path throws and gives False.
            RegistryKey.DeleteSubKeyTree(keypath)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 读取注册表的值。
    ''' <param name="keypath">注册表子键目录</param>
    ''' <param name="keyname">注册表子键名称</param>
    ''' <param name="def">子键默认值</param>
    ''' </summary>
    Public Function GetRegVal(keypath As String, keyname As String, def As String) As String
        Try
            ' The key is opened read-only. A missing path gives Nothing, and the resulting
            ' exception returns def, while a missing value makes GetValue return def itself.
            ' Non-string values go through ToString, so a DWORD 5 becomes "5".
            Using SubKey As RegistryKey = RegistryKey.OpenSubKey(keypath)
                Return SubKey.GetValue(keyname, def).ToString
            End Using
        Catch
            Return def
        End Try
    End Function

    ''' <summary>
    ''' 给注册表赋值。
    ''' <param name="keypath">注册表子键目录</param>
    ''' <param name="keyname">注册表子键名称</param>
    ''' <param name="keyval">注册表子键值</param>
    ''' </summary>
    Public Function SetRegVal(keypath As String, keyname As String, keyval As String) As Boolean
        Try
            ' The key must already exist, for example from CreateRegKey, because a missing path
            ' makes SubKey Nothing and gives False. The value is always stored as a string.
            Using SubKey As RegistryKey = RegistryKey.OpenSubKey(keypath, True)
                SubKey.SetValue(keyname, keyval)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
