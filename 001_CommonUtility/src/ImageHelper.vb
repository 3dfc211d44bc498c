' Turns uploaded or streamed pictures into saved picture files of a fixed shape and size, and cuts
' regions out of a larger base image. Each Sub decodes its input with Image.FromStream and draws
' it with high-quality interpolation onto a new Bitmap, in one or two Graphics passes. It then
' saves to the given path and disposes the GDI+ objects it created. CutForCustom crops to the
' target aspect ratio before scaling, CutForSquare crops a centred square before scaling, and
' ZoomAuto scales proportionally and can stamp a text or picture watermark. getImageScopeFromXML
' reads named rectangles from an XML file, whose X, Y, Width and Height match the arguments
' getImageFromImageFile uses to cut one region from a Bitmap.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Web
Imports System.Xml

''' <summary>
''' Has no fields; every member is Shared and works only on its arguments and the files it reads or
''' writes.
''' </summary>
Public Class ImageHelper

    ''' <summary>
    ''' 按比例进行截图（此处图片在用户电脑，注意输入地址问题）
    ''' </summary>
    Public Shared Sub CutForCustom(ByVal postedFile As System.Web.HttpPostedFile, ByVal fileSaveUrl As String, ByVal maxWidth As Integer, ByVal maxHeight As Integer, ByVal quality As Integer)

        '从文件创建Image 
        Dim originalImage As System.Drawing.Image = Image.FromStream(postedFile.InputStream, True)

        ' Only a picture larger than the box on at least one side is reworked; otherwise the last
        ' branch re-encodes it as JPEG at its own size.
        If originalImage.Width > maxWidth OrElse originalImage.Height > maxHeight Then

            ' Desired_Scale = Wid/Hgt ，Original_Scale = W/H 
            Dim Desired_Scale, Original_Scale As Double

            ' VB's / operator always divides as Double, so 300 / 200 gives 1.5 rather than 1.
            Desired_Scale = maxWidth / maxHeight
            Original_Scale = originalImage.Width / originalImage.Height

            ' Exact Double equality decides the path: equal ratios are stretched straight onto the
            ' box, and any difference, however small, goes through the crop step.
            If Desired_Scale <> Original_Scale Then

                Dim cutBitmap As System.Drawing.Image = Nothing
                Dim g As Graphics = Nothing
                Dim srcRect As New Rectangle(0, 0, 0, 0)
                Dim targetRect As New Rectangle(0, 0, 0, 0)

                '如果原比例大于现比例 则截取图片的左右部分，若图片的原比例小于现比例，则截取图片的上下部分，截取的大小都是图片可显示出模版的最大面积
                If Desired_Scale <= Original_Scale Then

                    ' The picture is relatively wider than the box, so the full height is kept
                    ' with a centred width of height × Desired_Scale. Example: 1000×500 into
                    ' 300×200 gives Desired 1.5 and Original 2, so a 750×500 strip starting at X =
                    ' floor(250 / 2) = 125 is cut, then scaled to 300×200.
                    cutBitmap = New Bitmap(CInt(Math.Floor(originalImage.Height * Desired_Scale)), originalImage.Height)
                    g = Graphics.FromImage(cutBitmap)
                    ' Half the surplus width is skipped on the left so the strip is centred;
                    ' Math.Floor keeps the strip inside the source.
                    srcRect.X = CInt(Math.Floor((originalImage.Width - originalImage.Height * Desired_Scale) / 2))
                    srcRect.Y = 0
                    srcRect.Width = CInt(Math.Floor(originalImage.Height * Desired_Scale))
                    srcRect.Height = originalImage.Height
                    targetRect.X = 0
                    targetRect.Y = 0
                    targetRect.Width = CInt(Math.Floor(originalImage.Height * Desired_Scale))
                    targetRect.Height = originalImage.Height

                Else

                    ' The picture is relatively taller, so the full width is kept with a centred
                    ' height of width / Desired_Scale. Example: 100×400 into 200×200 gives a
                    ' 100×100 square from Y = 150, which the canvas step then enlarges to 200×200,
                    ' since only one side had to exceed the box to get here.
                    cutBitmap = New Bitmap(originalImage.Width, CInt(Math.Floor(originalImage.Width / Desired_Scale)))
                    g = Graphics.FromImage(cutBitmap)
                    srcRect.X = 0
                    srcRect.Y = CInt(Math.Floor((originalImage.Height - originalImage.Width / Desired_Scale) / 2))
                    srcRect.Width = originalImage.Width
                    srcRect.Height = CInt(Math.Floor(originalImage.Width / Desired_Scale))
                    targetRect.X = 0
                    targetRect.Y = 0
                    targetRect.Width = originalImage.Width
                    targetRect.Height = CInt(Math.Floor(originalImage.Width / Desired_Scale))

                End If

                ' Source and target rectangles are the same size, so this pass only copies the
                ' centred part; all scaling happens in the second pass onto the canvas.
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                '指定高质量、低速度呈现。 
                g.SmoothingMode = SmoothingMode.HighQuality
                '复制图片指定部分到指定位置 
                g.DrawImage(originalImage, targetRect, srcRect, GraphicsUnit.Pixel)

                ' The cropped image already has the box's aspect ratio apart from Math.Floor
                ' rounding, so stretching it over the whole maxWidth × maxHeight canvas keeps its
                ' proportions.
                Dim canvas As System.Drawing.Image = New Bitmap(maxWidth, maxHeight)
                Dim graph As Graphics = Graphics.FromImage(canvas)

                graph.InterpolationMode = InterpolationMode.High
                graph.SmoothingMode = SmoothingMode.HighQuality
                '用白色清空 
                graph.Clear(Color.White)
                graph.DrawImage(cutBitmap, New Rectangle(0, 0, maxWidth, maxHeight), New Rectangle(0, 0, cutBitmap.Width, cutBitmap.Height), GraphicsUnit.Pixel)

                Dim formatter As ImageCodecInfo()
                formatter = ImageCodecInfo.GetImageEncoders()
                Dim ImgCodecInfo As ImageCodecInfo = Nothing
                ' The loop stops at the first hit, so the encoder used is the first
                ' matching one in the order GetImageEncoders returns them.
                For Each codec As ImageCodecInfo In formatter
                    If codec.MimeType = "image/jpeg" OrElse codec.MimeType = "image/pjpeg" OrElse codec.MimeType = "image/gif" OrElse codec.MimeType = "image/png" Then
                        ImgCodecInfo = codec
                        Exit For
                    End If
                Next

                ' One parameter, the caller's quality value, is passed to the encoder chosen
                ' above.
                Dim ImgEncoderParams As New EncoderParameters(1)
                ImgEncoderParams.Param(0) = New EncoderParameter(Encoder.Quality, quality)

                ' The encoder decides the output format, so the file extension in fileSaveUrl has
                ' no effect on it.
                canvas.Save(fileSaveUrl, ImgCodecInfo, ImgEncoderParams)

                graph.Dispose()
                canvas.Dispose()
                g.Dispose()
                cutBitmap.Dispose()

            Else

                ' The ratios match exactly, so the whole picture is scaled straight onto the box
                ' with no cropping.
                Dim canvas As System.Drawing.Image = New Bitmap(maxWidth, maxHeight)
                Dim g As Graphics = Graphics.FromImage(canvas)
                g.InterpolationMode = InterpolationMode.High
                g.SmoothingMode = SmoothingMode.HighQuality
                g.Clear(Color.White)
                g.DrawImage(originalImage, New Rectangle(0, 0, maxWidth, maxHeight), New Rectangle(0, 0, originalImage.Width, originalImage.Height), GraphicsUnit.Pixel)

                ' Unlike the crop path, this path always writes JPEG, whatever order the encoders
                ' come in.
                canvas.Save(fileSaveUrl, System.Drawing.Imaging.ImageFormat.Jpeg)
                g.Dispose()
                canvas.Dispose()

            End If

        Else

            ' Pictures already inside the box are re-encoded as JPEG at their own size, with no
            ' white padding added.
            originalImage.Save(fileSaveUrl, System.Drawing.Imaging.ImageFormat.Jpeg)

        End If

        ' All three paths reach this point, so originalImage is released once its last draw or
        ' save is done.
        originalImage.Dispose()
    End Sub

    ''' <summary>
    ''' 正方形截图, 附带等比例压缩和填充裁剪功能
    ''' </summary>
    ''' <param name="postedFile">上传的图片文件</param>
    ''' <param name="fileSaveUrl">存储位置（服务器地址）</param>
    ''' <param name="side">短边  取宽和高中较短的,然后做等比处理计算另一边,最终输出短边等于短边,另一边大于等于短边的图片.处理完成后从中心正方向截取短边大小区域.</param>
    ''' <param name="quality">图片质量</param>
    Public Shared Sub CutForSquare(ByVal postedFile As System.Web.HttpPostedFile, ByVal fileSaveUrl As String, ByVal side As Integer, ByVal quality As Integer)

        '创建目录
        Dim dirPath As String = Path.GetDirectoryName(fileSaveUrl)
        ' Missing folders on the save path are created first, so Save can write into a new
        ' directory.
        If Not Directory.Exists(dirPath) Then
            Directory.CreateDirectory(dirPath)
        End If

        '从文件创建Image对象
        Dim srcImage As System.Drawing.Image = Image.FromStream(postedFile.InputStream, True)

        ' If both sides fit within side, the picture is saved as JPEG at its own size, so the
        ' output can be smaller than side × side and need not be square.
        If srcImage.Width <= side AndAlso srcImage.Height <= side Then
            srcImage.Save(fileSaveUrl, System.Drawing.Imaging.ImageFormat.Jpeg)
            srcImage.Dispose()
        Else
            '源图宽度及高度
            Dim bmpWidth As Integer = srcImage.Width
            Dim bmpHeight As Integer = srcImage.Height

            '非正方形先从中心截取正方形
            If bmpWidth <> bmpHeight Then
                Dim destImage As System.Drawing.Image = Nothing
                Dim graphic As System.Drawing.Graphics = Nothing

                ' The shorter side sets the size of the square; for a tall picture the crop starts
                ' half the extra height down. Example: 300×500 with side 100 cuts 300×300 from Y =
                ' 100, and the board step scales that to 100×100.
                If bmpWidth <= bmpHeight Then
                    destImage = New Bitmap(bmpWidth, bmpWidth)
                    graphic = Graphics.FromImage(destImage)
                    graphic.InterpolationMode = InterpolationMode.HighQualityBicubic
                    graphic.SmoothingMode = SmoothingMode.HighQuality
                    '源图矩形
                    Dim srcRect As New Rectangle(0, CInt((bmpHeight - bmpWidth) / 2), bmpWidth, bmpWidth)
                    '目标矩形
                    Dim dstRect As New Rectangle(0, 0, bmpWidth, bmpWidth)
                    graphic.DrawImage(srcImage, dstRect, srcRect, GraphicsUnit.Pixel)
                    ' From here on, bmpWidth and bmpHeight describe the cropped square, and the
                    ' final draw uses them as its source rectangle.
                    bmpHeight = bmpWidth
                Else
                    ' Wide picture: a centred square as tall as the image is cropped. CInt rounds
                    ' halves to even, so an odd surplus such as 601 − 400 = 201 gives an offset of
                    ' CInt(100.5) = 100.
                    destImage = New Bitmap(bmpHeight, bmpHeight)
                    graphic = Graphics.FromImage(destImage)
                    graphic.InterpolationMode = InterpolationMode.HighQualityBicubic
                    graphic.SmoothingMode = SmoothingMode.HighQuality
                    '源图矩形
                    Dim srcRect As New Rectangle(CInt((bmpWidth - bmpHeight) / 2), 0, bmpHeight, bmpHeight)
                    '目标矩形
                    Dim dstRect As New Rectangle(0, 0, bmpHeight, bmpHeight)
                    graphic.DrawImage(srcImage, dstRect, srcRect, GraphicsUnit.Pixel)
                    bmpWidth = bmpHeight
                End If

                ' The original is released and replaced by a copy of the square, so destImage and
                ' its Graphics can be disposed while srcImage stays usable for the final draw.
                srcImage.Dispose()
                srcImage = CType(destImage.Clone(), System.Drawing.Image)
                graphic.Dispose()
                destImage.Dispose()
            End If

            '创建新图板
            Dim specifiedSizeOfImage As System.Drawing.Image = New Bitmap(side, side)
            ' Every path that reaches here is scaled to exactly side × side, which enlarges a
            ' square smaller than side. Example: an 80×300 picture with side 100 is cropped to
            ' 80×80 and then drawn at 100×100.
            Dim g As System.Drawing.Graphics = Graphics.FromImage(specifiedSizeOfImage)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.SmoothingMode = SmoothingMode.HighQuality
            ' The draw below covers the whole board, so the white fill shows only through
            ' transparent pixels of the picture.
            g.Clear(Color.White)
            g.DrawImage(srcImage, New Rectangle(0, 0, side, side), New Rectangle(0, 0, bmpWidth, bmpHeight), GraphicsUnit.Pixel)

            Dim formatter As ImageCodecInfo()
            formatter = ImageCodecInfo.GetImageEncoders()
            Dim ImgCodecInfo As ImageCodecInfo = Nothing
            ' Same encoder choice as in CutForCustom: the first encoder whose MIME type is
            ' image/jpeg, image/pjpeg, image/gif or image/png.
            For Each codec As ImageCodecInfo In formatter
                If codec.MimeType = "image/jpeg" OrElse codec.MimeType = "image/pjpeg" OrElse codec.MimeType = "image/gif" OrElse codec.MimeType = "image/png" Then
                    ImgCodecInfo = codec
                    Exit For
                End If
            Next

            Dim myImgEncoderParameters As New EncoderParameters(1)
            myImgEncoderParameters.Param(0) = New EncoderParameter(Encoder.Quality, quality)

            specifiedSizeOfImage.Save(fileSaveUrl, ImgCodecInfo, myImgEncoderParameters)

            '完成操作图片资源的释放
            myImgEncoderParameters.Dispose()
            g.Dispose()
            specifiedSizeOfImage.Dispose()
            srcImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as the HttpPostedFile overload but reads from any Stream; this method
    ''' never calls Close on fromFile, so the caller keeps charge of it.
    ''' </summary>
    Public Shared Sub CutForSquare(ByVal fromFile As System.IO.Stream, ByVal fileSaveUrl As String, ByVal side As Integer, ByVal quality As Integer)

        '创建目录
        Dim dirPath As String = Path.GetDirectoryName(fileSaveUrl)
        If Not Directory.Exists(dirPath) Then
            Directory.CreateDirectory(dirPath)
        End If

        '从文件创建Image对象
        Dim srcImage As System.Drawing.Image = Image.FromStream(fromFile, True)

        ' Small pictures keep their size and are only re-encoded as JPEG, as in the other
        ' overload.
        If srcImage.Width <= side AndAlso srcImage.Height <= side Then
            srcImage.Save(fileSaveUrl, System.Drawing.Imaging.ImageFormat.Jpeg)
            srcImage.Dispose()
        Else
            '源图宽度及高度
            Dim bmpWidth As Integer = srcImage.Width
            Dim bmpHeight As Integer = srcImage.Height

            '非正方形先从中心截取正方形
            If bmpWidth <> bmpHeight Then
                Dim destImage As System.Drawing.Image = Nothing
                Dim graphic As System.Drawing.Graphics = Nothing

                If bmpWidth <= bmpHeight Then
                    destImage = New Bitmap(bmpWidth, bmpWidth)
                    graphic = Graphics.FromImage(destImage)
                    graphic.InterpolationMode = InterpolationMode.HighQualityBicubic
                    graphic.SmoothingMode = SmoothingMode.HighQuality
                    '源图矩形
                    Dim srcRect As New Rectangle(0, CInt((bmpHeight - bmpWidth) / 2), bmpWidth, bmpWidth)
                    '目标矩形
                    Dim dstRect As New Rectangle(0, 0, bmpWidth, bmpWidth)
                    graphic.DrawImage(srcImage, dstRect, srcRect, GraphicsUnit.Pixel)
                    bmpHeight = bmpWidth
                Else
                    destImage = New Bitmap(bmpHeight, bmpHeight)
                    graphic = Graphics.FromImage(destImage)
                    graphic.InterpolationMode = InterpolationMode.HighQualityBicubic
                    graphic.SmoothingMode = SmoothingMode.HighQuality
                    '源图矩形
                    Dim srcRect As New Rectangle(CInt((bmpWidth - bmpHeight) / 2), 0, bmpHeight, bmpHeight)
                    '目标矩形
                    Dim dstRect As New Rectangle(0, 0, bmpHeight, bmpHeight)
                    graphic.DrawImage(srcImage, dstRect, srcRect, GraphicsUnit.Pixel)
                    bmpWidth = bmpHeight
                End If

                srcImage.Dispose()
                ' In both crop branches above, bmpWidth and bmpHeight were set to the side of the
                ' square, and the final side × side draw relies on that.
                srcImage = CType(destImage.Clone(), System.Drawing.Image)
                graphic.Dispose()
                destImage.Dispose()
            End If

            '创建新图板
            Dim specifiedSizeOfImage As System.Drawing.Image = New Bitmap(side, side)
            Dim g As System.Drawing.Graphics = Graphics.FromImage(specifiedSizeOfImage)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.SmoothingMode = SmoothingMode.HighQuality
            g.Clear(Color.White)
            g.DrawImage(srcImage, New Rectangle(0, 0, side, side), New Rectangle(0, 0, bmpWidth, bmpHeight), GraphicsUnit.Pixel)

            Dim formatter As ImageCodecInfo()
            formatter = ImageCodecInfo.GetImageEncoders()
            Dim ImgCodecInfo As ImageCodecInfo = Nothing
            For Each codec As ImageCodecInfo In formatter
                If codec.MimeType = "image/jpeg" OrElse codec.MimeType = "image/pjpeg" OrElse codec.MimeType = "image/gif" OrElse codec.MimeType = "image/png" Then
                    ImgCodecInfo = codec
                    Exit For
                End If
            Next

            Dim myImgEncoderParameters As New EncoderParameters(1)
            myImgEncoderParameters.Param(0) = New EncoderParameter(Encoder.Quality, quality)

            ' The encoder choice and the quality value apply only on this resize path; the
            ' small-picture path uses the plain JPEG save.
            specifiedSizeOfImage.Save(fileSaveUrl, ImgCodecInfo, myImgEncoderParameters)

            '完成操作图片资源的释放
            myImgEncoderParameters.Dispose()
            g.Dispose()
            specifiedSizeOfImage.Dispose()
            srcImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' 判断文件的类型是否是web图片
    ''' </summary>
    Public Shared Function IsWebImage(ByVal contentType As String) As Boolean
        ' Select Case compares whole strings, so a value carrying extra parameters, such as a
        ' charset suffix, matches no case; Nothing also matches none and gives False.
        Select Case contentType
            Case "image/bmp", "image/jpeg", "image/png", "image/pjpeg", "image/gif"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' 获取缩略图Image 
    ''' </summary>
    ''' <param name="postedFile">源图 </param>
    ''' <param name = "savePath">缩略图保存地址</param>
    ''' <param name = "targetWidth">目标宽度</param>
    ''' <param name = "targetHeight">目标高度</param>
    ''' <param name = "watermarkText">水印文字（为空时不设置）</param>
    ''' <param name = "watermarkImage">水印图片，完整物理路径（为空时不设置）</param>
    Public Shared Sub ZoomAuto(ByVal postedFile As HttpPostedFile, ByVal savePath As String, ByVal targetWidth As Double, ByVal targetHeight As Double, ByVal watermarkText As String, ByVal watermarkImage As String)
        ' The side that exceeds its target by the larger ratio is fitted to it, and the other side
        ' follows the ratio, so 2000×1000 into 500×500 gives 500×250.
        Dim strExt As String
        Dim originalImage As Image
        Dim o_width As Double
        Dim o_height As Double

        Dim targetImage As Image
        Dim g As Graphics

        '创建目录
        strExt = Path.GetDirectoryName(savePath)
        ' The folder of savePath is created if missing, so Save can write to a new path.
        If Not Directory.Exists(strExt) Then
            Directory.CreateDirectory(strExt)
        End If

        '从文件创建Image 
        originalImage = Image.FromStream(postedFile.InputStream, True)

        ' The targets are Doubles, so the Integer sizes widen for this comparison; a picture
        ' within both targets keeps its size and only gets the watermarks.
        If originalImage.Width <= targetWidth AndAlso originalImage.Height <= targetHeight Then

            '目标大小大于原始大小，则不进行缩放，直接在原图上添加水印
            If watermarkText <> "" Then
                ' The text is drawn in white, 10-point 宋体, at (10, 10) directly on the picture,
                ' with no background behind it.
                Using Graphics1 As Graphics = Graphics.FromImage(originalImage)
                    Dim bt_Font As Font = New Font("宋体", 10)
                    Dim myBrush As Brush = New SolidBrush(Color.White)
                    Graphics1.DrawString(watermarkText, bt_Font, myBrush, 10, 10)
                    myBrush.Dispose()
                    bt_Font.Dispose()
                    Graphics1.Dispose()
                End Using
            End If

            ' A watermark picture is used only if the path is non-empty and the file exists; a
            ' missing file is skipped without raising.
            If watermarkImage <> "" AndAlso File.Exists(watermarkImage) Then
                Using WaterMark As Image = Image.FromFile(watermarkImage)
                    ' The watermark is drawn only when the picture is at least as large in both
                    ' directions, and then at its own size in the bottom-right corner.
                    If originalImage.Width >= WaterMark.Width AndAlso originalImage.Height >= WaterMark.Height Then
                        Dim g1 As Graphics = Graphics.FromImage(originalImage)

                        '图片颜色矩阵设置  
                        Dim imageAttr As New ImageAttributes()
                        Dim colorRemap As New ColorMap()

                        ' 处理透明图片 
                        colorRemap.OldColor = Color.FromArgb(255, 0, 255, 0)
                        ' Fully opaque pure green in the watermark is remapped to fully
                        ' transparent, so that colour acts as a cut-out key.
                        colorRemap.NewColor = Color.FromArgb(0, 0, 0, 0)
                        imageAttr.SetRemapTable(New ColorMap() {colorRemap}, ColorAdjustType.Bitmap)

                        '设置颜色矩阵，第四行为透明度  
                        Dim matrixItems As Single()() = {
                            New Single() {1, 0, 0, 0, 0},
                            New Single() {0, 1, 0, 0, 0},
                            New Single() {0, 0, 1, 0, 0},
                            New Single() {0, 0, 0, 0.5F, 0},
                            New Single() {0, 0, 0, 0, 1}}
                        ' The 0.5 in the fourth row and column multiplies alpha by one half, so
                        ' the watermark is blended at half opacity while its colours pass through
                        ' unchanged.
                        imageAttr.SetColorMatrix(New ColorMatrix(matrixItems), ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
                        g1.DrawImage(WaterMark, New Rectangle(originalImage.Width - WaterMark.Width, originalImage.Height - WaterMark.Height, WaterMark.Width, WaterMark.Height), 0, 0, WaterMark.Width, WaterMark.Height, GraphicsUnit.Pixel, imageAttr)
                        g1.Dispose()
                    End If
                    WaterMark.Dispose()
                End Using
            End If

            ' Saved as JPEG whatever the input format; this method takes no quality argument.
            originalImage.Save(savePath, System.Drawing.Imaging.ImageFormat.Jpeg)
            originalImage.Dispose()

        Else

            ' 源图宽度及高度
            o_width = originalImage.Width
            o_height = originalImage.Height

            '对原始图进行等比缩放计算 
            If originalImage.Width / targetWidth < originalImage.Height / targetHeight Then
                ' The side with the larger overshoot ratio is fitted. Example: 600×1200 into
                ' 500×500 gives 1.2 < 2.4, so the height becomes 500 and the width 600 × 500 /
                ' 1200 = 250.
                If originalImage.Height > targetHeight Then
                    '根据目标图片高度进行等比缩放 
                    o_height = targetHeight
                    o_width = originalImage.Width * (targetHeight / originalImage.Height)
                End If
            ElseIf originalImage.Width > targetWidth Then
                '根据目标图片宽度进行等比缩放 
                o_width = targetWidth
                ' Width-fitting is also the path taken when both ratios are equal; for example,
                ' 1000×1000 into 500×500 gives 500×500.
                o_height = originalImage.Height * (targetWidth / originalImage.Width)
            End If

            '设定目标图的实际大小 
            targetImage = New Bitmap(CInt(o_width), CInt(o_height))
            ' The Bitmap above was sized with CInt, which rounds to the nearest integer with
            ' halves going to even, so 333.5 becomes 334 and 332.5 becomes 332. The canvas has the
            ' scaled size, not the full target box.
            g = Graphics.FromImage(targetImage)
            '设置高质量插值法 
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            '设置高质量,低速度呈现平滑程度 
            g.SmoothingMode = SmoothingMode.HighQuality
            '清空画布并以白色背景色填充 
            g.Clear(Color.White)
            ' The whole source is drawn onto the whole target, so nothing is cropped and the
            ' aspect ratio comes only from the calculation above.
            g.DrawImage(originalImage, New Rectangle(0, 0, targetImage.Width, targetImage.Height), New Rectangle(0, 0, originalImage.Width, originalImage.Height), GraphicsUnit.Pixel)

            '在目标图片上添加水印
            If watermarkText <> "" Then
                ' Watermarks are applied after scaling, so their size is fixed in output pixels
                ' rather than shrinking with the picture.
                Using Graphics1 As Graphics = Graphics.FromImage(targetImage)
                    Dim bt_Font As Font = New Font("宋体", 10)
                    Dim myBrush As Brush = New SolidBrush(Color.White)
                    Graphics1.DrawString(watermarkText, bt_Font, myBrush, 10, 10)
                    myBrush.Dispose()
                    bt_Font.Dispose()
                    Graphics1.Dispose()
                End Using
            End If

            If watermarkImage <> "" AndAlso File.Exists(watermarkImage) Then
                Using WaterMark As Image = Image.FromFile(watermarkImage)
                    ' The same half-opacity, bottom-right watermark as in the small-picture
                    ' branch, checked here against the scaled size.
                    If targetImage.Width >= WaterMark.Width AndAlso targetImage.Height >= WaterMark.Height Then
                        Dim g1 As Graphics = Graphics.FromImage(targetImage)

                        '图片颜色矩阵设置  
                        Dim imageAttr As New ImageAttributes()
                        Dim colorRemap As New ColorMap()

                        ' 处理透明图片 
                        colorRemap.OldColor = Color.FromArgb(255, 0, 255, 0)
                        colorRemap.NewColor = Color.FromArgb(0, 0, 0, 0)
                        imageAttr.SetRemapTable(New ColorMap() {colorRemap}, ColorAdjustType.Bitmap)

                        '设置颜色矩阵，第四行为透明度  
                        Dim matrixItems As Single()() = {
                            New Single() {1, 0, 0, 0, 0},
                            New Single() {0, 1, 0, 0, 0},
                            New Single() {0, 0, 1, 0, 0},
                            New Single() {0, 0, 0, 0.5F, 0},
                            New Single() {0, 0, 0, 0, 1}}
                        imageAttr.SetColorMatrix(New ColorMatrix(matrixItems), ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
                        g1.DrawImage(WaterMark, New Rectangle(targetImage.Width - WaterMark.Width, targetImage.Height - WaterMark.Height, WaterMark.Width, WaterMark.Height), 0, 0, WaterMark.Width, WaterMark.Height, GraphicsUnit.Pixel, imageAttr)
                        g1.Dispose()
                    End If
                    WaterMark.Dispose()
                End Using
            End If

            targetImage.Save(savePath, System.Drawing.Imaging.ImageFormat.Jpeg)

            g.Dispose()
            targetImage.Dispose()
            originalImage.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' 从底图中截取指定区域的图片，并以左上角像素颜色作为透明色
    ''' </summary>  
    ''' <param name = "AllBitmap">底图</param>
    ''' <param name = "StartX">截取起点X坐标</param>
    ''' <param name = "StartY">截取起点Y坐标</param>
    ''' <param name = "iWidth">截取宽度</param>
    ''' <param name = "iHeight">截取高度</param>
    Public Shared Function getImageFromImageFile(ByVal AllBitmap As Bitmap, ByVal StartX As Integer, ByVal StartY As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer) As Bitmap
        ' A missing bitmap gives Nothing instead of an exception, so callers must check the
        ' result.
        If AllBitmap Is Nothing Then
            Return Nothing
        End If

        Dim imageBitAWidth As Integer = AllBitmap.Width '总底片宽
        Dim imageBitAHeight As Integer = AllBitmap.Height

        ' Only a start point at or past the right or bottom edge is rejected; the size is then
        ' clipped to what remains.
        If StartX >= imageBitAWidth OrElse StartY >= imageBitAHeight Then
            'x,y坐标如果超出图片的接受返回空值
            Return Nothing
        End If

        ' Example: in a base 100 pixels wide, StartX 80 with iWidth 50 clips iWidth to 20.
        If StartX + iWidth > imageBitAWidth Then
            iWidth = imageBitAWidth - StartX  '如果要截取的宽度大于图片的宽度后 取最大的宽度
        End If

        If StartY + iHeight > imageBitAHeight Then
            iHeight = imageBitAHeight - StartY  '如果要截取的高度大于图片的高度后 取最大的高度
        End If

        ' The result keeps the pixel format of the base image and belongs to the caller, who must
        ' dispose it.
        Dim bmpResult As New Bitmap(iWidth, iHeight, AllBitmap.PixelFormat) '定义截后的图片大小
        Dim g As Graphics = Graphics.FromImage(bmpResult)
        g.DrawImage(AllBitmap, New Rectangle(0, 0, iWidth, iHeight), New Rectangle(StartX, StartY, iWidth, iHeight), GraphicsUnit.Pixel)
        g.Dispose()
        ' The transparent colour is taken from pixel (0, 0) of the whole base image, not of the
        ' cut region, so every cut from one base shares the same key colour.
        bmpResult.MakeTransparent(AllBitmap.GetPixel(0, 0))

        Return bmpResult
    End Function

    ''' <summary>
    ''' Reads one group of named regions. The root ImagesForCut supplies BigImageName, and each
    ''' image element under the ItemName element supplies a shared width and height. Each child of
    ''' an image element supplies a name and the top-left x and y.
    ''' </summary>
    Public Shared Function getImageScopeFromXML(ByVal xmlPath As String, <Out()> ByRef BigImageName As String, ByVal ItemName As String) As Dictionary(Of String, Rectangle)
        Dim xmlImageRectangle As New Dictionary(Of String, Rectangle)
        Dim xmldoc As New XmlDocument()
        xmldoc.Load(xmlPath)
        ' A document without an ImagesForCut root leaves this Nothing, and the next lines then
        ' throw.
        Dim selectSingleNode As XmlNode = xmldoc.SelectSingleNode("ImagesForCut")
        Dim childNodeList As XmlNodeList = selectSingleNode.ChildNodes
        ' The root must carry a bigImageName attribute; its text is returned through the ByRef
        ' argument.
        BigImageName = selectSingleNode.Attributes("bigImageName").InnerText.ToString()
        Dim subfileName As String = String.Empty
        Dim imageWidth As Integer = 0
        Dim imageHeight As Integer = 0
        ' ItemName is placed into the XPath as written, so it must be a valid element name; no
        ' match gives an empty list and so an empty dictionary.
        Dim stfxj As XmlNodeList = xmldoc.SelectNodes("ImagesForCut/" + ItemName + "/image")

        For index As Integer = 0 To stfxj.Count - 1

            Dim stfxjElement As XmlElement = CType(stfxj.Item(index), XmlElement)
            subfileName = stfxjElement.GetAttribute("bigImageName").ToString()
            ' GetAttribute returns an empty string for an absent attribute, so a missing or
            ' non-numeric width or height makes Convert.ToInt32 throw.
            imageWidth = Convert.ToInt32(stfxjElement.GetAttribute("width").ToString())
            imageHeight = Convert.ToInt32(stfxjElement.GetAttribute("height").ToString())
            Dim subImage As XmlNodeList = stfxjElement.ChildNodes

            For index1 As Integer = 0 To subImage.Count - 1

                ' Every child of an image element is cast to XmlElement, so a comment or text node
                ' among them makes the cast throw; each child must also have name, x and y.
                Dim subImageElement As XmlElement = CType(subImage.Item(index1), XmlElement)
                subfileName = subImageElement.GetAttribute("name").ToString()
                Dim LeftUpCornerPointX As Integer = Convert.ToInt32(subImageElement.GetAttribute("x").ToString())
                Dim LeftUpCornerPointY As Integer = Convert.ToInt32(subImageElement.GetAttribute("y").ToString())
                Dim ImageRectangle As New Rectangle(LeftUpCornerPointX, LeftUpCornerPointY, imageWidth, imageHeight)
                ' Dictionary.Add throws on a repeated name, so names must be unique across all
                ' image elements of the item, not just within one.
                xmlImageRectangle.Add(subfileName, ImageRectangle)
            Next
        Next

        ' The rectangles under one image element share its width and height and differ only in
        ' position.
        Return xmlImageRectangle

    End Function
End Class
