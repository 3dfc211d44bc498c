' Gathers hardware and network facts about the local machine, mostly through WMI queries against
' the CIMV2 namespace, plus drive sizes from DriveInfo and the machine name from the environment.
' A private constructor fills the public fields once, and Instance caches that object, so the
' fields describe the machine as it was on first access. Shared functions such as GetAllIPAddress,
' GetCPUName and the disk-space helpers run their queries again on each call. The WMI helpers
' catch their own exceptions and return an empty string or array, while the disk-space helpers let
' exceptions propagate.
Imports System.IO
Imports System.Management

Public Class ComputerInfo
    ''' <summary>
    ''' cpuid 
    ''' </summary>
    ''' <remarks></remarks>
    Public CpuID As String

    ''' <summary>
    ''' mac address
    ''' </summary>
    ''' <remarks></remarks>
    Public MacAddress As String

    ''' <summary>
    ''' hard disk id
    ''' </summary>
    ''' <remarks></remarks>
    Public DiskID As String

    ''' <summary>
    ''' ip address
    ''' </summary>
    ''' <remarks></remarks>
    Public IpAddress As String

    ''' <summary>
    ''' login user name
    ''' </summary>
    ''' <remarks></remarks>
    Public LoginUserName As String

    ''' <summary>
    ''' pc name
    ''' </summary>
    ''' <remarks></remarks>
    Public ComputerName As String

    ''' <summary>
    ''' system type
    ''' </summary>
    ''' <remarks></remarks>
    Public SystemType As String

    ''' <summary>
    ''' Total Physical Memory
    ''' </summary>
    ''' <remarks></remarks>
    Public TotalPhysicalMemory As String

    ''' <summary>
    ''' Runs each per-instance query in turn, and each one catches its own failures, so construction
    ''' finishes even without WMI and leaves the affected fields as empty strings. Because this is
    ''' private, Instance is the only way to get an object.
    ''' </summary>
    Private Sub New()
        Me.CpuID = Me.GetCpuID()
        Me.MacAddress = Me.GetMacAddress()
        Me.DiskID = Me.GetDiskID()
        Me.IpAddress = Me.GetIPAddress()
        Me.LoginUserName = Me.GetLoginUserName()
        Me.SystemType = Me.GetSystemType()
        Me.TotalPhysicalMemory = Me.GetTotalPhysicalMemory()
        Me.ComputerName = Me.GetComputerName()
    End Sub

    ''' <summary>
    ''' Holds the cached object and stays Nothing until Instance is first called.
    ''' </summary>
    Private Shared m_instance As ComputerInfo

    ''' <summary>
    ''' The first call pays for every query in the constructor, and later calls return the same
    ''' object with its values unchanged.
    ''' </summary>
    Public Shared Function Instance() As ComputerInfo

        If m_instance Is Nothing Then
            m_instance = New ComputerInfo()
        End If
        Return m_instance
    End Function


    ''' <summary>
    ''' all ip addresses of current machine
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function GetAllIPAddress() As String()

        Dim ipList As ArrayList
        Dim arrIPAddress() As String

        ipList = New ArrayList
        arrIPAddress = New String() {}

        Try
            ' The "\\.\" prefix targets the local machine. A failure in Connect is caught below,
            ' so the caller gets the empty array.
            Dim scope As ManagementScope = New ManagementScope("\\.\" & "root\CIMV2")
            scope.Connect()
            Dim query As ObjectQuery = New ObjectQuery("SELECT * FROM Win32_NetworkAdapterConfiguration")
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher(scope, query)

            Dim moc As ManagementObjectCollection = searcher.Get()
            Dim mo As ManagementObject

            For Each mo In moc
                ' IPAddress is a string array per adapter and is Nothing for adapters without an
                ' IP configuration, which the check below skips.
                Dim addresses As String() = CType(mo.Properties("IPAddress").Value, String())
                If addresses IsNot Nothing Then
                    Dim aLen As Integer = addresses.Length
                    For i As Integer = 0 To aLen - 1

                        ipList.Add(addresses(i))
                    Next i
                End If
            Next mo
            arrIPAddress = CType(ipList.ToArray(GetType(String)), String())

        Catch
        End Try

        Return arrIPAddress
    End Function

    ''' <summary>
    ''' Computer Name
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetComputerName() As String
        Try
            ' GetEnvironmentVariable returns Nothing when the variable is unset. The catch turns a
            ' thrown exception into an empty string.
            Return Environment.GetEnvironmentVariable("ComputerName")
        Catch
            Return ""
        End Try
    End Function

    Private Function GetUserName() As String

        Try
            Return Environment.GetEnvironmentVariable("UserName")
        Catch
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' cpu ID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCpuID() As String
        Try
            Dim rtnCpu As String = ""
            Dim mc As ManagementClass = New ManagementClass("Win32_Processor")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                ' Each processor instance overwrites rtnCpu, so the result comes from the last one
                ' enumerated.
                rtnCpu = mo.Properties.ToString()
            Next mo
            Return rtnCpu
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' CPU Name
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function GetCPUName() As String
        Try
            For Each mo As ManagementObject In New ManagementClass("Win32_Processor").GetInstances()
                ' Returns the Name of the first processor only. A Nothing Name throws inside
                ' ToString, and the catch returns an empty string.
                Return mo("Name").ToString()
            Next mo
            ' Reached only when WMI reports no processor instances.
            Return ""
        Catch
            Return ""
        End Try
    End Function

    Private Function GetDiskID() As String
        Try
            Dim rtn As String = ""
            Dim mc As ManagementClass = New ManagementClass("Win32_PhysicalMedia")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                ' The last enumerated instance wins, as in GetCpuID.
                rtn = Convert.ToString(mo.Properties)
            Next mo
            Return rtn
        Catch
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Free Disc Space
    ''' </summary>
    ''' <param name="aDrive">Drive Letter "C:\"</param>
    ''' <returns>Value is in MB</returns>
    ''' <remarks></remarks>
    Shared Function GetFreeDiscSpace(ByVal aDrive As String) As String
        Dim freeSpace As String
        Dim aFreeDiscSpace As Long
        freeSpace = String.Empty
        Dim aDriveArray As DriveInfo() = DriveInfo.GetDrives()
        Dim i As Integer = 0

        'Loop through all found drives
        While i < aDriveArray.Length
            'Compare the current drive name with aDrive parameter -> e.g. "C:\"
            If aDriveArray(i).Name = aDrive.Substring(0, 3) Then
                ' Bytes are divided by 1,048,576 and rounded by CLng to the nearest whole number,
                ' with ties going to even. For example, 10,737,418,240 bytes gives "10240MB", and
                ' 2,621,440 bytes (2.5) gives "2MB". A matched drive that is not ready throws from
                ' TotalFreeSpace, and the exception propagates.
                aFreeDiscSpace = CLng((aDriveArray(i).TotalFreeSpace / 1024 ^ 2))
                freeSpace = aFreeDiscSpace.ToString() + "MB"
                Exit While
            End If
            i += 1
        End While
        ' Stays empty when no drive name matched.
        Return freeSpace
    End Function

    ''' <summary>
    ''' Total Disc Space
    ''' </summary>
    ''' <param name="aDrive">Drive Letter "C:\"</param>
    ''' <returns>Value is in MB</returns>
    ''' <remarks></remarks>
    Shared Function GetTotalDiscSpace(ByVal aDrive As String) As String
        Dim totalSpace As String
        Dim aTotalDiscSpace As Long
        totalSpace = String.Empty
        Dim aDriveArray As DriveInfo() = DriveInfo.GetDrives()
        Dim i As Integer = 0

        'Loop through all found drives
        While i < aDriveArray.Length
            'Compare the current drive name with aDrive parameter -> e.g. "C:\"
            If aDriveArray(i).Name = aDrive.Substring(0, 3) Then
                ' Uses the same MB conversion as the free-space helper. For example,
                ' 500,107,862,016 bytes is about 476,940.02 and becomes "476940MB".
                aTotalDiscSpace = CLng((aDriveArray(i).TotalSize / 1024 ^ 2))
                totalSpace = aTotalDiscSpace.ToString() + "MB"
                Exit While
            End If
            i += 1
        End While
        Return totalSpace
    End Function


    ''' <summary>
    ''' System Type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSystemType() As String
        Try
            Dim rtn As String = ""
            Dim mc As ManagementClass = New ManagementClass("Win32_ComputerSystem")


            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                ' Each Win32_ComputerSystem instance overwrites rtn, so the last one's string form
                ' is kept.
                rtn = mo.ToString()
            Next mo
            Return rtn
        Catch
            Return ""
        End Try
    End Function

    Private Function GetIPAddress() As String
        ' Any WMI exception is caught and returns an empty string.
        Try
            Dim rtn As String = ""
            Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
            Next mo
            Return rtn
        Catch
            Return ""
        End Try
    End Function

    Shared Function GetIPAddressMethod() As String

        Dim strIPAddress As String

        ' GetAllIPAddress starts from an empty array and never returns Nothing, so Length can be
        ' read directly.
        Dim arrIPAddress() As String = GetAllIPAddress()

        Dim isEmpty = arrIPAddress.Length <= 0

        If isEmpty Then
            strIPAddress = "no ip address"
        Else
            ' Takes the first address of the first adapter that reported one, which may be IPv4 or
            ' IPv6 depending on enumeration order.
            strIPAddress = arrIPAddress(0)
        End If
        Return strIPAddress
    End Function


    Private Function GetTotalPhysicalMemory() As String
        Try
            Dim rtn As String = ""
            Dim mc As ManagementClass = New ManagementClass("Win32_ComputerSystem")

            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                ' Keeps the last instance's string form and returns an empty string on failure.
                rtn = mo.ToString()
            Next mo
            Return rtn
        Catch
            Return ""
        End Try
    End Function

    Private Function GetLoginUserName() As String
        Try
            Dim rtn As String = ""
            Dim mc As ManagementClass = New ManagementClass("Win32_ComputerSystem")

            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                ' Follows the same pattern as GetTotalPhysicalMemory: the last instance wins, and
                ' a failure gives an empty string.
                rtn = mo.ToString()
            Next mo
            Return rtn
        Catch
            Return ""
        End Try
    End Function

    Private Function GetMacAddress() As String
        ' Any WMI exception is caught and returns an empty string.
        Try
            Dim rtn As String = ""
            Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")

            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
            Next

            Return rtn
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Total Amount of Memory
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function GetTotalMemorySize() As String
        Try
            Dim mc As ManagementClass = New ManagementClass("Win32_LogicalMemoryConfiguration")


            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                ' Returns TotalPageFileSpace from the first instance only. If the class is
                ' unavailable, the query throws and the catch returns an empty string.
                Return mo("TotalPageFileSpace").ToString()
            Next mo
            ' Reached when the class has no instances.
            Return ""
        Catch
            Return ""
        End Try
    End Function
End Class
