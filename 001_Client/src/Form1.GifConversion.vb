' Turns one queued video into an animated GIF and reports each stage back to the form.
' ConvertVideoToGif cleans and de-duplicates the target path, has QtGifHandler extract frame
' images, optionally crops, recolours and watermarks each frame, writes the frames through
' AnimatedGifCreator, deletes the frame files and, if export is on, moves the result with MoveDir.
' Progress reaches ProcessOperation through Me.Invoke as a numeric code, a value and the grid row
' index. The shared _isCancelled flag is read at entry, after extraction and before every frame,
' and work goes on only while it is True. KillStaleProcesses stands apart and ends matching ffmpeg
' processes.
Imports DevExpress.XtraEditors.Repository
Imports System.IO
Imports DevExpress.Utils
Imports Client.Qt.Config
Imports AnimatedGif
Imports Client.DirectoryFileAssist

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    '结束ffmpeg进程
    Private Sub KillStaleProcesses()
        Dim index As Integer
        Dim proc As Process
        Dim hasNext As Boolean

        ' A process that cannot be read, such as one whose Modules are denied, is skipped and the
        ' scan goes on.
        Try
            ' The process list is a snapshot taken once, so processes started during the scan are
            ' not seen.
            Dim processes As Process() = Process.GetProcesses()

            index = 0
            hasNext = index < processes.Length
            While hasNext
                proc = processes(index)
                Try
                    ' If reading the name or StartInfo throws, the inner Catch skips this process
                    ' without reaching the kill test.
                    Console.WriteLine(proc.ProcessName.ToLower() & CStr(ResolveObject(8380)) & proc.StartInfo.FileName.ToLower())

                    ' AndAlso reads Modules only for processes named ffmpeg in any letter case,
                    ' and the kill needs the first module path to equal the startup path joined
                    ' with the ResolveObject value.
                    If proc.ProcessName.ToLower() = "ffmpeg" AndAlso proc.Modules(0).FileName = Application.StartupPath & CStr(ResolveObject(4876)) Then
                        proc.Kill()
                    End If
                Catch ex As Exception
                End Try

                index = index + 1
                hasNext = index < processes.Length
            End While

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ConvertVideoToGif(VideoHandeInfo As VVideoHandeInfo)
        ' A False _isCancelled at entry returns before any status is sent for the row.
        Dim IsStopped As Boolean = Not _isCancelled
        If IsStopped Then Exit Sub

        Dim ThreadReturnInfo As New VThreadReturnInfo(AddressOf ProcessOperation)
        Me.Invoke(ThreadReturnInfo, New Object() {1, Nothing, VideoHandeInfo.GridViewRowIndex})

        Try
            ' Filtered videos get code 6 and return before any path is changed or any file is
            ' created.
            If QtGifHandler.IsFileFilter(VideoHandeInfo) Then
                Me.Invoke(ThreadReturnInfo, New Object() {6, ResolveObject(8052), VideoHandeInfo.GridViewRowIndex})
                Return
            End If

            ' Invalid file-name characters become spaces in the name part only, so "a?b.gif"
            ' becomes "a b.gif". The next loop treats the directory part the same way for invalid
            ' path characters.
            For Each c As Char In Path.GetInvalidFileNameChars()
                VideoHandeInfo.ImageSavePath = Path.GetDirectoryName(VideoHandeInfo.ImageSavePath) & "\" & Path.GetFileName(VideoHandeInfo.ImageSavePath).Replace(c, " ")
            Next

            For Each c As Char In Path.GetInvalidPathChars()
                VideoHandeInfo.ImageSavePath = Path.GetDirectoryName(VideoHandeInfo.ImageSavePath).Replace(c, " ") & "\" & Path.GetFileName(VideoHandeInfo.ImageSavePath)
            Next

            ' An existing file is never overwritten. For example, "a.gif" becomes "a1 的副本.gif",
            ' and if that exists too it becomes "a1 的副本2 的副本.gif".
            Dim i As Integer = 1
            While File.Exists(VideoHandeInfo.ImageSavePath)
                VideoHandeInfo.ImageSavePath = Path.GetDirectoryName(VideoHandeInfo.ImageSavePath) & "\" & Path.GetFileNameWithoutExtension(VideoHandeInfo.ImageSavePath) & i.ToString & " 的副本" & Path.GetExtension(VideoHandeInfo.ImageSavePath)
                i += 1
            End While

            ' The folder is created only after the final unique name is settled.
            If Not Directory.Exists(Path.GetDirectoryName(VideoHandeInfo.ImageSavePath)) Then Directory.CreateDirectory(Path.GetDirectoryName(VideoHandeInfo.ImageSavePath))
            Me.Invoke(ThreadReturnInfo, New Object() {2, ResolveObject(8404), VideoHandeInfo.GridViewRowIndex})

            Dim videoImgList As New List(Of String)
            QtGifHandler.FfmpegGetImage(videoImgList, VideoHandeInfo)

            ' Cancellation during extraction reports code 2, removes the extracted frames and
            ' returns without creating a GIF.
            If False = _isCancelled Then
                Me.Invoke(ThreadReturnInfo, New Object() {2, ResolveObject(8028), VideoHandeInfo.GridViewRowIndex})
                QtGifHandler.DeleteImgFile(videoImgList)
                Return
            End If

            ' An empty frame list throws here, so the outer Catch logs it and reports the row with
            ' code 6.
            If Not (videoImgList.Count > 0) Then Throw New Exception("生成gif的过程截取视频帧失败: " & VideoHandeInfo.VideoFileInfo.FilePth)
            Console.WriteLine("视频截图的帧间隔为:" & VideoHandeInfo.GenerateInterval.ToString)

            ' The creator gets a default delay of 10 and the repeat mode from settings, while each
            ' AddFrame passes GenerateInterval as that frame's delay.
            Using AnimatedGifCreator As AnimatedGifCreator = New AnimatedGifCreator(VideoHandeInfo.ImageSavePath, 10, AppSettings.BasisConfig.RepeatMode)
                Dim scunt As Integer = 0

                For Each ImgFilePath As String In videoImgList
                    Try
                        ' On cancellation mid-loop, the creator is disposed early so the partial
                        ' GIF file can be deleted. The frame files are then removed.
                        If Not _isCancelled Then
                            AnimatedGifCreator.Dispose()
                            Try
                                File.Delete(VideoHandeInfo.ImageSavePath)
                            Catch ex As Exception
                            End Try

                            Me.Invoke(ThreadReturnInfo, New Object() {2, ResolveObject(8028), VideoHandeInfo.GridViewRowIndex})
                            QtGifHandler.DeleteImgFile(videoImgList)

                            Return
                        End If

                        ' Crop, colour and watermark run in that order on the same image before it
                        ' is added.
                        Dim img As Image = Image.FromFile(ImgFilePath)

                        If AppSettings.CropConfig.IsCropEnabled Then QtGifHandler.ClipHandle(img)

                        If AppSettings.ColorConfig.IsColorEnabled Then QtGifHandler.ColorHandle(img)

                        If AppSettings.WatermarkConfig.IsWatermarkEnabled Then QtGifHandler.WatermarkHandle(img)

                        AnimatedGifCreator.AddFrame(img, VideoHandeInfo.GenerateInterval, CType(AppSettings.BasisConfig.Quality, GifQuality))
                        img.Dispose()
                        scunt += 1
                        ' Code 4 carries a percentage of frames written so far against the total,
                        ' so a skipped frame leaves the count short of the total.
                        Me.Invoke(ThreadReturnInfo, New Object() {4, GetPercentage(scunt, videoImgList.Count).ToString, VideoHandeInfo.GridViewRowIndex})

                    Catch ex As Exception
                        ' A failing frame is logged and skipped, and the GIF goes on with the
                        ' remaining frames.
                        AppSettings.TextLogSink.WriteLog("生成gif-AddFrame过程发送错误", ex)
                    End Try
                Next

            End Using

            ' Frames are deleted only after the Using block has closed the GIF.
            QtGifHandler.DeleteImgFile(videoImgList)

            If AppSettings.ExportConfig.IsExportEnabled Then
                Me.Invoke(ThreadReturnInfo, New Object() {2, ResolveObject(8500), VideoHandeInfo.GridViewRowIndex})
                Dim MoveToPath As String = ""

                Dim FClass As AppSettings.ExportSettings = AppSettings.ExportConfig
                ' With FolderLayout 1, video "D:\clips\a.mp4", GIF "E:\out\a.gif" and export
                ' folder "F:\exp", the target is "F:\exp\clips\a". A TargetMode outside 0 to 2
                ' leaves MoveToPath empty.
                Select Case FClass.TargetMode
                    Case 0
                        MoveToPath = Path.GetDirectoryName(VideoHandeInfo.VideoFileInfo.FilePth) & "\" & Path.GetFileNameWithoutExtension(VideoHandeInfo.ImageSavePath)
                    Case 1
                        MoveToPath = Path.GetDirectoryName(VideoHandeInfo.ImageSavePath) & "\" & Path.GetFileNameWithoutExtension(VideoHandeInfo.ImageSavePath)
                    Case 2
                        MoveToPath = FClass.ExportFolder
                        ' A missing export folder falls back to the startup path.
                        If Not Directory.Exists(FClass.ExportFolder) Then MoveToPath = Application.StartupPath

                        Select Case FClass.FolderLayout
                            Case 0
                                MoveToPath = MoveToPath & "\" & Path.GetFileNameWithoutExtension(VideoHandeInfo.ImageSavePath)
                            Case 1
                                MoveToPath = MoveToPath & "\" & Path.GetDirectoryName(VideoHandeInfo.VideoFileInfo.FilePth).Replace(Path.GetPathRoot(VideoHandeInfo.VideoFileInfo.FilePth), "") & "\" & Path.GetFileNameWithoutExtension(VideoHandeInfo.ImageSavePath)
                        End Select
                End Select

                FClass = Nothing

                MoveDir(VideoHandeInfo.ImageSavePath, MoveToPath, AppSettings.ExportConfig.DefaultFolderName, AppSettings.ExportConfig.FileNameSuffix)

            End If

            '将gif生成列表
            _fileNames.Add(VideoHandeInfo.ImageSavePath)

            ' Success reports code 6 with the same value the cancelled outer Catch sends.
            Me.Invoke(ThreadReturnInfo, New Object() {6, ResolveObject(8064), VideoHandeInfo.GridViewRowIndex})

        Catch ex As Exception
            AppSettings.TextLogSink.WriteLog("视频截图生成gif遇到错误:", ex)

            ' In the outer Catch a False flag reports the same value as the cancel paths, and a
            ' True flag reports the success value.
            If Not _isCancelled Then
                Me.Invoke(ThreadReturnInfo, New Object() {6, ResolveObject(8028), VideoHandeInfo.GridViewRowIndex})
            Else
                Me.Invoke(ThreadReturnInfo, New Object() {6, ResolveObject(8064), VideoHandeInfo.GridViewRowIndex})
            End If
        End Try
    End Sub

End Class
