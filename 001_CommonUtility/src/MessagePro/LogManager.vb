' Sends application log messages through System.Diagnostics.Trace to one file chosen at run time,
' with all state kept in shared fields. SetLogFile stores the path, detaches and closes any
' earlier listener, deletes the old file through ClearLog and attaches a new file listener.
' WriteLine and its typed helpers add a level prefix and pass the text to Trace, so messages
' written before SetLogFile reach only the Trace listeners that already exist.
Imports System.IO


Namespace MessagePro
    Public Class LogManager
        Private Shared m_strLogFileName As String

        ''' <summary>
        ''' Set only at the end of SetLogFile; combined with an empty file name, it makes ClearLog
        ''' and WriteLine return False without acting.
        ''' </summary>
        Private Shared m_bTimeStepWasSet As Boolean = False

        Private Shared m_listener As TextWriterTraceListener

        Public Shared Property IsDebug As Boolean

        Public Shared ReadOnly Property LogFileName As String
            Get
                Return m_strLogFileName
            End Get
        End Property

        Public Shared Function ClearLog() As Boolean
            If m_bTimeStepWasSet AndAlso String.IsNullOrEmpty(m_strLogFileName) Then
                Return False
            End If

            If File.Exists(m_strLogFileName) Then
                File.Delete(m_strLogFileName)
            End If

            Return True
        End Function

        Public Shared Sub SetLogFile(ByVal fileName As String)
            m_strLogFileName = fileName

            ' Removing and closing the previous listener first stops messages from also reaching
            ' the earlier file and releases its handle.
            If m_listener IsNot Nothing Then
                Trace.Listeners.Remove(m_listener)
                m_listener.Close()
                m_listener = Nothing
            End If

            ' Runs before the new listener opens the path, so each SetLogFile starts from an empty
            ' file instead of appending.
            ClearLog()

            Dim textWriterTraceListener = New TextWriterTraceListener(fileName)

            ' The listener from an earlier SetLogFile call was closed and removed above.
            Trace.Listeners.Add(textWriterTraceListener)
            m_listener = textWriterTraceListener

            ' With AutoFlush on, each line reaches the file as soon as it is written.
            Debug.AutoFlush = True
            Trace.AutoFlush = True

            m_bTimeStepWasSet = True
        End Sub

        Public Shared Overloads Function WriteLine(ByVal str As String, Optional ByVal it As InfoType = InfoType.INFO) As Boolean
            Dim bResult As Boolean = False

            If m_bTimeStepWasSet AndAlso String.IsNullOrEmpty(m_strLogFileName) Then
                Return bResult
            End If

            Select Case (it)
                Case InfoType.DEBUG
                    If IsDebug Then
                        Trace.WriteLine("DEBUG: " & str)
                    End If

                Case InfoType.INFO
                    Trace.WriteLine("INFO: " & str)
                Case InfoType.WARNING
                    Trace.WriteLine("WARNING: " & str)
                Case InfoType.ERROR
                    Trace.WriteLine("ERROR: " & str)
                Case Else
            End Select

            ' True is returned even when nothing was written, for example a DEBUG message while
            ' IsDebug is False.
            bResult = True

            Return bResult
        End Function

        Public Shared Function WriteLineDebug(ByVal str As String) As Boolean
            Return WriteLine(str, InfoType.DEBUG)
        End Function

        Public Shared Function WriteLineError(ByVal str As String) As Boolean
            Return WriteLine(str, InfoType.ERROR)
        End Function

        Public Shared Function WriteLineWarning(ByVal str As String) As Boolean
            Return WriteLine(str, InfoType.WARNING)
        End Function
    End Class
End Namespace
