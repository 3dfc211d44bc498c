' Groups shared lookup helpers for reading the registry, embedded resources, streams, window
' titles, XML attributes and collection values, plus hashing, timestamps and version strings. Most
' helpers catch every exception and fall back to an empty string or Nothing, so callers get a
' default value instead of an error. GetWindowsByClassName passes its state to a native
' enumeration callback through a parameter object that it builds before the call.
Imports Newtonsoft.Json
Imports System.Reflection
Imports System.Collections.Specialized
Imports log4net.Core
Imports System.IO
Imports log4net
Imports System.Xml
Imports System.Management
Imports System.Text
Imports System.Security.Cryptography
Imports System.Web

Partial Public Class Utils

    ''' <summary>
    ''' A null key, an empty name, a missing value or any exception all yield String.Empty, so a
    ''' stored empty string looks the same as an absent one.
    ''' </summary>
    Public Shared Function GetRegistryValue(registryKey As Microsoft.Win32.RegistryKey, keyName As String) As String
        Dim result As String
        Try
            If registryKey IsNot Nothing Then
                If Not String.IsNullOrEmpty(keyName) Then
                    Dim value = registryKey.GetValue(keyName)
                    If value IsNot Nothing Then
                        result = value.ToString()
                        Return result
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

        result = String.Empty
        Return result
    End Function


    Public Shared Function GetResource(fileName As String, Optional assembly As Assembly = Nothing) As IO.Stream
        Try
            If IsNothing(assembly) Then
                assembly = Assembly.GetExecutingAssembly()
            End If
            ' The name is the assembly name, a dot, then the file name: for example, assembly
            ' "Foo" and "cfg.xml" give "Foo.cfg.xml".
            Dim resourceName = String.Format("{0}.{1}", assembly.GetName().Name, fileName)
            ' If no resource has that name, GetManifestResourceStream returns Nothing.
            Return assembly.GetManifestResourceStream(resourceName)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the 32-byte digest of the UTF-8 bytes. A null input throws here, because nothing
    ''' catches the exception.
    ''' </summary>
    Public Shared Function GetSHA256(inputStirng As String) As Byte()
        Dim content = Encoding.UTF8.GetBytes(inputStirng)
        Dim mySHA256 As New SHA256Managed()
        Return mySHA256.ComputeHash(content)

    End Function

    Public Shared Function GetStreamFromString(content As String) As IO.Stream
        Try
            ' A null content throws inside GetBytes, and the Catch turns that into Nothing.
            Return New IO.MemoryStream(Encoding.UTF8.GetBytes(content))
        Catch ex As Exception
        End Try
        Return Nothing
    End Function


    Public Shared Function GetStringFromStream(stream As IO.Stream) As String
        Dim result As String
        Try
            If stream IsNot Nothing Then
                ' Reads from the stream's current position to its end. The reader is not disposed,
                ' so the caller's stream stays open.
                result = New StreamReader(stream, Encoding.UTF8).ReadToEnd()
                Return result
            End If
        Catch ex As Exception
        End Try

        result = String.Empty
        Return result

    End Function

    Public Shared Function GetTimestamp() As Long
        ' The 1970 date has Unspecified kind, so ToLocalTime treats it as UTC and converts it to
        ' local time. Subtracting it from local Now gives seconds since the Unix epoch.
        Dim epoch As DateTime = TimeZone.CurrentTimeZone.ToLocalTime(New DateTime(1970, 1, 1))
        Dim span As TimeSpan = DateTime.Now - epoch
        ' CLng rounds to the nearest whole second instead of truncating.
        Dim result As Long = CLng(span.TotalSeconds)
        Return result
    End Function

    Private Shared Function getCPUHarddiskGUID() As String
        Dim serialNumber As Long = 0
        Dim maxComponentLength As Integer = 0
        Dim fileSystemFlags As Integer = 0
        Try
            Dim volumeName As String = New String(Chr(0), 255)
            Dim fileSystemName As String = New String(Chr(0), 255)
            Dim rootPath As String = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System))
            GetVolumeInformation(rootPath, volumeName, 256, serialNumber, maxComponentLength, fileSystemFlags, fileSystemName, 256)
            Dim serialText As String = CStr(serialNumber)

            Dim volumeNameBuffer As New StringBuilder(1024)
            Dim fileSystemNameBuffer As New StringBuilder(1024)
            Dim bufferSize As Integer = volumeNameBuffer.Capacity
            Dim maxLength As Integer = 0
            Dim volumeSerial As Integer = 0
            GetVolumeInformation(rootPath, volumeNameBuffer, bufferSize, volumeSerial, maxLength, maxLength, fileSystemNameBuffer, bufferSize)

            ' The serial is rendered in hex. Each hex character is then replaced by its character
            ' code, so "a1" becomes "9749".
            Dim hexSerial As String = Convert.ToString(volumeSerial, 16)
            Dim serialCodes As String = ""
            Dim lastHexIndex As Integer = hexSerial.Length - 1
            For hexIndex As Integer = 0 To lastHexIndex
                serialCodes = serialCodes & CStr(Asc(hexSerial.Substring(hexIndex, 1)))
            Next

            ' The decimal serial text and the code string are joined before being passed to MD5
            ' with 32.
            Dim hash As String = MD5(serialText & serialCodes, 32)
            Dim hashCodes As String = ""
            Dim lastHashIndex As Integer = hash.Length - 1
            For hashIndex As Integer = 0 To lastHashIndex
                ' The character codes of the hash are concatenated in the same way, and the first
                ' 20 digits become the ID. If the string is shorter than 20, Substring throws and
                ' the Catch returns "".
                hashCodes = hashCodes & CStr(Asc(hash.Substring(hashIndex, 1)))
            Next

            Dim id As String = hashCodes.Substring(0, 20)
            If String.IsNullOrEmpty(id) Then
                id = ""
            End If
            Return id
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function GetUniqID() As String
        Dim result As String
        Dim serial As String = Guid.NewGuid().ToString().ToUpper()
        Try
            Dim head As String = serial.Substring(0, serial.IndexOf(""))
            Dim tail As String = serial.Substring(serial.LastIndexOf("") + 1)
            result = head & tail
            Return result
        Catch e As Exception
        End Try
        result = serial
        Return result
    End Function

    Public Shared Function GetUrlFullAbsolutePath(uri As Uri) As String
        Dim result As String
        Try
            Dim port As String = String.Empty


            If uri.Port <> 80 AndAlso uri.Port <> 443 Then
                port = ":" & CStr(uri.Port)

            End If

            Return String.Format("", New Object() {uri.Scheme, uri.Host, port, uri.PathAndQuery})
        Catch e As Exception
        End Try
        result = uri.ToString()
        Return result
    End Function

    Public Shared Function GetValueFromDictionary(dict As Dictionary(Of Object, Object), key As String, Optional default_value As Object = Nothing) As Object
        ' The string key is looked up among Object keys, and a null dictionary returns
        ' default_value.
        Return If(dict IsNot Nothing AndAlso dict.ContainsKey(key), dict(key), default_value)
    End Function


    Public Shared Function GetValueFromNameValueCollection(nvc As NameValueCollection, key As String, Optional default_value As String = "") As String
        ' If a key holds several values, the indexer returns them joined by commas, so "a" and "b"
        ' come back as "a,b".
        Dim obj = If(nvc IsNot Nothing AndAlso nvc(key) IsNot Nothing, nvc(key), default_value)
        Return CStr(obj)
    End Function

    Public Shared Function GetVer(ver As Version) As String
        Return String.Format("{0}.{1}.{2}", ver.Major, ver.Minor, ver.Build)
    End Function


    Public Shared Function GetVer(ver As String) As String
        ' A null or empty input is returned unchanged. Otherwise RegexGet is given a four-part
        ' dotted number pattern.
        Return (If(String.IsNullOrEmpty(ver), ver, RegexGet(ver, "\d+\.\d+\.\d+\.\d+", True)))
    End Function

    Public Shared Function GetWindowsByClassName(className As String) As List(Of IntPtr)
        Dim param As New Utils.GetWindowsByClassNameInternalParam()
        param.className = className
        param.handleList = New List(Of IntPtr)()
        param.buffer = New StringBuilder(1024)
        ' EnumWindows calls the handler once per top-level window before it returns. The list
        ' returned holds whatever the handler added, and the shared 1024-character buffer is
        ' reused across calls.
        NativeMethods.EnumWindows(New NativeMethods.EnumWindowsCallback(AddressOf param.GetWindowsByClassNameHandler), IntPtr.Zero)
        Return param.handleList
    End Function


    Public Shared Function GetWindowTextByHandle(ByVal handle As IntPtr) As String
        Dim result As String
        Try
            ' One extra character leaves room for the terminator.
            Dim buf As New StringBuilder(NativeMethods.GetWindowTextLength(handle) + 1)
            ' GetWindowText returns the number of characters copied. Zero counts as False, so an
            ' empty title or a failed call falls through to String.Empty.
            If NativeMethods.GetWindowText(handle, buf, buf.Capacity()) Then
                Return buf.ToString()
            End If
        Catch e As Exception
        End Try
        result = String.Empty
        Return result
    End Function


    Public Shared Function GetXMLNodeAttributeValue(node As XmlNode, key As String, Optional defaultValue As String = "") As String
        If node IsNot Nothing Then
            Dim attr As XmlAttribute = node.Attributes(key)
            ' An attribute that is present but empty also yields defaultValue.
            Return If(attr IsNot Nothing AndAlso Not String.IsNullOrEmpty(attr.Value), attr.Value, defaultValue)
        End If
        Return defaultValue
    End Function

End Class
