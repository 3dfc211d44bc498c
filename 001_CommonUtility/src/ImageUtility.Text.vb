Partial Public Class ImageUtility
    ''' <summary>
    ''' Draws a text watermark in the corner mp, 10 pixels in from the edges like DrawPic, in
    ''' half-transparent white over a dark shadow; the font is a 1/20 of the image height.
    ''' </summary>
    Private Shared Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal mp As MarkPosition, ByVal s_width As Integer, ByVal s_heigth As Integer)
        Using font As New Font(FontFamily.GenericSansSerif, Math.Max(8, s_heigth \ 20), FontStyle.Bold, GraphicsUnit.Pixel),
              shadow As New SolidBrush(Color.FromArgb(153, 0, 0, 0)), brush As New SolidBrush(Color.FromArgb(153, 255, 255, 255))
            Dim size As SizeF = g.MeasureString(text, font)
            Dim x As Single = If(mp = MarkPosition.MP_Left_Top OrElse mp = MarkPosition.MP_Left_Bottom, 10, s_width - size.Width - 10)
            Dim y As Single = If(mp = MarkPosition.MP_Left_Top OrElse mp = MarkPosition.MP_Right_Top, 10, s_heigth - size.Height - 10)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.DrawString(text, font, shadow, x + 1, y + 1)
            g.DrawString(text, font, brush, x, y)
        End Using
    End Sub
End Class
