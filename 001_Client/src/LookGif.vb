''' <summary>
''' One combined animation of several GIFs.
''' </summary>
Public Class LookGif
    ''' <summary>
    ''' Joins every frame of every GIF in VGifList, in list order, into one GIF in the temp folder
    ''' that plays VDelay milliseconds a frame (frames take the first frame's size), and shows it in
    ''' a window titled VTitle. Returns the GIF's path, or "" when no frame could be read.
    ''' </summary>
    Public Shared Function ShowCombinedGif(ByVal VGifList As List(Of String), ByVal VTitle As String, ByVal VDelay As Integer) As String
        Dim VSavePath As String = IO.Path.Combine(IO.Path.GetTempPath(), "LookGif" & Now.ToString("yyyyMMddHHmmssfff") & ".gif")
        Dim VCount As Integer = 0
        Using AnimatedGifCreator = AnimatedGif.AnimatedGif.Create(VSavePath, VDelay, 0)
            For Each itemPath In VGifList
                Try
                    ' Read through a MemoryStream so the file stays free, as ImageShow does.
                    Using img1 As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(itemPath)))
                        Dim fd As New Imaging.FrameDimension(img1.FrameDimensionsList(0))
                        For j As Integer = 0 To img1.GetFrameCount(fd) - 1
                            img1.SelectActiveFrame(fd, j)
                            AnimatedGifCreator.AddFrame(img1, VDelay, AnimatedGif.GifQuality.Bit8)
                            VCount += 1
                        Next
                    End Using
                Catch ex As Exception
                    FormSettingsSync.AppSettings.TextLogSink.WriteLog("合成动画，" & itemPath & "。", ex)
                End Try
            Next
        End Using
        If VCount = 0 Then Return ""

        Using VForm As New Form, VBox As New PictureBox
            VForm.Text = VTitle
            VForm.StartPosition = FormStartPosition.CenterScreen
            VBox.Dock = DockStyle.Fill
            VBox.SizeMode = PictureBoxSizeMode.Zoom
            VBox.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(VSavePath)))
            VForm.ClientSize = VBox.Image.Size
            VForm.Controls.Add(VBox)
            VForm.ShowDialog()
            VBox.Image.Dispose()
        End Using
        Return VSavePath
    End Function
End Class
