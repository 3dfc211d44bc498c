' Writes error, info and warning entries to one shared Log that CurrentLog creates on first use.
' Each entry point reads its immediate caller from the stack and, when that works, puts the class
' and method names before the text through the Lang.MSG16970 format. The object, info and warning
' paths then encrypt the text with Utils.EncryptString and add Lang.MSG17084 in front. The
' exception path writes the formatted text without that step.
Imports log4net

Namespace MessagePro
Public Class Logger

    ''' <summary>
    ''' Shared by every call, and stays Nothing until CurrentLog first builds it.
    ''' </summary>
    Shared m_Log As Log = Nothing

    Sub New()

    End Sub

    Friend Shared ReadOnly Property CurrentLog As Log
        Get
            ' Built once from the configured file and the application version, and Check runs
            ' before the first entry is written.
            If m_Log Is Nothing Then
                m_Log = New Log(Config.CommUtilitiesLogFile, ProjectInfoManger.AppInfo.Version)
                m_Log.Check()
            End If
            Return m_Log
        End Get
    End Property


    Friend Shared Sub log(ByVal ex As Exception)
        Dim className As String = String.Empty
        Dim methodName As String = String.Empty

        Try
            ' Frame 0 is this method, so frame 1 is its caller. A constructor caller returns
            ' ConstructorInfo, which TryCast turns into Nothing, so the names stay empty.
            Dim mi As Reflection.MethodInfo = TryCast(New StackTrace().GetFrames()(1).GetMethod(), Reflection.MethodInfo)

            If mi IsNot Nothing Then
                methodName = mi.Name
                className = mi.DeclaringType.Name
            End If
        Catch e As Exception
        End Try

        Dim msg As String = ex.ToString()

        ' If either name is empty, for example after a constructor call or a failed lookup, the
        ' exception text is written without the caller names.
        If Not String.IsNullOrEmpty(className) AndAlso Not String.IsNullOrEmpty(methodName) Then
            msg = String.Format(Lang.MSG16970, className, methodName, ex.ToString())
        End If

        CurrentLog.log(enumLogType.ERRO, msg)

    End Sub

    Friend Shared Sub log(ByVal content As Object)
        Dim className As String = String.Empty
        Dim methodName As String = String.Empty

        ' A failed lookup is caught here and only drops the caller names from the entry.
        Try
            Dim mi As Reflection.MethodInfo = TryCast(New StackTrace().GetFrames()(1).GetMethod(), Reflection.MethodInfo)

            If mi IsNot Nothing Then
                methodName = mi.Name
                className = mi.DeclaringType.Name
            End If
        Catch ex As Exception
        End Try

        If Not String.IsNullOrEmpty(className) AndAlso Not String.IsNullOrEmpty(methodName) Then
            content = String.Format(Lang.MSG16970, className, methodName, content)
        End If

        ' The whole formatted string is encrypted, caller names included. Only the Lang.MSG17084
        ' prefix stays as written.
        content = Lang.MSG17084 & Utils.EncryptString(CStr(content), "")

        CurrentLog.log(enumLogType.ERRO, CStr(content))

    End Sub


    Public Shared Sub i(ByVal content As String)
        Dim className As String = String.Empty
        Dim methodName As String = String.Empty

        Try
            Dim mi As Reflection.MethodInfo = TryCast(New StackTrace().GetFrames()(1).GetMethod(), Reflection.MethodInfo)

            If mi IsNot Nothing Then
                methodName = mi.Name
                className = mi.DeclaringType.Name
            End If
        Catch ex As Exception
        End Try

        Dim msg As String = content

        If Not String.IsNullOrEmpty(className) AndAlso Not String.IsNullOrEmpty(methodName) Then
            msg = String.Format(Lang.MSG16970, className, methodName, content)
        End If

        ' Same encryption step as the object overload, logged at INFO level.
        msg = Lang.MSG17084 & Utils.EncryptString(msg, "")

        CurrentLog.log(enumLogType.INFO, msg)

    End Sub


    Public Shared Sub w(ByVal content As String)
        Dim className As String = String.Empty
        Dim methodName As String = String.Empty

        Try
            Dim mi As Reflection.MethodInfo = TryCast(New StackTrace().GetFrames()(1).GetMethod(), Reflection.MethodInfo)

            If mi IsNot Nothing Then
                methodName = mi.Name
                className = mi.DeclaringType.Name
            End If
        Catch ex As Exception
        End Try

        Dim msg As String = content

        If Not String.IsNullOrEmpty(className) AndAlso Not String.IsNullOrEmpty(methodName) Then
            msg = String.Format(Lang.MSG16970, className, methodName, content)
        End If

        msg = Lang.MSG17084 & Utils.EncryptString(msg, "")

        ' Differs from i only in the WARN level.
        CurrentLog.log(enumLogType.WARN, msg)

    End Sub

End Class
End Namespace
