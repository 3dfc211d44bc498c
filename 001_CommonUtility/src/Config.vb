' Works out where the utility keeps its files and reads and writes its INI settings. Each path
' property is computed again on every read and creates its folder if it is absent, so reading one
' touches the disk and can throw IO exceptions. The shared constructor sets the three INI file
' paths under UserAppDataPath before any shared member is first used. GetConfig, SetConfig and the
' language helpers then hand those paths, or a file the caller gives, to Utils.INI.
' UserAppDataPath is the root most other paths build on, and it needs ProjectInfoManger.AppInfo to
' be readable when it is first used.
Imports System.IO

Public Class Config

    Public Const SERVER_API_URL As String = "https://support.ixvitro.com/api/client"

    ''' <summary>
    ''' Runs once, before the first use of any shared member; reading UserAppDataPath here creates
    ''' the per-user folder, so the INI paths point into a folder that exists.
    ''' </summary>
    Shared Sub New()
        AppConfigFile = UserAppDataPath & "\CommonUtility.ini"

        CommUtilitiesLanguageConfigFile = UserAppDataPath & "\CommonUtility_Language.ini"
        CommUtilitiesConfigFile = UserAppDataPath & "\CommonUtilities.ini"

    End Sub

    Public Sub New()
    End Sub

    Public Shared Property AppConfigFile As String
    Public Shared Property CommUtilitiesLanguageConfigFile As String
    Public Shared Property CommUtilitiesConfigFile As String

    Public Shared ReadOnly Property AssemblyName As String
        Get
            Return "CommonUtility"
        End Get
    End Property

    Public Shared ReadOnly Property CommUtilitiesLogFile As String
        Get
            ' Resolves under the LOGS folder, for example ...\<Product>\LOGS\CommonUtility.log,
            ' and creates that folder if needed.
            Return Path.Combine(UserAppLogDir, AssemblyName & ".log")
        End Get
    End Property

    Public Shared ReadOnly Property DefaultUserAgent As String
        Get
            Return "Mozilla/3.0 (compatible; Indy Library)"
        End Get
    End Property

    Public Shared ReadOnly Property MyDocuments As String
        Get
            ' Created if missing so callers can write into the returned folder directly.
            Dim mDocumentsDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

            If Not Directory.Exists(mDocumentsDir) Then
                Directory.CreateDirectory(mDocumentsDir)
            End If

            Return mDocumentsDir
        End Get
    End Property

    Public Shared ReadOnly Property ProgramFilesDir As String
        Get
            Try
                Dim mProgramFilesDir = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)

                ' On a 64-bit OS the x86 Program Files folder replaces the default one.
                If Utils.Is64BitOperatingSystem() Then
                    mProgramFilesDir = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
                End If

                Return Path.Combine(mProgramFilesDir, "ixviTro")
            Catch ex As Exception
                ' Any failure in the block, including the OS check, falls back to the parent of
                ' the startup folder, so C:\Apps\Tool\bin gives C:\Apps\Tool.
                Return New DirectoryInfo(Application.StartupPath).Parent.FullName
            End Try

        End Get
    End Property

    Public Shared ReadOnly Property TempDir As String
        Get
            Dim mTempDir = Path.Combine(Path.GetTempPath(), AssemblyName)

            If Not Directory.Exists(mTempDir) Then
                Directory.CreateDirectory(mTempDir)
            End If

            ' The trailing separator lets callers add a file name by plain concatenation;
            ' Path.Combine in GetTempDir accepts it as well.
            Return mTempDir & Path.DirectorySeparatorChar
        End Get
    End Property

    Public Shared ReadOnly Property UserAppDataDir As String
        Get
            ' Resolves to the same LOGS folder as UserAppLogDir.
            Dim mAppdatapath = Path.Combine(UserAppDataPath, "LOGS")

            If Not Directory.Exists(mAppdatapath) Then
                Directory.CreateDirectory(mAppdatapath)
            End If

            Return mAppdatapath
        End Get
    End Property

    Public Shared ReadOnly Property UserAppLogDir As String
        Get
            Dim mAppLogpath = Path.Combine(UserAppDataPath, "LOGS")

            If Not Directory.Exists(mAppLogpath) Then
                Directory.CreateDirectory(mAppLogpath)
            End If

            Return mAppLogpath
        End Get
    End Property

    Public Shared ReadOnly Property UserCommProgramDataPath As String
        Get
            ' Machine-wide folder shared by all users: CommonApplicationData, then a fixed folder,
            ' then CommonUtility.
            Dim mUserCommProgramDataPath = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ixviTro"), AssemblyName)

            If Not Directory.Exists(mUserCommProgramDataPath) Then
                Directory.CreateDirectory(mUserCommProgramDataPath)
            End If

            Return mUserCommProgramDataPath
        End Get
    End Property

    Public Shared ReadOnly Property UserAppDataPath As String
        Get
            Dim mBaseDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

            ' GetFolderPath returns an empty string when the folder is unavailable; the C: drive
            ' root then gives Path.Combine a base.
            If String.IsNullOrEmpty(mBaseDir) Then
                mBaseDir = "c:\"
            End If

            ' Company then product, for example ...\AppData\Roaming\<Company>\<Product>; this is
            ' where the three INI files live.
            Dim mUserProgramDataPath = Path.Combine(Path.Combine(mBaseDir, CommonUtility.ProjectInfoManger.AppInfo.CompanyName), CommonUtility.ProjectInfoManger.AppInfo.ProductName)

            If Not Directory.Exists(mUserProgramDataPath) Then
                Directory.CreateDirectory(mUserProgramDataPath)
            End If

            Return mUserProgramDataPath
        End Get
    End Property

    Public Shared ReadOnly Property UserLocalAppDataPath As String
        Get
            ' Same layout as UserAppDataPath but under the local, non-roaming folder, and without
            ' the C: fallback.
            Dim mUserProgramDataPath = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), CommonUtility.ProjectInfoManger.AppInfo.CompanyName), CommonUtility.ProjectInfoManger.AppInfo.ProductName)

            If Not Directory.Exists(mUserProgramDataPath) Then
                Directory.CreateDirectory(mUserProgramDataPath)
            End If

            Return mUserProgramDataPath
        End Get
    End Property

    Public Shared ReadOnly Property UserProgramDataPath As String
        Get
            Dim mBaseDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ixviTro")

            If Not Directory.Exists(mBaseDir) Then
                Directory.CreateDirectory(mBaseDir)
            End If

            ' Reading UserAppDataPath here also creates the roaming folder as a side effect.
            Dim mAppName As String = Path.GetFileName(UserAppDataPath) ' Chi lay TenApp, bo tên công ty trồng

            Dim mUserProgramDataPath = Path.Combine(mBaseDir, mAppName) ' Ko dung tên công ty

            If Not Directory.Exists(mUserProgramDataPath) Then
                Directory.CreateDirectory(mUserProgramDataPath)
            End If

            Return mUserProgramDataPath
        End Get
    End Property

    Public Shared ReadOnly Property YouTubeApiKey As String
        Get
            Dim keys = New String() {"YOUR_YOUTUBE_API_KEY_1", "YOUR_YOUTUBE_API_KEY_2", "YOUR_YOUTUBE_API_KEY_3", "YOUR_YOUTUBE_API_KEY_4", "YOUR_YOUTUBE_API_KEY_5", "YOUR_YOUTUBE_API_KEY_6"}

            ' A new Random on each call picks one of the six entries uniformly, so two reads may
            ' return different keys.
            Dim randomIndex = New Random().Next(0, keys.Length)

            Return keys(randomIndex)
        End Get
    End Property

    Public Shared Function GetConfig(setion As String, key As String, value As String) As String
        ' The value argument is passed unchanged to Utils.INI.GetINI together with the shared
        ' settings file.
        Return Utils.INI.GetINI(setion, key, value, CommUtilitiesConfigFile)
    End Function

    Public Shared Function GetConfig(setion As String, key As String, value As String, [file] As String) As String
        Return Utils.INI.GetINI(setion, key, value, [file])
    End Function

    Friend Shared Function GetLanguage() As String
        ' Passes an empty section, key and value against the language file.
        Return Utils.INI.GetINI("", "", "", CommUtilitiesLanguageConfigFile)
    End Function

    Friend Shared Function GetAllUserCommProgramData() As List(Of String)
        Dim mList As New List(Of String)
        mList.Add("")
        mList.Add("")
        Return mList
    End Function

    Public Shared Function GetTempDir([subDir] As String) As String
        ' Builds on TempDir, so the parent CommonUtility temp folder exists before the subfolder
        ' is created; an empty subDir gives TempDir itself.
        Dim mTempDir = Path.Combine(TempDir, [subDir])

        If Not Directory.Exists(mTempDir) Then
            Directory.CreateDirectory(mTempDir)
        End If

        Return mTempDir
    End Function

    Public Shared Function GetUserAppDataDir([subDir] As String) As String
        ' Subfolders go under the LOGS folder, so subDir "Cache" gives ...\<Product>\LOGS\Cache.
        Dim mAppdatapath = Path.Combine(UserAppDataDir, subDir)

        If Not Directory.Exists(mAppdatapath) Then
            Directory.CreateDirectory(mAppdatapath)
        End If

        Return mAppdatapath
    End Function

    Public Shared Sub SetConfig(setion As String, key As String, value As String)
        ' Writes to the shared settings file set by the shared constructor; the next overload
        ' writes to any file.
        Utils.INI.WriteINI(setion, key, value, CommUtilitiesConfigFile)
    End Sub

    Public Shared Sub SetConfig(setion As String, key As String, value As String, [file] As String)
        Utils.INI.WriteINI(setion, key, value, [file])
    End Sub

    Friend Shared Sub SetLanguage(value As Object)
        ' Uses the same empty section and key as GetLanguage, with the value converted to text by
        ' CStr.
        Utils.INI.WriteINI("", "", CStr(value), CommUtilitiesLanguageConfigFile)
    End Sub

End Class
