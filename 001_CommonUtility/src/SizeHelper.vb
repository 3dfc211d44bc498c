''' <summary>
''' Turns a byte count into a short text with a unit, through three separate functions that share no
''' state and can be called in any order. They differ in where the unit changes and in the number
''' format. SizeToFormatted moves up a unit once the value reaches the next power of 1024.
''' GetFileSize never shows bytes. GetOutPutSizeString keeps an exact power of 1024 in the lower
''' unit and also goes up to TB.
''' </summary>
Public Module SizeHelper


    Public Function SizeToFormatted(ByVal bytes As Long) As String

        Dim result As String

        Select Case bytes

            Case Is < 1024
                result = String.Format("{0:0,,0} B", bytes)

            ' Example: 1536 is not below 1024 but is below 1048576, so it is divided by 1024 and
            ' shown as 1.5 in KB.
            Case Is < 1048576
                result = String.Format("{0:0,,0.0} KB", bytes / 1024)

            Case Is < 1073741824
                result = String.Format("{0:0,,0.00} MB", bytes / 1048576, bytes Mod 102.4)

            Case Else
                result = String.Format("{0:0,,0.00} GB", bytes / 1073741824, bytes Mod 102.4)

        End Select

        Return result

    End Function

    ''' <summary>
    ''' 获取文件大小
    ''' </summary>
    Public Function GetFileSize(ByVal bytes As Long) As String

        Dim result As String
        Dim len As Single
        Dim showUnit As String
        showUnit = ""
        If bytes >= 1073741824 Then
            len = bytes / 1073741824.0F
            showUnit = " GB"
        ElseIf bytes < 1048576 Then
            len = bytes / 1024.0F
            showUnit = " KB"
        Else
            len = bytes / 1048576.0F
            showUnit = " MB"
        End If
        result = len.ToString("#######0.0") + showUnit
        Return result
    End Function


    ''' <summary>
    ''' 将文件大小数字转换为格式化字符串
    ''' </summary>
    ''' <param name="len">文件大小</param>
    Public Function GetOutPutSizeString(ByVal len As Double) As String

        Dim result As String
        Dim size As String

        size = Nothing

        If len >= Double.MinValue Then

            Select Case len

                ' Each bound is inclusive, so exactly 1024 stays here and reads 1024.00 B;
                ' negative sizes also land in this case.
                Case Is <= 1024
                    size = String.Format("{0:#######0.00} B", len)

                Case Is <= 1048576
                    size = String.Format("{0:#######0.00} KB", len / 1024)

                Case Is <= 1073741824
                    size = String.Format("{0:#######0.00} MB", len / 1024 / 1024)

                ' This bound is 1024 to the fourth power, the byte count of one TB.
                Case Is <= 1.099511627776E+12
                    size = String.Format("{0:#######0.00} GB", len / 1024 / 1024 / 1024)

                Case Else
                    size = String.Format("{0:#######0.00} TB", len / 1024 / 1024 / 1024 / 1024)

            End Select

        Else
            size = "的你"
        End If

        result = size
        Return result

    End Function

End Module
