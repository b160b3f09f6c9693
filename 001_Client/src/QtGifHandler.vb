' Turns animated GIFs and video clips into frame images, runs those frames through colour, crop
' and watermark steps driven by AppSettings, and writes frames back out as animated GIFs. GIF
' frames go either into memory, where ImageColorHandle recolours and re-encodes them in one pass,
' or into numbered JPEG files in a temp folder (GetGifImageList), with per-frame delays collected
' into a parallel list that GetGifGerger later pairs with the paths by index. Video frames are
' produced by launching ffmpeg into a temp folder and listing the JPEGs it writes. Most public
' methods catch their own exceptions and log them through AppSettings.TextLogSink instead of
' throwing, so callers see an empty list, Nothing or "" on failure. ColorHandle and ClipHandle
' take the image ByRef, dispose it and hand back a new one.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection

Public Class QtGifHandler
    ''' <summary>
    ''' 处理gif颜色转换
    ''' </summary>
    ''' <param name="GifFilePath"></param>
    ''' <param name="NewGifSavePath"></param>
    Public Shared Sub ImageColorHandle(ByVal GifFilePath As String, ByVal NewGifSavePath As String)
        ' The loop body runs once. It exists so that Exit Do can leave early when the source file
        ' is missing or the target path is blank.
        Do While True
            Try
                If Not File.Exists(GifFilePath) OrElse String.IsNullOrWhiteSpace(NewGifSavePath) Then Exit Do
                Dim strTempDirPath As String = My.Computer.FileSystem.GetTempFileName().ToString
                ' The folder sits beside the temp file and is named after the GIF plus a 17-digit
                ' millisecond timestamp, so repeated runs on the same GIF get different folders.
                strTempDirPath = Path.GetDirectoryName(strTempDirPath) & "\" & Path.GetFileNameWithoutExtension(GifFilePath) & "\" & Now.ToString("yyyyMMddHHmmssfff")
                If Not Directory.Exists(strTempDirPath) Then
                    Directory.CreateDirectory(strTempDirPath)
                End If
                Dim GifImage As New List(Of Image)
                Dim ImageTimer As New List(Of Integer)
                Dim img1 As System.Drawing.Image = Image.FromFile(GifFilePath)
                ' Frames are counted and selected along the first dimension that the image
                ' reports.
                Dim fd As New FrameDimension(img1.FrameDimensionsList(0))
                '获取帧总
                Dim count As Integer = img1.GetFrameCount(fd)
                For j As Int32 = 0 To count - 1
                    '抓取当前帧
                    img1.SelectActiveFrame(fd, j)
                    '我们使用定时器，就不把gif分解图片到本地，直接载入内存了
                    ' Each frame is re-encoded as JPEG in memory, which loses transparency. The
                    ' stream is left open, since the frame's image reads from it.
                    Dim MemoryStream As New MemoryStream
                    img1.Save(MemoryStream, Imaging.ImageFormat.Jpeg)
                    GifImage.Add(Image.FromStream(MemoryStream, True))

                    Dim n As Int32
                    ' For each frame the property list is scanned. Property 20736 holds four bytes
                    ' per frame, so frame j is read from bytes 4j to 4j+3. For example, frame 2
                    ' reads bytes 8 to 11, which BitConverter turns into an Int32 in the machine's
                    ' byte order.
                    For n = 0 To img1.PropertyIdList.Length - 1
                        Dim led As Int32 = CInt(Fix(img1.PropertyIdList.GetValue(n)))
                        If led = 20736 Then
                            Dim Item As System.Drawing.Imaging.PropertyItem = img1.PropertyItems(n)
                            Dim T(3) As Byte
                            T(0) = Item.Value(j * 4)
                            T(1) = Item.Value(1 + j * 4)
                            T(2) = Item.Value(2 + j * 4)
                            T(3) = Item.Value(3 + j * 4)
                            '获取时长（单位是1/100秒，就是0.01秒）
                            Dim time As Integer = BitConverter.ToInt32(T, 0)
                            Console.WriteLine(time)
                            ' If the GIF has no property 20736, ImageTimer stays shorter than
                            ' GifImage, and ImageTimer(j) below throws. The conversion then ends
                            ' in the catch.
                            ImageTimer.Add(time)
                        End If
                    Next
                Next
                ' The source is disposed only after every frame has been copied into its own
                ' memory stream, and the copies no longer read from it.
                img1.Dispose()
                '逐个处理图片颜色，按原帧时长（1/100秒）写入新的gif
                Using AnimatedGifCreator = AnimatedGif.AnimatedGif.Create(NewGifSavePath, 6, 0)
                    For j As Int32 = 0 To GifImage.Count - 1
                        ' GifImage(j) is passed ByRef, so VB writes the processed bitmap back into
                        ' the list after ColorHandle disposes the JPEG-decoded frame. The Dispose
                        ' two lines down therefore releases the processed bitmap.
                        ColorHandle(GifImage(j))
                        ' Delays are stored in hundredths of a second and multiplied by 10, so a
                        ' stored value of 5 becomes 50 here.
                        AnimatedGifCreator.AddFrame(GifImage(j), ImageTimer(j) * 10, AnimatedGif.GifQuality.Bit8)
                        GifImage(j).Dispose()
                    Next
                End Using

            Catch ex As Exception
                Dim etextLog As Exception = ex
                AppSettings.TextLogSink.WriteLog("图片颜色处理qt-gif模块ImgToGifHandle。", etextLog)
            End Try
            ' This is reached whether or not the catch ran, so the loop never repeats.
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' 获取gif图片集合
    ''' </summary>
    ''' <param name="VGifFilePath"></param>
    ''' <param name="VimagerList"></param>
    Public Shared Sub GetGifImageList(ByVal VGifFilePath As String, ByRef VimagerList As List(Of String), ByRef VImageTimer As List(Of Integer))
        ' Paths and delays are appended to the caller's lists, which are not cleared first.
        ' Failures are logged, not thrown.
        Try
            Dim strTempDirPath As String = My.Computer.FileSystem.GetTempFileName().ToString
            strTempDirPath = Path.GetDirectoryName(strTempDirPath) & "\" & Path.GetFileNameWithoutExtension(VGifFilePath) & "\" & Now.ToString("yyyyMMddHHmmssfff") & "\"
            ' The path ends with "\" so frame numbers can be appended directly. Replace strips
            ' every ".tmp" anywhere in the path, not only a trailing one.
            strTempDirPath = strTempDirPath.Replace(".tmp", "")
            If Not Directory.Exists(strTempDirPath) Then
                Directory.CreateDirectory(strTempDirPath)
            End If


            ' The stream stays open for the whole extraction because the image decodes frames from
            ' it. Using closes it only after img1 has been disposed.
            Dim fs As New FileStream(VGifFilePath, FileMode.Open, FileAccess.Read)
            Using (fs)
                Dim img1 As System.Drawing.Image = Image.FromStream(fs)
                Dim fd As New FrameDimension(img1.FrameDimensionsList(0))
                '获取帧总
                Dim count As Integer = img1.GetFrameCount(fd)
                Dim framePath As String = ""
                For j As Int32 = 0 To count - 1
                    ' Each frame has its own Try, so a failing frame is logged and the loop moves
                    ' on. A frame that fails after its path was added leaves the path and delay
                    ' lists different lengths.
                    Try
                        '抓取当前帧
                        img1.SelectActiveFrame(fd, j)
                        'gif新帧命名为图片路径名+帧数.jpg
                        framePath = strTempDirPath & j.ToString & ".jpg"
                        img1.Save(framePath, System.Drawing.Imaging.ImageFormat.Jpeg)
                        VimagerList.Add(framePath)
                        Dim n As Int32
                        For n = 0 To img1.PropertyIdList.Length - 1
                            Dim led As Int32 = CInt(Fix(img1.PropertyIdList.GetValue(n)))
                            ' This is the same four-bytes-per-frame lookup as in ImageColorHandle,
                            ' so both lists grow in frame order.
                            If led = 20736 Then
                                Dim Item As System.Drawing.Imaging.PropertyItem = img1.PropertyItems(n)
                                Dim T(3) As Byte
                                T(0) = Item.Value(j * 4)
                                T(1) = Item.Value(1 + j * 4)
                                T(2) = Item.Value(2 + j * 4)
                                T(3) = Item.Value(3 + j * 4)
                                '获取时长（单位是1/100秒，就是0.01秒）
                                Dim time As Integer = BitConverter.ToInt32(T, 0)
                                Console.WriteLine(time)
                                VImageTimer.Add(time)
                            End If
                        Next


                    Catch ex As Exception
                        Dim etextLog As Exception = ex
                        AppSettings.TextLogSink.WriteLog("获取gif图片集合qt-gif模块ImgToGifHandle。", etextLog)
                    End Try
                Next
                Try
                    img1.Dispose()

                Catch ex As Exception
                    Dim etextLog As Exception = ex
                End Try
            End Using

        Catch ex As Exception
            Dim etextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("获取gif图片集合，qt-gif模块ImgToGifHandle，" & VGifFilePath & "。", etextLog)
        End Try
    End Sub
    ''' <summary>
    ''' Path i is paired with delay i, so VImageTimer must be in the same order and hold at least as
    ''' many entries as VimagerList. A shorter list throws, the error is logged, and the GIF is left
    ''' partly written. Each frame file is opened and disposed in turn, so only one frame is in
    ''' memory at a time.
    ''' </summary>
    Public Shared Sub GetGifGerger(ByRef VimagerList As List(Of String), ByRef VImageTimer As List(Of Integer), ByVal VSaveGigPath As String)
        Try
            Using AnimatedGifCreator = AnimatedGif.AnimatedGif.Create(VSaveGigPath, 6, 0)
                Dim i = 0
                For Each itemPath In VimagerList

                    Using imageGif As Image = Image.FromFile(itemPath)
                        AnimatedGifCreator.AddFrame(imageGif, VImageTimer(i) * 10, AnimatedGif.GifQuality.Bit8)
                        i += 1
                    End Using
                Next
            End Using

        Catch ex As Exception
            Dim etextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("生成gif文件，" & VSaveGigPath & "。", etextLog)
        End Try
    End Sub
    ''' <summary>
    ''' 使用ffmpeg获取视频图片
    ''' </summary>
    ''' <param name="VimagerList"></param>
    ''' <param name="VInfo"></param>
    Public Shared Sub FfmpegGetImage(ByRef VimagerList As List(Of String), ByRef VInfo As Form1.VVideoHandeInfo)
        '启动后台程序转换
        Try
            Dim imgSavedir As String = My.Computer.FileSystem.GetTempFileName().ToString
            ' The folder is named after the freshly created temp file minus its extension, which
            ' makes it unique for each call. Only this run's frames land there.
            imgSavedir = Path.GetDirectoryName(imgSavedir) & "\" & Path.GetFileNameWithoutExtension(imgSavedir) & "\" & Now.ToString("yyyyMMddHHmmssfff")
            ' Only the parent of imgSavedir is created. The last part of that path is passed to
            ' the encoder as the prefix of the numbered frame names.
            If Not Directory.Exists(Path.GetDirectoryName(imgSavedir)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(imgSavedir))
            End If
            Dim w As String = ""
            Dim h As String = ""
            ' Width and height come from the video itself when SizeMode is 0, otherwise from
            ' Width and Height.
            If AppSettings.BasisConfig.SizeMode = 0 Then
                w = VInfo.VideoFileInfo.Video_Width.ToString
                h = VInfo.VideoFileInfo.Video_Height.ToString
            Else
                w = AppSettings.BasisConfig.Width.ToString
                h = AppSettings.BasisConfig.Height.ToString
            End If

            Dim p As New Process
            p.StartInfo.FileName = (Application.StartupPath & "\Client\bin\ffmpeg.exe")
            ' {0} is the video path. {3} is the output frame rate and {4} the start offset. {5} is
            ' the length to extract, {1} and {2} are the scale size, and {7} is the output prefix
            ' followed by a five-digit counter. For example, a rate of 10 and a length of 3 gives
            ' about 30 files named <timestamp>00001.jpg upward.
            p.StartInfo.Arguments = String.Format(" -i ""{0}"" -r {3} -q 0 -t {5} -ss {4} -vf scale={1}:{2} ""{7}%05d.jpg"" ", VInfo.VideoFileInfo.FilePth, w, h, VInfo.GeneratevImageCount, VInfo.GenerateStartTimer.ToString, VInfo.GenerateTimeLong.ToString, If(AppSettings.BasisConfig.ImageCountMode = 0, " " & AppSettings.BasisConfig.FontSize.ToString, ""), Path.GetFullPath(imgSavedir))
            p.StartInfo.UseShellExecute = False ' 是否使用操作系统shell启动
            p.StartInfo.CreateNoWindow = True ' 不显示程序窗口
            p.StartInfo.RedirectStandardInput = True ' 接受来自调用程序的输入信息
            p.StartInfo.RedirectStandardOutput = True ' 由调用程序获取输出信息
            p.StartInfo.RedirectStandardError = True '重定向标准错误输出
            '设定程序的工作目录
            p.StartInfo.WorkingDirectory = Path.GetDirectoryName(p.StartInfo.FileName)
            Try
                Console.WriteLine(p.StartInfo.Arguments())

                p.Start()
                ' ffmpeg's stderr lines are read asynchronously and passed to ErrorDataReceived,
                ' which only echoes them to the console.
                AddHandler p.ErrorDataReceived, AddressOf ErrorDataReceived
                p.BeginErrorReadLine()
                ' The wait is capped at 36,000,000 ms, which is ten hours.
                p.WaitForExit(36000000)

                System.Threading.Thread.Sleep(500)


                ' The listing covers the parent folder, which holds only this call's frames. An
                ' ordinal sort of full paths keeps frame order because the counter is zero-padded,
                ' so 00009 sorts before 00010.
                Dim aryFiles() As String = Directory.GetFiles(Path.GetDirectoryName(imgSavedir), "*.jpg")
                Array.Sort(aryFiles)
                For Each strImg In aryFiles
                    VimagerList.Add(strImg)
                Next
                Console.WriteLine("已经加载到缓存器。")
            Catch ex As Exception
                Dim eTextLog As Exception = ex
                AppSettings.TextLogSink.WriteLog("开始处理视频加码到图片。", eTextLog)
            Finally
                ' Close releases the process object's resources. It does not end ffmpeg if the
                ' wait timed out.
                p.Close()
            End Try

        Catch ex As Exception
            Dim eTextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("开始处理视频加码到图片。", eTextLog)
        End Try
    End Sub
    Private Shared Sub ErrorDataReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        Do While True
            ' A null Data marks the end of the error stream, and nothing is printed for it.
            If e.Data Is Nothing Then Exit Do

            Console.WriteLine("处理videoGifImage。" & e.Data)

            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Returns Nothing and logs the error if the file cannot be read or decoded.
    ''' </summary>
    Public Shared Function GetImage(ByVal VImagePath As String) As System.Drawing.Image
        Try
            Dim img1 As Image
            ' The file is read into memory, so it is not held open, and the stream lives on with
            ' the image, whose frames read from it.
            Dim fs As New MemoryStream(File.ReadAllBytes(VImagePath))
            img1 = Image.FromStream(fs)
            Return img1
        Catch ex As Exception
            Dim etextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("获取image图片。" & VImagePath & "。", etextLog)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 保存文件，返回新路径
    ''' </summary>
    ''' <param name="VSourcesFileName"></param>
    ''' <param name="VImage"></param>
    ''' <returns></returns>
    Public Shared Function SaveImage(ByVal VSourcesFileName As String, ByRef VImage As System.Drawing.Image, ByVal IsDispose As Boolean) As String
        Try
            ' For example, C:\v\clip.png gives C:\v\clip\<timestamp>.png. The extension is kept,
            ' but the bytes are always JPEG-encoded. This method does not create the "clip"
            ' folder.
            Dim f As String = Path.GetDirectoryName(VSourcesFileName) & "\" & Path.GetFileNameWithoutExtension(VSourcesFileName) & "\" & Now.ToString("yyyyMMddHHmmssfff") & Path.GetExtension(VSourcesFileName)
            VImage.Save(f, Imaging.ImageFormat.Jpeg)
            Try
                If IsDispose Then
                    VImage.Dispose()
                End If

            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            Return f
        Catch ex As Exception
            Dim etextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("保存文件，返回新路径" & VSourcesFileName & "。", etextLog)
            ' An empty string tells the caller the save failed, and the reason is in the log.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' 删除img
    ''' </summary>
    ''' <param name="VimagerList"></param>
    Public Shared Sub DeleteImgFile(ByRef VimagerList As List(Of String))
        ' The first delete that throws ends the loop silently, so the later files in the list stay
        ' on disk.
        Try
            For Each itemPath In VimagerList
                File.Delete(itemPath)
            Next
        Catch ex As Exception
            Dim etextLog As Exception = ex
        End Try
    End Sub
    ''' <summary>
    ''' 处理颜色和转型
    ''' </summary>
    ''' <param name="VImagePath"></param>
    Public Shared Sub ColorHandle(ByRef VImagePath As System.Drawing.Image)
        Try
            ' Filters work on a new Bitmap built from the caller's image. If any step throws, the
            ' catch runs before the Dispose below, and the caller's image is left as it was.
            Dim bitMap As New Bitmap(VImagePath)
            '左右反转
            If AppSettings.ColorConfig.UseFlipLeftRight Then
                bitMap = Client.Qt.Image.ImageClass.RevPicLR(bitMap, bitMap.Width, bitMap.Height)
            End If
            '上下反转
            If AppSettings.ColorConfig.UseFlipUpDown Then
                bitMap = Client.Qt.Image.ImageClass.RevPicUD(bitMap, bitMap.Width, bitMap.Height)
            End If
            '灰色图片处理
            If AppSettings.ColorConfig.UseGray Then
                bitMap = Client.Qt.Image.LockBitmapImage.GrayImage(bitMap, 0)
            End If
            '晕影
            If AppSettings.ColorConfig.UseChannelOffsets Then
                ' The offsets are passed as red, blue, green, in that order.
                bitMap = Client.Qt.Image.ImageClass.LDPic(bitMap, bitMap.Width, bitMap.Height, AppSettings.ColorConfig.RedOffset, AppSettings.ColorConfig.BlueOffset, AppSettings.ColorConfig.GreenOffset)
            End If
            '浮雕化
            If AppSettings.ColorConfig.UseEmboss Then
                bitMap = Client.Qt.Image.LockBitmapImage.EmbossmentImage(bitMap)

            End If
            '修改图片大小
            If AppSettings.ColorConfig.UseInvert Then
                bitMap = Client.Qt.Image.ImageClass.RePic(bitMap)
            End If
            '模糊
            If AppSettings.ColorConfig.UseSoften Then
                bitMap = Client.Qt.Image.LockBitmapImage.SoftenImage(bitMap)
            End If
            '锐化
            If AppSettings.ColorConfig.UseSharpen Then
                bitMap = Client.Qt.Image.LockBitmapImage.SharpenImage(bitMap)
            End If
            '雾化器
            If AppSettings.ColorConfig.UseAtomization Then
                bitMap = Client.Qt.Image.LockBitmapImage.AtomizationImage(bitMap)
            End If
            If AppSettings.ColorConfig.UsePlugin Then
                ' The plugin must change bitMap in place, since whatever it returns is not used.
                SetQuality(AppSettings.ColorConfig.PluginPath, bitMap)
            End If
            '赋“VImagePath”值，释放被替换的原图
            VImagePath.Dispose()
            VImagePath = bitMap
        Catch ex As Exception
            Dim etextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("图片颜色处理qt-gif。", etextLog)
        End Try
    End Sub

    ''' <summary>
    ''' pluginPath is typed Object and handed to File.Exists and Assembly.LoadFile as a path string.
    ''' The plugin gets the bitmap as its only argument.
    ''' </summary>
    Private Shared Sub SetQuality(ByVal pluginPath As Object, ByRef bmp As Bitmap)
        Try
            ' The assembly named by the PluginPath path is loaded and called by reflection. If that
            ' file is missing, the step is skipped without logging.
            If Not File.Exists(pluginPath) Then Return
            Dim plugin As Assembly = Assembly.LoadFile(pluginPath)
            Dim qualityType As Type = plugin.GetType("QualityPlugin.Quality")
            ' The return value is ignored, so the static SetQuality must change the bitmap in
            ' place. A missing type leaves qualityType as Nothing, and the resulting exception is logged
            ' like a load failure.
            qualityType.InvokeMember("SetQuality", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.InvokeMethod, Nothing, Nothing, New Object() {bmp})
        Catch ex As Exception
            Dim etextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("加载图片插件错误，" & pluginPath, etextLog)
        End Try
    End Sub
    Public Shared Sub WatermarkHandle(ByRef VImage As System.Drawing.Image)
        ' The loop runs once. The early Returns skip the logging catch entirely.
        Do While True
            ' Nothing is drawn when the feature is disabled or the ImagePath file is missing.
            If Not AppSettings.WatermarkConfig.IsWatermarkEnabled Then Return
            If Not File.Exists(AppSettings.WatermarkConfig.ImagePath) Then Return
            Try
                Dim img As Image = Image.FromFile(AppSettings.WatermarkConfig.ImagePath)
                ' Any Position other than the five listed values leaves the mark at (10,10).
                Dim x = 10
                Dim y = 10
                ' For example, a 640x480 frame with a 100x40 mark at "右下" (bottom right) gives x =
                ' 640 - 100 - 2 = 538 and y = 480 - 40 - 2 = 438. Right and bottom placements can
                ' go negative when the mark is larger than the frame.
                Select Case AppSettings.WatermarkConfig.Position
                    Case "左上"
                        x = 2
                        y = 2
                        Exit Select
                    Case "右上"
                        x = VImage.Width - img.Width - 2
                        y = 2
                        Exit Select
                    Case "左下"
                        y = VImage.Height - img.Height - 2
                        x = 2
                        Exit Select
                    Case "右下"
                        y = VImage.Height - img.Height - 2
                        x = VImage.Width - img.Width - 2
                        Exit Select
                    Case "自定义"
                        ' Custom placement takes y from Y and x from X.
                        y = AppSettings.WatermarkConfig.Y
                        x = AppSettings.WatermarkConfig.X
                        Exit Select

                End Select
                ' The mark is drawn at its own size directly onto VImage, which is changed in
                ' place rather than replaced. The mark file is loaded again on every call.
                Using g As Graphics = Graphics.FromImage(VImage)
                    g.DrawImage(img, New Rectangle(x, y, img.Width, img.Height))
                End Using
                img.Dispose()

            Catch ex As Exception
                Dim etextLog As Exception = ex
                AppSettings.TextLogSink.WriteLog("绘制水印image错误。", etextLog)
            End Try
            Exit Do
        Loop
    End Sub
    Public Shared Sub ClipHandle(ByRef VImage As System.Drawing.Image)
        Try
            ' When cropping is off, the method returns before VImage is touched.
            If AppSettings.CropConfig.IsCropEnabled = False Then Return
            Dim ToWidth As Integer = VImage.Width
            Dim ToHeight As Integer = VImage.Height
            Dim ClipHeight = AppSettings.CropConfig.Top
            Dim ClipWidth = AppSettings.CropConfig.Left
            ' Top is the number of rows cut from the top and Left the number of
            ' columns cut from the left. Clamping to size minus one keeps at least one row or
            ' column.
            If ClipHeight >= VImage.Height Then
                ClipHeight = VImage.Height - 1
                ToHeight = ToHeight - ClipHeight
            Else
                ToHeight = ToHeight - ClipHeight
            End If
            If ClipWidth >= VImage.Width Then
                ClipWidth = VImage.Width - 1
                ToWidth = ToWidth - ClipWidth
            Else
                ToWidth = ToWidth - ClipWidth
            End If
            ' Right and Bottom then trim the right and bottom edges, and the result is
            ' floored at 1.
            ToWidth = ToWidth - AppSettings.CropConfig.Right
            ToHeight = ToHeight - AppSettings.CropConfig.Bottom
            If ToWidth <= 0 Then ToWidth = 1
            If ToHeight <= 0 Then ToHeight = 1

            ' A copy is made before VImage is disposed, because the crop region is cloned from
            ' that copy. The copy is then released by Using.
            Using bmp As Bitmap = New Bitmap(VImage)
                ' For example, a 640x480 image with left 20, top 10, right 30 and bottom 40 gives
                ' a 590x430 region at (20,10). The replaced image is released.
                VImage.Dispose()
                VImage = bmp.Clone(New RectangleF(ClipWidth, ClipHeight, ToWidth, ToHeight), bmp.PixelFormat)
            End Using
        Catch ex As Exception
            Dim etextLog As Exception = ex
            AppSettings.TextLogSink.WriteLog("裁剪图片image错误。", etextLog)
        End Try
    End Sub
    ''' <summary>
    ''' 判断是否已过滤
    ''' </summary>
    ''' <param name="VInfo"></param>
    ''' <returns></returns>
    Public Shared Function IsFileFilter(ByRef VInfo As Form1.VVideoHandeInfo) As Boolean
        ' A True result means the video should be skipped. The checks run in order, and the first
        ' one that hits returns.
        If Not AppSettings.FilterConfig.IsFilterEnabled Then
            Return False
        End If
        '是否过滤时长
        If AppSettings.FilterConfig.FilterByDuration Then
            ' The length is converted with CInt, so any fractional seconds are rounded before the
            ' comparison.
            Dim vTime As New TimeSpan(0, 0, CInt(VInfo.VideoFileInfo.Video_TimerLong))
            ' Videos longer than MaxDuration or shorter than MinDuration are skipped. Lengths
            ' equal to either bound are kept.
            If vTime > AppSettings.FilterConfig.MaxDuration Then
                Return True
            End If
            If vTime < AppSettings.FilterConfig.MinDuration Then
                Return True
            End If
        End If
        '是否过滤尺寸
        If AppSettings.FilterConfig.FilterBySize Then
            ' Width must lie within MinWidth to MaxWidth and height within MinHeight to
            ' MaxHeight, bounds inclusive, or the video is skipped.
            If AppSettings.FilterConfig.MinWidth > VInfo.VideoFileInfo.Video_Width Then
                Return True
            End If
            If AppSettings.FilterConfig.MaxWidth < VInfo.VideoFileInfo.Video_Width Then
                Return True
            End If
            If AppSettings.FilterConfig.MinHeight > VInfo.VideoFileInfo.Video_Height Then
                Return True
            End If
            If AppSettings.FilterConfig.MaxHeight < VInfo.VideoFileInfo.Video_Height Then
                Return True
            End If
        End If
        '是否过滤文件名
        If AppSettings.FilterConfig.FilterByName Then
            Dim vFileName As String = Path.GetFileNameWithoutExtension(VInfo.VideoFileInfo.FilePth)
            ' Keywords are separated by ";" and empty entries are dropped, so "a;;b" gives two
            ' keywords.
            Dim aryvFileNames() As String = AppSettings.FilterConfig.NameKeywords.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
            For Each itemFileName In aryvFileNames
                ' Both sides are lowercased. Matching is by substring, so "ad" also hits
                ' "download".
                If vFileName.ToLower().IndexOf(itemFileName.ToLower()) > -1 Then
                    Return True
                End If
            Next
        End If
        '是否过滤文件格式
        If AppSettings.FilterConfig.FilterByExtension Then
            ' The extension includes the dot and is matched by substring, so an entry "mp" hits
            ' both ".mp4" and ".mp3". A file with no extension yields "", which no non-empty entry
            ' matches.
            Dim f As String = Path.GetExtension(VInfo.VideoFileInfo.FilePth)
            Dim aryvFileType() As String = AppSettings.FilterConfig.Extensions.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
            For Each itemType In aryvFileType
                If f.ToLower().IndexOf(itemType.ToLower()) > -1 Then
                    Return True
                End If
            Next
        End If

        Return False
    End Function
    ''' <summary>
    ''' 设置影片图片图片质量
    ''' </summary>
    ''' <param name="VImagePath"></param>
    ''' <param name="VQt"></param>
    ''' <returns></returns>
    Public Shared Function VaryQualityLevel(ByVal VImagePath As String, ByVal VQt As Integer) As Image
        ' Re-encodes the file as JPEG at quality VQt and returns the decoded result. The source
        ' file is released when the outer Using ends.
        Dim jpegCodec As ImageCodecInfo
        Dim qualityEncoder As Encoder
        Dim encoderParams As EncoderParameters
        Dim qualityParam As EncoderParameter
        Dim img As Image

        ' 图片转换类  
        jpegCodec = GetEncoder(ImageFormat.Jpeg)

        ' 默认的品质水平（0~100）  
        qualityEncoder = System.Drawing.Imaging.Encoder.Quality

        ' 设置编码参数  
        encoderParams = New EncoderParameters(1)
        qualityParam = New EncoderParameter(qualityEncoder, VQt)

        encoderParams.Param(0) = qualityParam

        img = Image.FromFile(VImagePath)
        Using img
            ' 保存到 MemoryStream  
            Using stream As New MemoryStream
                img.Save(stream, jpegCodec, encoderParams)
                Using fromStream = Image.FromStream(stream)
                    ' A new Bitmap is made from the decoded image so that the returned image no
                    ' longer depends on the memory stream, which the Using blocks dispose on
                    ' return.
                    Return New Bitmap(fromStream)
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' 图片转码
    ''' </summary>
    ''' <returns></returns>
    Private Shared Function GetEncoder(ByVal format As ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        ' A linear search over the codecs that ImageCodecInfo.GetImageDecoders lists, returning
        ' the first whose FormatID equals the format's Guid, or Nothing when none matches.
        Dim imageDecoders As ImageCodecInfo()
        Dim i As Integer

        ' 获取imageDecoders中的所有图片编码解码器  
        imageDecoders = ImageCodecInfo.GetImageDecoders()

        ' 迭代查找指定格式的索引  
        i = 0

        While i < imageDecoders.Length
            If imageDecoders(i).FormatID = format.Guid Then
                Return imageDecoders(i)
            End If
            i += 1
        End While

        Return Nothing
    End Function
End Class
