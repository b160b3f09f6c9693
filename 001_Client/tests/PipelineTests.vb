' The GIF pipeline: Button1's run (Form1.Generate, GifConversion, RunStatusAndListMenu) through ffmpeg frames, crop, colour, plug-in, watermark, AnimatedGif; then QtGifHandler's rules.
Public Class PipelineTests
    Implements IDisposable

    Private ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pipeline-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The configuration objects are shared across tests, so each test's crop, colour,
        ' watermark, filter and basis settings are replaced with fresh defaults here. This keeps
        ' one test's settings from reaching the next.
        Client.AppSettings.BasisConfig = New Client.AppSettings.ScheduleSettings
        Client.AppSettings.CropConfig = New Client.AppSettings.RetrySettings
        Client.AppSettings.ColorConfig = New Client.AppSettings.FeatureSettings
        Client.AppSettings.WatermarkConfig = New Client.AppSettings.ReportSettings
        Client.AppSettings.FilterConfig = New Client.AppSettings.TimingSettings
        ' The text log also goes back to a default instance, so later runs stop writing into this
        ' test's Log folder before that folder is deleted.
        Client.AppSettings.TextLogSink = New Client.Qt.Config.TextLog()
        Try
            ' Any failure to delete the folder is swallowed, for example while a handle is still
            ' open, so cleanup never fails the test.
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes a solid red w×h PNG as the watermark image. Every call reuses the name mark.png, so a
    ''' second call replaces the first image.
    ''' </summary>
    Private Function Mark(w As Integer, h As Integer) As String
        Dim p = IO.Path.Combine(Dir, "mark.png")
        Using b As New Bitmap(w, h)
            Graphics.FromImage(b).Clear(Color.Red)
            b.Save(p, Imaging.ImageFormat.Png)
        End Using
        Return p
    End Function

    ' Button1 on a Form1 holding one 2 s video (added by AddVideos; its extension is the stand-in text of the
    ' hidden pattern ResolveObject(9312)); a timer answers No to the end-of-run box offering the viewer.
    <Fact>
    Public Sub ShortVideoBecomesGif()
        Dim video = IO.Path.Combine(Dir, "t." & HiddenStrings.ObjectResolver.ResolveObject(9312))
        ' Uses ffmpeg's lavfi test source to make 2 s at 10 frames a second (20 source frames).
        ' WaitForExit makes sure the file is complete before the form loads it.
        Process.Start(New ProcessStartInfo("ffmpeg", "-loglevel error -f lavfi -i testsrc=duration=2:size=320x240:rate=10 -f mp4 """ & video & """") With {.UseShellExecute = False}).WaitForExit()
        ' Trims 10 px from each side and 5 px from top and bottom, so the 160x120 frames become
        ' 140x110.
        Client.AppSettings.CropConfig = New Client.AppSettings.RetrySettings With {.IsCropEnabled = True, .Left = 10, .Right = 10, .Top = 5, .Bottom = 5}
        Client.AppSettings.ColorConfig = New Client.AppSettings.FeatureSettings With {.IsColorEnabled = True, .UseFlipLeftRight = True, .UseGray = True, .UseSoften = True, .UseAtomization = True,
            .UsePlugin = True, .PluginPath = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(PipelineTests).Assembly.Location), "Plugins", "ImageDll.dll")}
        Client.AppSettings.WatermarkConfig = New Client.AppSettings.ReportSettings With {.IsWatermarkEnabled = True, .ImagePath = Mark(20, 10), .Position = "右下"}
        Using f As New Client.Form1()
            f.Show()
            Client.AppSettings.TextLogSink = New Client.Qt.Config.TextLog(IO.Path.Combine(Dir, "Log"))
            ' AddVideos is not public, so it is invoked through reflection with the file-list
            ' mode, the one video path and an empty third argument.
            GetType(Client.Form1).GetMethod("AddVideos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Client.Form1.DisplayMode.FileList, New String() {video}, ""})
            ' The grid row shows up only once queued UI work runs, so messages are pumped until
            ' the row exists.
            Pump(Function() f.GridView1.RowCount = 1)
            ' Basis page: 5 images a second over the whole video, 160x120, output in a folder, 8-bit quality.
            f.RadioGroup1.SelectedIndex = 1
            f.NumericUpDown2.Value = 5
            f.RadioGroup5.SelectedIndex = 1
            f.TextBox1.Value = 160
            f.TextBox2.Value = 120
            f.RadioGroup3.SelectedIndex = 1
            f.TextBox5.Text = IO.Path.Combine(Dir, "out")
            f.TrackBarControl1.Value = 1
            ' Two buttons means the end-of-run Yes/No box appeared, which happens only after the
            ' run has finished.
            Assert.Equal(2, RunAndAnswerNo(f))
            ' After the run, Button1's Tag must equal the string resolved for 8292.
            Assert.Equal(HiddenStrings.ObjectResolver.ResolveObject(8292), f.Button1.Tag)
        End Using

        ' No step logged an error, SetQuality loaded the plug-in from the PluginPath path, and the one new file is the GIF
        ' (its name joins the folder and the video's name with the hidden pieces 3628 and 8368, so it lies beside "out").
        Assert.Empty(IO.Directory.GetFiles(IO.Path.Combine(Dir, "Log")))
        Assert.Contains(AppDomain.CurrentDomain.GetAssemblies(), Function(a) a.GetType("QualityPlugin.Quality") IsNot Nothing)
        ' Every file under Dir except the source video and the mark is counted. Assert.Single
        ' fails if the run wrote no file or wrote more than one.
        Dim gif = Assert.Single(IO.Directory.GetFiles(Dir, "*", IO.SearchOption.AllDirectories), Function(p) p <> video AndAlso Not p.EndsWith("mark.png"))
        Using g = Image.FromFile(gif)
            ' Size 140x110 is the 160x120 resize minus 10+10 and 5+5 px of crop.
            Assert.Equal(New Size(140, 110), g.Size)
            ' 10 frames comes from 2 s of video times 5 images a second.
            Assert.Equal(10, g.GetFrameCount(Imaging.FrameDimension.Time))
            ' The watermark's red survives the 8-bit palette nearly unchanged.
            Dim px = DirectCast(g, Bitmap).GetPixel(130, 103)
            Assert.True(px.R > 200 AndAlso px.G < 40 AndAlso px.B < 40, px.ToString())
        End Using
    End Sub

    ' Clicks Button1; a timer answers No to the end-of-run box offering the viewer. Returns that box's button count.
    Private Shared Function RunAndAnswerNo(f As Client.Form1) As Integer
        Dim answered = 0
        ' This WinForms timer ticks on the UI thread, so it keeps running while Pump calls
        ' DoEvents and while the modal box runs its own loop.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Only visible modal windows other than the main form are
                                   ' answered. Setting DialogResult closes such a window.
                                   If w Is f OrElse Not w.Visible OrElse Not w.Modal Then Continue For
                                   answered = w.Controls.OfType(Of Button)().Count()
                                   w.DialogResult = DialogResult.No
                               Next
                           End Sub
        t.Start()
        f.Button1.PerformClick()
        ' Conversion runs before the box appears, so the wait is 60 s instead of Pump's 20 s. On a
        ' timeout, answered stays 0 and the caller's assertion fails.
        Pump(Function() answered > 0, 60000)
        t.Stop()
        Return answered
    End Function

    ' Values that round to zero: a capture shorter than half a second (1 s to 2 s of a 1.4 s video, images per
    ' capture length), and a video of 0.4 frames a second (frame-step interval). Each run still makes its GIF.
    <Fact>
    Public Sub CaptureValuesThatRoundToZeroStillMakeAGif()
        ' Run "short": 1 s to 2 s of a 1.4 s clip gives 0.4 s of capture. Run "slow": 2/5 fps over
        ' 5 s gives 2 source frames.
        For Each run In {New With {.Name = "short", .Source = "testsrc=duration=1.4:size=80x60:rate=10", .Mode1 = 0, .From = 1},
                         New With {.Name = "slow", .Source = "testsrc=duration=5:size=80x60:rate=2/5", .Mode1 = 1, .From = 0}}
            Dim video = IO.Path.Combine(Dir, run.Name & "." & HiddenStrings.ObjectResolver.ResolveObject(9312))
            Process.Start(New ProcessStartInfo("ffmpeg", "-loglevel error -f lavfi -i " & run.Source & " -f mp4 """ & video & """") With {.UseShellExecute = False}).WaitForExit()
            Using f As New Client.Form1()
                f.Show()
                GetType(Client.Form1).GetMethod("AddVideos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Client.Form1.DisplayMode.FileList, New String() {video}, ""})
                ' Waiting for PanelControl1 to be enabled as well ensures the settings are not
                ' changed before the form is ready to take them.
                Pump(Function() f.GridView1.RowCount = 1 AndAlso f.PanelControl1.Enabled)
                f.RadioGroup1.SelectedIndex = run.Mode1
                f.TextBox3.TimeSpan = TimeSpan.FromSeconds(run.From)
                f.TextBox4.TimeSpan = TimeSpan.FromSeconds(2)
                f.RadioGroup3.SelectedIndex = 1
                f.TextBox5.Text = IO.Path.Combine(Dir, run.Name)
                Assert.Equal(2, RunAndAnswerNo(f))
            End Using
            ' The name prefix matches the video, the output folder and the GIF. Excluding the
            ' video and counting files only leaves exactly the GIF.
            Assert.Single(IO.Directory.GetFiles(Dir, run.Name & "*", IO.SearchOption.AllDirectories), Function(p) p <> video)
        Next
    End Sub

    ' Negative values round to the nearest, half away from zero, as positive ones do.
    <Fact>
    Public Sub RoundingGoesHalfAwayFromZero()
        Assert.Equal(-1.3, Client.Qt.Math.Math.ChinaRound(-1.26, 1))
        Assert.Equal(-1.2, Client.Qt.Math.Math.ChinaRound(-1.24, 1))
    End Sub

    ' A one-frame GIF recoloured (grey) into a new GIF at the given path.
    <Fact>
    Public Sub ImageColorHandleWritesTheRecolouredGif()
        Dim source = IO.Path.Combine(Dir, "red.gif")
        ' Disposing the AnimatedGif at the end of this block finishes the file before
        ' ImageColorHandle reads it.
        Using g = AnimatedGif.AnimatedGif.Create(source, 50), b As New Bitmap(20, 10)
            Graphics.FromImage(b).Clear(Color.Red)
            g.AddFrame(b)
        End Using
        ' IsColorEnabled is left at its default, and the test still expects UseGray alone to grey
        ' the output.
        Client.AppSettings.ColorConfig = New Client.AppSettings.FeatureSettings With {.UseGray = True}
        Dim target = IO.Path.Combine(Dir, "grey.gif")
        Client.QtGifHandler.ImageColorHandle(source, target)
        Using img = Image.FromFile(target)
            Dim px = DirectCast(img, Bitmap).GetPixel(10, 5)
            ' A grey pixel has equal red, green and blue.
            Assert.True(px.R = px.G AndAlso px.G = px.B, px.ToString())
        End Using
    End Sub

    ''' <summary>
    ''' Runs queued messages, including timer ticks, every 20 ms until done is true or ms elapses.
    ''' It returns quietly on a timeout, so the caller's next assertion reports the failure.
    ''' </summary>
    Private Shared Sub Pump(done As Func(Of Boolean), Optional ms As Integer = 20000)
        Dim sw = Stopwatch.StartNew()
        Do Until done() OrElse sw.ElapsedMilliseconds > ms
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub FilterKeywordsMatchWhateverTheirCase()
        ' Keywords are separated by ";". "My trailer" must match "Trailer" even though the case
        ' differs.
        Client.AppSettings.FilterConfig = New Client.AppSettings.TimingSettings With {.IsFilterEnabled = True, .FilterByName = True, .NameKeywords = "x;Trailer"}
        Dim info As New Client.Form1.VVideoHandeInfo With {.VideoFileInfo = New Client.Form1.VideoInfo With {.FilePth = "/v/My trailer.mp4"}}
        ' True means the filter catches the file.
        Assert.True(Client.QtGifHandler.IsFileFilter(info))
        info.VideoFileInfo.FilePth = "/v/holiday.mp4"
        ' "holiday.mp4" contains neither keyword, so it passes through.
        Assert.False(Client.QtGifHandler.IsFileFilter(info))
    End Sub

    <Fact>
    Public Sub FilterKeepsSizesOnTheBounds()
        ' MaxWidth 640 and MinHeight 240 are the boundary values the video sits on.
        Client.AppSettings.FilterConfig = New Client.AppSettings.TimingSettings With {.IsFilterEnabled = True, .FilterBySize = True, .MinWidth = 320, .MaxWidth = 640, .MinHeight = 240, .MaxHeight = 480}
        Dim info As New Client.Form1.VVideoHandeInfo With {.VideoFileInfo = New Client.Form1.VideoInfo With {.Video_Width = 640, .Video_Height = 240}}
        ' Both bounds are inclusive, so a 640x240 video is kept.
        Assert.False(Client.QtGifHandler.IsFileFilter(info))
        info.VideoFileInfo.Video_Height = 481
        ' A height of 481 is one over MaxHeight, so the file is caught.
        Assert.True(Client.QtGifHandler.IsFileFilter(info))
    End Sub

    <Fact>
    Public Sub CropCutsEachEdge()
        Client.AppSettings.CropConfig = New Client.AppSettings.RetrySettings With {.IsCropEnabled = True, .Left = 4, .Right = 6, .Top = 3, .Bottom = 5}
        Dim img As Image = New Bitmap(40, 30)
        ' (4,3) is the first pixel inside the left and top cuts.
        DirectCast(img, Bitmap).SetPixel(4, 3, Color.Blue)
        ' (33,24) is 40-6-1 and 30-5-1, the last pixel inside the right and bottom cuts.
        DirectCast(img, Bitmap).SetPixel(33, 24, Color.Green)
        Client.QtGifHandler.ClipHandle(img)
        ' 40-4-6 = 30 and 30-3-5 = 22.
        Assert.Equal(New Size(30, 22), img.Size)
        Assert.Equal(Color.Blue.ToArgb(), DirectCast(img, Bitmap).GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.Green.ToArgb(), DirectCast(img, Bitmap).GetPixel(29, 21).ToArgb())
    End Sub

    <Fact>
    Public Sub WatermarkGoesToTheChosenCorner()
        ' The 8x6 mark is placed bottom-left, which puts it at x 2 to 9 and y 32 to 37 with a 2 px
        ' margin.
        Client.AppSettings.WatermarkConfig = New Client.AppSettings.ReportSettings With {.IsWatermarkEnabled = True, .ImagePath = Mark(8, 6), .Position = "左下"}
        Dim img As Image = New Bitmap(50, 40)
        Client.QtGifHandler.WatermarkHandle(img)
        Dim b = DirectCast(img, Bitmap)
        ' (2,32) is the mark's top-left pixel and (9,37) its bottom-right. The two NotEqual checks
        ' probe one pixel left of and one pixel below the mark.
        Assert.Equal(Color.Red.ToArgb(), b.GetPixel(2, 40 - 6 - 2).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), b.GetPixel(2 + 7, 40 - 2 - 1).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), b.GetPixel(1, 40 - 6 - 2).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), b.GetPixel(2, 40 - 2).ToArgb())
    End Sub

    <Fact>
    Public Sub FlipsMoveEveryEdgePixel()
        Client.AppSettings.ColorConfig = New Client.AppSettings.FeatureSettings With {.IsColorEnabled = True, .UseFlipLeftRight = True, .UseFlipUpDown = True}
        ' With both flips, corner (0,0) maps to (4,3) and back, so each pixel swaps with the
        ' opposite corner.
        Dim img As Image = New Bitmap(5, 4)
        DirectCast(img, Bitmap).SetPixel(0, 0, Color.Blue)
        DirectCast(img, Bitmap).SetPixel(4, 3, Color.Green)
        Client.QtGifHandler.ColorHandle(img)
        Assert.Equal(Color.Blue.ToArgb(), DirectCast(img, Bitmap).GetPixel(4, 3).ToArgb())
        Assert.Equal(Color.Green.ToArgb(), DirectCast(img, Bitmap).GetPixel(0, 0).ToArgb())
    End Sub
End Class
