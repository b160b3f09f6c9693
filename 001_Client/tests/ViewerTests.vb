' The result viewer ImageShow (pages, sizes, save a copy, LookGif) and the crop dialog ImageClip.
Public Class ViewerTests
    Implements IDisposable

    Private ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "viewer-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Each test gets its own instance and so its own unique folder, with sub created up front
        ' for the fifth GIF.
        IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "sub"))
        ' Five GIFs of 3 frames each; one in a sub folder (the viewer searches the whole tree).
        For Each name In {"a", "b", "c", "d", IO.Path.Combine("sub", "e")}
            Using g = AnimatedGif.AnimatedGif.Create(IO.Path.Combine(Dir, name & ".gif"), 100)
                For i = 0 To 2
                    Using b As New Bitmap(160, 120)
                        ' The red channel is 0, 100 and 200 across the three frames, so each frame
                        ' is a different colour.
                        Graphics.FromImage(b).Clear(Color.FromArgb(i * 100, 80, 200))
                        g.AddFrame(b)
                    End Using
                Next
            End Using
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

    ' Answers the modal windows a job opens: a file dialog gets FileName and Save; a message box
    ' its Yes/OK; or OnForm handles them.
    Private Class DialogDriver
        Private ReadOnly T As New Timer With {.Interval = 200}
        Public Sub New(FileName As String, Optional OnForm As Action(Of Form) = Nothing)
            ' The handler runs on the UI thread on every tick until Stop is called. Each tick
            ' fills in and confirms whatever window is on top.
            AddHandler T.Tick, Sub()
                                   ' Only the topmost window: the others wait behind its modal loop.
                                   Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso TypeOf x IsNot Client.ImageShow)
                                   If f Is Nothing Then Return
                                   If OnForm IsNot Nothing Then OnForm(f) : Return
                                   ' The first editable drop-down combo box anywhere in the window
                                   ' receives FileName.
                                   Dim box = AllControls(f).OfType(Of ComboBox).FirstOrDefault(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown)
                                   If box IsNot Nothing Then box.Text = FileName
                                   ' Both plain and mnemonic ("&") captions are matched, so either
                                   ' form of the button is found.
                                   Dim ok = AllControls(f).OfType(Of Button).FirstOrDefault(Function(b) {"Save", "&Save", "Yes", "&Yes", "OK"}.Contains(b.Text))
                                   ' Clicked after this tick returns, so a dialog it opens does not block the timer.
                                   If ok IsNot Nothing Then f.BeginInvoke(New Action(AddressOf ok.PerformClick))
                               End Sub
            T.Start()
        End Sub
        Public Sub [Stop]()
            T.Stop()
        End Sub
        Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
            ' Recursively flattens the tree depth-first, each control followed by its descendants,
            ' so nested panels are searched too.
            Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
        End Function
    End Class

    Private Function OpenViewer(pageSize As Integer) As Client.ImageShow
        ' Shows the GIFs found under Dir, pageSize per page. Show creates the handles that the
        ' clicks and the WndProc call need.
        Dim v As New Client.ImageShow(Dir, pageSize)
        v.Show()
        Return v
    End Function

    <Fact>
    Public Sub ImageShow_PagesThroughTheGifsOfTheFolder()
        Using v = OpenViewer(2)
            ' 5 GIFs at 2 a page make 3 pages, and the last page holds 1.
            Assert.Equal("1/3页", v.LabelControl3.Text)
            Assert.Equal(2, v.FlowLayoutPanel1.Controls.Count)
            Dim firstPage = v.FlowLayoutPanel1.Controls.Cast(Of Control).ToList()
            v.SimpleButton3.PerformClick() ' >|
            Assert.Equal("3/3页", v.LabelControl3.Text)
            Assert.Equal(1, v.FlowLayoutPanel1.Controls.Count)
            ' The old page's boxes are disposed, not only removed.
            Assert.All(firstPage, Sub(p) Assert.True(p.IsDisposed))
            v.SimpleButton5.PerformClick() ' <-
            Assert.Equal("2/3页", v.LabelControl3.Text)
            v.SimpleButton6.PerformClick() ' |<
            Assert.Equal("1/3页", v.LabelControl3.Text)
            v.SimpleButton4.PerformClick() ' ->
            Assert.Equal("2/3页", v.LabelControl3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ImageShow_ShowsNaturalOrStretchedSize()
        ' A page size of 30 puts all five GIFs on one page.
        Using v = OpenViewer(30)
            v.SpinEdit2.Value = 64
            v.SpinEdit1.Value = 48
            v.SimpleButton1.PerformClick() ' stretch to SpinEdit2 x SpinEdit1
            Dim p = CType(v.FlowLayoutPanel1.Controls(0), PictureBox)
            Assert.Equal(New Size(64, 48), p.Size)
            Assert.Equal(PictureBoxSizeMode.StretchImage, p.SizeMode)
            v.SimpleButton2.PerformClick() ' natural size
            ' 160x120 is the frame size the GIFs were written with.
            Assert.Equal(New Size(160, 120), CType(v.FlowLayoutPanel1.Controls(0), PictureBox).Size)
        End Using
    End Sub

    <Fact>
    Public Sub ImageShow_SavesACopyOverAnExistingFile()
        Dim target = IO.Path.Combine(IO.Path.GetTempPath(), "viewer-copy-" & Guid.NewGuid().ToString("N") & ".gif")
        ' The target already exists with other content, so the equality check below proves it was
        ' overwritten.
        IO.File.WriteAllText(target, "old")
        Try
            Using v = OpenViewer(30)
                Dim p = CType(v.FlowLayoutPanel1.Controls(0), PictureBox)
                ' A right click on the picture (WM_CONTEXTMENU) opens its menu as the user would.
                Dim pt = p.PointToScreen(New Point(5, 5))
                GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Invoke(p, {Message.Create(p.Handle, &H7B, p.Handle, New IntPtr(pt.Y << 16 Or pt.X))})
                Dim driver As New DialogDriver(target)
                Try
                    v.动画复制另存为ToolStripMenuItem.PerformClick()
                Finally
                    driver.Stop()
                End Try
                ' p.Tag holds the path of the GIF shown in that picture. The copy must match it
                ' byte for byte.
                Assert.Equal(IO.File.ReadAllBytes(CStr(p.Tag)), IO.File.ReadAllBytes(target))
            End Using
        Finally
            IO.File.Delete(target)
        End Try
    End Sub

    <Fact>
    Public Sub ImageShow_LookGifShowsOneAnimationOfAllGifs()
        ' The animation window's title is expected to carry this configured value.
        Global.Client.FormSettingsSync.AppSettings.FirstConfigValue = "viewer-test"
        Dim frames = -1, title = ""
        ' The viewer is not wrapped in Using because the test expects it to be disposed by the
        ' LookGif action itself.
        Dim v = OpenViewer(2)
        Dim driver As New DialogDriver("", Sub(f)
                                               title = f.Text
                                               Dim img = f.Controls.OfType(Of PictureBox).First().Image
                                               ' Frames are counted on the image's first frame
                                               ' dimension and the window is then closed, which
                                               ' lets the click return.
                                               frames = img.GetFrameCount(New Imaging.FrameDimension(img.FrameDimensionsList(0)))
                                               f.Close()
                                           End Sub)
        Try
            v.SimpleButton7.PerformClick()
        Finally
            driver.Stop()
        End Try
        ' Temporary LookGif files are removed before the assertions, so a failing test does not
        ' leave them behind.
        For Each f In IO.Directory.GetFiles(IO.Path.GetTempPath(), "LookGif*.gif")
            IO.File.Delete(f)
        Next
        Assert.Equal("viewer-test", title)
        ' 15 is five GIFs times three frames, although the page shows only two GIFs.
        Assert.Equal(15, frames) ' every frame of all five GIFs, not only this page's
        Assert.True(v.IsDisposed)
    End Sub

    <Fact>
    Public Sub ImageClip_WritesMarginsToTheCropSettingsThePipelineUses()
        ' crop refers to the settings object itself, so changes made by the dialog show up here
        ' without reloading.
        Dim crop = Global.Client.FormSettingsSync.AppSettings.CropConfig
        ' Resetting Left to 0 proves the value 20 really comes from the trackbar.
        crop.Left = 0
        Using c As New Client.ImageClip()
            c.Show()
            c.ToggleSwitch1.IsOn = True
            c.TrackBarControl_Left.Value = 20
            c.TextEdit_Top.Text = "10"
            c.TextEdit_Right.Text = "30"
            c.TextEdit_Bottom.Text = "40"
            Assert.Equal("L: 20px", c.LabelControl4.Text)
            ' The main form's crop tile mirrors the switch state.
            Assert.Equal("On", Client.My.MyProject.Forms.Form1.TileBarItem2.Elements(1).Text)
            c.Close()
        End Using
        Assert.True(crop.IsCropEnabled)
        ' The expected values are in the order left, right, top, bottom.
        Assert.Equal({20, 30, 10, 40}, {crop.Left, crop.Right, crop.Top, crop.Bottom})
        Dim img As Image = New Bitmap(640, 480)
        Client.QtGifHandler.ClipHandle(img)
        ' 640-20-30 = 590 and 480-10-40 = 430.
        Assert.Equal(New Size(590, 430), img.Size)
    End Sub
End Class
