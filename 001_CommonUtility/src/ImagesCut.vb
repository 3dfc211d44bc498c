' Crops and resizes GDI+ images through shared methods. The public ImageCut takes a bitmap and a
' rectangle held in an RElement and rejects zero or negative sizes. It then hands the rectangle to
' a private overload, which clamps it to the source bounds and draws that region onto a new
' bitmap. ResizeImage works on its own, scaling an image to a target size and optionally keeping
' its aspect ratio. Results are new images that the caller owns, and crop failures come back as
' Nothing.
Imports System.Drawing

Public Class ImagesCut
    ''' <summary>
    ''' Source rectangle in pixels: the left and Top origin plus the size of the region to keep.
    ''' </summary>
    Public Structure RElement
        Public left As Integer
        Public Top As Integer
        Public Width As Integer
        Public Height As Integer
    End Structure

    Private EImage As RElement
    Public Sub New()
        Dim Temp As Bitmap
        ImageCut(Temp, EImage)
    End Sub
    ''' <summary>
    ''' Returns Nothing when the width or height is zero or negative. Otherwise it returns what the
    ''' overload produces, which is also Nothing for a null source or a failed draw.
    ''' </summary>
    Public Shared Function ImageCut(ByVal Temp As Bitmap, ByVal EImage As RElement) As Image
        Dim ImageResult As Bitmap

        If EImage.Width <= 0 OrElse _
             EImage.Height <= 0 Then
            Return Nothing
        End If
        ImageCut(ImageResult, Temp, EImage.left, EImage.Top, EImage.Width, EImage.Height)

        Return ImageResult

    End Function
    ''' <summary>
    ''' ImageResult is passed ByRef so that the caller's variable receives the new bitmap.
    ''' </summary>
    Private Shared Sub ImageCut(ByRef ImageResult As Bitmap, ByVal Temp As Object, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)

        Dim iOldWidth As Integer
        Dim iOldHeight As Integer
        Dim isBnullImage As Boolean
        Dim xMax As Boolean
        Dim yMax As Boolean

        isBnullImage = (Temp Is Nothing)
        If isBnullImage Then
            ImageResult = Nothing
            Return
        End If
        iOldWidth = CType(Temp, Image).Width
        iOldHeight = CType(Temp, Image).Height
        If x >= iOldWidth OrElse y >= iOldHeight Then
            ImageResult = Nothing
        End If
        'Width
        xMax = (x + w > iOldWidth)
        ' Example: a source 100 wide with x 80 and w 50 gives 130 > 100, so w becomes 20 and the
        ' cut stops at the right edge.
        If xMax Then
            w = iOldWidth - x
        End If
        'Height
        yMax = (y + h > iOldHeight)
        If yMax Then
            h = iOldHeight - y
        End If

        Try
            ' The cut keeps the source pixel format, except that indexed formats use the default format.
            If (CType(Temp, Image).PixelFormat And System.Drawing.Imaging.PixelFormat.Indexed) <> 0 Then
                ' Graphics.FromImage throws for indexed formats, so such sources are drawn onto a
                ' default 32-bit ARGB bitmap instead.
                ImageResult = New Bitmap(w, h)
            Else
                ImageResult = New Bitmap(w, h, CType(Temp, Image).PixelFormat)
            End If
            Using g As Graphics = Graphics.FromImage(ImageResult)
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                ' The destination rectangle is the same size as the source region, so pixels are
                ' copied one to one without scaling.
                g.DrawImage(CType(Temp, Image), _
                        New Rectangle(0, 0, w, h), _
                        New Rectangle(x, y, w, h), _
                        System.Drawing.GraphicsUnit.Pixel)
            End Using
        Catch
            ' Disposes a bitmap that was already created, so a failed draw returns Nothing without
            ' holding its memory.
            If ImageResult IsNot Nothing Then
                ImageResult.Dispose()
            End If
            ImageResult = Nothing
        End Try
    End Sub


    Public Shared Function ResizeImage(ByVal image As Image, ByVal size As Size, Optional ByVal preserveAspectRatio As Boolean = True) As Image
        Dim newWidth As Integer
        Dim newHeight As Integer
        Dim TempImage As Image

        If preserveAspectRatio Then
            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height
            Dim percentWidth As Single = CSng(size.Width) / CSng(originalWidth)
            Dim percentHeight As Single = CSng(size.Height) / CSng(originalHeight)
            ' Uses the smaller ratio so both sides fit. Example: 400x200 into 100x100 gives ratios
            ' 0.25 and 0.5, so 0.25 is chosen and the result is 100x50.
            Dim percent As Single = CSng(If(percentHeight < percentWidth, percentHeight, percentWidth))
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)
        Else

            ' Without preservation, the image is stretched to exactly the requested size.
            newWidth = size.Width
            newHeight = size.Height
        End If
        TempImage = New Bitmap(newWidth, newHeight)

        Using graphicsHandle As Graphics = Graphics.FromImage(TempImage)
            graphicsHandle.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
        End Using
        ' The source image is left as it was, and the caller must dispose the returned bitmap.
        Return TempImage
    End Function

End Class
