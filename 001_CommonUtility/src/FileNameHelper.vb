' Builds file names from the local clock, a process-wide counter or a token pattern, and strips
' characters that are not allowed in file names. GenerateFileName picks a strategy by
' FileNameRule. It falls back to the date-time form when no pattern is set, and to the fixed name
' "PrintFile" when the chosen strategy throws. Every counter-based name draws from one shared,
' locked counter, so numbers keep rising across all rules and callers for the life of the process.
Imports System.IO
Imports System.Text
Imports log4net

Public Class FileNameHelper
    Private Shared ReadOnly log As ILog = log4net.LogManager.GetLogger(GetType(FileNameHelper))
    Shared Sub New()

        ' Filled once from the platform's invalid file-name characters; RemoveErrorChars filters
        ' against whatever array this property holds at call time.
        FileNameErrorChars = Path.GetInvalidFileNameChars()
    End Sub
    Public Shared Property FileNameErrorChars As Char()
    Private Shared _pattern As String
    Public Shared Property Pattern As String
        Get
            Return _pattern
        End Get
        Set(ByVal value As String)
            ' Null or empty values are ignored rather than stored, so once a pattern is set it
            ' cannot be cleared and CreateFromPattern keeps using it.
            If String.IsNullOrEmpty(value) Then
                Return
            End If

            _pattern = value
        End Set
    End Property


    ''' <summary>
    ''' The scan only decides which tokens to substitute: "%" followed by Y, M, D, h, m, s or c
    ''' enables yyyy, MM, dd, HH, mm, ss or cccccc respectively, and the "%" markers stay in the
    ''' result. Replace is case-sensitive, so MM (month) and mm (minute) do not interfere; minute 5
    ''' turns mm into 05.
    ''' </summary>
    Private Shared Function CreateByPattern() As String
        Dim filename As String
        Dim number As Integer
        Dim time As DateTime

        Dim hasYear As Boolean = False
        Dim hasMonth As Boolean = False
        Dim hasDay As Boolean = False
        Dim hasHour As Boolean = False
        Dim hasMinute As Boolean = False
        Dim hasSecond As Boolean = False
        Dim hasNumber As Boolean = False

        Dim i As Integer
        Dim c As Char

        filename = Pattern
        i = 0
        Do
            If filename(i) = "%"c Then
                c = filename(i + 1)

                Select Case c
                    Case "Y"c
                        hasYear = True
                    Case "M"c
                        hasMonth = True
                    Case "D"c
                        hasDay = True
                    Case "h"c
                        hasHour = True
                    Case "m"c
                        hasMinute = True
                    Case "s"c
                        hasSecond = True
                    Case "c"c
                        hasNumber = True
                End Select
            End If

            i += 1
        Loop While i < filename.Length - 1

        time = DateTime.Now
        If hasYear Then
            number = time.Year
            filename = filename.Replace("yyyy", number.ToString())
        End If

        If hasMonth Then
            filename = filename.Replace("MM", String.Format("{0:00}", time.Month))
        End If

        If hasDay Then
            filename = filename.Replace("dd", String.Format("{0:00}", time.Day))
        End If

        If hasHour Then
            filename = filename.Replace("HH", String.Format("{0:00}", time.Hour))
        End If

        If hasMinute Then
            filename = filename.Replace("mm", String.Format("{0:00}", time.Minute))
        End If

        If hasSecond Then
            filename = filename.Replace("ss", String.Format("{0:00}", time.Second))
        End If

        If hasNumber Then
            ' An enabled counter token takes one value from the shared counter, unpadded, so
            ' cccccc may become 7 or 123.
            number = GetFileNumber()
            filename = filename.Replace("cccccc", number.ToString())
        End If

        Return filename

    End Function


    ''' <summary>
    ''' Gives yyyyMMddHHmmss from local time, so 7:05:09 ends in 070509; two calls within the same
    ''' second return the same name.
    ''' </summary>
    Private Shared Function CreateByDateTime() As String
        Dim time = DateTime.Now
        Return String.Format("{0}{1:00}{2:00}{3:00}{4:00}{5:00}", time.Year, time.Month, time.Day, time.Hour, time.Minute, time.Second)
    End Function


    Public Shared Function GenerateFileName(fileNameRule As FileNameRule) As String
        Dim result As String = Nothing
        Dim number As Integer
        Try
            Select Case fileNameRule
                Case FileNameRule.Datetime
                    result = CreateByDateTime()
                    Exit Select
                Case FileNameRule.Number
                    ' The Number rule returns only the counter, so the first counter use in the
                    ' process yields "1".
                    number = GetFileNumber()
                    result = number.ToString()
                    Exit Select
                Case FileNameRule.Pattern
                    result = CreateFromPattern()
                    Exit Select
                Case Else
                    result = CreateDefault()
            End Select
        Catch ex As Exception
            log.ErrorFormat("GenerateFileName:fileNameRule:{0},{1}", fileNameRule.ToString(), ex.Message)
            result = "PrintFile"
        End Try
        Return result
    End Function


    Private Shared Function CreateFromPattern() As String
        Dim result As String
        If String.IsNullOrEmpty(Pattern) Then
            result = CreateDefault()
        Else
            result = CreateByPattern()
        End If
        Return result
    End Function


    Private Shared Function CreateDefault() As String
        Return CreateByDateTime()
    End Function


    ''' <summary>
    ''' Appends three-digit milliseconds to the date-time stamp, so 12:05:09.042 ends in 120509042;
    ''' with unique set, the counter follows with no separator, so counter 7 makes that ...0427.
    ''' </summary>
    Public Shared Function GetFileNameFromTime(time As DateTimeOffset, unique As Boolean) As String
        Dim filename As String
        Dim index As Integer
        filename = String.Format("{0}{1:00}{2:00}{3:00}{4:00}{5:00}{6:000}",
        time.Year, time.Month, time.Day, time.Hour, time.Minute, time.Second, time.Millisecond)
        If unique Then
            index = GetFileNumber()
            filename = filename & index.ToString()
        End If

        Return filename
    End Function


    Private Shared ReadOnly SyncObj As New Object

    ''' <summary>
    ''' Starts at 0 and only changes under SyncObj, so the first value handed out is 1 and
    ''' concurrent callers never receive the same number.
    ''' </summary>
    Private Shared fileNumber As Integer = 0

    Private Shared Function GetFileNumber() As Integer

        SyncLock SyncObj
            fileNumber += 1
            Return fileNumber
        End SyncLock
    End Function


    Public Shared Function RemoveErrorChars(str As String) As String

        If String.IsNullOrEmpty(str) Then
            Return ""
        End If

        ' Capacity is the input length because filtering can only shrink the text.
        Dim sb As New StringBuilder(str.Length)
        Dim chars As Char() = str.ToCharArray()
        Dim i = 0
        Dim c As Char
        While i < chars.Length
            c = chars(i)
            If Not FileNameErrorChars.Contains(c) Then
                sb.Append(c)
            End If

            i += 1
        End While

        Return sb.ToString()
    End Function
End Class
