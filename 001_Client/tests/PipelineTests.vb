' The GIF pipeline: ffmpeg frames, crop, colour, plug-in, watermark, AnimatedGif (QtGifHandler as Form1.4 joins it).
Public Class PipelineTests
    Implements IDisposable

    Private ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pipeline-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Client.AppSettings.ScheduleConfig = New Client.AppSettings.ScheduleSettings
        Client.AppSettings.RetryConfig = New Client.AppSettings.RetrySettings
        Client.AppSettings.FeatureConfig = New Client.AppSettings.FeatureSettings
        Client.AppSettings.ReportConfig = New Client.AppSettings.ReportSettings
        Client.AppSettings.TimingConfig = New Client.AppSettings.TimingSettings
        Client.AppSettings.TextLogSink = New Client.Qt.Config.TextLog()
        Try
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

    Private Function Mark(w As Integer, h As Integer) As String
        Dim p = IO.Path.Combine(Dir, "mark.png")
        Using b As New Bitmap(w, h)
            Graphics.FromImage(b).Clear(Color.Red)
            b.Save(p, Imaging.ImageFormat.Png)
        End Using
        Return p
    End Function

    <Fact>
    Public Sub ShortVideoBecomesGif()
        Dim video = IO.Path.Combine(Dir, "t.mp4")
        Process.Start("ffmpeg", "-loglevel error -f lavfi -i testsrc=duration=2:size=320x240:rate=10 """ & video & """").WaitForExit()
        Client.AppSettings.ScheduleConfig = New Client.AppSettings.ScheduleSettings With {.Mode5Index = 1, .Count1 = 160, .Count2 = 120, .Mode1Index = 1}
        Client.AppSettings.RetryConfig = New Client.AppSettings.RetrySettings With {.IsRetryEnabled = True, .BackoffSteps = 10, .TimeoutSeconds = 10, .MinDelay = 5, .MaxDelay = 5}
        Client.AppSettings.FeatureConfig = New Client.AppSettings.FeatureSettings With {.UseCache = True, .UseCompression = True, .UseLogging = True, .UseTelemetry = True, .UseSync = True,
            .UseStrictMode = True, .Notes = IO.Path.Combine(Application.StartupPath, "Plugins", "ImageDll.dll")}
        Client.AppSettings.ReportConfig = New Client.AppSettings.ReportSettings With {.IsReportEnabled = True, .ReportFooter = Mark(20, 10), .ReportTitle = "右下"}
        Dim info As New Client.Form1.VVideoHandeInfo With {.GeneratevImageCount = "5", .GenerateTimeLong = 2, .GenerateInterval = 200,
            .VideoFileInfo = New Client.Form1.VideoInfo With {.FilePth = video, .Video_Width = 320, .Video_Height = 240, .Video_TimerLong = 2}}
        Dim gif = IO.Path.Combine(Dir, "t.gif")
        Client.AppSettings.TextLogSink = New Client.Qt.Config.TextLog(IO.Path.Combine(Dir, "Log"))

        Dim frames As New List(Of String)
        Client.QtGifHandler.FfmpedGetImage(frames, info)
        Assert.Equal(10, frames.Count)
        Using creator As New AnimatedGif.AnimatedGifCreator(gif, 10, 0)
            For Each f In frames
                Dim img As Image = Image.FromFile(f)
                Client.QtGifHandler.ClipHandle(img)
                Client.QtGifHandler.ColorHandle(img)
                Client.QtGifHandler.WatermarkHandle(img)
                If f Is frames(0) Then
                    Assert.Equal(Color.Red.ToArgb(), DirectCast(img, Bitmap).GetPixel(130, 103).ToArgb())
                End If
                creator.AddFrame(img, info.GenerateInterval, AnimatedGif.GifQuality.Bit8)
                img.Dispose()
            Next
        End Using
        Client.QtGifHandler.DeleteImgFile(frames)

        ' Every step ran without a logged error, and SetQuality loaded the plug-in from the Notes path.
        Assert.Empty(IO.Directory.GetFiles(IO.Path.Combine(Dir, "Log")))
        Assert.Contains(AppDomain.CurrentDomain.GetAssemblies(), Function(a) a.GetType("QualityPlugin.Quality") IsNot Nothing)

        Assert.False(IO.File.Exists(frames(0)))
        Using g = Image.FromFile(gif)
            Assert.Equal(New Size(140, 110), g.Size)
            Assert.Equal(10, g.GetFrameCount(Imaging.FrameDimension.Time))
        End Using
    End Sub

    <Fact>
    Public Sub FilterKeywordsMatchWhateverTheirCase()
        Client.AppSettings.TimingConfig = New Client.AppSettings.TimingSettings With {.IsTimingEnabled = True, .IsQueued = True, .TimingLabel = "x;Trailer"}
        Dim info As New Client.Form1.VVideoHandeInfo With {.VideoFileInfo = New Client.Form1.VideoInfo With {.FilePth = "/v/My trailer.mp4"}}
        Assert.True(Client.QtGifHandler.IsFileFilter(info))
        info.VideoFileInfo.FilePth = "/v/holiday.mp4"
        Assert.False(Client.QtGifHandler.IsFileFilter(info))
    End Sub

    <Fact>
    Public Sub FilterKeepsSizesOnTheBounds()
        Client.AppSettings.TimingConfig = New Client.AppSettings.TimingSettings With {.IsTimingEnabled = True, .IsStrict = True, .WarnThresholdMs = 320, .RetryLimit = 640, .MinHeight = 240, .MaxRetries = 480}
        Dim info As New Client.Form1.VVideoHandeInfo With {.VideoFileInfo = New Client.Form1.VideoInfo With {.Video_Width = 640, .Video_Height = 240}}
        Assert.False(Client.QtGifHandler.IsFileFilter(info))
        info.VideoFileInfo.Video_Height = 481
        Assert.True(Client.QtGifHandler.IsFileFilter(info))
    End Sub

    <Fact>
    Public Sub CropCutsEachEdge()
        Client.AppSettings.RetryConfig = New Client.AppSettings.RetrySettings With {.IsRetryEnabled = True, .BackoffSteps = 4, .TimeoutSeconds = 6, .MinDelay = 3, .MaxDelay = 5}
        Dim img As Image = New Bitmap(40, 30)
        DirectCast(img, Bitmap).SetPixel(4, 3, Color.Blue)
        DirectCast(img, Bitmap).SetPixel(33, 24, Color.Green)
        Client.QtGifHandler.ClipHandle(img)
        Assert.Equal(New Size(30, 22), img.Size)
        Assert.Equal(Color.Blue.ToArgb(), DirectCast(img, Bitmap).GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.Green.ToArgb(), DirectCast(img, Bitmap).GetPixel(29, 21).ToArgb())
    End Sub

    <Fact>
    Public Sub WatermarkGoesToTheChosenCorner()
        Client.AppSettings.ReportConfig = New Client.AppSettings.ReportSettings With {.IsReportEnabled = True, .ReportFooter = Mark(8, 6), .ReportTitle = "左下"}
        Dim img As Image = New Bitmap(50, 40)
        Client.QtGifHandler.WatermarkHandle(img)
        Dim b = DirectCast(img, Bitmap)
        Assert.Equal(Color.Red.ToArgb(), b.GetPixel(2, 40 - 6 - 2).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), b.GetPixel(2 + 7, 40 - 2 - 1).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), b.GetPixel(1, 40 - 6 - 2).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), b.GetPixel(2, 40 - 2).ToArgb())
    End Sub

    <Fact>
    Public Sub FlipsMoveEveryEdgePixel()
        Client.AppSettings.FeatureConfig = New Client.AppSettings.FeatureSettings With {.UseCache = True, .UseCompression = True, .UseEncryption = True}
        Dim img As Image = New Bitmap(5, 4)
        DirectCast(img, Bitmap).SetPixel(0, 0, Color.Blue)
        DirectCast(img, Bitmap).SetPixel(4, 3, Color.Green)
        Client.QtGifHandler.ColorHandle(img)
        Assert.Equal(Color.Blue.ToArgb(), DirectCast(img, Bitmap).GetPixel(4, 3).ToArgb())
        Assert.Equal(Color.Green.ToArgb(), DirectCast(img, Bitmap).GetPixel(0, 0).ToArgb())
    End Sub
End Class
