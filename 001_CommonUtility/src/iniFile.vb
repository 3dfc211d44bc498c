' Reads and writes typed settings in an INI file through Utils.INI, and every call uses the shared
' IniFilePath, so it must be set before any Get or Write. Each Get overload fetches the raw text
' and returns the caller's default when that text is empty or fails to parse. Write overloads
' store values with ToString, and colors as their ARGB integer, which the Color Get turns back
' with FromArgb.
Imports System.Drawing
Imports Utils

Public Class IniFile
    Public Shared Property IniFilePath As String

    Public Shared Function [Get](section As String, keyName As String, defaultValue As String) As String
        ' Trimming first means a value of only spaces counts as empty and yields defaultValue.
        Dim strValueT = TryCast(Utils.INI.GetINI(section, keyName, defaultValue, IniFilePath), String).Trim()
        Dim IsSuccess = Not String.IsNullOrEmpty(strValueT)
        If Not IsSuccess Then
            Return defaultValue
        End If
        Return strValueT
    End Function
    Public Shared Function [Get](section As String, keyName As String, defaultValue As Integer) As Integer
        Dim intValue As Integer
        ' No Trim here; Int32.TryParse with default styles already accepts surrounding spaces, so
        ' " 42 " gives 42, while "abc" or "4.5" fall back to defaultValue.
        Dim strValueT = TryCast(Utils.INI.GetINI(section, keyName, defaultValue.ToString(), IniFilePath), String)
        Dim IsSuccess = Int32.TryParse(strValueT, intValue)
        If Not IsSuccess Then
            Return defaultValue
        End If
        Return intValue
    End Function
    Public Shared Function [Get](section As String, keyName As String, defaultValue As [Single]) As [Single]
        Dim ValueT As Single
        Dim strValueT As String = TryCast(Utils.INI.GetINI(section, keyName, defaultValue.ToString(), IniFilePath), String)
        Dim IsSuccess As Boolean = [Single].TryParse(TryCast(strValueT, String), ValueT)
        If Not IsSuccess Then
            Return defaultValue
        End If

        Return ValueT
    End Function
    Public Shared Function [Get](section As String, keyName As String, defaultValue As Double) As Double
        Dim valueT As Double
        Dim strValueT As String = TryCast(Utils.INI.GetINI(section, keyName, defaultValue.ToString(), IniFilePath), String)
        Dim IsSuccess As Boolean = Double.TryParse(TryCast(strValueT, String), valueT)
        If Not IsSuccess Then
            Return defaultValue
        End If

        Return valueT
    End Function
    Public Shared Function [Get](section As String, keyName As String, defaultValue As Boolean) As Boolean
        ' Lowercasing makes the test case-insensitive, so "True" from Write matches; any other
        ' non-empty text, such as "yes" or "1", gives False rather than defaultValue.
        Dim strT = TryCast(Utils.INI.GetINI(section, keyName, defaultValue.ToString(), IniFilePath), String).ToLower().Trim()
        Dim IsSuccess = Not String.IsNullOrEmpty(strT)
        If Not IsSuccess Then
            Return defaultValue
        End If
        Dim R = strT = "true"

        Return R
    End Function
    Public Shared Function [Get](section As String, keyName As String, defaultValue As Color) As Color
        ' The default text is empty rather than defaultValue's text, so a missing key takes the
        ' IsEmpty branch and returns defaultValue directly.
        Dim strValueT = TryCast(Utils.INI.GetINI(section, keyName, "", IniFilePath), String).Trim()
        Dim IsEmpty = String.IsNullOrEmpty(strValueT)
        If IsEmpty Then
            Return defaultValue
        End If

        Dim intValue As Integer
        Dim IsSuccess = [Int32].TryParse(strValueT, intValue)


        If Not IsSuccess Then
            Return defaultValue
        End If
        ' FromArgb reads alpha from the high byte; for example -16777216 is opaque black, the
        ' value ToArgb writes for Color.Black.
        Dim R = Color.FromArgb(intValue)


        Return R
    End Function


    Public Shared Sub Write(section As String, keyName As String, strValue As String)
        Utils.INI.WriteINI(section, keyName, strValue, iniFilePath)
    End Sub
    Public Shared Sub Write(section As String, keyName As String, boolValue As Boolean)
        Utils.INI.WriteINI(section, keyName, boolValue.ToString(), iniFilePath)
    End Sub
    Public Shared Sub Write(section As String, keyName As String, intValue As Integer)
        Utils.INI.WriteINI(section, keyName, intValue.ToString(), iniFilePath)
    End Sub
    Public Shared Sub Write(section As String, keyName As String, floatValue As [Single])
        Utils.INI.WriteINI(section, keyName, floatValue.ToString(), iniFilePath)
    End Sub
    Public Shared Sub Write(section As String, keyName As String, floatValue As Double)
        Utils.INI.WriteINI(section, keyName, floatValue.ToString(), iniFilePath)
    End Sub
    Public Shared Sub Write(section As String, keyName As String, colValue As Color)
        Utils.INI.WriteINI(section, keyName, colValue.ToArgb().ToString(), iniFilePath)
    End Sub
End Class
