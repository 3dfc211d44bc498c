Imports Microsoft.Win32
Imports System.Windows.Forms

''' <summary>
''' 开机自动运行处理器
''' </summary>
''' <remarks></remarks>
Public Class AutoRunProcessor

    ''' <summary>
    ''' This field is shared, and SetAutoRun overwrites it. Later IsAutoRun calls look for the name
    ''' last passed in, not the product name.
    ''' </summary>
    Private Shared RegRunName As String = ProjectInfoManger.AppInfo.ProductName

    ''' <summary>
    '''删除自动启动Key 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function DeleteAutoRunKey() As Boolean
        Dim result As Boolean
        Dim isSuccess As Boolean

        Try

            ' This is the per-user Run key, so it affects only the current user's logon. A missing
            ' key or a missing value makes the call throw, and the method returns False.
            Using runKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)

            runKey.DeleteValue(RegRunName)
            End Using

            isSuccess = True

        Catch ex As Exception

            Return False

        End Try

        result = isSuccess

        Return result
    End Function

    ''' <summary>
    ''' 为注册表键Run建立项 (设置为开机自动运行开始) 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function AddAutoRunKey() As Boolean

        Dim result As Boolean

        Dim isSuccess As Boolean

        Try

            ' Created where it is missing, as in a fresh Mono registry; Windows always has it.
            Using runKey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")

            ' An existing entry with the same name is overwritten with this executable path.
            runKey.SetValue(RegRunName, Application.ExecutablePath)
            End Using

            isSuccess = True

        Catch ex As Exception

            Return False

        End Try

        result = isSuccess

        Return result

    End Function

    ''' <summary>
    ''' 判断是否当前程序设置为开机自动运行
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsAutoRun() As Boolean

        Dim result As Boolean

        Dim hasRunValue As Boolean

        Try

            ' A missing key or a missing value both yield Nothing. Only the entry's presence is
            ' checked, not whether its path points to this program.
            hasRunValue = Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", RegRunName, Nothing) IsNot Nothing

        Catch ex As Exception

            Return False

        End Try

        result = hasRunValue

        Return result

    End Function

    ''' <summary>
    ''' 设置开机自动启动
    ''' </summary>
    ''' <param name="runWhenWinStart">是否开机自动启动</param>
    ''' <param name="ProgramName">软件名（设置开机自动启动时有用）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SetAutoRun(ByVal runWhenWinStart As Boolean, ByVal ProgramName As String) As Boolean

        Dim result As Boolean

        ' The name is set before the branch, so it governs both adding and deleting.
        RegRunName = ProgramName

        '开机自动启动
        If Not runWhenWinStart Then

            result = DeleteAutoRunKey()

        Else

            result = AddAutoRunKey()

        End If

        Return result

    End Function

End Class
