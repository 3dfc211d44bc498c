Imports log4net
Imports System.IO
Imports System.Windows.Forms
Imports System.Text

Imports Utils
Imports Utils.WinAPI
Imports CommonUtility.ProjectInfoManger
Imports CommonUtility.ProjectInfoManger.AppInfo
Imports System.Drawing
Imports System.Security.Cryptography

Imports CommonUtility.LicenseMgr.ActivateKeys

Namespace LicenseMgr.ActivateKeys
Public Module RegisterMgr

    Dim log As ILog = LogManager.GetLogger(GetType(RegisterMgr))

    ''' <summary>
    ''' Holds the plaintext key most recently read by GetKeyCode or accepted by LocalRegisterProduct
    ''' or ActiveSoftware; SaveRegCode encrypts whatever this field holds, so it must be set before
    ''' SaveRegCode runs.
    ''' </summary>
    Public RegCodeText As String

    ''' <summary>
    ''' Reset to unregistered by GetKeyCode and LocalRegisterProduct, and set to registered only by
    ''' ActiveSoftware.
    ''' </summary>
    Private myLicenseState As enumLicenseState

    ''' <summary>
    ''' Entry names loaded from resources in the module constructor; GetKeyCode, SaveRegCode and
    ''' Clear use KeyName_License as the entry under the product-name section of the INI file or the
    ''' registry.
    ''' </summary>
    Public KeyName_License As String
    Public KeyName_Regname As String
    Public KeyName_License_State As String


#Region " Serial Check "

    ''' <summary>
    ''' Character pair set by SecretKey and passed to ActivateKey.VerifyKey in CheckRegKey; until
    ''' SecretKey runs, both hold the default Char value.
    ''' </summary>
    Private p1 As Char
    Private p2 As Char

    ''' <summary>
    ''' Lowercases the product name and strips its whitespace, then compares it with the lowercased
    ''' enum names in order; the first match sets the pair, and a name matching none takes the final
    ''' pair. For example, a product name "Foo Bar Baz" is compared as "foobarbaz".
    ''' </summary>
    Public Sub SecretKey()
        If StringHelper.RemoveWhitespace(ProjectInfoManger.AppInfo.ProductName.ToLower) = Products.AppNameEnum.AVCHDVideoConverter.ToString.ToLower Then
            p1 = "A"c
            p2 = "C"c
        ElseIf StringHelper.RemoveWhitespace(ProjectInfoManger.AppInfo.ProductName.ToLower) = Products.AppNameEnum.TotalVideoConverter.ToString.ToLower Then
            p1 = "T"c
            p2 = "C"c
        ElseIf StringHelper.RemoveWhitespace(ProjectInfoManger.AppInfo.ProductName.ToLower) = Products.AppNameEnum.VideoConverterUltimate.ToString.ToLower Then
            p1 = "U"c
            p2 = "C"c
        ElseIf StringHelper.RemoveWhitespace(ProjectInfoManger.AppInfo.ProductName.ToLower) = Products.AppNameEnum.AVDVideoConverter.ToString.ToLower Then
            p1 = "A"c
            p2 = "V"c
        ElseIf StringHelper.RemoveWhitetext(StringHelper.RemoveWhitespace(ProjectInfoManger.AppInfo.ProductName.ToLower), My.Resources.strProductTitle) = Products.AppNameEnum.MTSConverter.ToString.ToLower Then
            p1 = "M"c
            p2 = "T"c
        Else
            p1 = "U"c
            p2 = "N"c
        End If
    End Sub
#End Region

    ''' <summary>
    ''' A module constructor runs once before any member of the module is first used, so the key
    ''' names and the character pair are in place before CheckRegKey or GetKeyCode runs.
    ''' </summary>
    Sub New()

        KeyName_License = My.Resources.KeyName_License
        KeyName_Regname = My.Resources.KeyName_Regname
        KeyName_License_State = My.Resources.KeyName_License_State
        SecretKey()
    End Sub

    ''' <summary>
    ''' Verifies the key against the pair from SecretKey; if ActivateKey throws, the exception is
    ''' dropped and the freshly constructed default KeyState is returned instead.
    ''' </summary>
    Public Function CheckRegKey(ByVal regKey As String) As KeyState

        Dim state As KeyState = New KeyState
        Try
            Dim activate As New ActivateKey
            state = activate.VerifyKey(p1, p2, regKey)
        Catch ex As Exception
        End Try

        Return state
    End Function

    ''' <summary>
    ''' Marks the application unregistered, reads the stored encrypted key from the place
    ''' LicenseSaveLocation names, decrypts it and caches it in RegCodeText; it never marks the
    ''' application registered itself.
    ''' </summary>
    Public Function GetKeyCode() As String

        myLicenseState = enumLicenseState.stateUnRegistered
        ProjectInfoManger.AppInfo.IsRegister = False

        Dim Key As String = String.Empty
        Dim FileCode As String = FileCodeFilePath
        Dim FileKey As String
        Dim RegCode As String

        Select Case ProjectInfoManger.AppInfo.LicenseSaveLocation
            Case enumLicenseLocation.locationFileForCurrentUser,
                enumLicenseLocation.locationFileForAllUsers
                Key = Utils.INI.GetINI(ProjectInfoManger.AppInfo.ProductName, KeyName_License, "", FileCode)

            Case enumLicenseLocation.locationRegistry
                Key = Utils.GetRegistry(ProjectInfoManger.AppInfo.ProductName, KeyName_License, "")

            Case enumLicenseLocation.locationFileAndRegistry
                FileKey = Utils.INI.GetINI(ProjectInfoManger.AppInfo.ProductName, KeyName_License, "", FileCode)
                RegCode = Utils.GetRegistry(ProjectInfoManger.AppInfo.ProductName, KeyName_License, "")
                ' In the combined mode a key is used only when the file and registry values are
                ' identical text; for example, a file value with an empty registry entry leaves
                ' Key empty and the result is an empty string.
                If FileKey = RegCode Then
                    Key = FileKey
                End If

        End Select

        ' Decryption is skipped for an empty value, so a missing entry gives an empty string
        ' rather than a decryption call.
        If Not String.IsNullOrEmpty(Key) Then
            Key = Utils.DecryptString(Key, "YOUR_ENCRYPTION_KEY")
        End If

        RegCodeText = Key

        Return Key
    End Function

#Region " File Path "
    ''' <summary>
    ''' Resolves the key file under the per-user application data folder, or under the ProgramData
    ''' folder for the all-users location, and applies the Hidden and System attributes each time
    ''' the property is read.
    ''' </summary>
    Private ReadOnly Property FileCodeFilePath() As String
        Get
            Dim sConfigFile As String = String.Empty

            sConfigFile = Path.Combine(Config.UserAppDataPath, ProjectInfoManger.AppInfo.KeyFileName)
            If ProjectInfoManger.AppInfo.LicenseSaveLocation = enumLicenseLocation.locationFileForAllUsers Then
                '把注册密钥文件放到ProgramData目录，防止删除Xp用户时，出现删除个人文件的情况.
                sConfigFile = Path.Combine(Config.UserProgramDataPath, ProjectInfoManger.AppInfo.KeyFileName)
            End If
            Utils.SetFileAttributes(sConfigFile, CType(IO.FileAttributes.System, IO.FileAttributes) Or CType(IO.FileAttributes.Hidden, IO.FileAttributes))

            Return sConfigFile
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Encrypts RegCodeText and the registration-state resource, then writes both entries to the
    ''' file, the registry or both, depending on LicenseSaveLocation; any exception is dropped, so
    ''' writes made before a failure stay in place.
    ''' </summary>
    Private Sub SaveRegCode()
        Try
            Dim sRegCode As String = Utils.EncryptString(RegCodeText, "YOUR_ENCRYPTION_KEY")
            Dim sRegState As String = Utils.EncryptString(My.Resources.strRegState, "YOUR_ENCRYPTION_KEY")
            Dim FileCode As String = FileCodeFilePath

            Select Case ProjectInfoManger.AppInfo.LicenseSaveLocation
                Case enumLicenseLocation.locationFileForCurrentUser,
                    enumLicenseLocation.locationFileForAllUsers
                    Utils.INI.WriteINI(ProjectInfoManger.AppInfo.ProductName, KeyName_License, sRegCode, FileCode)
                    Utils.INI.WriteINI(ProjectInfoManger.AppInfo.ProductName, My.Resources.KeyName_RegState, sRegState, FileCode)

                Case enumLicenseLocation.locationRegistry
                    Utils.WriteRegistry(ProjectInfoManger.AppInfo.ProductName, KeyName_License, sRegCode)
                    Utils.WriteRegistry(ProjectInfoManger.AppInfo.ProductName, My.Resources.KeyName_RegState, sRegState)

                Case enumLicenseLocation.locationFileAndRegistry
                    Utils.INI.WriteINI(ProjectInfoManger.AppInfo.ProductName, KeyName_License, sRegCode, FileCode)
                    Utils.INI.WriteINI(ProjectInfoManger.AppInfo.ProductName, My.Resources.KeyName_RegState, sRegState, FileCode)
                    Utils.WriteRegistry(ProjectInfoManger.AppInfo.ProductName, KeyName_License, RegCodeText)
                    Utils.WriteRegistry(ProjectInfoManger.AppInfo.ProductName, My.Resources.KeyName_RegState, sRegState)

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes an empty license entry to the key file and writes the current RegCodeText to the
    ''' registry license entry; exceptions are dropped.
    ''' </summary>
    Public Sub Clear()
        Try
            Dim RegCode As String = String.Empty
            Dim reggame As String = String.Empty
            Dim FileCode As String = FileCodeFilePath

            Utils.INI.WriteINI(ProjectInfoManger.AppInfo.ProductName, KeyName_License, reggame, FileCode)
            Utils.WriteRegistry(ProjectInfoManger.AppInfo.ProductName, KeyName_License, RegCodeText)

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Updates only in-memory state, marking the application registered; nothing is persisted here.
    ''' </summary>
    Public Sub ActiveSoftware(ByVal regKey As String)
        RegCodeText = regKey

        ProjectInfoManger.AppInfo.IsRegister = True

        myLicenseState = enumLicenseState.stateRegistered
    End Sub

    ''' <summary>
    ''' Trusts the Valid flag in the KeyState the caller passes, typically from CheckRegKey, instead
    ''' of verifying the key again; an empty key returns False without looking at the state.
    ''' </summary>
    Public Function LocalRegisterProduct(ByVal keystate As KeyState, ByVal RegisterKey As String) As Boolean

        Dim bRet As Boolean

        myLicenseState = enumLicenseState.stateUnRegistered
        bRet = False

        If Not String.IsNullOrEmpty(RegisterKey) Then
            '验证序列号
            Try
                Dim bValid As Boolean = keystate.Valid

                ' Order matters: RegCodeText must hold the key before SaveRegCode, because
                ' SaveRegCode encrypts that field, and ActiveSoftware then sets the in-memory
                ' registered flags.
                If bValid Then
                    '序列号正确
                    RegCodeText = RegisterKey

                    '储存在配置文件
                    SaveRegCode()

                    ActiveSoftware(RegisterKey)
                End If
                bRet = keystate.Valid
            Catch ex As Exception
            End Try
        End If

        '验证结果
        Return bRet

    End Function


    ''' <summary>
    ''' Builds version and date strings from the key's fields and returns -2 when CheckRegTime
    ''' rejects them, otherwise 0; an exception thrown while checking is dropped and also yields 0.
    ''' </summary>
    Public Function WebRegisterProduct(ByVal keyState As KeyState, ByVal RegisterKey As String) As Integer

        Dim res As Integer

        Dim Activiate As Integer = keyState.Activiate
        Dim license As Integer = keyState.License
        Dim quota As Integer = QuotaConvert(keyState.Quota)
        Dim duration As Integer = keyState.Duration
        Dim timeLimitation As Integer = keyState.Timelimitation
        Dim versionLimitation As Integer = keyState.Versiolimitation
        Dim version1 As Integer = keyState.Version1
        Dim version2 As Integer = keyState.Version2
        Dim version3 As Integer = keyState.Version3
        Dim iYear As Integer = keyState.Year
        Dim iMonth As Integer = keyState.Month
        Dim iDay As Integer = keyState.Day
        Dim cpuId As String = ComputerInfo.Instance().CpuID

        Dim bTimeLimitation As Boolean = (timeLimitation = 0)
        Dim bVersionLimitation As Boolean = (versionLimitation = 0)

        Dim VersionString As New StringBuilder
        ' With a dot as the version separator, Version1 to Version3 values 2, 1 and 0 give
        ' "2.1.0", which CheckRegTime parses with the Version class.
        VersionString.Append(String.Concat(version1, My.Resources.strVersionSeparator, version2, My.Resources.strVersionSeparator, version3))

        Dim DateString As New StringBuilder
        DateString.Append(String.Concat(iYear, My.Resources.strDateSeparator, iMonth, My.Resources.strDateSeparator, iDay, My.Resources.strDateSuffix))

        Try
            If Not CheckRegTime(keyState, VersionString.ToString, DateString.ToString) Then
                res = -2
                Return res
            End If
        Catch ex As Exception
        End Try

        res = 0
        Return res
    End Function

    ''' <summary>
    ''' A limitation field equal to 0 turns that check on; any parse or comparison exception makes
    ''' the result False.
    ''' </summary>
    Private Function CheckRegTime(ByVal state As KeyState, ByVal sVersion As String, ByVal sDate As String) As Boolean
        Dim bRet As Boolean

        bRet = True
        Try
            Dim currentVersion As New Version(ProjectInfoManger.AppInfo.Version)
            Dim keyVersion As Version
            Dim netDate As DateTime?
            Dim keyDate As DateTime

            keyVersion = New Version(sVersion)

            ' With version limitation on, a running version of 2.1.0 against a key version of
            ' 2.0.5 fails, while equal versions pass.
            If state.Versiolimitation = 0 AndAlso currentVersion > keyVersion Then
                bRet = False
                Return bRet
            End If

            If state.Timelimitation = 0 Then
                ' Prefers the date from an HTTP response and falls back to the local clock when
                ' none is returned.
                netDate = App.GetHttpWebDate()
                If Not netDate.HasValue Then
                    netDate = DateTime.Now
                End If

                keyDate = DateTime.Parse(sDate)

                ' Comparing TimeSpans built from ticks orders the two dates the same way as
                ' comparing the DateTimes; a key date of the 10th against a current date of the
                ' 12th fails.
                If (New TimeSpan(keyDate.Ticks)) < (New TimeSpan(netDate.Value.Ticks)) Then
                    bRet = False
                End If
            End If
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Maps a quota index to a count: 0 to 4 give 1 to 5, 5 gives 10, 6 gives 20, 7 gives 50, 8
    ''' gives 100, 9 gives Integer.MaxValue, and any other value gives 0; for example, 6 returns 20.
    ''' </summary>
    Public Function QuotaConvert(ByVal quotaValue As Integer) As Integer
        Dim quota As Integer = 0

        Select Case quotaValue
            Case 0
                quota = 1
            Case 1
                quota = 2
            Case 2
                quota = 3
            Case 3
                quota = 4
            Case 4
                quota = 5
            Case 5
                quota = 10
            Case 6
                quota = 20
            Case 7
                quota = 50
            Case 8
                quota = 100
            Case 9
                quota = Integer.MaxValue
            Case Else
                quota = 0
        End Select

        Return quota
    End Function

End Module
End Namespace
