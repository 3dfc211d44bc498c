' Classifies the running operating system by reading the platform ID and version from
' Environment.OSVersion and mapping them onto a CommonUtility.SystemVersion value, resolving
' Windows NT by major then minor number and the Win9x family by minor number alone.
Imports CommonUtility
#Region "Imports"

Imports System
Imports System.Management
Imports System.Security.Cryptography
Imports System.Reflection


#End Region


Namespace Global.Components
Friend Module SoftwareEnv
    Public Function GetSystemVersion() As CommonUtility.SystemVersion
        Try
            Dim os As System.OperatingSystem = System.Environment.OSVersion
            Dim Ver As System.Version = os.Version
            Dim retVersion As CommonUtility.SystemVersion = Nothing

            Select Case os.Platform
                Case PlatformID.Win32NT

                    ' NT releases are chosen by major number first, so 6.1 gives Win7, while any
                    ' major above 6 gives UnKnown.
                    Select Case Ver.Major
                        Case 3
                            retVersion = CommonUtility.SystemVersion.NT351
                        Case 4
                            retVersion = CommonUtility.SystemVersion.NT40
                        Case 5
                            ' This inner Select has no Case Else, so a minor such as 2 (version
                            ' 5.2) leaves retVersion at its initial Nothing rather than UnKnown.
                            Select Case Ver.Minor
                                Case 0
                                    retVersion = CommonUtility.SystemVersion.Win2000
                                Case 1
                                    retVersion = CommonUtility.SystemVersion.XP
                            End Select
                        Case 6
                            ' Same here: 6.3 matches no case and retVersion stays Nothing.
                            Select Case Ver.Minor
                                Case 0
                                    retVersion = CommonUtility.SystemVersion.Vista
                                Case 1
                                    retVersion = CommonUtility.SystemVersion.Win7
                                Case 2
                                    retVersion = CommonUtility.SystemVersion.Win8
                            End Select
                        Case Else
                            retVersion = CommonUtility.SystemVersion.UnKnown
                    End Select

                Case PlatformID.Win32S
                    retVersion = CommonUtility.SystemVersion.Win32S
                Case PlatformID.Win32Windows

                    ' Only the minor number is tested for this family, so 4.10 gives Win98 and
                    ' 4.90 gives WinMe whatever the major number.
                    Select Case Ver.Minor
                        Case 0
                            retVersion = CommonUtility.SystemVersion.Win95
                        Case 10
                            retVersion = CommonUtility.SystemVersion.Win98
                        Case 90
                            retVersion = CommonUtility.SystemVersion.WinMe
                        Case Else
                            retVersion = CommonUtility.SystemVersion.UnKnown
                    End Select
                Case PlatformID.WinCE
                    retVersion = CommonUtility.SystemVersion.WinCE
                Case PlatformID.Unix
                    retVersion = CommonUtility.SystemVersion.Unix
                Case Else
                    retVersion = CommonUtility.SystemVersion.UnKnown
            End Select
            ' If anything above throws, the empty Catch swallows it and the function ends without
            ' a Return, yielding the default value of SystemVersion.
            Return retVersion
        Catch
        End Try
    End Function
End Module
End Namespace
