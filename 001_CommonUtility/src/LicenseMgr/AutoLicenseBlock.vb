Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath

Namespace LicenseMgr

    Public Class AutoLicenseBlock

        ''' <summary>
        ''' 远程许可证信息(以-连接)
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared LicenseBlock As String
        ''' <summary>
        ''' Shared across calls: if the flag node is missing, the value from an earlier run is kept
        ''' and still decides whether the license node is read.
        ''' </summary>
        Public Shared IsSelectBlock As Boolean
        Public Shared ProductNameBlock As String

        ''' <summary>
        ''' The entries that CheckRemoteInfoBlock matches against the registration code;
        ''' FormaRemoteInfoBlock clears and refills it from a comma-separated string.
        ''' </summary>
        Public Shared LicenseCode As List(Of String)

        ''' <summary>
        ''' 从指定的获取文件信息成功时
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared fGetRemoteFile As Boolean

        ''' <summary>
        ''' 远程信息是否已获取完成
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared fIsUserBlock As Boolean

        ''' <summary>
        ''' 是否初始化好了
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared fIsInitOK As Boolean

        ''' <summary>
        ''' Runs before any shared member is first used, so LicenseCode is never Nothing when
        ''' FormaRemoteInfoBlock or CheckRemoteInfoBlock touch it.
        ''' </summary>
        Shared Sub New()
            LicenseCode = New List(Of String)
            fIsInitOK = True
        End Sub

        ''' <summary>
        ''' Returns True only when the remote XML has a block flag node whose text converts to True
        ''' and also a license node; failures opening the stream propagate to GetRemoteThread, while
        ''' failures after loading are swallowed and give False.
        ''' </summary>
        Private Shared Function GetRemoteInfoBlock() As Boolean
            Dim b As Boolean
            Dim wbcTmp As WebClient

            Dim sR As Stream
            Dim aDoc As XmlDocument

            Dim selectNode As XmlNode
            Dim isBlock, isHasLicense As Boolean
            Dim selectLicenseNode As XmlNode
            Dim isHasLicenseNode As Boolean

            '获取产品型名称
            ProductNameBlock = RemoveWhiteSpace(ProjectInfoManger.AppInfo.ProductName)
            b = False
            wbcTmp = New WebClient
            sR = wbcTmp.OpenRead(ProjectInfoManger.Urls.SerialNumberBlock + "Ver.xml")
            If sR IsNot Nothing AndAlso sR.CanRead Then
                aDoc = New XmlDocument
                ' With no resolver, the loaded document cannot pull in external DTDs or entities.
                aDoc.XmlResolver = Nothing
                Try
                    aDoc.Load(sR)
                    'Generic_Easy2000_ZH-CN_v13.xml
                    'EasyWrite_Pro_v3.xml
                    '获得是否允许使用
                    selectNode = aDoc.SelectSingleNode(ProjectInfoManger.Urls.SerialNumberBlock + ProjectInfoManger.Companys.GetDomain.StringToUpperOne + ProjectInfoManger.Companys.DomainExt + "_" + ProductNameBlock + "_Block.xml")

                    isHasLicense = selectNode IsNot Nothing
                    If isHasLicense Then
                        ' Convert.ToBoolean accepts only "True" or "False" (case-insensitive,
                        ' trimmed); any other text throws FormatException, which the empty Catch
                        ' turns into a False result.
                        IsSelectBlock = Convert.ToBoolean(selectNode.InnerText)
                    End If
                    isBlock = IsSelectBlock
                    If isBlock Then
                        '获取允许使用的许可证
                        selectLicenseNode = aDoc.SelectSingleNode(ProjectInfoManger.Urls.SerialNumberBlock + ProjectInfoManger.Companys.GetDomain.StringToUpperOne + ProjectInfoManger.Companys.DomainExt + "_" + ProductNameBlock + "_License.xml")
                        'Generic_Easy2000_License.xml
                        isHasLicenseNode = selectLicenseNode IsNot Nothing
                        If isHasLicenseNode Then
                            LicenseBlock = selectLicenseNode.InnerText
                            b = True
                        End If
                    End If
                Catch ex As Exception

                End Try

            End If
            GetRemoteInfoBlock = b

        End Function

        ''' <summary>
        ''' Assumes aStr is a String (a String is an IEnumerable(Of Char)); any other type makes
        ''' DirectCast throw InvalidCastException.
        ''' </summary>
        Private Shared Function RemoveWhiteSpace(ByVal aStr As Object) As String
            Dim aChars As IEnumerable(Of Char) = DirectCast(aStr, IEnumerable(Of Char))
            Return New String(aChars.Where(Function(c) Not Char.IsWhiteSpace(c)).ToArray())
        End Function

        ''' <summary>
        ''' 本地解析成LicenseCode
        ''' </summary>
        ''' <param name="aInfo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function FormaRemoteInfoBlock(ByVal aInfo As String) As Boolean

            Dim aSplit As String()
            Dim aIsNothing As Boolean

            ' Nothing yields False and leaves LicenseCode unchanged; an empty string instead
            ' produces a single empty entry.
            aIsNothing = aInfo Is Nothing
            If aIsNothing Then
                Return False
            End If

            LicenseCode.Clear()
            ' "A-1,B-2" gives two entries, "A-1" and "B-2"; whitespace around entries stays here
            ' and is trimmed only during comparison.
            aSplit = aInfo.Split(","c)

            For i As Integer = 0 To aSplit.Length - 1
                LicenseCode.Add(aSplit(i))
            Next
            Return True

        End Function


        ''' <summary>
        ''' 比较远程许可证是否一致
        ''' </summary>
        ''' <param name="aInfo"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' //For example,: Deluxe1.1 - 8888-2222-3333-4444</remarks>
        Private Shared Function CheckRemoteInfoBlock(ByVal aInfo As String) As Boolean

            Dim iCount As Integer
            Dim b As Boolean
            ' An empty or Nothing code never matches, so the result stays False.
            If Not String.IsNullOrEmpty(aInfo) Then
                For iCount = 0 To LicenseCode.Count - 1 Step 1
                    '不区分大小写比较
                    If String.Compare(LicenseCode(iCount).ToLower.Trim, aInfo.ToLower.Trim) = 0 Then
                        b = True
                        Exit For
                    End If
                Next
            End If
            CheckRemoteInfoBlock = b
        End Function


        Public Shared Sub CheckLicenseBlockNew()
            Dim aHasRegInfo As Boolean
            Dim aThreadGetInfo As Threading.Thread
            ' Unregistered installs skip the remote check entirely, and no thread or timer is
            ' started.
            aHasRegInfo = ProjectInfoManger.AppInfo.IsRegister
            If Not aHasRegInfo Then
                Return
            End If
            '(如果是永久版) 不需要再次获取远程代码（ 在软件打开状态只获取一次 ）
            aThreadGetInfo = New Threading.Thread(AddressOf GetRemoteThread)
            ' Reset before the thread starts, so a tick can never see readiness left over from an
            ' earlier call.
            fIsUserBlock = False
            aThreadGetInfo.Start()
            Dim _eventTimer As System.Windows.Forms.Timer = Nothing
            ' A Windows Forms timer raises Tick on the UI thread, so DoTimer can show a message
            ' box and exit the application; the worker thread only sets flags.
            _eventTimer = New System.Windows.Forms.Timer()
            ' 事件发生的频度
            AddHandler _eventTimer.Tick, New EventHandler(AddressOf DoTimer)
            ' 6000 ms, so the result is polled every six seconds until the worker has finished.
            _eventTimer.Interval = 6000
            ' 开始计时
            _eventTimer.Start()  '6秒
        End Sub

        Private Shared Sub GetRemoteThread()
            Dim strMsg As String = String.Empty
            Try
                ' The outcome is published through fGetRemoteFile, which DoTimer reads only after
                ' fIsUserBlock turns True.
                fGetRemoteFile = GetRemoteInfoBlock()
            Catch ex As System.Net.WebException
                strMsg = "Cannot connect to the authentication servers, please try later."
            Catch ex As System.IO.FileNotFoundException
                strMsg = "License file, it's not available now. Try it later."
            Catch ex As System.Xml.XmlException
                strMsg = "Error occurred while checking license."
            Catch ex As System.Xml.XPath.XPathException
                strMsg = "The license format is wrong."
            Catch ex As Exception
                strMsg = "Unknow error."
            Finally
                ' strMsg is never Nothing, so FormaRemoteInfoBlock always returns True here and
                ' the flag is raised after every run, success or failure.
                If FormaRemoteInfoBlock(strMsg) Then
                    fIsUserBlock = True
                End If
            End Try

        End Sub
        ''' <summary>
        ''' 是否请求Pro到期提示时，Timer处理函数
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Shared Sub DoTimer(ByVal sender As Object, ByVal e As EventArgs)
            Dim keysCurrentMgr As RegistryKeys

            Dim bIsReady As Boolean
            Dim bHasRemote As Boolean
            Dim bCheckLegel As Boolean

            ' Until the worker thread has finished, each tick returns at once and the timer keeps
            ' running.
            bIsReady = fIsUserBlock

            If Not bIsReady Then
                Return
            End If
            ' 停止计时
            Dim _eventTimer As System.Windows.Forms.Timer = TryCast(sender, System.Windows.Forms.Timer)
            If _eventTimer IsNot Nothing Then
                ' The timer stops and disposes itself on the first ready tick, so the check below
                ' runs at most once per CheckLicenseBlockNew call.
                _eventTimer.Stop()
                _eventTimer.Dispose()
            End If

            bHasRemote = fGetRemoteFile
            ' If the remote data could not be fetched, the application continues normally.
            If Not bHasRemote Then
                Return
            End If

            ' Only a registration code that appears in LicenseCode leads to the shutdown path
            ' below; otherwise the tick ends silently.
            bCheckLegel = CheckRemoteInfoBlock(ActivateKeys.RegisterMgr.RegCodeText)
            If Not bCheckLegel Then
                Exit Sub
            Else
                Try
                    keysCurrentMgr = New RegistryKeys("SOFTWARE")
                    keysCurrentMgr.CreateRegKey(ProjectInfoManger.AppInfo.GetKeyPathReg)

                    ' Records the state value "1000" under the application's registry key before
                    ' exiting; registry errors are swallowed so that the message and exit still
                    ' happen.
                    keysCurrentMgr.SetRegVal(ProjectInfoManger.AppInfo.GetKeyPathReg, ActivateKeys.RegisterMgr.KeyName_License_State, "1000")
                Catch ex As Exception
                End Try
                MessageBox.Show("Invalid license, it'll automatically exit." + ProjectInfoManger.Companys.GetDomain + ProjectInfoManger.Companys.DomainExt, "License")
                ' Application.Exit closes the message loops and forms; it returns to this handler
                ' rather than ending the process on the spot.
                Application.Exit()
            End If

        End Sub

    End Class


End Namespace
