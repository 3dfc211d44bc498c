' Maps the running OS, as reported by Environment.OSVersion, to a SystemVersion value by switching
' first on the platform and then on the major and minor version numbers. Any combination that
' matches no case gives SystemVersion.UnKnown.
Imports CommonUtility
Namespace Global.Extension
Module SystemUtil

    ''' <summary>
    ''' 获取系统版本
    ''' </summary>
    ''' <returns></returns>
    Public Function GetWinVersion() As SystemVersion
        Dim i_MajorVersion As Integer
        Dim i_MinorVersion As Integer
        ' Starting at UnKnown covers every branch that assigns nothing, such as a Win32Windows
        ' minor version other than 0, 10 or 90.
        Dim version As SystemVersion = SystemVersion.UnKnown
        Dim v = Environment.OSVersion

        Select Case v.Platform
            Case PlatformID.Win32NT
                i_MajorVersion = v.Version.Major
                Select Case i_MajorVersion
                    Case 3
                        version = SystemVersion.NT351
                    Case 4
                        version = SystemVersion.NT40
                    ' Only minor 0 means Windows 2000; every other 5.x, e.g. 5.1 or 5.2, is
                    ' reported as XP.
                    Case 5
                        i_MinorVersion = v.Version.Minor
                        Select Case i_MinorVersion
                            Case 0
                                version = SystemVersion.Win2000
                            Case Else
                                version = SystemVersion.XP
                        End Select
                    Case 6
                        '20150416
                        'Windows Vista 6.0
                        'Windows 7 6.1 
                        'Windows 8 6.2
                        i_MinorVersion = v.Version.Minor
                        Select Case i_MinorVersion
                            Case 0
                                version = SystemVersion.Vista
                            Case 1
                                version = SystemVersion.Win7
                            ' Any 6.x with minor 2 or higher, e.g. 6.3, is reported as Win8.
                            Case Else
                                version = SystemVersion.Win8
                        End Select

                    ' Major versions outside 3 to 6, e.g. 10, yield UnKnown.
                    Case Else
                        version = SystemVersion.UnKnown
                End Select
            ' On this platform only the minor number is checked; the major number is never read.
            Case PlatformID.Win32Windows
                i_MinorVersion = v.Version.Minor
                Select Case i_MinorVersion
                    Case 0
                        version = SystemVersion.Win95
                    Case 10
                        version = SystemVersion.Win98
                    Case 90
                        version = SystemVersion.WinMe
                End Select
            Case PlatformID.Win32S
                version = SystemVersion.Win32S
            Case PlatformID.WinCE
                version = SystemVersion.WinCE
            Case PlatformID.Unix
                version = SystemVersion.Unix
            Case Else
                version = SystemVersion.UnKnown
        End Select
        Return version
    End Function

End Module
End Namespace
