' Supplies shared fonts in fixed sizes and styles, with a family that follows the loaded language.
' The module constructor builds Font8 once, then calls ReloadFonts and subscribes to
' App.PropertyChanged so that a change of "LoadedLanguage" rebuilds the set. ReloadFonts takes the
' family from GetFontFamily and creates every other font through CreateFont, which falls back to
' the system caption font's family when construction throws. Callers should read the properties
' again after a language switch, since each reload assigns new Font instances.
Imports System.Drawing.Text

Public Module Fonts

    Property Font8 As Font
    Property Font10 As Font
    Property Font11 As Font
    Property Font11Underline As Font
    Property Font12 As Font
    Property Font12Bold As Font
    Property Font12Italic As Font
    Property Font12Underline As Font
    Property Font13 As Font
    Property Font13Bold As Font
    Property Font14 As Font
    Property Font14Italic As Font
    Property Font14Bold As Font
    Property Font15 As Font
    Property Font15Bold As Font
    Property Font16 As Font
    Property Font16Bold As Font
    Property Font17Bold As Font
    Property Font18 As Font
    Property Font18Bold As Font
    Property Font20Bold As Font
    Property Font22Bold As Font
    Property Font24 As Font
    Property Font24Bold As Font
    Property Font30 As Font
    Property Font32 As Font

    Property FixedFont11 As Font
    Property FixedFont12 As Font
    Property FixedFont13 As Font

    Private Const TEXT_FONTFAMILY As String = "Segoe UI"
    Private fontFamily As String

    Sub New()
        ' Font8 uses the fixed default family at 8 points and is not rebuilt by ReloadFonts, so it
        ' ignores language changes.
        Font8 = New Font(TEXT_FONTFAMILY, 8)

        ' An empty family field lets the guard in ReloadFonts allow the first build to run.
        fontFamily = ""
        ReloadFonts()

        ' The handler runs for every App property change, but only the "LoadedLanguage" name
        ' triggers a rebuild.
        AddHandler App.PropertyChanged, Sub(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
                                            If e.PropertyName = "LoadedLanguage" Then
                                                ReloadFonts()
                                            End If
                                        End Sub

    End Sub


    Private Sub ReloadFonts()
        Dim newFontFamily = GetFontFamily()
        If Not String.IsNullOrEmpty(fontFamily) AndAlso fontFamily = newFontFamily Then Exit Sub     'no need to modify

        ' Point sizes are mostly the name's number times 0.75, for example Font14 = 10.5 pt and
        ' Font30 = 22.5 pt. Font11, Font13 and Font22 are rounded to 8, 10 and 16.
        Font10 = CreateFont(newFontFamily, 7.5F)
        Font11 = CreateFont(newFontFamily, 8)
        Font11Underline = CreateFont(newFontFamily, 8, FontStyle.Underline)
        Font12 = CreateFont(newFontFamily, 9)
        Font12Bold = CreateFont(newFontFamily, 9, FontStyle.Bold)
        Font12Italic = CreateFont(newFontFamily, 9, FontStyle.Italic)
        Font12Underline = CreateFont(newFontFamily, 9, FontStyle.Underline)
        Font13 = CreateFont(newFontFamily, 10)
        Font13Bold = CreateFont(newFontFamily, 10, FontStyle.Bold)
        Font14 = CreateFont(newFontFamily, 10.5F)
        Font14Italic = CreateFont(newFontFamily, 10.5F, FontStyle.Italic)
        Font14Bold = CreateFont(newFontFamily, 10.5F, FontStyle.Bold)
        Font15 = CreateFont(newFontFamily, 11.25F)
        Font15Bold = CreateFont(newFontFamily, 11.25F, FontStyle.Bold)
        Font16 = CreateFont(newFontFamily, 12)
        Font16Bold = CreateFont(newFontFamily, 12, FontStyle.Bold)
        Font17Bold = CreateFont(newFontFamily, 12.75F, FontStyle.Bold)
        Font18 = CreateFont(newFontFamily, 13.5F)
        Font18Bold = CreateFont(newFontFamily, 13.5F, FontStyle.Bold)
        Font20Bold = CreateFont(newFontFamily, 15, FontStyle.Bold)
        Font22Bold = CreateFont(newFontFamily, 16, FontStyle.Bold)
        Font24 = CreateFont(newFontFamily, 18)
        Font24Bold = CreateFont(newFontFamily, 18, FontStyle.Bold)
        Font30 = CreateFont(newFontFamily, 22.5F)
        Font32 = CreateFont(newFontFamily, 24)

        ' These use pixel units, so each size equals the number in its name rather than following
        ' the 0.75 point scaling above.
        FixedFont11 = CreateFont(newFontFamily, 11, FontStyle.Regular, GraphicsUnit.Pixel)
        FixedFont12 = CreateFont(newFontFamily, 12, FontStyle.Regular, GraphicsUnit.Pixel)
        FixedFont13 = CreateFont(newFontFamily, 13, FontStyle.Regular, GraphicsUnit.Pixel)
    End Sub

    Private Function CreateFont(fontFamilyName As String, fontSize As Single, Optional style As FontStyle = FontStyle.Regular, Optional unit As GraphicsUnit = GraphicsUnit.Point) As Font
        Try
            ' If the Font constructor throws, the catch keeps the size, style and unit and swaps
            ' only the family.
            Return New Font(fontFamilyName, fontSize, style, unit)
        Catch ex As Exception
            'not existing font
            Return New Font(SystemFonts.CaptionFont.FontFamily, fontSize, style, unit)
        End Try
    End Function

    Private Function GetFontFamily() As String
        Dim lang = LangHelper.lang

        ' The comparisons are exact and case-sensitive, and any code other than these three gets
        ' the default family constant.
        If lang = "zh" OrElse lang = "ja" Then
            Return "微软雅黑"
        ElseIf lang = "ms" Then
            Return "Arial"
        Else
            Return TEXT_FONTFAMILY
        End If


    End Function


End Module
