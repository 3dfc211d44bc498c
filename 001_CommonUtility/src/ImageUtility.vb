' Decodes an image from a stream, a file path or an uploaded HttpPostedFile, redraws it onto a new
' bitmap and saves it as JPEG. The redraw either adds a watermark, letterboxes the image, crops it
' to a rectangle, center-crops it to a template ratio or a square, or scales it proportionally.
' The stream and path overloads pass their work to one worker each, and those workers end in
' CompressAsJPG. CompressAsJPG encodes at the given quality through the codec found by
' GetCodecInfo and then disposes the bitmap it was handed, so a caller must not use that bitmap
' afterwards. The upload-based methods encode inline instead, and several of them first create the
' target directory. Every method is Shared and keeps no state between calls.
Imports System.Web
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class ImageUtility

    ''' <summary>
    ''' Corner in which DrawPic places the watermark image; the value is also passed to DrawText. A
    ''' value outside these four matches no Case in DrawPic, so the watermark's position stays at
    ''' 0,0.
    ''' </summary>
    Public Enum MarkPosition As Integer
        MP_Left_Top = 0
        MP_Left_Bottom = 1
        MP_Right_Top = 2
        MP_Right_Bottom = 3
    End Enum

#Region "-----添加文字水印-----"

    ''' <summary>
    ''' 添加文字水印，并保存文件
    ''' </summary>
    Public Shared Sub AddTextWatermarkAsJPG(ByVal inputStream As Stream, _
                                            ByVal text As String, _
                                            ByVal saveFilePath As String, _
                                            ByVal mp As MarkPosition)
        ' Copies the decoded image onto a same-sized opaque canvas and draws the text on top of
        ' it. The result is then saved as JPEG at quality 80 through CompressAsJPG.
        Dim img As Image = Nothing
        Dim bitmap As Bitmap
        Dim graphic As Graphics

        ' GDI+ keeps reading from the stream for the lifetime of an image made by FromStream, so
        ' the stream must stay open until img is disposed in the Finally block.
        img = Image.FromStream(inputStream)
        ' Format24bppRgb has no alpha channel. Clearing it to white before drawing makes
        ' transparent source pixels come out white rather than black.
        bitmap = New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
        graphic = Graphics.FromImage(bitmap)
        graphic.Clear(Color.White)
        graphic.SmoothingMode = SmoothingMode.HighQuality
        graphic.InterpolationMode = InterpolationMode.High
        ' Giving an explicit width and height draws the source at its pixel size; without them it
        ' could be rescaled by its resolution setting.
        graphic.DrawImage(img, 0, 0, img.Width, img.Height)

        ' The text is drawn after the image so that it lies on top. The full canvas size is passed
        ' so that a corner position can be computed from mp.
        DrawText(graphic, text, mp, img.Width, img.Height)

        Try
            ' CompressAsJPG already disposes bitmap, so the second Dispose in Finally has no
            ' further effect. An exception from saving reaches the caller.
            CompressAsJPG(bitmap, saveFilePath, 80)
        Catch ex As Exception
            Throw
        Finally
            bitmap.Dispose()
            img.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' 添加文字水印，并保存文件
    ''' </summary>
    Public Shared Sub AddTextWatermarkAsJPG(ByVal sourcePath As String, _
                                            ByVal text As String, _
                                            ByVal saveFilePath As String, _
                                            ByVal mp As MarkPosition)
        ' A missing source file returns with no output file and no error, so the caller cannot
        ' tell that nothing was written.
        If Not File.Exists(sourcePath) Then
            Return
        End If

        Dim stream As StreamReader = Nothing

        Try
            ' The reader is used only to open the file; only its BaseStream is passed on, so no
            ' text decoding takes place.
            stream = New StreamReader(sourcePath)
            ' The reader is disposed only after this call returns, by which time the inner method
            ' has disposed the image that was reading from the stream.
            AddTextWatermarkAsJPG(stream.BaseStream, text, saveFilePath, mp)
        Finally
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Sub

#End Region

#Region "-----添加图片水印-----"

    ''' <summary>
    ''' 添加图片水印，并保存文件
    ''' </summary>
    Public Shared Sub AddPicWatermarkAsJPG(ByVal inputStream As Stream, _
                                           ByVal watermarkPath As String, _
                                           ByVal saveFilePath As String, _
                                           ByVal mp As MarkPosition)
        ' Works like the text version, but DrawPic scales and blends a watermark image into a
        ' corner before the canvas is encoded at quality 80.
        Dim img As Image = Nothing
        Dim bitmap As Bitmap
        Dim graphic As Graphics

        img = Image.FromStream(inputStream)
        bitmap = New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
        graphic = Graphics.FromImage(bitmap)
        graphic.Clear(Color.White)
        graphic.SmoothingMode = SmoothingMode.HighQuality
        graphic.InterpolationMode = InterpolationMode.High
        graphic.DrawImage(img, 0, 0, img.Width, img.Height)

        ' A missing watermark file throws inside DrawPic, which runs before the Try, so that error
        ' reaches the caller. Save errors below reach it as well.
        DrawPic(graphic, watermarkPath, mp, img.Width, img.Height)

        Try
            ' Save failures reach the caller here as well, and CompressAsJPG has already
            ' disposed bitmap.
            CompressAsJPG(bitmap, saveFilePath, 80)
        Catch ex As Exception
            Throw
        Finally
            bitmap.Dispose()
            img.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' 添加图片水印，并保存文件
    ''' </summary>
    Public Shared Sub AddPicWatermarkAsJPG(ByVal sourcePath As String, _
                                           ByVal watermarkPath As String, _
                                           ByVal saveFilePath As String, _
                                           ByVal mp As MarkPosition)
        ' As in the text overload, a missing source file ends the call silently.
        If Not File.Exists(sourcePath) Then
            Return
        End If

        Dim stream As StreamReader = Nothing

        Try
            stream = New StreamReader(sourcePath)
            AddPicWatermarkAsJPG(stream.BaseStream, watermarkPath, saveFilePath, mp)
        Finally
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Sub

#End Region

#Region "-----私有方法：绘制图片-----"

    ''' <summary>
    ''' Loads the watermark file and turns pure opaque green into full transparency. It then scales
    ''' the remaining alpha to 30%, shrinks the watermark so that it spans at most a quarter of the
    ''' limiting target side, and draws it 10 pixels in from the chosen corner.
    ''' </summary>
    Private Shared Sub DrawPic(ByVal g As Graphics, ByVal watermarkImage As String, ByVal mp As MarkPosition, ByVal s_width As Integer, ByVal s_heigth As Integer)

        ' New Bitmap(path) throws if the file does not exist or is not a readable image, and
        ' nothing here catches that.
        Dim img As Image = New Bitmap(watermarkImage)
        Dim imageAttr As New ImageAttributes()

        '透明色替换
        Dim map As New ColorMap With {.OldColor = Color.FromArgb(255, 0, 255, 0), .NewColor = Color.FromArgb(0, 0, 0, 0)}
        ' The remap table matches the exact color only: alpha 255, red 0, green 255, blue 0.
        ' Near-green pixels pass through unchanged.
        imageAttr.SetRemapTable(New ColorMap() {map}, ColorAdjustType.Bitmap)

        ' An identity matrix except for the alpha-scale entry 0.3, so a fully opaque pixel is
        ' drawn at 30% opacity over the photo.
        Dim ptsArray1 As Single()() = { _
            New Single() {1, 0, 0, 0, 0}, _
            New Single() {0, 1, 0, 0, 0}, _
            New Single() {0, 0, 1, 0, 0}, _
            New Single() {0, 0, 0, 0.3F, 0}, _
            New Single() {0, 0, 0, 0, 1}}
        '第四行第四个参数表示了透明度
        imageAttr.SetColorMatrix(New ColorMatrix(ptsArray1), ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

        Dim pos_X As Integer = 0
        Dim pos_Y As Integer = 0
        Dim width As Integer = 0
        Dim height As Integer = 0
        Dim ratio As Double = 1

        ' Keeps the watermark at its natural size only when the target exceeds four times the
        ' watermark in both dimensions. Otherwise it scales the watermark to a quarter of the
        ' limiting dimension. The / operator divides in floating point here, so s_heigth / 4 is
        ' not truncated.
        If s_width > img.Width * 4 AndAlso s_heigth > img.Height * 4 Then
            ratio = 1
        ElseIf s_width > img.Width * 4 AndAlso s_heigth < img.Height * 4 Then
            ' For example, a target of 800x600 with a 100x200 watermark: 800 > 400 but 600 < 800,
            ' so ratio = 150 / 200 = 0.75 and the watermark becomes 75x150.
            ratio = Convert.ToDouble(s_heigth / 4) / Convert.ToDouble(img.Height)
        ElseIf s_width < img.Width * 4 AndAlso s_heigth > img.Height * 4 Then
            ratio = Convert.ToDouble(s_width / 4) / Convert.ToDouble(img.Width)
        Else
            ' This branch also catches exact equality, where neither > nor < holds. For example, a
            ' 400x1000 target with a 300x100 watermark: 400*100 = 40000 > 1000*300 = 300000 is
            ' false, so ratio = 100 / 300 and the watermark becomes 100x33.
            ratio = If(s_width * img.Height > s_heigth * img.Width, _
                       Convert.ToDouble(s_heigth / 4) / Convert.ToDouble(img.Height), _
                       Convert.ToDouble(s_width / 4) / Convert.ToDouble(img.Width))
        End If

        ' Convert.ToInt32 rounds to the nearest integer, with halves going to the even neighbour.
        ' For instance, 100 * (1/3) = 33.33 becomes 33.
        width = Convert.ToInt32(img.Width * ratio)
        height = Convert.ToInt32(img.Height * ratio)

        ' The right and bottom positions subtract the scaled size, so the watermark's far edge
        ' sits 10 pixels inside the image edge.
        Select Case mp
            Case MarkPosition.MP_Left_Bottom
                pos_X = 10
                pos_Y = s_heigth - height - 10
            Case MarkPosition.MP_Left_Top
                pos_X = 10
                pos_Y = 10
            Case MarkPosition.MP_Right_Bottom
                pos_X = s_width - width - 10
                pos_Y = s_heigth - height - 10
            Case MarkPosition.MP_Right_Top
                pos_X = s_width - width - 10
                pos_Y = 10
        End Select

        ' The whole source, in pixel units, is stretched into the destination rectangle, and the
        ' remap and alpha settings are applied while drawing.
        g.DrawImage(img, New Rectangle(pos_X, pos_Y, width, height), 0, 0, img.Width, img.Height, _
            GraphicsUnit.Pixel, imageAttr)

        ' Both objects are released before returning; the watermark file stays locked until img is
        ' disposed.
        img.Dispose()
        imageAttr.Dispose()

    End Sub

#End Region

#Region "-----JPG压缩图片-----"

    ''' <summary>
    ''' 获取图像编码解码器。
    ''' </summary>
    Private Shared Function GetCodecInfo(ByVal mimeType As String) As ImageCodecInfo
        ' A linear search over the installed encoders that uses exact string equality on MimeType
        ' and returns the first match.
        For Each encoder As ImageCodecInfo In ImageCodecInfo.GetImageEncoders()
            If encoder.MimeType = mimeType Then
                Return encoder
            End If
        Next

        ' Reached only when no installed encoder reports the requested MIME type.
        Return Nothing
    End Function

    ''' <summary>
    ''' JPG 压缩 转换格式
    ''' </summary>
    ''' <param name="bmp"></param>
    ''' <param name="saveFilePath"></param>
    ''' <param name="quality">质量 0-100得图片大小 优先100 最小尺寸0</param>
    ''' <remarks></remarks>
    Public Shared Sub CompressAsJPG(ByVal bmp As Bitmap, ByVal saveFilePath As String, ByVal quality As Integer)
        ' Encodes bmp as JPEG with a single Quality parameter and then disposes bmp, so ownership
        ' of the bitmap passes to this method.
        Dim qualityParam As EncoderParameter
        Dim codecParams As EncoderParameters
        ' The Integer quality widens to the Long overload of EncoderParameter, which is the value
        ' type the JPEG quality parameter takes. Larger values favour fidelity over file size.
        qualityParam = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, quality)
        codecParams = New EncoderParameters(1)
        codecParams.Param(0) = qualityParam
        bmp.Save(saveFilePath, GetCodecInfo("image/jpeg"), codecParams)
        ' Every caller in this class either hands over a bitmap it no longer needs or disposes it
        ' again afterwards; any later use of bmp would find it already disposed.
        bmp.Dispose()
    End Sub

    ''' <summary>
    ''' JPG 压缩 转换格式
    ''' </summary>
    ''' <param name="inputStream"></param>
    ''' <param name="saveFilePath"></param>
    ''' <param name="quality">质量 0-100得图片大小 优先100 最小尺寸0</param>
    ''' <remarks></remarks>
    Public Shared Sub CompressAsJPG(ByVal inputStream As Stream, ByVal saveFilePath As String, ByVal quality As Integer)
        ' The decoded bitmap is never exposed to the caller; the bitmap overload disposes it after
        ' saving, and the stream must remain open until then.
        CompressAsJPG(GetBitmapFromStream(inputStream), saveFilePath, quality)
    End Sub

    ''' <summary>
    ''' 从数据流中获取位图
    ''' </summary>
    Public Shared Function GetBitmapFromStream(ByVal inputStream As Stream) As Bitmap
        ' A Bitmap made from a stream depends on that stream for its lifetime, so callers keep the
        ' stream open until the bitmap is disposed.
        Return New Bitmap(inputStream)
    End Function

#End Region

#Region "-----生成缩略图-----"

    ''' <summary>
    ''' 生成缩略图
    ''' </summary>
    Public Shared Sub ThumbAsJPG(ByVal inputStream As Stream, _
                                 ByVal saveFilePath As String, _
                                 ByVal width As Integer, _
                                 ByVal height As Integer)
        ' Fits the image inside a width x height box while keeping its aspect ratio and centres it
        ' on white. The output always has exactly the box size, and smaller sources are enlarged
        ' in the same way.
        Dim w As Integer
        Dim h As Integer
        Dim x As Integer
        Dim y As Integer
        Dim img As Image = Image.FromStream(inputStream)
        Dim ratio As Double
        Dim bitmap As Bitmap
        Dim graphic As Graphics

        ' When the size already matches, the image is copied and re-encoded at quality 80 without
        ' any redraw.
        If img.Width = width AndAlso img.Height = height Then
            CompressAsJPG(New Bitmap(img), saveFilePath, 80)
            img.Dispose()
            Return
        End If

        ' ratio is the box's height per unit of width. A source at least that tall relative to its
        ' width is fitted to the box height; otherwise it is fitted to the box width.
        ratio = height / width
        If img.Width * ratio <= img.Height Then
            h = height
            w = CInt(CDbl(img.Width) * CDbl(h) / img.Height)
            ' For example, a 200x100 box and a 400x400 source: 200 <= 400, so h = 100, w = 100 and
            ' x = 50. A 200x100 box and an 800x200 source instead give w = 200, h = 50 and y = 25.
            x = CInt((width - w) / 2)
            y = 0
        Else
            w = width
            h = CInt(CDbl(img.Height) * CDbl(w) / img.Width)
            x = 0
            y = CInt((height - h) / 2)
        End If

        If x < 0 Then x = 0
        If y < 0 Then y = 0

        ' The empty margins stay white because the canvas is cleared before drawing; the alpha
        ' channel is dropped when the image is encoded as JPEG.
        bitmap = New Bitmap(width, height, PixelFormat.Format32bppArgb)
        graphic = Graphics.FromImage(bitmap)
        graphic.Clear(Color.White)
        ' With only a destination rectangle, the whole source is scaled into w x h using this
        ' Graphics' default interpolation.
        graphic.DrawImage(img, New Rectangle(x, y, w, h))
        ' The source can be released before saving because all of its pixels are already on the
        ' canvas.
        img.Dispose()

        Try
            ' CompressAsJPG disposes bitmap, and save errors reach the caller.
            CompressAsJPG(bitmap, saveFilePath, 80)
        Catch ex As Exception
            Throw
        Finally
            bitmap.Dispose()
            graphic.Dispose()
        End Try
    End Sub

#End Region

#Region "-----图片裁剪-----"

    ''' <summary>
    ''' 图片裁剪
    ''' </summary>
    Public Shared Sub CutAsJPG(ByVal bmp As Bitmap, _
                               ByVal saveFilePath As String, _
                               ByVal x As Integer, _
                               ByVal y As Integer, _
                               ByVal width As Integer, _
                               ByVal height As Integer)
        ' Crops a rectangle out of bmp and saves it as JPEG at quality 80. In every path this
        ' method ends up disposing bmp, either directly or through CompressAsJPG.
        Dim sourceWidth As Integer = bmp.Width
        Dim sourceHeight As Integer = bmp.Height

        '起点超出原图范围时直接保存原图
        If x >= sourceWidth OrElse y >= sourceHeight Then
            ' The whole source is re-encoded, and CompressAsJPG disposes bmp.
            CompressAsJPG(bmp, saveFilePath, 80)
            Return
        End If
        ' Clips the rectangle to the image. For example, on a 500x400 source, x = 400 with width =
        ' 200 is reduced to width = 100. The resulting width and height must be positive, because
        ' New Bitmap rejects zero or negative sizes.
        If x + width > sourceWidth Then width = sourceWidth - x
        If y + height > sourceHeight Then height = sourceHeight - y

        Dim b_actuald As Bitmap
        Dim g_graphic As Graphics

        ' The new bitmap is opaque 24-bit, so any transparency in the cropped area is not carried
        ' over.
        b_actuald = New Bitmap(width, height, PixelFormat.Format24bppRgb)
        g_graphic = Graphics.FromImage(b_actuald)

        With g_graphic
            ' The source and destination rectangles have the same size in pixel units, so the crop
            ' is copied 1:1 without scaling.
            .DrawImage(bmp, New Rectangle(0, 0, width, height), New Rectangle(x, y, width, height), GraphicsUnit.Pixel)
        End With

        g_graphic.Dispose()
        ' The source is disposed here; the cropped bitmap is then handed to CompressAsJPG, which
        ' disposes it as well.
        bmp.Dispose()
        CompressAsJPG(b_actuald, saveFilePath, 80)

    End Sub

    ''' <summary>
    ''' 图片裁剪
    ''' </summary>
    Public Shared Sub CutAsJPG(ByVal inputStream As Stream, _
                               ByVal saveFilePath As String, _
                               ByVal x As Integer, _
                               ByVal y As Integer, _
                               ByVal width As Integer, _
                               ByVal height As Integer)
        ' Decodes the stream and passes the bitmap to the overload above, which disposes it. The
        ' stream must stay open until that call returns.
        Dim bitmap As Bitmap = CType(GetBitmapFromStream(inputStream), Bitmap)
        CutAsJPG(bitmap, saveFilePath, x, y, width, height)
    End Sub

#End Region

#Region "-----按模版比例裁剪-----"

    ''' <summary>
    ''' 按模版比例裁剪图片并缩放到模版尺寸，保存到指定路径
    ''' </summary>
    Public Shared Sub CutForCustom(ByVal postedFile As HttpPostedFile, ByVal fileSaveUrl As String, ByVal maxWidth As Integer, ByVal maxHeight As Integer, ByVal quality As Integer)

        ' 原始图片（获取原始图片创建对象，并使用流中嵌入的颜色管理信息）
        Dim initImage As Image = Image.FromStream(postedFile.InputStream, True)

        ' 原图宽或高大于模版时才处理，否则直接保存
        If initImage.Width > maxWidth OrElse initImage.Height > maxHeight Then

            ' 模版的宽高比例
            Dim templateRate As Double = maxWidth / maxHeight
            ' 原图的宽高比例
            Dim initRate As Double = initImage.Width / initImage.Height

            ' Reached only when the image exceeds the template in some dimension. The ratios are
            ' compared as exact doubles, and because division is correctly rounded, sizes with the
            ' same reduced ratio, such as 1600x1200 and 800x600, compare equal and take the
            ' direct-scale branch.
            If templateRate <> initRate Then
                ' 比例不同：先按模版比例裁剪，再缩放
                Dim pickedImage As Image = Nothing
                Dim pickedG As Graphics = Nothing

                ' 原图截取区域
                Dim fromR As New Rectangle(0, 0, 0, 0)
                ' 目标区域
                Dim toR As New Rectangle(0, 0, 0, 0)

                ' In a wider source the full height is kept and a centred strip of width
                ' height*templateRate is taken. For example, with a 400x300 template and a
                ' 1000x500 source, the strip is 666 wide and starts at x = 166.
                If templateRate <= initRate Then
                    ' 原图偏宽：截取中间部分的宽度
                    pickedImage = New Bitmap(CInt(Math.Floor(initImage.Height * templateRate)), initImage.Height)
                    pickedG = Graphics.FromImage(pickedImage)

                    ' Math.Floor keeps the offset and width whole pixels, so the strip never
                    ' extends past the right edge of the source.
                    fromR.X = CInt(Math.Floor((initImage.Width - initImage.Height * templateRate) / 2))
                    fromR.Y = 0
                    fromR.Width = CInt(Math.Floor(initImage.Height * templateRate))
                    fromR.Height = initImage.Height

                    toR.X = 0
                    toR.Y = 0
                    toR.Width = CInt(Math.Floor(initImage.Height * templateRate))
                    toR.Height = initImage.Height
                Else
                    ' 原图偏高：截取中间部分的高度
                    pickedImage = New Bitmap(initImage.Width, CInt(Math.Floor(initImage.Width / templateRate)))
                    ' Taller source: the full width is kept and a centred band of height
                    ' width/templateRate is taken.
                    pickedG = Graphics.FromImage(pickedImage)

                    fromR.X = 0
                    ' For example, with a 400x300 template and a 600x1200 source, the band is 450
                    ' high and starts at y = 375.
                    fromR.Y = CInt(Math.Floor((initImage.Height - initImage.Width / templateRate) / 2))
                    fromR.Width = initImage.Width
                    fromR.Height = CInt(Math.Floor(initImage.Width / templateRate))

                    toR.X = 0
                    toR.Y = 0
                    toR.Width = initImage.Width
                    toR.Height = CInt(Math.Floor(initImage.Width / templateRate))
                End If

                pickedG.InterpolationMode = InterpolationMode.HighQualityBicubic
                pickedG.SmoothingMode = SmoothingMode.HighQuality
                ' fromR and toR have equal sizes, so this step only copies the chosen region; the
                ' scaling happens in the next step.
                pickedG.DrawImage(initImage, toR, fromR, GraphicsUnit.Pixel)

                ' 按模版尺寸缩放
                Dim templateImage As Image = New Bitmap(maxWidth, maxHeight)
                ' The crop is stretched to exactly maxWidth x maxHeight. Any sub-pixel ratio
                ' difference left by Math.Floor is absorbed by that stretch.
                Dim templateG As Graphics = Graphics.FromImage(templateImage)
                templateG.InterpolationMode = InterpolationMode.High
                templateG.SmoothingMode = SmoothingMode.HighQuality
                templateG.Clear(Color.White)
                ' After this step the output has the template size whether the crop was smaller or
                ' larger than the template.
                templateG.DrawImage(pickedImage, New Rectangle(0, 0, maxWidth, maxHeight), New Rectangle(0, 0, pickedImage.Width, pickedImage.Height), GraphicsUnit.Pixel)

                ' 选择编码器
                Dim ici As ImageCodecInfo = GetCodecInfo("image/jpeg")

                ' Only this branch applies the caller's quality, through the JPEG codec. The
                ' equal-ratio branch and the small-image branch save with the default JPEG encoder
                ' settings.
                Dim ep As New EncoderParameters(1)
                ep.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(quality))

                templateImage.Save(fileSaveUrl, ici, ep)

                templateG.Dispose()
                templateImage.Dispose()
                pickedG.Dispose()
                pickedImage.Dispose()
            Else
                ' 比例相同：直接缩放
                Dim templateImage As Image = New Bitmap(maxWidth, maxHeight)
                Dim templateG As Graphics = Graphics.FromImage(templateImage)
                templateG.InterpolationMode = InterpolationMode.High
                templateG.SmoothingMode = SmoothingMode.HighQuality
                templateG.Clear(Color.White)
                templateG.DrawImage(initImage, New Rectangle(0, 0, maxWidth, maxHeight), New Rectangle(0, 0, initImage.Width, initImage.Height), GraphicsUnit.Pixel)
                ' Equal ratios mean no crop is needed, so the source is scaled straight to the
                ' template size.
                templateImage.Save(fileSaveUrl, ImageFormat.Jpeg)
                templateG.Dispose()
                templateImage.Dispose()
            End If
        Else
            ' An image that fits within the template keeps its own size and is only re-encoded as
            ' JPEG.
            initImage.Save(fileSaveUrl, ImageFormat.Jpeg)
        End If

        ' initImage is disposed last because every branch reads from it while drawing.
        initImage.Dispose()

    End Sub

#End Region

#Region "-----裁剪图片为正方形-----"

    ''' <summary>
    ''' 从文件数据流中裁剪图片为正方形，并保存到指定路径
    ''' </summary>
    Public Shared Sub CutForSquare(ByVal postedFile As HttpPostedFile, ByVal fileSaveUrl As String, ByVal side As Integer, ByVal quality As Integer)

        ' 创建保存目录
        Dim dir As String = Path.GetDirectoryName(fileSaveUrl)
        ' Path.GetDirectoryName yields the folder of the target file, and CreateDirectory also
        ' creates any missing parent folders.
        If Not Directory.Exists(dir) Then
            Directory.CreateDirectory(dir)
        End If

        ' 原始图片（获取原始图片创建对象，并使用流中嵌入的颜色管理信息）
        Dim initImage As Image = Image.FromStream(postedFile.InputStream, True)

        ' 原图宽高均不大于边长时直接保存
        If initImage.Width <= side AndAlso initImage.Height <= side Then
            ' An image no larger than side in both dimensions is re-encoded at its own size; it is
            ' not padded to a side x side square.
            initImage.Save(fileSaveUrl, ImageFormat.Jpeg)
            initImage.Dispose()
        Else
            ' 原始图片的宽、高
            Dim initWidth As Integer = initImage.Width
            ' These values are narrowed to the square's size after cropping, so the final draw
            ' reads exactly the square region.
            Dim initHeight As Integer = initImage.Height

            ' 非正方型图片先裁剪为正方型
            If initWidth <> initHeight Then
                Dim pickedImage As Image = Nothing
                Dim pickedG As Graphics = Nothing

                ' Centres a square on the longer axis. For example, a 300x500 portrait gives a
                ' 300x300 crop starting at y = 100. CInt rounds halves to even, so a 200x301
                ' source starts at y = 50.
                If initWidth <= initHeight Then
                    ' 竖图：截取中间的正方形
                    pickedImage = New Bitmap(initWidth, initWidth)
                    pickedG = Graphics.FromImage(pickedImage)
                    pickedG.InterpolationMode = InterpolationMode.HighQualityBicubic
                    pickedG.SmoothingMode = SmoothingMode.HighQuality

                    ' The source and destination squares match in size, so this is a straight copy
                    ' of the centre region.
                    Dim fromR As New Rectangle(0, CInt((initHeight - initWidth) / 2), initWidth, initWidth)
                    Dim toR As New Rectangle(0, 0, initWidth, initWidth)
                    pickedG.DrawImage(initImage, toR, fromR, GraphicsUnit.Pixel)

                    ' From here on, initWidth and initHeight both describe the square.
                    initHeight = initWidth
                Else
                    ' 横图：截取中间的正方形
                    pickedImage = New Bitmap(initHeight, initHeight)
                    pickedG = Graphics.FromImage(pickedImage)
                    pickedG.InterpolationMode = InterpolationMode.HighQualityBicubic
                    pickedG.SmoothingMode = SmoothingMode.HighQuality

                    Dim fromR As New Rectangle(CInt((initWidth - initHeight) / 2), 0, initHeight, initHeight)
                    Dim toR As New Rectangle(0, 0, initHeight, initHeight)
                    pickedG.DrawImage(initImage, toR, fromR, GraphicsUnit.Pixel)

                    initWidth = initHeight
                End If

                ' 用裁剪后的图片替换原图
                initImage.Dispose()
                ' Clone makes an independent bitmap, so pickedImage and its Graphics can be
                ' released while initImage carries on with the square.
                initImage = CType(pickedImage.Clone(), Image)

                pickedG.Dispose()
                pickedImage.Dispose()
            End If

            ' 缩略图
            Dim resultImage As Image = New Bitmap(side, side)
            ' The square is scaled to side x side. It can be enlarged here: a 100x1000 source with
            ' side 200 is cropped to 100x100 and then doubled.
            Dim resultG As Graphics = Graphics.FromImage(resultImage)
            resultG.InterpolationMode = InterpolationMode.HighQualityBicubic
            resultG.SmoothingMode = SmoothingMode.HighQuality
            resultG.Clear(Color.White)
            ' The source rectangle uses the square's size, so only the cropped pixels are scaled
            ' into the result.
            resultG.DrawImage(initImage, New Rectangle(0, 0, side, side), New Rectangle(0, 0, initWidth, initHeight), GraphicsUnit.Pixel)

            ' 选择编码器
            ' As in the other crop methods, the JPEG encoder is used, so the output is JPEG at the
            ' given quality.
            Dim ici As ImageCodecInfo = GetCodecInfo("image/jpeg")

            Dim ep As New EncoderParameters(1)
            ep.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(quality))

            resultImage.Save(fileSaveUrl, ici, ep)

            ' The encoder parameters, the Graphics, the result and the working image are all
            ' released once the file is written.
            ep.Dispose()
            resultG.Dispose()
            resultImage.Dispose()
            initImage.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' 从文件数据流中裁剪图片为正方形，并保存到指定路径
    ''' </summary>
    Public Shared Sub CutForSquare(ByVal fromFile As Stream, ByVal fileSaveUrl As String, ByVal side As Integer, ByVal quality As Integer)

        ' 创建保存目录
        Dim dir As String = Path.GetDirectoryName(fileSaveUrl)
        ' This overload follows the HttpPostedFile version step for step, reading from any stream
        ' instead, so a change to one needs the same change in the other.
        If Not Directory.Exists(dir) Then
            Directory.CreateDirectory(dir)
        End If

        ' 原始图片（获取原始图片创建对象，并使用流中嵌入的颜色管理信息）
        Dim initImage As Image = Image.FromStream(fromFile, True)

        ' 原图宽高均不大于边长时直接保存
        If initImage.Width <= side AndAlso initImage.Height <= side Then
            ' As in the upload overload, a small image is saved at its own size with the default
            ' JPEG settings.
            initImage.Save(fileSaveUrl, ImageFormat.Jpeg)
            initImage.Dispose()
        Else
            ' 原始图片的宽、高
            Dim initWidth As Integer = initImage.Width
            Dim initHeight As Integer = initImage.Height

            ' 非正方型图片先裁剪为正方型
            If initWidth <> initHeight Then
                ' The cropping and scaling below match the upload overload, including the
                ' half-to-even rounding of the crop offset.
                Dim pickedImage As Image = Nothing
                Dim pickedG As Graphics = Nothing

                If initWidth <= initHeight Then
                    ' 竖图：截取中间的正方形
                    pickedImage = New Bitmap(initWidth, initWidth)
                    pickedG = Graphics.FromImage(pickedImage)
                    pickedG.InterpolationMode = InterpolationMode.HighQualityBicubic
                    pickedG.SmoothingMode = SmoothingMode.HighQuality

                    Dim fromR As New Rectangle(0, CInt((initHeight - initWidth) / 2), initWidth, initWidth)
                    Dim toR As New Rectangle(0, 0, initWidth, initWidth)
                    pickedG.DrawImage(initImage, toR, fromR, GraphicsUnit.Pixel)

                    initHeight = initWidth
                Else
                    ' 横图：截取中间的正方形
                    pickedImage = New Bitmap(initHeight, initHeight)
                    pickedG = Graphics.FromImage(pickedImage)
                    pickedG.InterpolationMode = InterpolationMode.HighQualityBicubic
                    pickedG.SmoothingMode = SmoothingMode.HighQuality

                    Dim fromR As New Rectangle(CInt((initWidth - initHeight) / 2), 0, initHeight, initHeight)
                    Dim toR As New Rectangle(0, 0, initHeight, initHeight)
                    pickedG.DrawImage(initImage, toR, fromR, GraphicsUnit.Pixel)

                    initWidth = initHeight
                End If

                ' 用裁剪后的图片替换原图
                initImage.Dispose()
                initImage = CType(pickedImage.Clone(), Image)

                pickedG.Dispose()
                pickedImage.Dispose()
            End If

            ' 缩略图
            Dim resultImage As Image = New Bitmap(side, side)
            Dim resultG As Graphics = Graphics.FromImage(resultImage)
            resultG.InterpolationMode = InterpolationMode.HighQualityBicubic
            resultG.SmoothingMode = SmoothingMode.HighQuality
            resultG.Clear(Color.White)
            resultG.DrawImage(initImage, New Rectangle(0, 0, side, side), New Rectangle(0, 0, initWidth, initHeight), GraphicsUnit.Pixel)

            ' 选择编码器
            ' As in the other crop methods, the JPEG encoder is used, so the output is JPEG at the
            ' given quality.
            Dim ici As ImageCodecInfo = GetCodecInfo("image/jpeg")

            Dim ep As New EncoderParameters(1)
            ep.Param(0) = New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(quality))

            resultImage.Save(fileSaveUrl, ici, ep)

            ep.Dispose()
            resultG.Dispose()
            resultImage.Dispose()
            initImage.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' 判断是否图片
    ''' </summary>
    Public Shared Function IsWebImage(ByVal contentType As String) As Boolean
        ' Checks only the declared content-type string, not the file's bytes. Any other string,
        ' including image/x-png or Nothing, returns False.
        If contentType = "image/pjpeg" OrElse contentType = "image/jpeg" OrElse _
            contentType = "image/gif" OrElse contentType = "image/bmp" OrElse contentType = "image/png" Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "-----上传图片-----"

    ''' <summary>
    ''' 上传图片，按模版尺寸裁剪并缩放后保存
    ''' </summary>
    Public Shared Sub UploadImage(ByVal postedFile As HttpPostedFile, ByVal templateWidth As Integer, ByVal templateHeight As Integer, ByVal fileSaveUrl As String)

        ' 原始图片（获取原始图片创建对象，并使用流中嵌入的颜色管理信息）
        Dim initImage As Image = Image.FromStream(postedFile.InputStream, True)

        ' 原图宽或高大于模版时才处理，否则直接保存
        If initImage.Width > templateWidth OrElse initImage.Height > templateHeight Then

            ' 模版的宽高比例
            Dim templateRate As Double = Double.Parse(templateWidth.ToString()) / templateHeight
            ' 原图的宽高比例
            Dim initRate As Double = Double.Parse(initImage.Width.ToString()) / initImage.Height

            ' Crops and scales like CutForCustom but always saves with the default JPEG encoder
            ' settings. The Double.Parse and Integer.Parse round trips through ToString give the
            ' same numbers as direct conversion for image-sized values.
            If templateRate <> initRate Then
                ' 比例不同：先按模版比例裁剪，再缩放
                Dim pickedImage As Image = Nothing
                Dim pickedG As Graphics = Nothing

                ' 原图截取区域
                Dim fromR As New Rectangle(0, 0, 0, 0)
                ' 目标区域
                Dim toR As New Rectangle(0, 0, 0, 0)

                ' For example, with a 200x100 template and an 800x200 source (ratio 4), a 400x200
                ' strip starting at x = 200 is taken and then halved to 200x100.
                If templateRate <= initRate Then
                    ' 原图偏宽：截取中间部分的宽度
                    pickedImage = New Bitmap(Integer.Parse(Math.Floor(initImage.Height * templateRate).ToString()), initImage.Height)
                    pickedG = Graphics.FromImage(pickedImage)

                    ' Math.Floor is applied before parsing, so the string holds a whole number
                    ' that Integer.Parse accepts.
                    fromR.X = Integer.Parse(Math.Floor((initImage.Width - initImage.Height * templateRate) / 2).ToString())
                    fromR.Y = 0
                    fromR.Width = Integer.Parse(Math.Floor(initImage.Height * templateRate).ToString())
                    fromR.Height = initImage.Height

                    toR.X = 0
                    toR.Y = 0
                    toR.Width = Integer.Parse(Math.Floor(initImage.Height * templateRate).ToString())
                    toR.Height = initImage.Height
                Else
                    ' 原图偏高：截取中间部分的高度
                    pickedImage = New Bitmap(initImage.Width, Integer.Parse(Math.Floor(initImage.Width / templateRate).ToString()))
                    pickedG = Graphics.FromImage(pickedImage)

                    fromR.X = 0
                    fromR.Y = Integer.Parse(Math.Floor((initImage.Height - initImage.Width / templateRate) / 2).ToString())
                    fromR.Width = initImage.Width
                    fromR.Height = Integer.Parse(Math.Floor(initImage.Width / templateRate).ToString())

                    toR.X = 0
                    toR.Y = 0
                    toR.Width = initImage.Width
                    toR.Height = Integer.Parse(Math.Floor(initImage.Width / templateRate).ToString())
                End If

                pickedG.InterpolationMode = InterpolationMode.HighQualityBicubic
                pickedG.SmoothingMode = SmoothingMode.HighQuality
                pickedG.DrawImage(initImage, toR, fromR, GraphicsUnit.Pixel)

                ' 按模版尺寸缩放
                Dim templateImage As Image = New Bitmap(templateWidth, templateHeight)
                Dim templateG As Graphics = Graphics.FromImage(templateImage)
                templateG.InterpolationMode = InterpolationMode.High
                templateG.SmoothingMode = SmoothingMode.HighQuality
                templateG.Clear(Color.White)
                templateG.DrawImage(pickedImage, New Rectangle(0, 0, templateWidth, templateHeight), New Rectangle(0, 0, pickedImage.Width, pickedImage.Height), GraphicsUnit.Pixel)
                ' No quality parameter is given here, so the caller has no control over JPEG
                ' compression in this method.
                templateImage.Save(fileSaveUrl, ImageFormat.Jpeg)

                templateG.Dispose()
                templateImage.Dispose()
                pickedG.Dispose()
                pickedImage.Dispose()
            Else
                ' 比例相同：直接缩放
                Dim templateImage As Image = New Bitmap(templateWidth, templateHeight)
                Dim templateG As Graphics = Graphics.FromImage(templateImage)
                templateG.InterpolationMode = InterpolationMode.High
                templateG.SmoothingMode = SmoothingMode.HighQuality
                templateG.Clear(Color.White)
                templateG.DrawImage(initImage, New Rectangle(0, 0, templateWidth, templateHeight), New Rectangle(0, 0, initImage.Width, initImage.Height), GraphicsUnit.Pixel)
                templateImage.Save(fileSaveUrl, ImageFormat.Jpeg)
                templateG.Dispose()
                templateImage.Dispose()
            End If
        Else
            ' An image that fits within the template is only re-encoded, at its own size.
            initImage.Save(fileSaveUrl, ImageFormat.Jpeg)
        End If

        initImage.Dispose()

    End Sub

#End Region

#Region "-----等比例缩放-----"

    ''' <summary>
    ''' 等比例缩放图片，可添加文字水印和图片水印
    ''' </summary>
    Public Shared Sub ZoomAuto(ByVal postedFile As HttpPostedFile, ByVal savePath As String, ByVal targetWidth As Double, ByVal targetHeight As Double, ByVal watermarkText As String, ByVal watermarkImage As String)

        ' 创建保存目录
        Dim dir As String = Path.GetDirectoryName(savePath)
        ' Scales the image down proportionally to fit within targetWidth x targetHeight. It can
        ' add white text at the top left and a half-transparent image in the bottom-right corner,
        ' and saves with the default JPEG settings.
        If Not Directory.Exists(dir) Then
            Directory.CreateDirectory(dir)
        End If

        ' 原始图片（获取原始图片创建对象，并使用流中嵌入的颜色管理信息）
        Dim initImage As Image = Image.FromStream(postedFile.InputStream, True)

        ' 原图宽高均不大于目标尺寸时不缩放
        If initImage.Width <= targetWidth AndAlso initImage.Height <= targetHeight Then

            ' 文字水印
            If watermarkText <> "" Then
                ' In VB, Nothing <> "" is False, so a Nothing watermark text is skipped like an
                ' empty one. Graphics.FromImage throws for indexed pixel formats, so such a source
                ' fails here when text is requested.
                Using gWater As Graphics = Graphics.FromImage(initImage)
                    Dim fontWater As New Font("Verdana", 10)
                    Dim brushWater As Brush = New SolidBrush(Color.White)
                    ' The text is drawn in 10-point Verdana at a fixed offset of 10,10 with no
                    ' choice of corner.
                    gWater.DrawString(watermarkText, fontWater, brushWater, 10, 10)
                    brushWater.Dispose()
                    fontWater.Dispose()
                    gWater.Dispose()
                End Using
            End If

            ' 图片水印
            If watermarkImage <> "" AndAlso File.Exists(watermarkImage) Then
                ' Image.FromFile locks the watermark file until the Using block ends.
                Using wrImage As Image = Image.FromFile(watermarkImage)
                    ' 水印图片不大于原图时才绘制
                    If initImage.Width >= wrImage.Width AndAlso initImage.Height >= wrImage.Height Then
                        Dim gWater As Graphics = Graphics.FromImage(initImage)

                        Dim imgAttributes As New ImageAttributes()
                        Dim remapColor As New ColorMap With {.OldColor = Color.FromArgb(255, 0, 255, 0), .NewColor = Color.FromArgb(0, 0, 0, 0)}
                        imgAttributes.SetRemapTable(New ColorMap() {remapColor}, ColorAdjustType.Bitmap)

                        ' The alpha entry 0.5 draws opaque watermark pixels at half opacity, while
                        ' the remapped green becomes fully transparent.
                        Dim colorMatrixElements As Single()() = { _
                            New Single() {1, 0, 0, 0, 0}, _
                            New Single() {0, 1, 0, 0, 0}, _
                            New Single() {0, 0, 1, 0, 0}, _
                            New Single() {0, 0, 0, 0.5F, 0}, _
                            New Single() {0, 0, 0, 0, 1}}
                        '第四行第四个参数表示了透明度
                        imgAttributes.SetColorMatrix(New ColorMatrix(colorMatrixElements), ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

                        ' 绘制在右下角
                        gWater.DrawImage(wrImage, New Rectangle(initImage.Width - wrImage.Width, initImage.Height - wrImage.Height, wrImage.Width, wrImage.Height), 0, 0, wrImage.Width, wrImage.Height, GraphicsUnit.Pixel, imgAttributes)

                        gWater.Dispose()
                    End If
                    wrImage.Dispose()
                End Using
            End If

            ' The source is saved at its own size; any watermarks have been drawn directly onto
            ' it.
            initImage.Save(savePath, ImageFormat.Jpeg)
            initImage.Dispose()
        Else
            ' 缩略图宽、高
            Dim newWidth As Double = initImage.Width
            Dim newHeight As Double = initImage.Height

            ' 宽超出目标的比例不小于高超出的比例时按宽度缩放，否则按高度缩放
            If initImage.Width / targetWidth >= initImage.Height / targetHeight Then
                ' The dimension that overshoots its target by the larger factor decides the scale.
                ' For example, 1600x900 into 800x600 gives 2.0 >= 1.5, so the width becomes 800
                ' and the height 450.
                If initImage.Width > targetWidth Then
                    newWidth = targetWidth
                    newHeight = initImage.Height * (targetWidth / initImage.Width)
                End If
            Else
                If initImage.Height > targetHeight Then
                    newHeight = targetHeight
                    newWidth = initImage.Width * (targetHeight / initImage.Height)
                End If
            End If

            ' 生成新图
            Dim newImage As Image = New Bitmap(CInt(newWidth), CInt(newHeight))
            ' CInt rounds to the nearest integer with halves to even, so a computed 337.5 becomes
            ' 338.
            Dim newG As Graphics = Graphics.FromImage(newImage)
            newG.InterpolationMode = InterpolationMode.HighQualityBicubic
            newG.SmoothingMode = SmoothingMode.HighQuality
            newG.Clear(Color.White)
            ' The whole source is scaled into the new size with bicubic interpolation onto a white
            ' background.
            newG.DrawImage(initImage, New Rectangle(0, 0, newImage.Width, newImage.Height), New Rectangle(0, 0, initImage.Width, initImage.Height), GraphicsUnit.Pixel)

            ' 文字水印
            If watermarkText <> "" Then
                ' Text and image watermarks are drawn on the scaled copy, so their size does not
                ' depend on how large the original was.
                Using gWater As Graphics = Graphics.FromImage(newImage)
                    Dim fontWater As New Font("Verdana", 10)
                    Dim brushWater As Brush = New SolidBrush(Color.White)
                    gWater.DrawString(watermarkText, fontWater, brushWater, 10, 10)
                    brushWater.Dispose()
                    fontWater.Dispose()
                    gWater.Dispose()
                End Using
            End If

            ' 图片水印
            If watermarkImage <> "" AndAlso File.Exists(watermarkImage) Then
                Using wrImage As Image = Image.FromFile(watermarkImage)
                    ' 水印图片不大于新图时才绘制
                    If newImage.Width >= wrImage.Width AndAlso newImage.Height >= wrImage.Height Then
                        ' The watermark is drawn only if it fits within the scaled image;
                        ' otherwise it is silently left out.
                        Dim gWater As Graphics = Graphics.FromImage(newImage)

                        Dim imgAttributes As New ImageAttributes()
                        Dim remapColor As New ColorMap With {.OldColor = Color.FromArgb(255, 0, 255, 0), .NewColor = Color.FromArgb(0, 0, 0, 0)}
                        imgAttributes.SetRemapTable(New ColorMap() {remapColor}, ColorAdjustType.Bitmap)

                        Dim colorMatrixElements As Single()() = { _
                            New Single() {1, 0, 0, 0, 0}, _
                            New Single() {0, 1, 0, 0, 0}, _
                            New Single() {0, 0, 1, 0, 0}, _
                            New Single() {0, 0, 0, 0.5F, 0}, _
                            New Single() {0, 0, 0, 0, 1}}
                        '第四行第四个参数表示了透明度
                        imgAttributes.SetColorMatrix(New ColorMatrix(colorMatrixElements), ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

                        ' 绘制在右下角
                        gWater.DrawImage(wrImage, New Rectangle(newImage.Width - wrImage.Width, newImage.Height - wrImage.Height, wrImage.Width, wrImage.Height), 0, 0, wrImage.Width, wrImage.Height, GraphicsUnit.Pixel, imgAttributes)

                        gWater.Dispose()
                    End If
                    wrImage.Dispose()
                End Using
            End If

            ' The scaled copy is saved with the default JPEG encoder settings; targetWidth and
            ' targetHeight bound the size but are not padded to.
            newImage.Save(savePath, ImageFormat.Jpeg)

            newG.Dispose()
            newImage.Dispose()
            ' The original is released last because the scaled copy was drawn from it.
            initImage.Dispose()
        End If

    End Sub

#End Region

End Class
