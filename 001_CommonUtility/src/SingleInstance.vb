' Guards against a second running copy with a named system mutex kept in module state. CreateMutex
' first names the mutex from the executing assembly's Guid attribute and falls back to the entry
' assembly's full name. It reports the Mutex constructor's createdNew flag, and ReleaseMutex
' closes the held handle.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Security.Principal
Public Module SingleInstance
    Dim g_mutex As Mutex
    Private Sub CreateSingleInstanceMutex(ByRef singleInstance As Boolean)
        ' With no Guid attribute, DirectCast yields Nothing and .Value throws, which sends
        ' CreateMutex to the fallback name.
        Dim mutexName As String = DirectCast(Attribute.GetCustomAttribute(Assembly.GetExecutingAssembly(), GetType(GuidAttribute)), GuidAttribute).Value
        g_mutex = New Mutex(True, mutexName, singleInstance)
    End Sub
    Public Function CreateMutex() As Boolean
        Dim isAlreadyExists As Boolean = False
        Try
            CreateSingleInstanceMutex(isAlreadyExists)
        Catch
            Try
                CreateMultiSessionInstanceMutex(isAlreadyExists)
            Catch
            End Try
        End Try
        ' True only when this call created the mutex; False means another process already holds
        ' the name or both attempts failed.
        Return isAlreadyExists
    End Function
    Private Sub CreateMultiSessionInstanceMutex(ByRef singleInstance As Boolean)
        g_mutex = New Mutex(True, Assembly.GetEntryAssembly().FullName, singleInstance)
    End Sub
    Public Sub ReleaseMutex()
        Try
            If g_mutex IsNot Nothing Then
                g_mutex.Close()
            End If
        Catch
        End Try
    End Sub
End Module
