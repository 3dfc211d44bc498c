' Groups general helpers for a Windows Forms program. It checks connectivity through the wininet
' API, reads the current time from the Date header of HTTP responses, detects another running
' instance of this executable, kills processes by name, and offers two waits that keep pumping
' window messages. The methods share no state. No code in the module raises the PropertyChanged
' event.
Imports System.Net
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Module App

    Public Event PropertyChanged As PropertyChangedEventHandler

    ''' <summary>
    ''' Only the Boolean return is used by the caller below; the connection-type bits the API writes
    ''' into flags are ignored.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="InternetGetConnectedState")>
    Private Function InternetGetConnectedState(ByRef flags As Integer, ByVal reserved As Integer) As Boolean
    End Function

    ''' <summary>
    '''  验证是否连接到互连网
    ''' </summary>
    ''' <returns></returns>
    Public Function VerifyInternetConnected() As Boolean

        Dim result As Boolean

        Dim flags As Integer = 0
        If InternetGetConnectedState(flags, 0) Then

            result = True

        Else

            result = False

        End If

        VerifyInternetConnected = result

    End Function

#Region "使用Http协议获取网络中的时间"
    ''' <summary>
    ''' 使用Http协议获取网络中的时间
    ''' </summary>
    ''' <returns>出现异常时 返回  空</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetHttpWebDate() As DateTime?


        Dim result As DateTime?

        result = Nothing

        ' Sources are tried in array order, and the first response carrying a non-empty Date
        ' header decides the result.
        Dim datesources = {"http://www.baidu.com", "http://www.ntsc.ac.cn", "http://www.bjtime.cn", "http://time.example"}

        If datesources IsNot Nothing AndAlso datesources.Count > 0 Then

            For i = 0 To datesources.Count

                ' Any failure for one source, whether the request or the date parse, is caught
                ' here, so the loop simply moves on; if no source succeeds the method returns
                ' Nothing.
                Try

                    Dim mssHttpRequest = DirectCast(HttpWebRequest.Create(New Uri(datesources(i))), HttpWebRequest)

                    Using mssHttpResponse As HttpWebResponse = mssHttpRequest.GetResponse()

                    Dim mssHttpWebHeaderCollection As WebHeaderCollection = mssHttpResponse.Headers

                    If mssHttpWebHeaderCollection IsNot Nothing AndAlso mssHttpWebHeaderCollection.Count > 0 Then


                        Dim mssDate = mssHttpWebHeaderCollection.Get("Date")

                        If Not [String].IsNullOrEmpty(mssDate) Then

                            ' Parsing follows the current culture's rules; a header it cannot read
                            ' throws and falls through to the next source.
                            Dim mssEndDate = Convert.ToDateTime(mssDate)

                            result = mssEndDate

                            Exit For

                        End If

                    End If

                    End Using

                Catch ex As Exception

                    '网络时间请求失败 跳到下一个 请求地址
                    result = Nothing

                End Try

            Next

        End If

        Return result

    End Function
#End Region

    ''' <summary>
    ''' 检测该程序是否运行
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckRuning() As Boolean
        Dim result As Boolean

        Dim pro() As Process

        ' The returned array includes the calling process itself, since it matches its own name.
        pro = Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName)

        If Not pro Is Nothing Then

            Dim index As Integer = 0

            Dim istotrue As Boolean = index < pro.Length

            Dim mproode As Process

            While istotrue

                mproode = pro(index)

                ' Ids separate the caller from other instances; with two same-named processes, one
                ' Id differs, so True is returned.
                If mproode.Id <> Process.GetCurrentProcess().Id Then

                    Return True

                End If

                index += 1

                istotrue = index < pro.Length

            End While

            ' Reached when every match is the current process, meaning no second instance is
            ' running.
            Return False

        End If

        Return result
    End Function

    ''' <summary>
    ''' 通过进程名字杀掉进程
    ''' </summary>
    ''' <param name="proName"></param>
    ''' <remarks></remarks>
    Public Sub DelProcessByName(ByVal proName As String)

        Try

            ' Any exception, such as one thrown while reading MainModule of a process, is
            ' swallowed by the empty Catch and ends the scan.
            Dim pro() As Process = Process.GetProcessesByName(proName)

            If Not pro Is Nothing Then

                Dim istototue As Boolean

                Dim mproode As Process

                Dim index As Integer = 0

                istototue = index <= pro.Length

                While istototue

                    mproode = pro(index)

                    ' Only a process whose full module path equals this exact, case-sensitive
                    ' string is killed.
                    If mproode.MainModule.FileName = Application.StartupPath & "<prefix>" & proName & "<suffix>" Then

                        mproode.Kill()

                    End If

                    index += 1

                    istototue = index <= pro.Length

                End While

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 暂停程序秒数（程序能够响应各种事件）
    ''' </summary>
    ''' <param name="Timelate">多少秒</param>
    ''' <remarks></remarks>
    Public Sub Delay(ByVal Timelate As Double)
        Dim activeDate As DateTime

        activeDate = DateAdd(DateInterval.Second, Timelate, Now())

        ' The loop spins on the CPU until the deadline; DoEvents lets queued UI events, including
        ' re-entrant handlers, run during the wait.
        Do While DateTime.Compare(activeDate, Now()) > 0

            Application.DoEvents()

        Loop
    End Sub
    ''' <summary>
    ''' 暂停程序秒数（程序能够响应各种事件）.精确
    ''' </summary>
    ''' <param name="Timelate">多少秒</param>
    ''' <remarks></remarks>
    Public Sub Delays(ByVal Timelate As Double)
        Dim activeDate As DateTime = Now()
        Dim canBeak = False
        Do
            Dim eNowDate = Now
            ' Elapsed time is compared as a TimeSpan, so a value of 1.5 exits once one and a half
            ' seconds have passed.
            canBeak = (eNowDate.Subtract(activeDate) >= TimeSpan.FromSeconds(Timelate))

            If canBeak Then
                Exit Do
            End If

            Application.DoEvents()

        Loop
    End Sub

    ''' <summary>
    ''' A plain auto property; setting it does not raise PropertyChanged.
    ''' </summary>
    Public Property AppLanguage As String


End Module
