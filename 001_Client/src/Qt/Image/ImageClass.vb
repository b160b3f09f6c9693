' Resizes, crops, watermarks, recolours, flips, compresses and splits images with GDI+, working on
' an Image or Bitmap passed in or on a file path. The path-based watermark methods load the file
' and draw onto it. They save the result to a timestamp-named sibling file, copy that back over
' the original and delete the copy. Two private layout functions turn a location code into a
' two-item ArrayList of offsets for them. The per-pixel filters read with GetPixel and write a new
' Bitmap with SetPixel, so their cost grows with pixel count. Frame extraction walks the first
' frame dimension of an image and writes the selected frames as JPEG files into a folder it
' creates if needed.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO


Namespace Qt.Image
''' <summary>
''' Holds no fields; LDPic (first overload), FilPic, Compress and Gray are instance methods and need
''' an instance even though they use no state, while the rest are Shared.
''' </summary>
Public Class ImageClass

    ''' <summary>
    ''' 無變形縮放圖片方法(縮小裁剪,適當放大沒有黑邊,不會變形,失真小)
    ''' </summary>
    ''' <param name="originalImagePath">原始圖檔</param>
    ''' <param name="thumbnailPath">生成縮略圖路徑</param>
    ''' <param name="width">縮放後的圖寬度</param>
    ''' <param name="height">縮放後的圖高度</param>
    ''' <param name="mode">縮放方式</param>
    Public Shared Sub MakeThumbnail(ByVal originalImagePath As String, ByVal thumbnailPath As String, ByVal width As Integer, ByVal height As Integer, ByVal mode As String)
        ' FromFile keeps originalImagePath locked until the Finally block disposes originalImage,
        ' so thumbnailPath must be a different file.
        Dim originalImage As System.Drawing.Image = System.Drawing.Image.FromFile(originalImagePath)
        Dim towidth As Integer = width
        Dim toheight As Integer = height

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim ow As Integer = originalImage.Width
        Dim oh As Integer = originalImage.Height

        ' The mode picks the target size and source rectangle. "HW" and any unrecognised mode
        ' stretch the whole source to width×height. "W" and "H" keep the aspect ratio by deriving
        ' the other side. "Cut" keeps the target size and crops a centred source region of
        ' matching aspect.
        Select Case mode
            Case "HW" '指定高宽缩放（可能变形）
            Case "W" '指定宽，高按比例
                ' Integer operands with / give a Double that is rounded on assignment; e.g. an
                ' 800×600 source with width 200 gives toheight 600*200/800 = 150.
                toheight = originalImage.Height * width / originalImage.Width
            Case "H" '指定高，宽按比例
                towidth = originalImage.Width * height / originalImage.Height
            Case "Cut" '指定高宽裁减（不变形）
                ' Compares aspect ratios, and a source wider than the target keeps its full height
                ' and trims the sides. Example: 800×600 into 100×100 gives 1.33 > 1, so oh=600,
                ' ow=600*100\100=600 and x=(800-600)/2=100, cropping the centred 600×600 square.
                If originalImage.Width / originalImage.Height > towidth / toheight Then
                    oh = originalImage.Height
                    ow = originalImage.Height * towidth \ toheight
                    y = 0
                    x = (originalImage.Width - ow) / 2
                Else
                    ' A source that is taller than or equal to the target keeps its full width and
                    ' trims top and bottom; e.g. 600×800 into 100×100 gives ow=600, oh=600 and
                    ' y=100. Here height and towidth still hold the caller's values because Cut
                    ' does not change them.
                    ow = originalImage.Width
                    oh = originalImage.Width * height \ towidth
                    x = 0
                    y = (originalImage.Height - oh) / 2
                End If
            Case Else

        End Select

        '新建一个bmp图片
        Dim bitmap As System.Drawing.Image = New System.Drawing.Bitmap(towidth, toheight)

        '新建一个画板
        Dim g As Graphics = System.Drawing.Graphics.FromImage(bitmap)

        '设置高质量插值法
        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High

        '设置高质量,低速度呈现平滑程度
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        '清空画布并以透明背景色填充
        g.Clear(Color.Transparent)

        '在指定位置并且按指定大小绘制原图片的指定部分
        g.DrawImage(originalImage, New Rectangle(0, 0, towidth, toheight),
            New Rectangle(x, y, ow, oh),
            GraphicsUnit.Pixel)

        ' The Finally releases the source, the canvas and the Graphics whether or not Save
        ' succeeds, which also frees the lock on originalImagePath.
        Try
            '以jpg格式保存缩略图
            bitmap.Save(thumbnailPath, System.Drawing.Imaging.ImageFormat.Jpeg)
        Catch ex As System.Exception
            Throw ex
        Finally
            originalImage.Dispose()
            bitmap.Dispose()
            g.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same sizing rules as the file overload, but works on an in-memory bitmap and
    ''' returns the new canvas; the input is not disposed, and the caller owns both bitmaps.
    ''' </summary>
    Public Shared Function MakeThumbnail(ByVal originalImagePath As System.Drawing.Bitmap, ByVal width As Integer, ByVal height As Integer, ByVal mode As String) As System.Drawing.Bitmap
        Dim originalImage As System.Drawing.Image = originalImagePath
        Dim towidth As Integer = width
        Dim toheight As Integer = height

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim ow As Integer = originalImage.Width
        Dim oh As Integer = originalImage.Height

        Select Case mode
            Case "HW" '指定高宽缩放（可能变形）
            Case "W" '指定宽，高按比例
                toheight = originalImage.Height * width / originalImage.Width
            Case "H" '指定高，宽按比例
                towidth = originalImage.Width * height / originalImage.Height
            Case "Cut" '指定高宽裁减（不变形）
                If originalImage.Width / originalImage.Height > towidth / toheight Then
                    oh = originalImage.Height
                    ow = originalImage.Height * towidth \ toheight
                    y = 0
                    x = (originalImage.Width - ow) / 2
                Else
                    ow = originalImage.Width
                    oh = originalImage.Width * height \ towidth
                    x = 0
                    y = (originalImage.Height - oh) / 2
                End If
            Case Else

        End Select

        '新建一个bmp图片
        Dim bitmap As System.Drawing.Image = New System.Drawing.Bitmap(towidth, toheight)

        '新建一个画板
        Dim g As Graphics = System.Drawing.Graphics.FromImage(bitmap)

        '设置高质量插值法
        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High

        '设置高质量,低速度呈现平滑程度
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

        '清空画布并以透明背景色填充
        g.Clear(Color.Transparent)

        '在指定位置并且按指定大小绘制原图片的指定部分
        g.DrawImage(originalImage, New Rectangle(0, 0, towidth, toheight),
            New Rectangle(x, y, ow, oh),
            GraphicsUnit.Pixel)

        ' Only the Graphics is released here; the returned bitmap stays alive for the caller.
        Try
            Return bitmap
        Catch ex As System.Exception
            Throw ex
        Finally
            g.Dispose()
        End Try
    End Function
#Region "图片水印"
    '--------------------------------------
    'DateTime 加水印
    '--------------------------------------
    Public Shared Function ImageWatermark(ByVal img As System.Drawing.Image, ByVal waterimg As System.Drawing.Image) As System.Drawing.Bitmap
        ' Draws directly onto img, so the caller's image is changed in place; the watermark always
        ' goes to "LB1", which is 10 px from the left and flush with the bottom.
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)
        Dim pix As System.Collections.ArrayList = CalculateWatermarkLayout("LB1", img, waterimg)
        g.DrawImage(waterimg, New Rectangle(Integer.Parse(pix(0).ToString()), Integer.Parse(pix(1).ToString()), waterimg.Width, waterimg.Height))
        ' waterimg is disposed here, so the caller must not use it after this call.
        waterimg.Dispose()
        g.Dispose()
        ' Returns the same object as img; with Option Strict off this assignment is a runtime
        ' cast, which throws if img is not a Bitmap.
        Dim bitmap As System.Drawing.Bitmap = img
        Return bitmap
    End Function

    ''' <summary>
    ''' Watermarks the file at path in place with the image at waterpath and returns path unchanged,
    ''' whether or not the file was processed.
    ''' </summary>
    Public Shared Function ImageWatermark(ByVal path As String, ByVal waterpath As String, ByVal location As String) As String
        Dim FilePath As String
        Dim FileExt As String
        '检查文件后缀名
        FileExt = System.IO.Path.GetExtension(path)
        ' The comparison is case-sensitive, so an upper-case extension such as ".JPG" falls
        ' through and the file is left untouched.
        If FileExt = ".jpg" OrElse FileExt = ".gif" OrElse FileExt = ".png" Then
            Dim nowTime As DateTime = DateTime.Now
            Dim DateString As String
            ' Builds a temporary file name from the parts of the current time, joined without
            ' padding or separators.
            DateString = nowTime.Year.ToString() & nowTime.Month.ToString() & nowTime.Day.ToString() & nowTime.Hour.ToString() & nowTime.Minute.ToString() & nowTime.Second.ToString() & nowTime.Millisecond.ToString()
            Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(path)
            Dim waterimg As System.Drawing.Image = System.Drawing.Image.FromFile(waterpath)
            Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)
            Dim pix As System.Collections.ArrayList = CalculateWatermarkLayout(location, img, waterimg)
            g.DrawImage(waterimg, New Rectangle(Integer.Parse(pix(0).ToString()), Integer.Parse(pix(1).ToString()), waterimg.Width, waterimg.Height))
            waterimg.Dispose()
            g.Dispose()
            ' The result cannot be saved straight over path because FromFile keeps that file
            ' locked while img is alive. It goes to a sibling temp file first, img is disposed
            ' before Copy overwrites the original, and the temp file is then deleted.
            FilePath = Convert.ToString(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(path), DateString)) & FileExt
            img.Save(FilePath)
            img.Dispose()
            System.IO.File.Copy(FilePath, path, True)
            If System.IO.File.Exists(FilePath) Then
                System.IO.File.Delete(FilePath)
            End If
        End If
        Return path
    End Function
    ''' <summary>
    ''' Maps a location code to a two-item list. The first item, held in the variable named y, is
    ''' the horizontal offset, and the second, named x, is the vertical offset, matching how callers
    ''' read pix(0) and pix(1). Codes: LT1 top-left, RT1 top-centre, TR1 top-right, LC1 middle-left,
    ''' FW1 centre, RC1 middle-right, LB1 bottom-left, BC1 bottom-centre, and anything else
    ''' bottom-right.
    ''' </summary>
    Private Shared Function CalculateWatermarkLayout(ByVal location As String, ByVal img As System.Drawing.Image, ByVal waterimg As System.Drawing.Image) As System.Collections.ArrayList
        Dim s As System.Collections.ArrayList
        Dim x As Integer
        Dim y As Integer
        s = New System.Collections.ArrayList
        y = 0
        x = 0
        If (location = "LT1") Then
            y = 10
            x = 10
        ElseIf (location = "RT1") Then
            ' Centres horizontally; e.g. an 800 px wide image and a 100 px wide watermark give 400
            ' - 50 = 350. A watermark wider than the image gives a negative offset and is clipped
            ' when drawn.
            y = CInt(img.Width / 2 - waterimg.Width / 2)
            x = 10
        ElseIf (location = "TR1") Then
            ' Places the watermark flush with the right edge, e.g. 800 - 100 = 700; right and
            ' bottom placements get no margin, unlike the 10 px used on the left and top.
            y = img.Width - waterimg.Width
            x = 10
        ElseIf (location = "LC1") Then
            y = 10
            x = CInt(img.Height / 2 - waterimg.Height / 2)
        ElseIf (location = "FW1") Then
            y = CInt(img.Width / 2 - waterimg.Width / 2)
            x = CInt(img.Height / 2 - waterimg.Height / 2)
        ElseIf (location = "RC1") Then
            y = img.Width - waterimg.Width
            x = CInt(img.Height / 2 - waterimg.Height / 2)
        ElseIf (location = "LB1") Then
            y = 10
            x = img.Height - waterimg.Height
        ElseIf (location = "BC1") Then
            y = CInt(img.Width / 2 - waterimg.Width / 2)
            x = img.Height - waterimg.Height
        Else
            y = img.Width - waterimg.Width
            x = img.Height - waterimg.Height
        End If
        ' Stores boxed Integers, which callers turn back into numbers through ToString and
        ' Integer.Parse.
        s.Add(y)
        s.Add(x)
        Return s
    End Function
#End Region

#Region "文字水印"
    '--------------------------------------
    'DateTime 加水印
    '--------------------------------------
    Public Shared Function LetterWatermark(ByVal img As System.Drawing.Image, ByVal letter As String, ByVal color As Color, Optional ByVal size As Integer = 24, Optional ByVal location As String = "RT1") As System.Drawing.Bitmap
        ' Draws the text directly onto img and returns the same object, so the in-place and
        ' Bitmap-cast rules of ImageWatermark apply; the default "RT1" centres the text
        ' horizontally near the top.
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)
        Dim pix As System.Collections.ArrayList = CreateTextLayout(location, img, size, letter.Length)
        ' The font size is in points while the layout treats size as pixels per character, so
        ' placement is an estimate rather than a measured text width.
        Dim fot As System.Drawing.Font = New System.Drawing.Font("Lucida Grande", size)
        Dim b As System.Drawing.Brush = New System.Drawing.SolidBrush(color)
        g.DrawString(letter, fot, b, Single.Parse(pix(0).ToString()), Single.Parse(pix(1).ToString()))
        g.Dispose()
        fot.Dispose()
        b.Dispose()
        Dim bitmap As System.Drawing.Bitmap = img
        Return bitmap
    End Function
    ''' <summary>
    ''' Adds a text watermark to a file using the same extension check, temp-file save, copy-back
    ''' and delete sequence as the file-based image watermark, and returns path unchanged in every
    ''' case.
    ''' </summary>
    Public Shared Function LetterWatermark(ByVal path As String, ByVal size As Integer, ByVal letter As String, ByVal color As System.Drawing.Color, ByVal location As String) As String
        Dim FilePath As String
        Dim FileExt As String
        '检查文件后缀名
        FileExt = System.IO.Path.GetExtension(path)
        If FileExt = ".jpg" OrElse FileExt = ".gif" OrElse FileExt = ".png" Then
            Dim nowTime As DateTime = DateTime.Now
            Dim DateString As String
            DateString = nowTime.Year.ToString() & nowTime.Month.ToString() & nowTime.Day.ToString() & nowTime.Hour.ToString() & nowTime.Minute.ToString() & nowTime.Second.ToString() & nowTime.Millisecond.ToString()
            Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(path)
            Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)
            Dim pix As System.Collections.ArrayList = CreateTextLayout(location, img, size, letter.Length)
            Dim fot As System.Drawing.Font = New System.Drawing.Font("Lucida Grande", size)
            Dim b As System.Drawing.Brush = New System.Drawing.SolidBrush(color)
            g.DrawString(letter, fot, b, Single.Parse(pix(0).ToString()), Single.Parse(pix(1).ToString()))
            g.Dispose()
            fot.Dispose()
            b.Dispose()
            FilePath = Convert.ToString(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(path), DateString)) & FileExt
            img.Save(FilePath)
            img.Dispose()
            System.IO.File.Copy(FilePath, path, True)
            If System.IO.File.Exists(FilePath) Then
                System.IO.File.Delete(FilePath)
            End If
        End If
        Return path
    End Function
    ''' <summary>
    ''' Returns the text's top-left point as two Singles, horizontal (am) first and vertical (y)
    ''' second, with a 10 px default margin. Text width is approximated as size × character count;
    ''' e.g. an 800 px wide image, size 24 and 5 characters give a centred left edge of 400 - 60 =
    ''' 340.
    ''' </summary>
    Private Shared Function CreateTextLayout(ByVal location As String, ByVal img As System.Drawing.Image, ByVal size As Integer, ByVal length As Integer) As System.Collections.ArrayList
        Dim x As System.Collections.ArrayList
        Dim y As Single
        Dim am As Single
        x = New System.Collections.ArrayList
        am = 10.0!
        y = 10.0!
        If (location = "LT1") Then
            ' For LT1 and RT1 the pair is added here and again after the If, so the list ends up
            ' with four items; callers read only indices 0 and 1, which hold the same values.
            x.Add(am)
            x.Add(y)
        ElseIf (location = "RT1") Then
            am = CSng(img.Width / 2 - size * length / 2)
            x.Add(am)
            x.Add(y)
        ElseIf (location = "TR1") Then
            am = img.Width - size * length
        ElseIf (location = "LC1") Then
            ' Vertical-centre placements put the top of the text at half the image height, so the
            ' text sits just below the centre line rather than on it.
            y = CSng(img.Height / 2)
        ElseIf (location = "FW1") Then
            am = CSng(img.Width / 2 - size * length / 2)
            y = CSng(img.Height / 2)
        ElseIf (location = "RC1") Then
            am = img.Width - size * length
            y = CSng(img.Height / 2)
        ElseIf (location = "LB1") Then
            ' Bottom placements put the text's top size + 5 px above the bottom edge; e.g. height
            ' 600 and size 24 give y = 571.
            y = img.Height - size - 5
        ElseIf (location = "BC1") Then
            am = CSng(img.Width / 2 - size * length / 2)
            y = img.Height - size - 5
        Else
            am = img.Width - size * length
            y = img.Height - size - 5
        End If
        x.Add(am)
        x.Add(y)
        Return x
    End Function
#End Region

    '亮度调整
    Public Function LDPic(ByVal mybm As System.Drawing.Bitmap, ByVal width As Integer, ByVal height As Integer, ByVal val As Integer) As System.Drawing.Bitmap
        ' Adds val to each of R, G and B over the top-left width×height region and returns an
        ' opaque image. width and height must not exceed mybm's size. Every result must stay
        ' within 0..255 because Color.FromArgb throws outside that range; e.g. R=250 with val=10
        ' gives 260.
        Dim bm2 As System.Drawing.Bitmap
        Dim i As Integer
        Dim j As Integer
        Dim vR As Integer
        Dim vG As Integer
        Dim vB As Integer
        Dim myc As System.Drawing.Color
        '**************************************************
        bm2 = New System.Drawing.Bitmap(width, height)

        For i = 0 To width - 1
            For j = 0 To height - 1
                myc = mybm.GetPixel(i, j)
                vR = myc.R + val
                vG = myc.G + val
                vB = myc.B + val
                bm2.SetPixel(i, j, System.Drawing.Color.FromArgb(vR, vG, vB))
            Next
        Next

        LDPic = bm2
    End Function

    '亮度调整
    Public Shared Function LDPic(ByVal mybm As System.Drawing.Bitmap, ByVal width As Integer, ByVal height As Integer, ByVal vR As Integer, ByVal vB As Integer, ByVal vG As Integer) As System.Drawing.Bitmap
        ' Offsets each channel by its own amount, with the parameters ordered vR, vB, vG. A
        ' channel whose shifted value would exceed 225 keeps its original value instead of being
        ' clamped; e.g. R=200 with vR=30 gives 230 > 225, so R stays 200, while R=100 becomes 130.
        ' Offsets must not push a channel below 0, since FromArgb throws for negative values.
        Dim bm2 As System.Drawing.Bitmap
        Dim i As Integer
        Dim j As Integer
        Dim myc As System.Drawing.Color
        Dim mr As Integer
        Dim mg As Integer
        Dim mb As Integer
        Dim mv As Boolean
        Dim mw As Boolean
        Dim mt As Boolean
        '**************************************************
        bm2 = New System.Drawing.Bitmap(width, height)

        For i = 0 To width - 1
            For j = 0 To height - 1
                myc = mybm.GetPixel(i, j)
                mr = myc.R + vR
                mv = mr > 225
                If mv Then
                    mr = myc.R
                End If
                mg = myc.G + vG
                mw = mg > 225
                If mw Then
                    mg = myc.G
                End If
                mb = myc.B + vB
                mt = mb > 225
                If mt Then
                    mb = myc.B
                End If
                bm2.SetPixel(i, j, System.Drawing.Color.FromArgb(mr, mg, mb))
            Next
        Next

        LDPic = bm2
    End Function
    '反相
    Public Shared Function RePic(ByVal mybm As System.Drawing.Bitmap) As System.Drawing.Bitmap

        ' Inverts each channel as 255 minus its value over the whole bitmap, e.g. (10, 200, 255)
        ' becomes (245, 55, 0); the three-argument FromArgb makes every output pixel opaque and
        ' drops the source alpha.
        Dim bm2 As System.Drawing.Bitmap
        Dim i As Integer
        Dim j As Integer
        Dim vR As Integer
        Dim vG As Integer
        Dim vB As Integer
        Dim myc As System.Drawing.Color

        bm2 = New System.Drawing.Bitmap(mybm.Width, mybm.Height)

        For i = 0 To mybm.Width - 1
            For j = 0 To mybm.Height - 1
                myc = mybm.GetPixel(i, j)
                vR = (255 - myc.R)
                vG = (255 - myc.G)
                vB = (255 - myc.B)
                bm2.SetPixel(i, j, System.Drawing.Color.FromArgb(vR, vG, vB))
            Next
        Next

        Return bm2
    End Function
    '浮雕图片处理
    Public Shared Function FD(ByVal oldBitmap As System.Drawing.Bitmap) As System.Drawing.Bitmap
        ' Embosses the image: each output channel is |p(w,h) − p(w+1,h+1) + 128|, capped at 255,
        ' so flat areas come out mid-grey (128). Example: R 100 against 60 gives 168, R 10 against
        ' 250 gives |−112| = 112, and 255 against 0 gives 383, capped to 255.
        Dim newBitmap As System.Drawing.Bitmap
        Dim pixel1 As System.Drawing.Color
        Dim pixel2 As System.Drawing.Color

        Dim h, w, bR, bG, bB As Integer

        '新建一个Bitmap对象,指定大小,和图像类型为最高质量的,即32位
        newBitmap = New System.Drawing.Bitmap(CInt(oldBitmap.Width), CInt(oldBitmap.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' Stops one short of the last column and row because each pixel is compared with its
        ' lower-right neighbour; the last column and row of newBitmap are never written.
        For w = 0 To CInt(oldBitmap.Width) - 2
            For h = 0 To CInt(oldBitmap.Height) - 2
                pixel1 = oldBitmap.GetPixel(w, h)
                pixel2 = oldBitmap.GetPixel(w + 1, h + 1)
                ' CInt on the first Byte makes the subtraction Integer arithmetic; in Byte
                ' arithmetic, 10 - 250 would overflow.
                bR = System.Math.Abs(CInt(pixel1.R) - pixel2.R + 128)
                bG = System.Math.Abs(CInt(pixel1.G) - pixel2.G + 128)
                bB = System.Math.Abs(CInt(pixel1.B) - pixel2.B + 128)
                If bR > 255 Then
                    bR = 255
                End If
                If bR < 0 Then
                    bR = 0
                End If
                If bG > 255 Then
                    bG = 255
                End If
                If bG < 0 Then
                    bG = 0
                End If
                If bB > 255 Then
                    bB = 255
                End If
                If bB < 0 Then
                    bB = 0
                End If
                newBitmap.SetPixel(w, h, System.Drawing.Color.FromArgb(bR, bG, bB))
            Next
        Next

        Return newBitmap
    End Function

    ''' <summary>
    ''' 调整到指定尺寸图片
    ''' </summary>
    ''' <param name="bmp">原图</param>
    ''' <param name="newW">新宽度</param>
    ''' <param name="newH">新高度</param>
    ''' <returns></returns>
    Public Shared Function ResizeImage(ByVal bmp As System.Drawing.Bitmap, ByVal newW As Integer, ByVal newH As Integer) As System.Drawing.Bitmap
        ' Stretches the whole of bmp to exactly newW×newH without keeping its aspect ratio. Any
        ' failure, such as a zero or negative size rejected by the Bitmap constructor, returns
        ' Nothing, so callers must check the result. bmp is not disposed.
        Try
            Dim b As New Bitmap(newW, newH)
            Dim g As Graphics = Graphics.FromImage(b)

            ' 插值算法的质量
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            '指定高质量的双三次插值法。执行预筛选以确保高质量的收缩。此模式最适合于图像缩小
            g.DrawImage(bmp, New Rectangle(0, 0, newW, newH), New Rectangle(0, 0, bmp.Width, bmp.Height), GraphicsUnit.Pixel)
            g.Dispose()

            Return b
        Catch
            Return Nothing
        End Try
    End Function

    '去除图像的红色分量
    Public Function FilPic(ByVal mybm As Bitmap, ByVal width As Integer, ByVal height As Integer) As Bitmap

        ' Copies the top-left width×height region with red set to 0 and full opacity, e.g. (200,
        ' 120, 40) becomes (0, 120, 40); width and height must not exceed mybm's size or GetPixel
        ' throws.
        Dim bm2 As System.Drawing.Bitmap
        Dim i As Integer
        Dim j As Integer
        Dim myc As System.Drawing.Color

        '**************************************************
        bm2 = New Bitmap(width, height)
        For i = 0 To width - 1
            For j = 0 To height - 1
                myc = mybm.GetPixel(i, j)
                bm2.SetPixel(i, j, Color.FromArgb(0, myc.G, myc.B))
            Next
        Next

        FilPic = bm2
    End Function

    '水平翻转  
    Public Shared Function RevPicLR(ByVal mybm As Bitmap, ByVal width As Integer, ByVal height As Integer) As Bitmap

        Dim bm2 As System.Drawing.Bitmap
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim myc As Color

        bm2 = New Bitmap(width, height)
        ' Mirrors left to right within width×height, which must not exceed mybm's size; the rows
        ' are walked bottom-up, but their order does not affect the result.
        For j = height - 1 To 0 Step -1
            i = width - 1
            k = -1
            While i >= 0
                myc = mybm.GetPixel(i, j)
                ' Interlocked.Increment returns the new k, so the first write lands at column 0
                ' and source column i ends up at column width-1-i; with width 4, column 3 goes to
                ' 0 and column 0 goes to 3.
                bm2.SetPixel(System.Math.Max(System.Threading.Interlocked.Increment(k), k - 1), j, Color.FromArgb(myc.R, myc.G, myc.B))
                i = (i - 1)
            End While
        Next
        Return bm2
    End Function

    '垂直翻转  
    Public Shared Function RevPicUD(ByVal mybm As Bitmap, ByVal width As Integer, ByVal height As Integer) As Bitmap

        Dim bm2 As System.Drawing.Bitmap
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim myc As Color

        ' Mirrors top to bottom one column at a time within width×height, which must not exceed
        ' mybm's size.
        bm2 = New Bitmap(width, height)
        For i = 0 To width - 1
            j = height - 1
            k = -1
            While j >= 0
                myc = mybm.GetPixel(i, j)
                ' As in the horizontal flip, the increment returns the new k, so source row j
                ' lands at row height-1-j; with height 4, row 3 goes to 0 and row 0 goes to 3.
                bm2.SetPixel(i, System.Math.Max(System.Threading.Interlocked.Increment(k), k - 1), Color.FromArgb(myc.R, myc.G, myc.B))
                j = (j - 1)
            End While
        Next

        Return bm2
    End Function

    '自动调用函数压缩图片 

    Function Compress(ByVal oldfile As String, ByVal newfile As String) As Boolean
        ' Redraws the source at a fixed 100×125, stretching it regardless of its aspect ratio,
        ' then saves it as JPEG at quality 100. Returns False on any exception, but also returns
        ' True when no JPEG encoder is found and nothing is written.
        Try
            Dim ICIinfo As System.Drawing.Imaging.ImageCodecInfo

            Dim size As New System.Drawing.Size(100, 125)
            Dim srcImage As System.Drawing.Image
            Dim targetBmp As System.Drawing.Bitmap
            Dim myGraphic As System.Drawing.Graphics
            '原始图片(要压缩的图片) 
            srcImage = System.Drawing.Image.FromFile(oldfile)

            '压缩后的图片 
            targetBmp = New System.Drawing.Bitmap(size.Width, size.Height)
            myGraphic = System.Drawing.Graphics.FromImage(targetBmp)
            myGraphic.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
            myGraphic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            '将原始图片画成targetBmp所定义的格式
            myGraphic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            myGraphic.DrawImage(srcImage, New System.Drawing.Rectangle(0, 0, size.Width, size.Height), 0, 0, srcImage.Width, srcImage.Height, System.Drawing.GraphicsUnit.Pixel)
            myGraphic.Dispose()

            '处理质量 
            Dim ICIParams As New System.Drawing.Imaging.EncoderParameters()
            ' The parameterless EncoderParameters has exactly one slot, which Param(0) fills with
            ' the quality setting.
            Dim lng As Int64() = New Int64(0) {}
            lng(0) = 100
            Dim ICIParam As System.Drawing.Imaging.EncoderParameter = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, lng)
            ICIParams.Param(0) = (CType(ICIParam, System.Drawing.Imaging.EncoderParameter))

            Dim arrayICI() As System.Drawing.Imaging.ImageCodecInfo
            Dim x As Integer
            '获取图像编码解码信息.返回关于图像格式的可用编码解码器的信息。 
            arrayICI = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            ICIinfo = Nothing
            For x = 0 To arrayICI.Length - 1
                ' Picks the encoder whose FormatDescription text is "JPEG".
                If arrayICI(x).FormatDescription.Equals("JPEG") Then
                    ICIinfo = arrayICI(x)
                    Exit For
                End If
            Next
            ' The source is released before the save, which removes the FromFile lock on oldfile.
            srcImage.Dispose()
            If ICIinfo IsNot Nothing Then
                '保存图片
                targetBmp.Save(newfile, ICIinfo, ICIParams)
            End If
            '释放资源 
            targetBmp.Dispose()

            Return True
        Catch
            Return False
        End Try
    End Function
    '设置灰度图。  
    Public Function Gray(ByVal c As Color) As Color
        ' Computes a weighted luminance whose weights sum to 1, so white stays 255;
        ' Convert.ToInt32 rounds halves to even, e.g. pure red gives 0.3 × 255 = 76.5, which
        ' becomes 76.
        Dim grayValue As Integer = Convert.ToInt32(0.3 * c.R + 0.59 * c.G + 0.11 * c.B)
        Return Color.FromArgb(grayValue, grayValue, grayValue)
    End Function

    '真彩转黑白图像
    Public Shared Function BWPic(ByVal mybt As Bitmap) As Bitmap
        ' Greys each pixel with the plain average of R, G and B, e.g. (255, 0, 0) gives 85; the
        ' output is opaque and the same size as the input.
        Dim bmpReturn As Bitmap = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim iAvg As Integer
        Dim tColor As Color

        bmpReturn = New Bitmap(mybt.Width, mybt.Height)
        For i = 0 To mybt.Width - 1
            For j = 0 To mybt.Height - 1
                tColor = mybt.GetPixel(i, j)
                ' CInt on the first Byte makes the sum Integer arithmetic; adding three Bytes as
                ' Byte would overflow once the total passes 255.
                iAvg = CInt((CInt(tColor.R) + tColor.G + tColor.B) / 3)
                bmpReturn.SetPixel(i, j, Color.FromArgb(iAvg, iAvg, iAvg))
            Next
        Next
        Return bmpReturn
    End Function

    '提取动画gif的每一帧
    Public Shared Sub GetFrames(ByVal pPath As String, ByVal pSavePath As String, Optional ByVal VExit As String = "frame_")
        ' Writes every frame of pPath as VExit & index & ".jpg" into pSavePath, creating the
        ' folder first; a single-frame image gives one file. Errors go to the log writer and are
        ' not rethrown, so callers get no failure signal.
        Dim gifImg As System.Drawing.Image

        Dim frameNum As Integer
        Dim WorkingGif As FrameDimension
        Try
            Dim bSaveFolderExists As Boolean = Directory.Exists(pSavePath)        '文件夹是否存在
            If bSaveFolderExists = False Then
                Directory.CreateDirectory(pSavePath)
            End If
            gifImg = System.Drawing.Image.FromFile(pPath)

            ' Counts and selects frames along the first frame dimension the image reports, which
            ' is time for an animated GIF.
            WorkingGif = New FrameDimension(gifImg.FrameDimensionsList(0))

            frameNum = gifImg.GetFrameCount(WorkingGif)     '获取帧数(gif图片可能包含多帧，其它格式图片一般仅一帧)
            For i As Integer = 0 To frameNum - 1
                gifImg.SelectActiveFrame(WorkingGif, i)
                ' SelectActiveFrame changes which frame Save writes, so each pass saves the frame
                ' just selected.
                gifImg.Save(pSavePath & "\" & VExit & i & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            Next
            gifImg.Dispose()
        Catch ex As Exception
            FormSettingsSync.AppSettings.TextLogSink.WriteLog("提取廣告动态图片,[ImageClass.GetFrames]", ex)
        End Try
    End Sub
    '提取动画gif的每一帧
    Public Shared Sub GetFrames(ByVal pPath As String, ByVal pSavePath As String, ByVal type As String, ByVal getCount As String)
        ' Extracts frames according to type. "A" saves all frames, "F" saves the first getCount
        ' frames, and "R" saves getCount randomly chosen frames; any other type writes nothing.
        ' getCount must be numeric for F and R, otherwise the conversion throws and the error is
        ' only logged.
        Try
            If Not Directory.Exists(pSavePath) Then Directory.CreateDirectory(pSavePath)
            ' Image.FromStream needs its stream open for as long as the image is used, so gifImg
            ' is disposed inside the Using block.
            Using fs As New FileStream(pPath, FileMode.Open, FileAccess.Read)
                Dim gifImg As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
                Dim WorkingGif As New FrameDimension(gifImg.FrameDimensionsList(0))
                Dim frameNum As Integer = gifImg.GetFrameCount(WorkingGif)    '获取帧数(gif图片可能包含多帧，其它格式图片一般仅一帧)
                Select Case type
                    Case "A"    '提取所有帧（后台展示时使用类型）
                        For i As Integer = 0 To frameNum - 1
                            gifImg.SelectActiveFrame(WorkingGif, i)
                            gifImg.Save(pSavePath & "\" & "frame_" & i.ToString() & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        Next
                    Case "F"     '固定次数
                        For i As Integer = 0 To frameNum - 1
                            ' Stops once getCount frames are saved; e.g. getCount 3 saves frames 0
                            ' to 2, and a getCount above the frame count saves every frame. The
                            ' early Return still closes the stream through Using.
                            If i >= CInt(getCount) Then
                                gifImg.Dispose()
                                Return
                            End If
                            gifImg.SelectActiveFrame(WorkingGif, i)
                            gifImg.Save(pSavePath & "\" & "frame_" & i.ToString() & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        Next
                    Case "R"        '随机提取
                        ' Caps the number of picks at the frame count.
                        If Int(getCount) >= frameNum Then
                            getCount = CStr(frameNum)
                        End If
                        For counts As Integer = 0 To CInt(getCount) - 1
                            ' A new Random is seeded from the current millisecond for each pick.
                            ' Picks are independent, so a frame can be saved more than once, and
                            ' output files are numbered by pick rather than by source frame.
                            Dim fem As Integer = New Random(Now.Millisecond).Next(0, frameNum)
                            gifImg.SelectActiveFrame(WorkingGif, fem)
                            gifImg.Save(pSavePath & "\" & "frame_" & counts.ToString() & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                            System.Threading.Thread.Sleep(2)
                        Next
                End Select
                gifImg.Dispose()
            End Using
        Catch ex As Exception
            FormSettingsSync.AppSettings.TextLogSink.WriteLog("提取廣告动态图片,[ImageClass.GetFrames]", ex)
        End Try
    End Sub
End Class
End Namespace
