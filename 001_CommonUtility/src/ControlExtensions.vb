Imports System.Windows.Forms
Imports log4net

Public Module ControlExtensions
    Private ReadOnly logger As ILog = LogManager.GetLogger(GetType(ControlExtensions))

    ''' <summary>
    ''' Runs the callback synchronously, on the control's thread when called from another thread.
    ''' Any exception is discarded, including the one a null control raises.
    ''' </summary>
    Public Sub SafeInvokeCallback(ctrl As Control, callback As MethodInvoker)
        Try
            If ctrl.InvokeRequired Then
                ctrl.Invoke(callback)
            Else
                callback.Invoke()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns without waiting when marshalling is needed. Only failures while posting are caught
    ''' here, because the callback runs later on the UI thread.
    ''' </summary>
    Public Sub SafeBeginInvokeCallback(ctrl As Control, callback As MethodInvoker)
        Try
            If ctrl.InvokeRequired Then
                ctrl.BeginInvoke(callback)
            Else
                callback.Invoke()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Invokes the action.
    ''' </summary>
    ''' <typeparam name="TObject">The type of the object.</typeparam>
    ''' <param name="object">The object.</param>
    ''' <param name="action">The action.</param>
    Public Sub SafeInvoke(Of TObject As Control)(ByVal [object] As TObject, ByVal action As Action)
        If [object] Is Nothing Then
            Return
        End If
        If action Is Nothing Then
            Return
        End If
        Try
            ' Wraps the action as a function returning Nothing so the thread-switching logic lives
            ' in one overload.
            SafeInvoke(Of TObject, Object)([object], Function()
                                                          action.Invoke()
                                                          Return Nothing
                                                      End Function)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Invokes the action using the control object.
    ''' </summary>
    ''' <typeparam name="TObject">The type of the control.</typeparam>
    ''' <param name="object">The control object.</param>
    ''' <param name="action">The action.</param>
    Public Sub SafeInvoke(Of TObject As Control)(ByVal [object] As TObject, ByVal action As Action(Of TObject))
        If [object] Is Nothing Then
            Return
        End If
        If action Is Nothing Then
            Return
        End If
        Try
            ' The lambda captures the control, so the action receives that same instance on the UI
            ' thread.
            SafeInvoke(Of TObject)([object], Sub() action.Invoke([object]))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Invokes the function and returns a value.
    ''' </summary>
    ''' <typeparam name="TObject">The type of the object.</typeparam>
    ''' <typeparam name="TResult">The type of the return value.</typeparam>
    ''' <param name="object">The object.</param>
    ''' <param name="function">The function.</param>
    Public Function SafeInvoke(Of TObject As Control, TResult)(ByVal [object] As TObject, ByVal [function] As Func(Of TResult)) As TResult
        ' Returns the default of TResult here and on failure, so for Integer a failure returns 0,
        ' the same as a real 0.
        If [object] Is Nothing OrElse [function] Is Nothing Then
            Return Nothing
        End If
        Dim result As TResult
        Dim func = [function]
        Try
            ' Control.Invoke returns Object, hence the cast back to TResult.
            result = If([object].InvokeRequired, DirectCast([object].Invoke(func), TResult), func())
        Catch ex As Exception
            Return Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Invokes the function and returns a value.
    ''' </summary>
    ''' <typeparam name="TObject">The type of the object.</typeparam>
    ''' <typeparam name="TResult">The type of the return value.</typeparam>
    ''' <param name="object">The object.</param>
    ''' <param name="function">The function.</param>
    Public Function SafeInvoke(Of TObject As Control, TResult)(ByVal [object] As TObject, ByVal [function] As Func(Of TObject, TResult)) As TResult
        If [object] Is Nothing Then
            Return Nothing
        End If
        If [function] Is Nothing Then
            Return Nothing
        End If
        Dim result As TResult
        Try
            result = SafeInvoke(Of TObject, TResult)([object], Function() [function].Invoke([object]))
        Catch ex As Exception
            Return Nothing
        End Try
        Return result
    End Function

End Module
