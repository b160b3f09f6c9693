' Produces soften, sharpen and fog effects by working on a plain byte buffer instead of on the
' bitmap itself. ReadPixels locks the source as 32bpp ARGB and copies it row by row into a packed
' buffer, 4 bytes per pixel. An effect then fills a second buffer of the same size, and
' WritePixels turns that buffer into a new bitmap. Soften and sharpen share Convolve and differ
' only in kernel and divisor. Grey and emboss are passed straight to ImageClass.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Namespace Qt.Image
    ''' <summary>
    ''' 图片特效（灰度、浮雕、柔化、锐化、雾化）。柔化、锐化、雾化逐像素读写经 LockBits 完成，灰度和浮雕用 ImageClass 的 BWPic 和 FD。
    ''' Each function returns a new 32-bit bitmap and leaves the source unchanged.
    ''' </summary>
    Public Class LockBitmapImage

        '灰度图片
        Public Shared Function GrayImage(ByVal mybm As Bitmap, ByVal mode As Integer) As Bitmap
            Return ImageClass.BWPic(mybm)
        End Function

        '浮雕
        Public Shared Function EmbossmentImage(ByVal mybm As Bitmap) As Bitmap
            Return ImageClass.FD(mybm)
        End Function

        '柔化（3x3 高斯模板 1 2 1 / 2 4 2 / 1 2 1，除以 16）
        Public Shared Function SoftenImage(ByVal mybm As Bitmap) As Bitmap
            ' The weights add up to 16, so a flat area keeps its value: nine neighbours of 100
            ' give 1600, and 1600 \ 16 is 100.
            Return Convolve(mybm, New Integer() {1, 2, 1, 2, 4, 2, 1, 2, 1}, 16)
        End Function

        '锐化（拉普拉斯模板，中心 9，周围 -1）
        Public Shared Function SharpenImage(ByVal mybm As Bitmap) As Bitmap
            ' The weights add up to 1, so flat areas stay the same. A pixel of 100 among eight
            ' neighbours of 80 gives 900 - 640 = 260, which is clamped to 255.
            Return Convolve(mybm, New Integer() {-1, -1, -1, -1, 9, -1, -1, -1, -1}, 1)
        End Function

        '雾化：每个像素取右下方随机距离（0 到 18）内的像素
        Public Shared Function AtomizationImage(ByVal mybm As Bitmap) As Bitmap
            Dim w As Integer = mybm.Width
            Dim h As Integer = mybm.Height
            Dim src() As Byte = ReadPixels(mybm)
            Dim dst(src.Length - 1) As Byte
            Dim rnd As New Random()
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    ' Mod binds tighter than +, so the offset is k Mod 19, which runs from 0 to
                    ' 18. The same offset is used for x and y, so the source pixel lies on the
                    ' down-right diagonal. For example, k = 40 gives an offset of 2, and (5,5)
                    ' takes (7,7).
                    Dim k As Integer = rnd.Next(123456)
                    Dim dx As Integer = System.Math.Min(x + k Mod 19, w - 1)
                    Dim dy As Integer = System.Math.Min(y + k Mod 19, h - 1)
                    ' All four bytes are copied, so alpha moves along with the colour. Near the
                    ' right and bottom edges the clamping makes pixels copy from the last column
                    ' or row.
                    Array.Copy(src, (dy * w + dx) * 4, dst, (y * w + x) * 4, 4)
                Next
            Next
            Return WritePixels(dst, w, h)
        End Function

        ' 3x3 convolution; neighbours beyond the edge repeat the edge pixel.
        Private Shared Function Convolve(ByVal mybm As Bitmap, ByVal kernel() As Integer, ByVal divisor As Integer) As Bitmap
            Dim w As Integer = mybm.Width
            Dim h As Integer = mybm.Height
            Dim src() As Byte = ReadPixels(mybm)
            Dim dst(src.Length - 1) As Byte
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    ' In Format32bppArgb memory order, c = 0, 1 and 2 are blue, green and red.
                    ' Byte 3 (alpha) is handled separately.
                    Dim p As Integer = (y * w + x) * 4
                    For c As Integer = 0 To 2
                        Dim sum As Integer = 0
                        For n As Integer = 0 To 8
                            ' n Mod 3 - 1 and n \ 3 - 1 turn 0..8 into column and row offsets of
                            ' -1..1. At x = 0, n = 0 gives -1, which is clamped to column 0.
                            Dim nx As Integer = System.Math.Min(System.Math.Max(x + n Mod 3 - 1, 0), w - 1)
                            Dim ny As Integer = System.Math.Min(System.Math.Max(y + n \ 3 - 1, 0), h - 1)
                            sum += kernel(n) * src((ny * w + nx) * 4 + c)
                        Next
                        ' \ truncates the sum. Negative sums from the sharpen kernel become 0, and
                        ' values over 255 become 255, so CByte always receives a value in range.
                        dst(p + c) = CByte(System.Math.Min(System.Math.Max(sum \ divisor, 0), 255))
                    Next
                    dst(p + 3) = src(p + 3)
                Next
            Next
            Return WritePixels(dst, w, h)
        End Function

        ' BGRA bytes of the whole bitmap, 4 per pixel, row after row.
        Private Shared Function ReadPixels(ByVal mybm As Bitmap) As Byte()
            Dim data As BitmapData = mybm.LockBits(New Rectangle(0, 0, mybm.Width, mybm.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim buf(mybm.Width * mybm.Height * 4 - 1) As Byte
            For y As Integer = 0 To mybm.Height - 1
                ' Copying each row from Scan0 + y * Stride keeps the buffer packed at Width * 4
                ' bytes per row, whatever stride the bitmap has.
                Marshal.Copy(data.Scan0 + y * data.Stride, buf, y * mybm.Width * 4, mybm.Width * 4)
            Next
            mybm.UnlockBits(data)
            Return buf
        End Function

        Private Shared Function WritePixels(ByVal buf() As Byte, ByVal w As Integer, ByVal h As Integer) As Bitmap
            Dim bm2 As New Bitmap(w, h, PixelFormat.Format32bppArgb)
            Dim data As BitmapData = bm2.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
            For y As Integer = 0 To h - 1
                ' This is the reverse of ReadPixels: each packed row of w * 4 bytes goes to its
                ' own stride-based row in the new bitmap.
                Marshal.Copy(buf, y * w * 4, data.Scan0 + y * data.Stride, w * 4)
            Next
            bm2.UnlockBits(data)
            Return bm2
        End Function

    End Class
End Namespace
