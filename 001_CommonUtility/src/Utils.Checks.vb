' Small static helpers on the shared Utils class: reading XML node text, looking up a value in an
' array, checking e-mail syntax, hashing with MD5, merging arrays, moving files, converting
' collections, and probing the environment (registry proxy settings, certificate store, design
' mode, folder write access, processes). Each method stands alone and keeps no shared state. The
' exceptions are GetCodeEmail, which relies on InArray, GetResource and GetRandomNumber, and a few
' members that reach into WinAPI and ListNewData. Most probes swallow exceptions and fall back to
' False or an empty result rather than throwing.
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Win32
Imports System.IO
Imports Utils.WinAPI
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.ComponentModel
Imports System.Web
Imports System.Collections.Specialized

Partial Public Class Utils

#Region "Check For Non Null and non white space for decimal"
    Public Shared Function GetXMLNodeInnerText(ByVal node As XmlNode, ByVal key As String, _
                                               Optional ByVal defaultValue As String = "") As String
        ' The key is an XPath expression evaluated relative to node. A missing node, missing
        ' match, or text that is empty or only whitespace all yield defaultValue.
        If node Is Nothing OrElse node.SelectSingleNode(key) Is Nothing _
            OrElse String.IsNullOrWhiteSpace(node.SelectSingleNode(key).InnerText) Then
            Return defaultValue
        Else
            Return CStr(node.SelectSingleNode(key).InnerText)
        End If
    End Function

#End Region

#Region "get Code Email of GMail"
    Friend Shared Function GetCodeEmail() As String
        Dim Code As String = ""
        Dim count As Integer = 0

        Code = ListNewData.text_LinkGetCodeEmail & "CommonUtility.sequence.txt"

        ' Builds a candidate code from the ListNewData prefix and checks it against the embedded
        ' resource stream with InArray. Each miss regenerates the suffix from GetRandomNumber.
        Using sq As Stream = Utils.GetResource("CommonUtility.sequence.txt", Nothing)
        count = 1

        While Not Utils.InArray(Code, sq)

            Code = ListNewData.text_LinkGetCodeEmail & String.Format("{0}", Utils.GetRandomNumber())

            count += 1

            ' count starts at 1 and the first check uses the resource name, so ten checks run in
            ' total. After the tenth miss count reaches 11 and an empty string is returned.
            If count > 10 Then
                Return String.Empty
            End If
        End While
        End Using

        Return Code

    End Function
#End Region

#Region "Html Decode"

    ''' <summary>
    '''     Convert HTML Entity code to character
    ''' </summary>
    ''' <param name="content">The content to decode</param>
    ''' <returns>The string decoded</returns>
    Public Shared Function HtmlDecode(ByVal content As String) As String
        ' Turns entity references into their characters, for example "&lt;b&gt;" becomes "<b>".
        Return HttpUtility.HtmlDecode(content)
    End Function

#End Region

#Region "Check Up an array have a object?"
    Public Shared Function InArray(obj As Object, array As Array) As Boolean
        Dim found As Boolean = False
        ' A Nothing value or Nothing array returns False without enumerating.
        If ((obj Is Nothing) Or (array Is Nothing)) Then
            Return found
        End If
        Dim enumerator As IEnumerator = Nothing
        Try
            enumerator = array.GetEnumerator
            While enumerator.MoveNext
                Dim current As Object = enumerator.Current
                ' Nothing elements are skipped. A match is accepted through either late-bound = or
                ' Equals, so values equal by conversion as well as by Equals count as found.
                If current Is Nothing OrElse Not ((current = obj) OrElse current.Equals(obj)) Then
                    Continue While
                End If
                found = True
                Exit While
            End While
        Finally
            ' Disposes the enumerator only when it supports IDisposable, even if the loop exits
            ' early or throws.
            If (TypeOf enumerator Is IDisposable) Then
                TryCast(enumerator, IDisposable).Dispose()
            End If
        End Try
        Return found
    End Function
#End Region

#Region "Check for windows version for 32 bit or 64 bit"

    Public Shared Function Is64BitOperatingSystem() As Boolean
        ' Returns whatever the WinAPI IsWow64Process helper reports.
        Return IsWow64Process()
    End Function
#End Region

#Region "Check for certificate Is availabe"
    Public Shared Function IsCertificateInstalled(ByVal storeName As StoreName, _
                                                  ByVal certificateSubjectName As String, _
                                                  Optional ByRef store As X509Store = Nothing) As Boolean
        Dim resultflag As Boolean = False

        ' Opens the current user's store read-write and hands it back through the ByRef store
        ' argument. The store stays open, so the caller owns closing it.
        store = New X509Store(storeName, StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadWrite)

        Dim resultEntry As X509Certificate2Enumerator = store.Certificates.GetEnumerator
        While resultEntry.MoveNext
            ' Subject is the certificate's full distinguished-name string, so the argument must
            ' match that whole string, not only a common name.
            If resultEntry.Current.Subject = certificateSubjectName Then
                resultflag = True
                Exit While
            End If
        End While

        Return resultflag
    End Function

#End Region

#Region "check run in designmode"
    Public Shared Function IsDesignMode() As [Object]
        Dim result As Boolean = False

        Try
            ' The usage mode is read inside Try, so any exception leaves the result False. The
            ' Boolean is returned boxed as Object.
            result = LicenseManager.UsageMode = LicenseUsageMode.Designtime
        Catch ex As Exception
        End Try

        Return result
    End Function

#End Region

#Region "check for disk is writable"
    Public Shared Function IsForderWritable(folder As String) As Boolean
        Dim result As Boolean = False

        Try
            ' The path is joined by plain concatenation, so any separator must come from folder or
            ' from HelogensTXT.
            Dim fakefile As String = folder & Utils.HelogensTXT
            ' Creating, closing and deleting a file proves write access; any failure along the
            ' way, such as access denied or a bad path, returns False.
            Dim writer As StreamWriter = New StreamWriter(fakefile)

            writer.Close()
            writer.Dispose()
            File.Delete(fakefile)

            result = True
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
#End Region

#Region "check for internet explorer proxy"
    ''' <summary>
    ''' Checks if the HKCU registry is set for proxies
    ''' </summary>
    ''' <returns>Return true if has proxy setting.</returns>
    Public Shared Function IsInternetExplorerProxyEnabled() As Boolean
        Dim result As Boolean = False
        Dim proxyKey As RegistryKey = Nothing
        Dim entry As String = Nothing
        Dim autoConfigUrl As String = Nothing

        ' Opens the key read-only; if the key is absent there is no proxy setting to report.
        proxyKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", False)
        If proxyKey Is Nothing Then
            Return False
        End If
        entry = CStr(proxyKey.GetValue("ProxySettingsPerUser"))
        autoConfigUrl = CStr(proxyKey.GetValue("AutoConfigURL"))
        ' Both values are read before the key is closed because they are not needed afterwards.
        proxyKey.Close()

        ' Either ProxySettingsPerUser equal to 1 or a non-blank AutoConfigURL counts as a proxy
        ' being configured.
        If entry = 1.0 OrElse Not String.IsNullOrWhiteSpace(autoConfigUrl) Then
            result = True
        Else
            result = False
        End If

        Return result
    End Function

#End Region

#Region " Checks if the email is valid"
    ''' <summary> 
    ''' Checks if the email is valid
    ''' </summary>
    ''' <param name="Value">String</param>
    ''' <param name="MaxLength">Integer - Max length email address (254 chars by RFC specs)</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidEmail(Value As String, Optional MaxLength As Integer = 255) As Boolean

        Dim IsTooLong As Boolean
        Dim HasBadChar As Boolean
        Dim AtSignPosition As Integer
        Dim CountAtSign As Boolean
        Dim CountPeriod As Boolean
        Dim PeriodPosition As Integer

        ' Trimming first means an all-space value fails the empty check below.
        Value = Trim(Value)

        If Value Is Nothing OrElse Value.Length = 0 Then
            Return False
        End If

        IsTooLong = Value.Length > MaxLength
        If IsTooLong Then
            Return False
        End If

        HasBadChar = System.Text.RegularExpressions.Regex.IsMatch(Value, "[""']")
        If HasBadChar Then
            Return False
        End If

        AtSignPosition = Value.IndexOf("@"c)
        ' The @ must not be first and must leave at least three characters after it. For "ab@c"
        ' (length 4) the @ is at 2 and 2 >= 1, so the value is rejected.
        If (AtSignPosition <= 0) Or (AtSignPosition >= Value.Length - 3) Then
            Return False
        End If

        ' True only when no second @ follows the first.
        CountAtSign = Value.IndexOf("@"c, AtSignPosition + 1) < 0
        If Not CountAtSign Then
            Return False
        End If

        PeriodPosition = Value.LastIndexOf("."c)
        CountPeriod = (PeriodPosition < 0) Or (PeriodPosition <= AtSignPosition + 1)

        Return Not CountPeriod
    End Function

#End Region

#Region "KillProcess"
    Public Shared Sub KillProcess(ByVal process_id As Integer)
        Try
            ' Ids of zero or below are ignored. Errors such as the process having already exited
            ' are swallowed.
            If process_id > 0 Then
                Process.GetProcessById(process_id).Kill()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub KillProcess(ByVal process As Process)
        Try
            If process IsNot Nothing Then
                ' A Nothing process is ignored, and failures to kill are swallowed.
                process.Kill()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Make a integer by 2 integer 16 bit"
    Public Shared Function MakeLong(a As Integer, b As Integer) As Integer
    End Function

#End Region

#Region "Encode text by MD5"
    ''' <summary>
    ''' Encrypt a string with MD5
    ''' </summary>
    ''' <param name="strSource">The text to encode by MD5</param>
    ''' <param name="Code">The len return text of MD5, for exp: 32</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MD5(strSource As String, _
                               Optional ByVal Code As Short = 32) As String
        ' The Using block disposes the hash object even on the early Substring return.
        Using md5Hash As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create
            Dim SourceBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(strSource)
            Dim Hash As Byte() = md5Hash.ComputeHash(SourceBytes)
            ' Produces 32 lowercase hex characters from the 16-byte hash.
            Dim hex As String = BitConverter.ToString(Hash).Replace("-", "").ToLower()
            ' Code truncates the hex string; for example 16 keeps the first 16 characters. Zero,
            ' negative values or values of 32 and above return all 32.
            If Code > 0 AndAlso Code < hex.Length Then
                Return hex.Substring(0, Code)
            End If
            Return hex
        End Using

    End Function

#End Region

#Region "Merger an array"

    Public Shared Function MergerArray(ByVal First As String(), _
                                       ByVal Second As String()) As String()
        Dim Result As String()

        ' VB array bounds are upper indexes, so the sum minus one gives exactly First.Length +
        ' Second.Length slots; for example 2 and 3 give New String(4), which has five elements.
        ' Both arrays must be non-Nothing.
        Result = New String((First.Length + (Second.Length - 1))) {}

        First.CopyTo(Result, 0)
        ' Second is placed directly after First's elements, keeping the order.
        Second.CopyTo(Result, First.Length)

        MergerArray = Result
    End Function

#End Region

#Region "example moving file from C:\temp\test.txt to C:\help\text.txt:"

    ''' <summary>
    ''' example moving file from C:\temp\test.txt to C:\help\text.txt:
    ''' </summary>
    ''' <param name="source">source = C:\temp\test.txt</param>
    ''' <param name="dest">C:\help\text.txt</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MoveFile(ByVal source As String, _
                                    ByVal dest As String) As Boolean
        Dim resultflag As Boolean = False

        ' Clears the destination first so that Move does not fail on an existing file. Deleting a
        ' missing file is not an error, but a bad path throws here, outside the Try.
        File.Delete(dest)

        Try
            File.Move(source, dest)
            resultflag = True
        Catch ex As Exception
            Try
                ' If Move fails, a copy is tried instead, which leaves the source file in place.
                File.Copy(source, dest)
                resultflag = True
            Catch copyEx As Exception
                resultflag = False
            End Try
        End Try

        Return resultflag
    End Function


#End Region

#Region "Convert a NameValueCollection into a Dictionary(Of String, String)."

    ''' <summary>
    ''' Convert a NameValueCollection into a Dictionary(Of String, String).
    ''' </summary>
    Public Shared Function NameValueCollectionToDictionary(ByVal nvc As NameValueCollection, _
                                                           Optional ByVal handleMultipleValuesPerKey As Boolean = True) _
        As Dictionary(Of Object, Object)

        Dim enumerator As System.Collections.IEnumerator = Nothing

        Dim d As New Dictionary(Of Object, Object)

        Try

            If nvc IsNot Nothing AndAlso nvc.Count > 0 Then

                Try

                    enumerator = nvc.Keys.GetEnumerator()

                    While enumerator.MoveNext()

                        Dim key As String = CStr(enumerator.Current)

                        ' Entries with a Nothing key are skipped.
                        If key Is Nothing Then

                        Else

                            If handleMultipleValuesPerKey Then

                                Dim values As String() = nvc.GetValues(key)

                                ' A single value is stored as a String; several values, or
                                ' Nothing, are stored as the String array itself.
                                If values IsNot Nothing AndAlso values.Length = 1 Then

                                    d.Add(key, values(0))

                                Else

                                    d.Add(key, values)

                                End If

                            Else

                                ' Without multi-value handling the indexer returns all values for
                                ' the key joined with commas.
                                d.Add(key, nvc(key))

                            End If

                        End If

                    End While

                Finally

                    ' Disposes the key enumerator only if it supports IDisposable.
                    If TypeOf enumerator Is IDisposable Then

                        DirectCast(enumerator, IDisposable).Dispose()

                    End If

                End Try

            End If

        Catch ex As Exception

        End Try

        ' Any exception is swallowed, so the caller may receive a partially filled dictionary.
        Return d

    End Function
#End Region


End Class
