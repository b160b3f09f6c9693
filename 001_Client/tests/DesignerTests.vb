' Form1's designer part: the main window's parts, its tiles, and the two settings pages.
Public Class DesignerTests
    Implements IDisposable

    ''' <summary>
    ''' Puts fresh BasisConfig and WatermarkConfig objects in place, so values written through Form1
    ''' in one test do not reach the next. Tests run one at a time, as set in AssemblyInfo.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Client.AppSettings.BasisConfig = New Client.AppSettings.ScheduleSettings
        Client.AppSettings.WatermarkConfig = New Client.AppSettings.ReportSettings
    End Sub

    ''' <summary>
    ''' A short form of ObjectResolver.ResolveObject, used so the expected texts are the same
    ''' strings Form1 shows.
    ''' </summary>
    Private Shared Function R(n As Integer) As String
        Return HiddenStrings.ObjectResolver.ResolveObject(n)
    End Function

    <Fact>
    Public Sub MainWindowShowsAllItsParts()
        Using f As New Client.Form1()
            ' DoEvents lets the Load and layout messages run before visibility is checked.
            f.Show()
            Application.DoEvents()
            Assert.True(f.GridControl1.Visible AndAlso f.TileBar1.Visible AndAlso f.Button1.Visible AndAlso f.DropDownButton1.Visible)
            Assert.Same(f.NavigationPage1, f.NavigationFrame1.SelectedPage)
            Assert.False(f.PanelControl13.Visible)
            Assert.Equal(8, f.TileBar1.Groups(0).Items.Count)
            ' Each tile has two elements. The dialogs write "On" or "Off" into Elements(1).
            Assert.All(f.TileBar1.Groups(0).Items.Cast(Of DevExpress.XtraEditors.TileItem), Sub(t) Assert.Equal(2, t.Elements.Count))
            Assert.Equal(R(7194), f.TileBarItem6.Elements(1).Text) ' OnFormLoad ran: trial licence
            ' The tiles scroll only when the window is too low to show them all.
            f.Height = 300
            Assert.Equal(DevExpress.XtraEditors.TileControlScrollMode.Touch, f.TileBar1.ScrollMode)
            f.Height = 900
            Assert.Equal(DevExpress.XtraEditors.TileControlScrollMode.None, f.TileBar1.ScrollMode)
        End Using
    End Sub

    <Fact>
    Public Sub EveryTileOpensItsDialogOrPage()
        Using f As New Client.Form1()
            f.Show()
            f.TileBarItem1.PerformItemClick()
            Assert.Same(f.NavigationPageBasisSet, f.NavigationFrame1.SelectedPage)
            f.SimpleButton1.PerformClick()
            Assert.Same(f.NavigationPage1, f.NavigationFrame1.SelectedPage)
            f.TileBarItem4.PerformItemClick()
            Assert.Same(f.NavigationPageWatermark, f.NavigationFrame1.SelectedPage)
            f.SimpleButton2.PerformClick()
            Assert.Same(f.NavigationPage1, f.NavigationFrame1.SelectedPage)

            ' A modal dialog is noted and closed by a timer while its tile's click waits.
            Dim opened As String = Nothing
            ' A WinForms Timer ticks on the UI thread. It still fires while PerformItemClick is
            ' blocked inside the dialog's modal loop, so it can note the dialog's type and close
            ' it, which lets the click return.
            Dim closer As New Timer With {.Interval = 300}
            AddHandler closer.Tick, Sub()
                                        For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            ' Ignores the main form and any form that is hidden or
                                            ' not modal, so only the dialog the tile opened is
                                            ' recorded.
                                            If d Is f OrElse Not d.Visible OrElse Not d.Modal Then Continue For
                                            opened = d.GetType().Name
                                            d.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' TileBarItem6 has no Case below. For it the test checks only that some modal form
            ' other than Form1 opened.
            For Each tile In {f.TileBarItem2, f.TileBarItem3, f.TileBarItem5, f.TileBarItem7, f.TileBarItem8, f.TileBarItem6}
                opened = Nothing
                tile.PerformItemClick()
                Assert.NotNull(opened)
                Assert.NotEqual("Form1", opened)
                Select Case tile.Name
                    Case "TileBarItem2" : Assert.Equal("ImageClip", opened)
                    Case "TileBarItem3" : Assert.Equal("ImageColor", opened)
                    Case "TileBarItem5" : Assert.Equal("ImgeFreed", opened)
                    Case "TileBarItem7" : Assert.Equal("VideoFilter", opened)
                    Case "TileBarItem8" : Assert.Equal("SelectHandle", opened)
                End Select
            Next
            closer.Stop()
        End Using
    End Sub

    <Fact>
    Public Sub BothPagesEditTheSettingsARunReads()
        ' The "N" format gives 32 hex digits with no dashes, so the folder name is unique and safe
        ' to use as a path.
        Dim outDir = IO.Path.Combine(IO.Path.GetTempPath(), "designer-" & Guid.NewGuid().ToString("N"))
        Using f As New Client.Form1()
            f.Show()
            ' Basis page: a frame-size preset, a mode and the output folder; Button1 copies them in.
            f.Button3.PerformClick()
            ' Judging by the assertions below, this preset sets the frame size to 640 by 480.
            f.ToolStripMenuItem70.PerformClick()
            f.RadioGroup5.SelectedIndex = 1
            f.TextBox5.Text = outDir
            ' One finished row, so the run starts, queues nothing and returns to idle.
            CType(f.GridControl1.DataSource, IList).Add(New Client.Form1.VideoInfo With {.State = R(8064)})
            f.GridView1.RefreshData()
            f.Button1.PerformClick()
            Assert.Equal(640, Client.AppSettings.BasisConfig.Width)
            Assert.Equal(480, Client.AppSettings.BasisConfig.Height)
            Assert.Equal(1, Client.AppSettings.BasisConfig.SizeMode)
            Assert.Equal(outDir, Client.AppSettings.BasisConfig.OutputFolder)
            ' Button1.Tag equal to this resolved text shows that the run ended and the button
            ' returned to its idle state.
            Assert.Equal(R(8292), f.Button1.Tag)

            ' Watermark page: the switch, the position and the custom place.
            f.ToggleSwitch1.IsOn = True
            Assert.True(Client.AppSettings.WatermarkConfig.IsWatermarkEnabled)
            Assert.True(f.TileBarItem4.Checked AndAlso f.PanelControl2.Enabled)
            ' Item 4 of the position gallery is the custom position. After it is chosen, the two
            ' text boxes feed X and Y as they are typed.
            f.GalleryControl1.Gallery.Groups(0).Items(4).Checked = True
            f.TextBox7.Text = "33"
            f.TextBox8.Text = "44"
            Assert.Equal("自定义", Client.AppSettings.WatermarkConfig.Position)
            Assert.Equal(33, Client.AppSettings.WatermarkConfig.X)
            Assert.Equal(44, Client.AppSettings.WatermarkConfig.Y)
        End Using
        ' The folder is removed after the Using block ends, so the form has already been disposed
        ' when the cleanup runs.
        If IO.Directory.Exists(outDir) Then IO.Directory.Delete(outDir, True)
    End Sub

End Class
