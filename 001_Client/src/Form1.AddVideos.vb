' Loads video files into the form: AddVideos either filters a list of paths by extension or queues
' ScanFolderCallback with a folder, and each chosen file is queued as a ReadVideoInfoCallback work
' item. ReadVideoInfo reads a file's details with MediaFile and passes a VideoInfo to OnVideoRead.
' The mode that AddVideos stores in _currentState decides whether a folder scan recurses, and
' whether the found-file count grows during the scan or is set once at the start. Every stage
' checks the shared _loadStopped flag to give up early, and _videoCountLock guards the count while
' scans and reads overlap.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Client.Qt.Config
Imports MediaInfoNET

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub AddVideos(mode As DisplayMode, filePaths() As String, Optional folderPath As String = "")
        ' The mode is stored so that DispatchScan and ScanFolder, which run later, can see how
        ' this run was started.
        _currentState = mode
        ' Clears the stop flag for the new run. Every loop and queued item checks _loadStopped and
        ' returns early once it is set.
        _loadStopped = False
        ' Both counters are reset so that numbers from an earlier run do not carry over.
        _loadedCount = 0
        AddVideoCount = 0

        Select Case mode
            ' Both folder modes queue the same scan. They differ only inside ScanFolder, where
            ' FolderCheck goes down into subfolders. ProcessPendingEvents lets the form show the
            ' panel before the work starts.
            Case DisplayMode.FolderCheck
                SetControlVisible(GetPanelControl13(Me), True)
                ProcessPendingEvents()
                QueueWorkItem(New WaitCallback(AddressOf ScanFolderCallback), folderPath)

            Case DisplayMode.FolderList
                SetControlVisible(GetPanelControl13(Me), True)
                ProcessPendingEvents()
                QueueWorkItem(New WaitCallback(AddressOf ScanFolderCallback), folderPath)

            Case DisplayMode.FileList
                Dim videoFiles = New List(Of String)

                ' Only paths whose extension matches the video pattern are kept. For example, five
                ' paths with three matching extensions give AddVideoCount = 3 before anything is
                ' queued. This filter loop does not look at _loadStopped.
                For i = 0 To filePaths.Count - 1
                    If MatchesRegexPattern(GetFileExtension(filePaths(i)), ResolveObject(9312), (RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)) = False Then
                    Else
                        videoFiles.Add(filePaths(i))
                    End If
                Next

                AddVideoCount = CType(videoFiles.LongCount, ULong)

                For i = 0 To GetListCount(videoFiles) - 1
                    If _loadStopped Then
                        Return
                    End If
                    QueueWorkItem(New WaitCallback(AddressOf ReadVideoInfoCallback), videoFiles(i))
                Next

            ' Files are filtered and queued as in FileList, but the panel is shown first.
            ' ProcessPendingEvents runs after each kept file and each queued item, so the form
            ' keeps handling events through a long list.
            Case DisplayMode.FileCheck
                SetControlVisible(GetPanelControl13(Me), True)
                ProcessPendingEvents()

                Dim videoFiles As New List(Of String)
                For i = 0 To filePaths.Count - 1
                    If _loadStopped Then
                        Return
                    End If
                    If MatchesRegexPattern(GetFileExtension(filePaths(i)), ResolveObject(9312), (RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)) = False Then
                    Else
                        videoFiles.Add(filePaths(i))
                        ProcessPendingEvents()
                    End If
                Next

                AddVideoCount = CType(videoFiles.LongCount, ULong)

                For i = 0 To GetListCount(videoFiles) - 1
                    If _loadStopped Then
                        Return
                    End If
                    QueueWorkItem(New WaitCallback(AddressOf ReadVideoInfoCallback), videoFiles(i))
                    ProcessPendingEvents()
                Next
        End Select
    End Sub

    Private Sub DispatchScan(DirPath As String)
        If _loadStopped Then
            Return
        End If

        ' Only the folder modes start a scan; in the file modes this method does nothing. Both
        ' modes call the same method because ScanFolder reads _currentState itself.
        Select Case _currentState
            Case DisplayMode.FolderList
                ScanFolder(DirPath)
            Case DisplayMode.FolderCheck
                ScanFolder(DirPath)
        End Select
    End Sub

    Public Sub ScanFolder(DirPath As String)
        If _loadStopped Then
            Return
        End If

        ' The files in this folder are queued before any subfolder is visited, so a FolderCheck
        ' scan walks the tree depth-first.
        Dim files = CType(ListFilesInFolder(DirPath, ResolveObject(9508), SearchOption.TopDirectoryOnly), String())

        For Each file In files
            If _loadStopped Then
                Return
            End If
            If Not IsVideoFile(file) Then
                Continue For
            End If
            ' The folder modes count files as they are found, under _videoCountLock, because scans and
            ' queued items can run at the same time. The file modes set the count once, before
            ' anything is queued.
            If _currentState = DisplayMode.FolderList OrElse _currentState = DisplayMode.FolderCheck Then
                SyncLock _videoCountLock
                    AddVideoCount += 1
                End SyncLock
            End If
            QueueWorkItem(New WaitCallback(AddressOf ReadVideoInfoCallback), file)
        Next

        ' FolderList stops here and covers only the top level of the chosen folder.
        If _currentState = DisplayMode.FolderList Then
            Return
        End If

        Dim folders = CType(ListSubfolders(DirPath, ResolveObject(9508), SearchOption.TopDirectoryOnly), String())

        ' The stop flag is checked before each subfolder, so a stop ends the walk at the next file
        ' or folder.
        For Each folder In folders
            If _loadStopped Then
                Return
            End If
            ScanFolder(folder)
        Next
    End Sub

    Private Function IsVideoFile(path As String) As Boolean
        ' Applies the same extension test as the inline checks in AddVideos.
        Return MatchesRegexPattern(GetFileExtension(path), ResolveObject(9312), RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
    End Function

    Private Sub ReadVideoInfo(filePath As String)
        If _loadStopped Then
            Return
        End If

        Dim callback As New ScanCallback(AddressOf OnVideoRead)
        ' One VideoInfo is created outside the retry loop and reused. Fields set during a failed
        ' attempt are still present when the next attempt or the failure branch runs.
        Dim info As New VideoInfo()
        Dim attempt As Integer = 0

        Do
            Try
                Dim media As New MediaFile(filePath)
                SetVideoFilePath(info, filePath)
                SetVideoFileName(info, GetFileNameWithoutExtension(filePath))
                SetVideoFormat(info, ConcatTwo(GetStreamFormat(media.General), GetFileExtension(filePath)))

                Dim ts As TimeSpan = Nothing
                ' The duration is stored only when the raw string parses as a TimeSpan; otherwise
                ' 0 is stored.
                If TimeSpan.TryParse(CStr(GetDurationString(media.General)), ts) Then
                    SetVideoTimerLong(info, ParseTimeSpan(GetDurationString(media.General)).TotalSeconds)
                Else
                    SetVideoTimerLong(info, 0)
                End If

                SetVideoWidth(info, GetVideoWidth(media.Video(0)))
                SetVideoHeight(info, GetVideoHeight(media.Video(0)))
                SetVideoFrameRate(info, GetVideoFrameRate2(media.Video(0)))

                ' A frame rate of 0 is logged with the path and replaced by 24, so a successful
                ' read never passes on a zero rate.
                If GetVideoFrameRate(info) = 0 Then
                    CType(FormSettingsSync.AppSettings.TextLogSink, TextLog).WriteLog(CStr(ResolveObject(9518)), filePath)
                    SetVideoFrameRate(info, 24)
                End If

                SetVideoCodeStreamSize(info, ConcatTwo(GetStreamBitrate(media.General).ToString(), ResolveObject(8782)))
                SetVideoState(info, ResolveObject(8028))
            Catch ex As Exception
                PrintLine(ConcatTwo(ResolveObject(9586), GetExceptionMessage(ex)))
                attempt += 1
                ' The first attempt plus three retries gives at most four tries, 100 ms apart.
                ' After the last failure, only the path, the file name and the failure state are
                ' set before the result is passed on.
                If attempt <= 3 Then
                    SleepThread(100)
                    Continue Do
                End If
                SetVideoFilePath(info, filePath)
                SetVideoFileName(info, GetFileNameWithoutExtension(filePath))
                SetVideoState(info, ResolveObject(8040))
            End Try
            Exit Do
        Loop

        Try
            ' The result goes to OnVideoRead through InvokeControl after both a successful read
            ' and a failed one. An exception from this call is logged and not rethrown.
            InvokeControl(Me, callback, New Object() {1, info, ""})
        Catch ex As Exception
            CType(FormSettingsSync.AppSettings.TextLogSink, TextLog).WriteLog(CStr(ResolveObject(9604)), ex)
        End Try
    End Sub

End Class
