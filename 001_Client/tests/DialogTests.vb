' The tile dialogs: ImageColor (live preview, plug-in, ColorConfig), VideoFilter (FilterConfig), SelectHandle (ExportConfig), ImgeFreed (its tile).
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' Gives each test fresh ColorConfig, FilterConfig and ExportConfig objects, because every
    ''' dialog writes straight into these shared settings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Client.AppSettings.ColorConfig = New Client.AppSettings.FeatureSettings
        Client.AppSettings.FilterConfig = New Client.AppSettings.TimingSettings
        Client.AppSettings.ExportConfig = New Client.AppSettings.ExportSettings
    End Sub

    ' Pumps the UI thread (renders come back through Invoke) until the condition holds.
    Private Shared Function PumpUntil(cond As Func(Of Boolean)) As Boolean
        ' After 30 seconds it returns False, so the Assert.True calling it fails with its message
        ' instead of hanging the run.
        Dim sw = Stopwatch.StartNew()
        Do Until cond()
            If sw.ElapsedMilliseconds > 30000 Then Return False
            ' DoEvents lets the renders posted back through Invoke run on this thread. Sleep keeps
            ' the loop from using the CPU flat out.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Private Shared Function Px(img As Image, x As Integer, y As Integer) As Color
        ' DirectCast throws if the PictureEdit holds an Image that is not a Bitmap.
        Return DirectCast(img, Bitmap).GetPixel(x, y)
    End Function

    <Fact>
    Public Sub ImageColorPreviewsEffectAndPluginAndWritesColorConfig()
        ' The demo plug-in is expected in a Plugins folder beside the client assembly.
        Dim dll = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Client.ImageColor).Assembly.Location), "Plugins", "ImageDll.dll")
        Using f As New Client.ImageColor()
            f.Show()
            ' A non-empty PictureEdit3 shows the form has finished loading, so the switches below
            ' affect a ready preview.
            Assert.True(PumpUntil(Function() f.PictureEdit3.Image IsNot Nothing), "shown")
            f.ToggleSwitch1.IsOn = True
            f.CheckButton1.Checked = True
            ' (70, 70) lies in the demo's gold disc; grey makes R = G = B.
            f.ToggleSwitchGrayImage.IsOn = True
            ' Renders run in the background, so the test polls until the grey result shows up in
            ' PictureEdit1.
            Assert.True(PumpUntil(Function() Px(f.PictureEdit1.Image, 70, 70).R = Px(f.PictureEdit1.Image, 70, 70).B), "grey")
            ' The demo plug-in writes white text at (10, 10); the grey demo has no pure white there.
            f.TextEdit1.Text = dll
            f.ToggleSwitchDll.IsOn = True
            ' Looks along row 20 from x = 10 to 129 for at least one pure white pixel.
            Assert.True(PumpUntil(Function() Enumerable.Range(10, 120).Any(Function(x) Px(f.PictureEdit1.Image, x, 20).ToArgb() = Color.White.ToArgb())), "plug-in")
            f.Close()
        End Using
        ' These assertions come after the Using block, so they check the values the dialog stored
        ' in ColorConfig while it closed.
        Assert.True(Client.AppSettings.ColorConfig.IsColorEnabled)
        Assert.True(Client.AppSettings.ColorConfig.UseGray)
        Assert.True(Client.AppSettings.ColorConfig.UsePlugin)
        Assert.Equal(dll, Client.AppSettings.ColorConfig.PluginPath)
        ' The dialogs write through Form1, the default instance that My.MyProject.Forms.Form1
        ' returns, so that is where the tile text is read.
        Assert.Equal("On", Client.My.MyProject.Forms.Form1.TileBarItem3.Elements(1).Text)
    End Sub

    ' A plug-in file that is no assembly makes the render fail: the controls still come back.
    <Fact>
    Public Sub ImageColorFailedRenderGivesTheControlsBack()
        ' GetTempFileName creates an empty file, which cannot load as an assembly.
        Dim junk = IO.Path.GetTempFileName()
        Dim logDir = junk & "-log"
        ' The log sink is pointed at a fresh folder, so the first file that appears there shows
        ' that the failure was logged.
        Client.AppSettings.TextLogSink = New Client.Qt.Config.TextLog(logDir)
        Using f As New Client.ImageColor()
            f.Show()
            Assert.True(PumpUntil(Function() f.PictureEdit3.Image IsNot Nothing), "shown")
            f.ToggleSwitch1.IsOn = True
            f.TextEdit1.Text = junk
            f.ToggleSwitchDll.IsOn = True
            f.SimpleButton3.PerformClick()
            Assert.True(PumpUntil(Function() IO.Directory.Exists(logDir) AndAlso IO.Directory.GetFiles(logDir).Length > 0), "render failed")
            ' After the failure, the button, the progress panel and PanelControl3 must all return
            ' to their idle state.
            Assert.True(PumpUntil(Function() f.SimpleButton3.Enabled AndAlso Not f.ProgressPanel1.Visible AndAlso f.PanelControl3.Enabled), "controls back")
            f.Close()
        End Using
        ' Restores the default log sink before the temporary file and folder are deleted.
        Client.AppSettings.TextLogSink = New Client.Qt.Config.TextLog()
        IO.File.Delete(junk)
        IO.Directory.Delete(logDir, True)
    End Sub

    <Fact>
    Public Sub VideoFilterWritesWhatIsFileFilterReads()
        Using f As New Client.VideoFilter()
            f.Show()
            f.ToggleSwitch1.IsOn = True
            f.ToggleSwitch3.IsOn = True
            f.SpinEdit3.Value = 100
            f.SpinEdit4.Value = 2000
            f.SpinEdit6.Value = 2000
            f.ToggleSwitch4.IsOn = True
            f.TextEdit1.Text = "trailer;sample"
            f.Close()
        End Using
        ' 320 by 240 lies inside width 100..2000 and under height 2000, and the name has no
        ' keyword, so the file is not skipped.
        Dim info As New Client.Form1.VVideoHandeInfo With {.VideoFileInfo = New Client.Form1.VideoInfo With {.FilePth = "/v/holiday.mp4", .Video_Width = 320, .Video_Height = 240}}
        Assert.False(Client.QtGifHandler.IsFileFilter(info))
        info.VideoFileInfo.Video_Width = 64
        ' 64 is below the minimum width of 100, so the file is filtered out.
        Assert.True(Client.QtGifHandler.IsFileFilter(info))
        info.VideoFileInfo.Video_Width = 320
        info.VideoFileInfo.FilePth = "/v/Sample-1.mp4"
        ' "Sample-1" is filtered because of "sample", which shows that keyword matching ignores
        ' case.
        Assert.True(Client.QtGifHandler.IsFileFilter(info))
    End Sub

    <Fact>
    Public Sub SelectHandleWritesExportConfig()
        Using f As New Client.SelectHandle()
            f.Show()
            ' IsExportEnabled is written when the switch changes. The other fields are written
            ' when the form closes.
            f.ToggleSwitch1.IsOn = True
            f.RadioGroup1.SelectedIndex = 2
            f.TextEdit1.Text = "/tmp/gifs"
            f.RadioGroup2.SelectedIndex = 1
            f.TextEdit3.Text = "_done"
            f.Close()
        End Using
        Dim c = Client.AppSettings.ExportConfig
        Assert.True(c.IsExportEnabled)
        Assert.Equal(2, c.TargetMode)
        Assert.Equal("/tmp/gifs", c.ExportFolder)
        Assert.Equal(1, c.FolderLayout)
        Assert.Equal("_done", c.FileNameSuffix)
    End Sub

    <Fact>
    Public Sub ImgeFreedSwitchesItsTile()
        Using f As New Client.ImgeFreed()
            f.Show()
            ' Every change of the switch reaches Form1's tile at once, with no need to close the
            ' form.
            f.ToggleSwitch1.IsOn = True
            Assert.Equal("On", Client.My.MyProject.Forms.Form1.TileBarItem5.Elements(1).Text)
            f.ToggleSwitch1.IsOn = False
            Assert.False(Client.My.MyProject.Forms.Form1.TileBarItem5.Checked)
            f.Close()
        End Using
    End Sub
End Class
