''' <summary>
''' One combined animation of several GIFs.
''' </summary>
Public Class LookGif
    ''' <summary>
    ''' Splits every GIF of VGifList into its frames (QtGifHandler.GetGifImageList), joins all
    ''' frames in list order into one GIF in the temp folder (QtGifHandler.GetGifGerger) that plays
    ''' VDelay milliseconds a frame, and shows it in a window titled VTitle. Returns the GIF's path,
    ''' or "" when no frame could be read.
    ''' </summary>
    Public Shared Function GeneragertPer(ByVal VGifList As List(Of String), ByVal VTitle As String, ByVal VDelay As Integer) As String
        Dim VFrames As New List(Of String)
        For Each itemPath In VGifList
            QtGifHandler.GetGifImageList(itemPath, VFrames, New List(Of Integer))
        Next
        If VFrames.Count = 0 Then Return ""

        ' GetGifGerger takes delays in hundredths of a second.
        Dim VTimes As New List(Of Integer)
        For i As Integer = 1 To VFrames.Count
            VTimes.Add(VDelay \ 10)
        Next
        Dim VSavePath As String = IO.Path.Combine(IO.Path.GetTempPath(), "LookGif" & Now.ToString("yyyyMMddHHmmssfff") & ".gif")
        QtGifHandler.GetGifGerger(VFrames, VTimes, VSavePath)
        For Each itemPath In VFrames
            Try
                IO.File.Delete(itemPath)
            Catch ex As Exception
            End Try
        Next
        If Not IO.File.Exists(VSavePath) Then Return ""

        Using VForm As New Form, VBox As New PictureBox
            VForm.Text = VTitle
            VForm.StartPosition = FormStartPosition.CenterScreen
            VBox.Dock = DockStyle.Fill
            VBox.SizeMode = PictureBoxSizeMode.Zoom
            ' Read through a MemoryStream so the file stays free, as ImageShow does.
            VBox.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(VSavePath)))
            VForm.ClientSize = VBox.Image.Size
            VForm.Controls.Add(VBox)
            VForm.ShowDialog()
            VBox.Image.Dispose()
        End Using
        Return VSavePath
    End Function
End Class
