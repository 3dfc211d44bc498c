Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports System.Threading
Imports System.Net

Namespace ProjectInfoManger
''' <summary>
''' Checks a remote XML manifest for a newer version on a worker thread, then on the UI thread
''' either reports that no update exists or launches the external updater with the manifest details.
''' </summary>
Public Class AutoUpdate
    Public Structure UpdateInfo
        ''' <summary>
        ''' 最后更新时间
        ''' </summary>
        Public LastUpdateTime As String

        ''' <summary>
        ''' 是否默认更新
        ''' </summary>
        Public IsSelectUpdate As Boolean
        Public Version As String
        Public MD5 As String
        Public DownloadedFile As String
        Public DownloadURL As String
        Public ExecutablePath As String
        Public ProductIdentify As String
        Public FullUpdate As Boolean
        ''' <summary>
        ''' 下载的包
        ''' </summary>
        Public Zip7Path As String
        ''' <summary>
        ''' 发布动态
        ''' </summary>
        Public OpenUrl As String
        ''' <summary>
        ''' 更新描述
        ''' </summary>
        Public Changelog As String

        Public DownloadVersion As String
        Public UInstall As Boolean

        ''' <summary>
        ''' 安装类型
        ''' </summary>
        Public InstallType As String

        Public Language As String
    End Structure

    ''' <summary>
    ''' Filled by DownInfo and read by TimeFunc2 when it builds the updater arguments; it is only
    ''' replaced when a newer version is found, so otherwise earlier field values stay.
    ''' </summary>
    Public Shared UpInfo As UpdateInfo

    ''' <summary>
    ''' Set on the worker thread after isHaveupdate, and polled by the UI timer; TimeFunc2 reads
    ''' isHaveupdate only once this is True.
    ''' </summary>
    Private Shared isGetUpComplete As Boolean
    Private Shared isHaveupdate As Boolean
    ''' <summary>
    ''' When True (the default), a check that finds nothing stays silent; set it False for a
    ''' user-started check so the "no new version" box is shown.
    ''' </summary>
    Public Shared isAutoUpdate As Boolean = True

    Private Shared Function DownInfo() As Boolean
        Dim isValid As Boolean
        Dim webClient As WebClient
        Dim stream As IO.Stream
        Dim xmlDoc As XmlDocument
        Dim newVer As String
        Dim oldVer As String
        Dim productNode As XmlNode

        isValid = False
        webClient = New WebClient
        ' A WebException thrown here is not caught in this function; it reaches ThreadFunc.
        stream = webClient.OpenRead(Urls.Update)
        If stream IsNot Nothing AndAlso stream.CanRead Then
            xmlDoc = New XmlDocument
            Try
                xmlDoc.Load(stream)

                ' Every manifest value is read from /Update/<name>/<field>, where <name> is
                ' Companys.GetDomain passed through StringHelper.StringToUpperOne.
                productNode = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/Version")
                If productNode IsNot Nothing AndAlso AppInfo.Version IsNot Nothing Then
                    ' Every lowercase "v" is removed before trimming, so "v1.2.0 " becomes "1.2.0"
                    ' on both sides; an uppercase "V" is kept.
                    newVer = productNode.InnerText.Replace("v", "").ToString().Trim()
                    oldVer = AppInfo.Version.Replace("v", "").ToString().Trim()

                    ' A negative result from Utils.CompaireVersion(oldVer, newVer) is taken to
                    ' mean the server version is the newer one.
                    If Utils.CompaireVersion(oldVer, newVer) < 0 Then
                        isValid = True
                    End If

                    If isValid Then
                        UpInfo = New UpdateInfo
                        Dim node As XmlNode

                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/Download")
                        UpInfo.DownloadURL = If(node Is Nothing, "", node.InnerText.Trim())
                        ' Unlike newVer, this keeps the manifest text as written, including any
                        ' "v".
                        UpInfo.DownloadVersion = productNode.InnerText.Trim()

                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/LastUpdateTime")
                        UpInfo.LastUpdateTime = If(node Is Nothing, "", node.InnerText.Trim())

                        '获取是否默认选择更新
                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/IsSelectUpdate")
                        ' A missing node means True; Convert.ToBoolean accepts only "True" or
                        ' "False" in any case and throws on other text, which the Catch below
                        ' swallows.
                        UpInfo.IsSelectUpdate = If(node Is Nothing, True, Convert.ToBoolean(node.InnerText.Trim()))

                        '获取是否完整更新
                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/FullUpdate")
                        ' A missing node means False.
                        UpInfo.FullUpdate = CBool(If(node Is Nothing, "False", node.InnerText.Trim()))

                        '获取下载安装类型
                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/InstallType")
                        UpInfo.InstallType = If(node Is Nothing, "", node.InnerText.Trim())

                        '获取7P路径
                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/Zip7Path")
                        UpInfo.Zip7Path = If(node Is Nothing, "", node.InnerText.Trim())

                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/MD5")
                        UpInfo.MD5 = If(node Is Nothing, "", node.InnerText.Trim())

                        node = xmlDoc.SelectSingleNode("/Update/" & StringHelper.StringToUpperOne(Companys.GetDomain) & "/Changelog")
                        UpInfo.Changelog = If(node Is Nothing, "", node.InnerText.Trim())
                    End If
                End If
            Catch ex As Exception
            Finally
                ' The response is let go, or its connection stays taken and a later check waits forever.
                stream.Close()
            End Try
        End If
        ' Runs whether or not an update was found, so these two fields always describe the running
        ' executable.
        UpInfo.ProductIdentify = Path.GetFileName(Application.ExecutablePath)
        UpInfo.ExecutablePath = Application.ExecutablePath
        Return isValid

    End Function

    ''' <summary>
    ''' Call from the UI thread: the Windows Forms timer ticks through the message loop, which lets
    ''' TimeFunc2 show dialogs and start the updater without marshalling.
    ''' </summary>
    Public Shared Sub CheckUpdateNew()
        Dim thread As Thread = New Thread(New ThreadStart(AddressOf ThreadFunc))
        isGetUpComplete = False
        thread.Start()
        Dim timer As Windows.Forms.Timer = New Windows.Forms.Timer
        AddHandler timer.Tick, AddressOf TimeFunc2
        ' Polls every 2000 ms until the worker thread sets isGetUpComplete.
        timer.Interval = 2000
        timer.Start()
    End Sub

    Private Shared Sub ThreadFunc()

        Dim exceptionString As String = String.Empty
        Try
            ' If DownInfo throws, isHaveupdate keeps its previous value; it starts out False.
            isHaveupdate = DownInfo()
        Catch ex As System.Net.WebException
            exceptionString = "网络异常..."

        Catch ex As System.IO.FileNotFoundException
            exceptionString = "配置文件出现异常..."

        Catch ex As System.Xml.XmlException
            exceptionString = "XML解析异常..."

        Catch ex As System.Xml.XPath.XPathException
            exceptionString = "XPath异常..."

        Catch ex As Exception
            exceptionString = "未处理异常..."
        Finally
            If Not String.IsNullOrEmpty(exceptionString) Then
            End If
            ' Set in Finally so the polling timer is released even after an exception.
            isGetUpComplete = True
        End Try

    End Sub

    ''' <summary>
    ''' 调用安装包，开始安装
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Shared Sub TimeFunc2(ByVal sender As Object, ByVal e As EventArgs)

        Dim isComplete As Boolean
        Dim timer As Windows.Forms.Timer
        Dim isTimer As Boolean
        Dim fileName As String
        Dim isNotExists As Boolean
        Dim arguments As String

        isComplete = isGetUpComplete
        ' Ticks that arrive before the worker finishes return here and leave the timer running.
        If Not isComplete Then Return

        timer = TryCast(sender, Windows.Forms.Timer)
        isTimer = timer IsNot Nothing
        If isTimer Then
            ' The timer is stopped and disposed once the check is done, so each CheckUpdateNew
            ' call handles its result only once.
            timer.Stop()
            timer.Dispose()
        End If

        If Not isHaveupdate Then
            If Not isAutoUpdate Then
                XFormMsgBox.ShowWindow(LangHelper.GetLang("NoNewVersion", "无法检测到新版本！"), ImgManager.Taskbar, LangHelper.GetLang("提示", "提示"))
            End If
            Return
        End If

        ' The updater must sit in a Release folder under the application's startup directory.
        fileName = Application.StartupPath & "\Release\Updater.exe"
        isNotExists = Not File.Exists(fileName)
        If isNotExists Then
            XFormMsgBox.ShowWindow(LangHelper.GetLang("SetupNotFound", "未找到系统安装程序！"), ImgManager.Taskbar, LangHelper.GetLang("提示", "提示"))
            Return
        End If

        ' A single pipe-separated string after a "version:" prefix, in this order: download URL,
        ' download version, executable path, executable file name, product name, current version,
        ' install type, last update time, and FullUpdate as "True" or "False", followed by a
        ' trailing pipe.
        arguments = "version:" & UpInfo.DownloadURL & "|" & UpInfo.DownloadVersion & "|" & UpInfo.ExecutablePath & "|" & UpInfo.ProductIdentify & "|" & AppInfo.ProductName & "|" & AppInfo.Version & "|" & UpInfo.InstallType & "|" & UpInfo.LastUpdateTime & "|" & UpInfo.FullUpdate & "|"

        Try
            Dim p As New ProcessStartInfo
            p.FileName = fileName
            p.Arguments = arguments

            ' The current process does not wait for the updater to finish.
            Process.Start(p)
        Catch ex As Exception
            XFormMsgBox.ShowWindow(LangHelper.GetLang("OpenUpdateError", "打开更新程序异常！"), ImgManager.Taskbar, LangHelper.GetLang("提示", "提示"))
        End Try

    End Sub

End Class
End Namespace
