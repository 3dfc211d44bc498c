' Provides helper types for Utils: a window-enumeration callback, a background-worker routine that
' runs an external program, and a collector for its text output. t gathers handles of windows
' whose title matches exactly. u runs a hidden process with all standard streams redirected, wires
' its output and error lines to handlers taken from a v instance, and reports completion through a
' ProcessExitedEventHandler. z appends trimmed output lines to a shared StringBuilder. Each
' instance's fields must be set before its callback runs.
Imports System.ComponentModel

Partial Public Class Utils

    Partial Friend NotInheritable Class t
        Public str As System.Text.StringBuilder
        Public windowTitle As String
        Public windowHandles As List(Of IntPtr)

        Friend Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lparam As IntPtr) As Boolean
            ' GetWindowText fills str up to its Capacity and returns zero when there is no title,
            ' so those windows are skipped; the title match is ordinal, so any case difference
            ' excludes a window.
            If NativeMethods.GetWindowText(hWnd, str, str.Capacity) <> 0 AndAlso String.CompareOrdinal(str.ToString(), windowTitle) = 0 Then
                windowHandles.Add(hWnd)
            End If
            ' Returning True keeps the enumeration going so every match is collected.
            Return True
        End Function
    End Class

    Friend NotInheritable Class u
        Public process As Process
        Public para As v

        ''' <summary>
        ''' Blocks the worker thread until the process exits.
        ''' </summary>
        Friend Sub OnDoWork(ByVal ss As Object, ByVal ee As DoWorkEventArgs)
            Dim ex As Exception = Nothing
            Try
                process.StartInfo.FileName = para.fileName
                process.StartInfo.UseShellExecute = False
                process.StartInfo.RedirectStandardOutput = True
                process.StartInfo.RedirectStandardError = True
                process.StartInfo.RedirectStandardInput = True
                process.StartInfo.CreateNoWindow = True
                process.StartInfo.Arguments = para.arguments

                ' When no output handler is given, outputReceivedUI is built once to forward to
                ' outputReceivedEvent2 and is cached in outputReceivedEvent for later runs.
                If para.outputReceivedEvent Is Nothing Then
                    If para.outputReceivedUI Is Nothing Then
                        para.outputReceivedUI = New DataReceivedEventHandler(AddressOf para.OnOutputReceived)
                    End If
                    para.outputReceivedEvent = para.outputReceivedUI
                End If
                AddHandler process.OutputDataReceived, para.outputReceivedEvent

                If para.errorReceivedEvent Is Nothing Then
                    If para.errorReceivedUI Is Nothing Then
                        para.errorReceivedUI = New DataReceivedEventHandler(AddressOf para.OnErrorReceived)
                    End If
                    para.errorReceivedEvent = para.errorReceivedUI
                End If
                AddHandler process.ErrorDataReceived, para.errorReceivedEvent

                process.Start()
                ' These reads are only valid after Start; they drain both redirected streams while
                ' WaitForExit blocks.
                process.BeginOutputReadLine()
                process.BeginErrorReadLine()
                process.WaitForExit()
            Catch exc As Exception
                ex = exc
            Finally
                ' Runs on success and on failure; ex is Nothing when nothing was thrown.
                If para.processExitedEvent IsNot Nothing Then para.processExitedEvent.Invoke(process, ex)
            End Try
        End Sub
    End Class

    Friend NotInheritable Class v
        Public fileName As String
        Public arguments As String

        ''' <summary>
        ''' The plain field is attached to the process directly; the one ending in 2 is the target
        ''' the fallback forwarder calls.
        ''' </summary>
        Public outputReceivedEvent As DataReceivedEventHandler
        Public outputReceivedEvent2 As DataReceivedEventHandler

        Public errorReceivedEvent As DataReceivedEventHandler
        Public errorReceivedEvent2 As DataReceivedEventHandler

        Public processExitedEvent As ProcessExitedEventHandler

        Public outputReceivedUI As DataReceivedEventHandler
        Public errorReceivedUI As DataReceivedEventHandler

        Friend Sub OnOutputReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
            outputReceivedEvent2.Invoke(sender, e)
        End Sub

        Friend Sub OnErrorReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
            errorReceivedEvent2.Invoke(sender, e)
        End Sub
    End Class


    Friend NotInheritable Class z
        Public str As System.Text.StringBuilder

        Friend Sub OnOutputDataReceived(ByVal s As Object, ByVal e As DataReceivedEventArgs)
            ' Null Data marks end of stream, and blank lines are dropped too; output and error
            ' lines share one builder in arrival order.
            If Not String.IsNullOrEmpty(e.Data) Then
                str.AppendLine(e.Data.ToString().Trim())
            End If
        End Sub

        Friend Sub OnErrorDataReceived(ByVal s As Object, ByVal e As DataReceivedEventArgs)
            If Not String.IsNullOrEmpty(e.Data) Then
                str.AppendLine(e.Data.ToString().Trim())
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Implicit numbering gives License 2, Feedback 3, Update 4, while RadioStation jumps to 11.
    ''' </summary>
    Public Enum enumServerActionType
        Report = 1
        License
        Feedback
        Update
        RadioStation = 11
    End Enum
    Public Enum enumZipType
        Zip = 0
        Zip7 = 1

    End Enum

    Public Delegate Sub ProcessExitedEventHandler(ByVal sender As Process, ByVal ex As Exception)


End Class
