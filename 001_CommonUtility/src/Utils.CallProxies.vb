Imports System
Imports System.Reflection
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Net
Imports System.Net.Sockets

Partial Public Class Utils

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGegexRemove(ByVal a As Object, ByVal b As Object) As Object
		Return GegexRemove(DirectCast(a, String), DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallRemoveInvalidChars(ByVal a As Object) As Object
		Return RemoveInvalidChars(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCurrentThread() As Object
		Return Thread.CurrentThread
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetThreadCulture(ByVal a As Object) As Object
		Return DirectCast(a, Thread).CurrentCulture
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCultureName(ByVal a As Object) As Object
		Return DirectCast(a, CultureInfo).Name
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetInstalledUICulture() As Object
		' This is the culture Windows was installed with, not the user's current setting or the
		' thread culture.
		Return CultureInfo.InstalledUICulture
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallReadAllBytes(ByVal a As Object) As Object
		Return File.ReadAllBytes(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallImageFromStream(ByVal a As Object) As Object
		' Image.FromStream needs the stream to stay open for the whole life of the returned image.
		' Closing the stream early makes later drawing or saving fail.
		Return System.Drawing.Image.FromStream(DirectCast(a, Stream))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetJObjectItem(ByVal a As Object, ByVal b As Object) As Object
		' Keys are case-sensitive. A missing key returns Nothing.
		Return DirectCast(a, Newtonsoft.Json.Linq.JObject).Item(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetJTokenString(ByVal a As Object) As Object
		' A string JValue comes back as its raw text without quotes, while objects and arrays come
		' back as indented JSON.
		Return DirectCast(a, Newtonsoft.Json.Linq.JToken).ToString()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMemberName(ByVal a As Object) As Object
		Return DirectCast(a, MemberInfo).Name
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function ToStringValue(ByVal a As Object) As Object
		Return CStr(a)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallLateGet(ByVal a As Object, ByVal b As Type, _
		ByVal c As Object, ByVal e As Object, ByVal g As Object, _
		ByVal i As Object, ByVal m As Object) As Object
		' Argument names, type arguments and copy-back flags are positional companions of the
		' argument array.
		Return NewLateBinding.LateGet(a, b, DirectCast(c, String), DirectCast(e, Object()), _
			DirectCast(g, String()), DirectCast(i, Type()), DirectCast(m, Boolean()))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallChangeType(ByVal a As Object, ByVal b As Type) As Object
		Return Conversions.ChangeType(a, b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetDirectoryName(ByVal a As Object) As Object
		' Returns Nothing for a root such as "C:\" and "" for a bare file name.
		Return Path.GetDirectoryName(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetFileNameWithoutExtension(ByVal a As Object) As Object
		' Only the last extension is removed, so "a.tar.gz" gives "a.tar".
		Return Path.GetFileNameWithoutExtension(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallRegexMatch(ByVal a As Object, ByVal b As Object) As Object
		' Regex.Match never returns Nothing. A failed match is still an object, so check Success
		' before reading groups.
		Return Regex.Match(DirectCast(a, String), DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetGroupSuccess(ByVal a As Object) As Boolean
		Return DirectCast(a, Group).Success
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMatchGroups(ByVal a As Object) As Object
		Return DirectCast(a, Match).Groups
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetGroupAt(ByVal a As Object, ByVal b As Integer) As Object
		' Index 0 is the whole match, and numbered groups start at 1. An index with no such group
		' returns a group whose Success is False rather than throwing.
		Return DirectCast(a, GroupCollection).Item(b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCaptureValue(ByVal a As Object) As Object
		Return DirectCast(a, Capture).Value
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallIntegerParse(ByVal a As Object) As Integer
		' Parsing uses the current culture. It throws on Nothing, on non-numeric text and on
		' values outside Int32.
		Return Integer.Parse(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallMathMax(ByVal a As Integer, ByVal b As Integer) As Integer
		Return Math.Max(a, b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallHelperMember() As Object
		Return u7gCyJcLvT()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetProcessById(ByVal a As Integer) As Object
		' Throws ArgumentException when no process has this id.
		Return Process.GetProcessById(a)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetProcessesByName(ByVal a As Object) As Object
		' The name is given without ".exe". No match gives an empty array.
		Return Process.GetProcessesByName(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetProcessStartInfo(ByVal a As Object) As Object
		Return DirectCast(a, Process).StartInfo
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetUseShellExecute(ByVal a As Object, ByVal b As Boolean)
		' Redirecting standard output or error only works when this is False, and all of these
		' start settings must be made before CallProcessStart.
		DirectCast(a, ProcessStartInfo).UseShellExecute = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetRedirectStandardOutput(ByVal a As Object, ByVal b As Boolean)
		DirectCast(a, ProcessStartInfo).RedirectStandardOutput = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetRedirectStandardError(ByVal a As Object, ByVal b As Boolean)
		DirectCast(a, ProcessStartInfo).RedirectStandardError = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetStartFileName(ByVal a As Object, ByVal b As Object)
		DirectCast(a, ProcessStartInfo).FileName = DirectCast(b, String)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetStartArguments(ByVal a As Object, ByVal b As Object)
		DirectCast(a, ProcessStartInfo).Arguments = DirectCast(b, String)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetCreateNoWindow(ByVal a As Object, ByVal b As Boolean)
		DirectCast(a, ProcessStartInfo).CreateNoWindow = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallProcessStart(ByVal a As Object) As Boolean
		Return DirectCast(a, Process).Start()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetStandardOutput(ByVal a As Object) As Object
		Return DirectCast(a, Process).StandardOutput
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetStandardError(ByVal a As Object) As Object
		Return DirectCast(a, Process).StandardError
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub CallWaitForExit(ByVal a As Object)
		' This wait has no timeout. When output or error is redirected, read the streams before
		' waiting. Otherwise a child that fills its pipe buffer blocks, and this call never
		' returns.
		DirectCast(a, Process).WaitForExit()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function SubtractDecimal(ByVal a As Decimal, ByVal b As Decimal) As Decimal
		Return a - b
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function DecimalToInt32(ByVal a As Decimal) As Integer
		' Convert.ToInt32 rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4. It throws
		' OverflowException outside the Int32 range.
		Return Convert.ToInt32(a)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub CallGetRandomBytes(ByVal a As Object, ByVal b As Object)
		DirectCast(a, System.Security.Cryptography.RNGCryptoServiceProvider).GetBytes(DirectCast(b, Byte()))
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallBase64UrlEncodeNoPadding(ByVal a As Object) As Object
		Return Base64UrlEncode(DirectCast(a, Byte()))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetRandomUnusedPort(ByVal a As Object) As Integer
		Return GetRandomUnusedPort(DirectCast(a, Integer()))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub StartListener(ByVal a As Object)
		' If the listener was bound to port 0, the port the system assigned can only be read from
		' LocalEndpoint after Start.
		DirectCast(a, TcpListener).Start()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetListenerEndpoint(ByVal a As Object) As Object
		Return DirectCast(a, TcpListener).LocalEndpoint
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetEndPointPort(ByVal a As Object) As Integer
		Return DirectCast(a, IPEndPoint).Port
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub StopListener(ByVal a As Object)
		' Stopping frees the port, and another process may take it before it is bound again.
		DirectCast(a, TcpListener).Stop()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetComputerRegistry(ByVal a As Object) As Object
		Return DirectCast(a, Microsoft.VisualBasic.Devices.ServerComputer).Registry
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCurrentUserKey(ByVal a As Object) As Object
		Return DirectCast(a, Microsoft.VisualBasic.MyServices.RegistryProxy).CurrentUser
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallOpenSubKey(ByVal a As Object, ByVal b As Object) As Object
		' The key opens read-only. A missing key returns Nothing instead of throwing.
		Return DirectCast(a, RegistryKey).OpenSubKey(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallCreateSubKey(ByVal a As Object, ByVal b As Object, ByVal c As RegistryKeyPermissionCheck) As Object
		' An existing key is opened and a missing one is created. Either way the returned key is
		' writable.
		Return DirectCast(a, RegistryKey).CreateSubKey(DirectCast(b, String), c)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallRegistryGetValue(ByVal a As Object, ByVal b As Object) As Object
		' A missing value returns Nothing.
		Return DirectCast(a, RegistryKey).GetValue(DirectCast(b, String))
	End Function

	''' <summary>
	''' NoInlining matters here. GetCallingAssembly reports the assembly that called this wrapper,
	''' and it does so only while this method remains its own frame. If it were inlined, the result
	''' would move one caller further out.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetCallingAssembly() As Object
		Return [Assembly].GetCallingAssembly()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetAssemblyName(ByVal a As Object) As Object
		Return DirectCast(a, [Assembly]).GetName()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetAssemblySimpleName(ByVal a As Object) As Object
		Return DirectCast(a, AssemblyName).Name
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetManifestResourceStream(ByVal a As Object, ByVal b As Object) As Object
		' The name is case-sensitive and includes the namespace prefix. A missing resource returns
		' Nothing.
		Return DirectCast(a, [Assembly]).GetManifestResourceStream(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallComputeHash(ByVal a As Object, ByVal b As Object) As Object
		Return DirectCast(a, System.Security.Cryptography.HashAlgorithm).ComputeHash(DirectCast(b, Byte()))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCurrentTimeZone() As Object
		Return TimeZone.CurrentTimeZone
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallToLocalTime(ByVal a As Object, ByVal b As DateTime) As DateTime
		' Values of Kind Local come back unchanged. Every other kind is treated as UTC and
		' shifted.
		Return DirectCast(a, TimeZone).ToLocalTime(b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function SubtractDates(ByVal a As DateTime, ByVal b As DateTime) As TimeSpan
		' Subtraction ignores DateTime.Kind. Subtracting a UTC value from a local one is off by
		' the zone offset, so convert both values to the same kind first.
		Return a - b
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetDirectoryRoot(ByVal a As Object) As Object
		' For example, "C:\dir\file.txt" gives "C:\".
		Return Directory.GetDirectoryRoot(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetBuilderCapacity(ByVal a As Object) As Integer
		Return DirectCast(a, System.Text.StringBuilder).Capacity
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function ConvertToBase(ByVal a As Integer, ByVal b As Integer) As Object
		' The base must be 2, 8, 10 or 16. In bases other than 10, negative numbers come out in
		' two's complement, so -1 in base 16 gives "ffffffff".
		Return System.Convert.ToString(a, b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallNewGuid() As Guid
		Return Guid.NewGuid()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function IndexOfString(ByVal a As Object, ByVal b As Object) As Integer
		' The string overload of IndexOf compares by the current culture. An empty search string
		' returns 0.
		Return DirectCast(a, String).IndexOf(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function LastIndexOfString(ByVal a As Object, ByVal b As Object) As Integer
		Return DirectCast(a, String).LastIndexOf(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallSubstring(ByVal a As Object, ByVal b As Integer) As Object
		' Passing -1 from a failed IndexOf throws. A start equal to the length returns "".
		Return DirectCast(a, String).Substring(b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetUriPort(ByVal a As Object) As Integer
		' When the address has no explicit port, the scheme's default is returned (443 for https).
		' It is -1 for a scheme with no known default.
		Return DirectCast(a, Uri).Port
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetUriScheme(ByVal a As Object) As Object
		Return DirectCast(a, Uri).Scheme
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetUriHost(ByVal a As Object) As Object
		Return DirectCast(a, Uri).Host
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetUriAbsolutePath(ByVal a As Object) As Object
		Return DirectCast(a, Uri).AbsolutePath
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetUriString(ByVal a As Object) As Object
		Return DirectCast(a, Uri).ToString()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetNameValue(ByVal a As Object, ByVal b As Object) As Object
		' A key added more than once returns all of its values joined by commas. A missing key
		' gives Nothing.
		Return DirectCast(a, System.Collections.Specialized.NameValueCollection).Item(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetVersionMajor(ByVal a As Object) As Integer
		Return DirectCast(a, Version).Major
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetVersionMinor(ByVal a As Object) As Integer
		Return DirectCast(a, Version).Minor
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetVersionBuild(ByVal a As Object) As Integer
		' Build is -1 when the version has only two parts, as with "1.2".
		Return DirectCast(a, Version).Build
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetNodeAttributes(ByVal a As Object) As Object
		' This is Nothing for nodes that are not elements.
		Return DirectCast(a, System.Xml.XmlNode).Attributes
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetAttributeByName(ByVal a As Object, ByVal b As Object) As Object
		' A missing attribute returns Nothing.
		Return DirectCast(a, System.Xml.XmlAttributeCollection).ItemOf(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetAttributeValue(ByVal a As Object) As Object
		Return DirectCast(a, System.Xml.XmlAttribute).Value
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetChildElement(ByVal a As Object, ByVal b As Object) As Object
		' Returns the first child element with this name, or Nothing if there is none.
		Return DirectCast(a, System.Xml.XmlNode).Item(DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetElementInnerText(ByVal a As Object) As Object
		Return DirectCast(a, System.Xml.XmlElement).InnerText
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetTempDir() As Object
		Return Config.TempDir
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallWriteFile(ByVal a As Object, ByVal b As Object) As Boolean
		Return WriteFile(DirectCast(a, String), DirectCast(b, Stream))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetTimestamp() As Long
		Return GetTimestamp()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallHtmlDecode(ByVal a As Object) As Object
		Return System.Web.HttpUtility.HtmlDecode(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetArrayEnumerator(ByVal a As Object) As Object
		' MoveNext must be called before Current is read.
		Return DirectCast(a, Array).GetEnumerator()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetEnumeratorCurrent(ByVal a As Object) As Object
		Return DirectCast(a, IEnumerator).Current
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function ObjectsEqual(ByVal a As Object, ByVal b As Object, ByVal c As Boolean) As Boolean
		' The flag selects text comparison, which ignores case. Visual Basic = rules apply, so
		' Nothing equals "" and 0.
		Return Operators.ConditionalCompareObjectEqual(a, b, c)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function EnumeratorMoveNext(ByVal a As Object) As Boolean
		Return DirectCast(a, IEnumerator).MoveNext()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetIs64BitOperatingSystem() As Boolean
		' This is True on a 64-bit Windows even when the current process runs as 32-bit.
		Return Environment.Is64BitOperatingSystem
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub OpenStore(ByVal a As Object, ByVal b As System.Security.Cryptography.X509Certificates.OpenFlags)
		' The store must be opened before its Certificates are read.
		DirectCast(a, System.Security.Cryptography.X509Certificates.X509Store).Open(b)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetStoreCertificates(ByVal a As Object) As Object
		Return DirectCast(a, System.Security.Cryptography.X509Certificates.X509Store).Certificates
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCertificateEnumerator(ByVal a As Object) As Object
		Return DirectCast(a, System.Security.Cryptography.X509Certificates.X509Certificate2Collection).GetEnumerator()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CertificateEnumeratorMoveNext(ByVal a As Object) As Boolean
		Return DirectCast(a, System.Security.Cryptography.X509Certificates.X509Certificate2Enumerator).MoveNext()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCertificateEnumeratorCurrent(ByVal a As Object) As Object
		Return DirectCast(a, System.Security.Cryptography.X509Certificates.X509Certificate2Enumerator).Current
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCertificateSubject(ByVal a As Object) As Object
		Return DirectCast(a, System.Security.Cryptography.X509Certificates.X509Certificate).Subject
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetLicenseUsageMode() As LicenseUsageMode
		' This reads Designtime while the Windows Forms designer hosts the code.
		Return LicenseManager.UsageMode
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetRandomFileName() As Object
		' Only a name is produced; no file is created.
		Return Path.GetRandomFileName()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallCreateText(ByVal a As Object) As Object
		' An existing file is overwritten, and text is written as UTF-8.
		Return File.CreateText(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub FlushWriter(ByVal a As Object)
		DirectCast(a, StreamWriter).Flush()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub CloseWriter(ByVal a As Object)
		' Close flushes and releases the file. FlushWriter alone keeps the file open.
		DirectCast(a, StreamWriter).Close()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallGetRegistryValue(ByVal a As Object, ByVal b As Object) As Object
		Return GetRegistryValue(DirectCast(a, RegistryKey), DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function StringToDouble(ByVal a As Object) As Double
		' CDbl reads the text by the current culture, so "1,5" is 1.5 under a culture that uses a
		' comma as its decimal separator.
		Return CDbl(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallRegexIsMatch(ByVal a As Object, ByVal b As Object) As Boolean
		Return Regex.IsMatch(DirectCast(a, String), DirectCast(b, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function IndexOfChar(ByVal a As Object, ByVal b As Char) As Integer
		Return DirectCast(a, String).IndexOf(b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function IndexOfCharFrom(ByVal a As Object, ByVal b As Char, ByVal c As Integer) As Integer
		Return DirectCast(a, String).IndexOf(b, c)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function LastIndexOfChar(ByVal a As Object, ByVal b As Char) As Integer
		Return DirectCast(a, String).LastIndexOf(b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub KillProcess(ByVal a As Object)
		DirectCast(a, Process).Kill()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CreateMD5() As Object
		' The caller owns the returned instance and must dispose of it.
		Return System.Security.Cryptography.MD5.Create()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function ComputeHashBytes(ByVal a As Object, ByVal b As Object) As Object
		Return DirectCast(a, System.Security.Cryptography.HashAlgorithm).ComputeHash(DirectCast(b, Byte()))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function BytesToHexString(ByVal a As Object) As Object
		' The output is uppercase pairs joined by hyphens, so bytes 10 and 255 give "0A-FF".
		Return BitConverter.ToString(DirectCast(a, Byte()))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub CopyArrayTo(ByVal a As Object, ByVal b As Object, ByVal c As Integer)
		' The destination needs room for every element starting at the given index.
		DirectCast(a, Array).CopyTo(DirectCast(b, Array), c)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub CallFileMove(ByVal a As Object, ByVal b As Object)
		' Throws if the destination already exists.
		File.Move(DirectCast(a, String), DirectCast(b, String))
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub CallFileCopy(ByVal a As Object, ByVal b As Object)
		' Throws if the destination already exists, because this overload does not overwrite.
		File.Copy(DirectCast(a, String), DirectCast(b, String))
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallProcessStartFile(ByVal a As Object) As Object
		' This goes through the shell, so a document opens in its associated program. The result
		' may be Nothing when no new process is started.
		Return Process.Start(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallSerializeNameValueCollection(ByVal a As Object) As Object
		Return SerializeNameValueCollectionToJsonString(DirectCast(a, System.Collections.Specialized.NameValueCollection))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallJObjectParse(ByVal a As Object) As Object
		' Throws when the text is not a JSON object, and that includes valid JSON arrays.
		Return Newtonsoft.Json.Linq.JObject.Parse(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCollectionEnumerator(ByVal a As Object) As Object
		Return DirectCast(a, System.Collections.Specialized.NameObjectCollectionBase).GetEnumerator()
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function CallUrlEncode(ByVal a As Object) As Object
		' Spaces are encoded as "+", not "%20".
		Return System.Web.HttpUtility.UrlEncode(DirectCast(a, String))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function ListToArray(ByVal a As Object) As Object
		Return DirectCast(a, List(Of String)).ToArray()
	End Function

End Class
