' Helpers that reshape strings for file paths, display and encoding checks. Each function is
' independent and works on its arguments; CutOff needs a Graphics and Font from the caller to
' measure text, and RemoveIllegalPath reads the shared invalid path character table.
Imports System.Text
Imports System.Drawing

Public Module StringHelper
    ''' <summary>
    ''' Filled once from the platform's invalid path characters and used by RemoveIllegalPath.
    ''' </summary>
    Private Chars As Char() = System.IO.Path.GetInvalidPathChars()

    Public Function AppendTerminator(ByVal src As String, ByVal terminator As Char) As String
        Dim dst As String = src
        Dim bAppend As Boolean
        ' Null or empty input is returned as is, with no terminator; for example "C:\dir" with "\"
        ' gives "C:\dir\", and "C:\dir\" is left unchanged.
        If String.IsNullOrEmpty(src) Then
            bAppend = False
        Else
            bAppend = dst(dst.Length - 1) <> terminator
        End If
        If bAppend Then
            dst = dst & CStr(terminator)
        End If
        Return dst
    End Function

    ''' <summary>
    ''' When the text is wider than width, dst gets a shortened text with the suffix, and the
    ''' measured size of that result is returned; otherwise dst is src and the size returned is
    ''' zero.
    ''' </summary>
    Public Function CutOff(ByVal src As String, ByVal g As Graphics, ByVal font As Font, ByVal width As Integer, ByVal suffix As String, ByRef dst As String) As SizeF
        Dim sizeRet As SizeF = New SizeF(0, 0)
        Dim sizeOrig As SizeF
        Dim sizeDest As SizeF
        Dim bOver As Boolean
        Dim srcTmp As String
        If Not String.IsNullOrEmpty(src) Then
            sizeOrig = g.MeasureString(src, font)
            srcTmp = src
            bOver = CInt(sizeOrig.Width) > width
            If bOver Then
                While True
                    sizeDest = g.MeasureString(srcTmp & suffix, font)
                    sizeRet = sizeDest
                    ' Stops at the first length whose text plus suffix fits, or once the text is
                    ' empty, so an over-wide suffix alone is still returned.
                    If sizeDest.Width <= width OrElse srcTmp.Length = 0 Then
                        srcTmp = srcTmp & suffix
                        Exit While
                    End If
                    ' Drops one trailing character per pass, so the cost grows with how much must
                    ' be cut.
                    srcTmp = srcTmp.Remove(srcTmp.Length - 1)
                End While
            End If
            dst = srcTmp
        Else
            dst = ""
        End If
        Return sizeRet
    End Function

    Public Function RemoveIllegalPath(ByVal src As String) As String
        Dim sb As StringBuilder = New System.Text.StringBuilder()
        Dim srcTmp As String = src
        Dim i As Integer = 0
        While i < srcTmp.Length
            Dim byt As Char = srcTmp(i)
            ' Characters in the shared table are skipped and all others are kept in order.
            If Not Chars.Contains(byt) Then
                sb.Append(byt)
            End If
            i += 1
        End While
        Return sb.ToString
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function StringToUpperOne(ByVal str As String) As Object
        ' First throws on an empty string; both parts are trimmed, so " ab " becomes "Ab".
        Dim chInv As Char = str.First
        Dim result As String = chInv.ToString.ToUpper
        Dim strInv As String = str.Substring(1)
        Return result.Trim & strInv.Trim
    End Function

    ''' <summary>
    ''' 得到一个不带空白字符的字符串
    ''' </summary>
    ''' <param name="fullString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveWhitespace(fullString As String) As String
        Return New String(fullString.Where(Function(x) Not Char.IsWhiteSpace(x)).ToArray())
    End Function

    ''' <summary>
    ''' 从一个字符串中删除匹配的另外一个字符串
    ''' </summary>
    ''' <param name="fullString"></param>
    ''' <param name="selString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveWhitetext(fullString As String, selString As String) As String
        Dim strDest As String = Nothing
        Try
            ' If selString is absent, idx is -1, Remove throws, and the function returns Nothing;
            ' otherwise everything from the last match onward is cut.
            Dim idx As Integer = fullString.LastIndexOf(selString)
            strDest = fullString.Remove(idx)
        Catch ex As Exception
        End Try
        Return strDest
    End Function

    Public Function GetNumByString(num As String) As Integer()
        Dim arrayStr() As String = num.Split({"."c})
        Dim arrayInt(arrayStr.Length - 1) As Integer
        Dim idxlast As Integer = arrayStr.Length - 1
        Dim i = 0
        While i <= idxlast
            ' "1.2.3" gives {1, 2, 3}; a part that is not an integer makes Convert.ToInt32 throw.
            arrayInt(i) = Convert.ToInt32(arrayStr(i))
            i += 1
        End While
        Return arrayInt
    End Function

    ''' <summary>
    ''' 判断字符串转成GBK的编码
    ''' </summary>
    ''' <param name="srcString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckEncode(srcString As String) As Boolean
        Dim sLen As Integer = srcString.Length
        Dim gg As Integer = System.Text.Encoding.Default.GetBytes(srcString).Length
        Dim result As Boolean = False
        ' True when the default encoding needs more bytes than there are characters, meaning at
        ' least one character takes more than one byte.
        If sLen < gg Then
            result = True
        End If
        Return result
    End Function

    Public Function IsVideo(fileName As String) As Boolean
        Dim bIsVideo As Boolean
        ' Null or empty names count as True.
        If String.IsNullOrEmpty(fileName) Then
            bIsVideo = True
        Else
            Dim str As String = "回收站"
            Dim strExtension As String = System.IO.Path.GetExtension(fileName)
            ' GetExtension includes the dot, so extensions with one character or none give False.
            If strExtension.Length <= 2 Then
                bIsVideo = False
            Else
                bIsVideo = Not str.Contains(strExtension.ToLower)
            End If
        End If
        Return bIsVideo
    End Function

    Public Function TrimString(src As String, length As Integer) As String
        Dim ch As Char() = src.ToCharArray
        Dim bytes As Byte() = Encoding.Unicode.GetBytes(ch)
        Dim dst As String
        ' length counts UTF-16 bytes, two per character, so a length of 10 keeps five characters
        ' and then appends "..".
        If Encoding.Unicode.GetByteCount(src) > length Then
            dst = Encoding.Unicode.GetString(bytes, 0, length) & ".."
        Else
            dst = Encoding.Unicode.GetString(bytes)
        End If
        Return dst
    End Function
End Module
