Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Client.Qt.Config
Imports MediaInfoNET

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub AddVideos(ext As DisplayMode, DirPath() As String, Optional DirPath2 As String = "")
        _currentState = ext
        ' Clears the stop flag for the new run. Every loop and queued item checks _isDirty and
        ' returns early once it is set.
        _isDirty = False
        _pageIndex = 0
        AddVideoCount = 0

        Select Case ext
            Case DisplayMode.FolderCheck
                SetControlVisible(GetPanelControl13(Me), True)
                ProcessPendingEvents()
                QueueWorkItem(New WaitCallback(AddressOf AppendLogLine), DirPath2)

            Case DisplayMode.FolderList
                SetControlVisible(GetPanelControl13(Me), True)
                ProcessPendingEvents()
                QueueWorkItem(New WaitCallback(AddressOf AppendLogText), DirPath2)

            Case DisplayMode.FileList
                Dim fls = New List(Of String)

                For py = 0 To DirPath.Count - 1
                    If MatchesRegexPattern(GetFileExtension(DirPath(py)), ResolveObject(9312), (RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)) = False Then
                    Else
                        fls.Add(DirPath(py))
                    End If
                Next

                ' The count is set before any item is queued, so it already holds the full total
                ' while items are being handled.
                AddVideoCount = CType(fls.LongCount, ULong)

                For pys = 0 To GetListCount(fls) - 1
                    If _isDirty Then
                        Return
                    End If
                    QueueWorkItem(New WaitCallback(AddressOf ShowStatusText), fls(pys))
                Next

            Case DisplayMode.FileCheck
                SetControlVisible(GetPanelControl13(Me), True)
                ProcessPendingEvents()

                Dim mavi As New List(Of String)
                For min113 = 0 To DirPath.Count - 1
                    If _isDirty Then
                        Return
                    End If
                    If MatchesRegexPattern(GetFileExtension(DirPath(min113)), ResolveObject(9312), (RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)) = False Then
                    Else
                        mavi.Add(DirPath(min113))
                        ' Lets the form handle pending events between files, so it stays
                        ' responsive during long lists.
                        ProcessPendingEvents()
                    End If
                Next

                AddVideoCount = CType(mavi.LongCount, ULong)

                For min111 = 0 To GetListCount(mavi) - 1
                    If _isDirty Then
                        Return
                    End If
                    QueueWorkItem(New WaitCallback(AddressOf ShowErrorText), mavi(min111))
                    ProcessPendingEvents()
                Next
        End Select
    End Sub

    Private Sub DispatchScan(DirPath As String)
        If _isDirty Then
            Return
        End If

        Select Case _currentState
            Case DisplayMode.FolderList
                AddVideAddThreadScan_(DirPath)
            Case DisplayMode.FolderCheck
                AddVideAddThreadScan_(DirPath)
        End Select
    End Sub

    Public Sub AddVideAddThreadScan_(DirPath As String)
        If _isDirty Then
            Return
        End If

        Dim files = CType(ListFilesInFolder(DirPath, ResolveObject(9508), SearchOption.TopDirectoryOnly), String())

        For Each file In files
            If _isDirty Then
                Return
            End If
            If Not IsIgnoredPath(file) Then
                Continue For
            End If
            ' The folder modes count files as they are found, under _hostLock, because scans and
            ' queued items can run at the same time. The file modes set the count once, before
            ' anything is queued.
            If _currentState = DisplayMode.FolderList OrElse _currentState = DisplayMode.FolderCheck Then
                SyncLock _hostLock
                    AddVideoCount += 1
                End SyncLock
            End If
            QueueWorkItem(New WaitCallback(AddressOf ShowInfoText), file)
        Next

        ' FolderList stops at the top folder. Only FolderCheck goes on into each subfolder, depth
        ' first.
        If _currentState = DisplayMode.FolderList Then
            Return
        End If

        Dim folders = CType(ListSubfolders(DirPath, ResolveObject(9508), SearchOption.TopDirectoryOnly), String())

        For Each folder In folders
            If _isDirty Then
                Return
            End If
            AddVideAddThreadScan_(folder)
        Next
    End Sub

    Private Function IsIgnoredPath(path As String) As Boolean
        Return MatchesRegexPattern(GetFileExtension(path), ResolveObject(9312), RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
    End Function

    Private Sub ReadVideoInfo(filePath As String)
        If _isDirty Then
            Return
        End If

        Dim callback As New ScanCallback(AddressOf ProcessVideo)
        Dim info As New VideoInfo()
        Dim attempt As Integer = 0

        Do
            Try
                Dim media As New MediaFile(filePath)
                SetVideoFilePath(info, filePath)
                SetVideoFileName(info, GetFileNameWithoutExtension(filePath))
                SetVideoFormat(info, ConcatTwo(GetStreamFormat(media.General), GetFileExtension(filePath)))

                Dim ts As TimeSpan = Nothing
                ' A duration that does not parse as a TimeSpan is stored as 0 seconds rather than
                ' failing the whole read.
                If TimeSpan.TryParse(CStr(GetDurationString(media.General)), ts) Then
                    SetVideoTimerLong(info, ParseTimeSpan(GetDurationString(media.General)).TotalSeconds)
                Else
                    SetVideoTimerLong(info, 0)
                End If

                SetVideoWidth(info, GetVideoWidth(media.Video(0)))
                SetVideoHeight(info, GetVideoHeight(media.Video(0)))
                SetVideoFrameRate(info, GetVideoFrameRate2(media.Video(0)))

                ' A frame rate of zero is logged and replaced with 24, so later code never sees
                ' zero.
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
            ' Reached after a successful read or after the final failed attempt; only Continue Do
            ' repeats the read.
            Exit Do
        Loop

        ' Any error from passing the result to the form is logged rather than raised.
        Try
            InvokeControl(Me, callback, New Object() {1, info, ""})
        Catch ex As Exception
            CType(FormSettingsSync.AppSettings.TextLogSink, TextLog).WriteLog(CStr(ResolveObject(9604)), ex)
        End Try
    End Sub

End Class
