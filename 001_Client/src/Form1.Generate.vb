' Batch-generates screenshots for the videos listed in the grid. A click first validates the time
' and count inputs, then toggles the first button between its idle and running tags. When
' starting, it walks the visible grid rows and skips group rows and rows whose state excludes
' them. For each remaining video it derives a start time, length, frame count, interval and output
' path from AppSettings.BasisConfig. It then queues the video to HandleVideoInfo on the thread
' pool, and VOpercationCount and the taskbar maximum track how many items were queued.
Imports System.Threading
Imports DevExpress.Utils.Taskbar.Core

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    '批量生成视频截图文件
    Private Sub OnGenerateClick(c As Object, e As EventArgs)
        Dim parsedTime As TimeSpan
        ' Both parses write into the same parsedTime; only whether each succeeds matters. A
        ' failure in either time editor stops the click before any state changes.
        If Not TimeSpan.TryParse(GetTimeEditText(GetTextBox3(Me)), parsedTime) OrElse Not TimeSpan.TryParse(GetTimeEditText(GetTextBox4(Me)), parsedTime) Then
            ShowMessageBox(ResolveObject(8096), MsgBoxStyle.OkOnly, "")
            Return
        End If

        ' The non-short-circuit And evaluates both spin editors, and the message appears only when
        ' both equal the same resolved value.
        If GetSpinEditText(GetTextBox1(Me)) = ResolveObject(8124) And GetSpinEditText(GetTextBox2(Me)) = ResolveObject(8124) Then
            ShowMessageBox(ResolveObject(8132), MsgBoxStyle.OkOnly, "")
            Return
        End If

        ' This runs after the parse check, so both editors hold valid times here; an equal start
        ' and end is rejected as well as a later start.
        If IsGreaterOrEqual(GetTimeSpanEditValue(GetTextBox3(Me)), GetTimeSpanEditValue(GetTextBox4(Me))) Then
            ShowMessageBox(ResolveObject(8176), MsgBoxStyle.OkOnly, "")
            FocusControl(GetTextBox4(Me))
            Return
        End If

        Dim parsedCount As Integer
        ' As with the times, parsedCount is discarded and only the two parse results are checked.
        If Not Integer.TryParse(GetSpinEditText(GetTextBox1(Me)), parsedCount) OrElse Not Integer.TryParse(GetSpinEditText(GetTextBox2(Me)), parsedCount) Then
            ShowMessageBox(ResolveObject(8214), MsgBoxStyle.OkOnly, "")
            Return
        End If

        If GetRowCount(GetGridView1(Me)) <= 0 Then
            Return
        End If

        ' When AppSettings.Zero is 0 and _bytesProcessed has reached DefaultLimit, nothing is
        ' queued and the dialog from GetBuy(GetPurchaseItem()) is shown instead.
        If AppSettings.Zero = 0 AndAlso _bytesProcessed >= AppSettings.DefaultLimit Then
            ShowMessageBox(ResolveObject(8238), MsgBoxStyle.OkOnly, "")
            ShowModalResult(GetBuy(GetPurchaseItem()))
            Return
        End If

        VOpercation = 0

        If Not DirectoryExists(GetTextEditText(GetTextBox5(Me))) Then
            CreateDirectory(GetTextEditText(GetTextBox5(Me)))
        End If

        ' The view switches to the first page and the settings are saved before the toggle.
        ' Pending UI events are pumped so the change is painted before the long loop.
        SetSelectedPageIndex(GetNavigationFrame(Me), 0)
        SaveBasisSettings(AppSettings.BasisConfig)
        ProcessPendingEvents()

        ' The tag decides the direction: the 8292 tag starts a run and flips the button to 8300,
        ' while any other tag stops the run, restores the 8292 state and returns.
        If GetControlTag(GetFirstButton(Me)) = ResolveObject(8292) Then
            _isCancelled = True
            SetButtonText(GetFirstButton(Me), ResolveObject(8300))
            SetControlTag(GetFirstButton(Me), ResolveObject(8300))
            SetControlEnabled(GetNavigationFrame(Me), False)
            SetControlEnabled(GetDropDownButton(Me), False)
            SetCollectionImage(GetButtonImageOptions(GetFirstButton(Me)), GetPrimaryStore())
        Else
            _isCancelled = False
            KillStaleProcesses()
            SetButtonText(GetFirstButton(Me), ResolveObject(8292))
            SetControlTag(GetFirstButton(Me), ResolveObject(8292))
            SetControlEnabled(GetNavigationFrame(Me), True)
            SetControlEnabled(GetDropDownButton(Me), True)
            SetTaskbarProgressValue(GetFormState(Me), 0L)
            SetCollectionImage(GetButtonImageOptions(GetFirstButton(Me)), GetSecondaryStore())
            Return
        End If

        SetTaskbarProgressMode(GetFormState(Me), TaskbarButtonProgressMode.Normal)
        ' The maximum starts at the full row count but is overwritten per queued item, so it ends
        ' equal to the number actually queued.
        SetTaskbarProgressMaximum(GetFormState(Me), GetRowCount(GetGridView1(Me)))
        SetTaskbarProgressValue(GetFormState(Me), 0L)
        ClearStringList(_fileNames)
        ' The thread pool is capped before queuing, and the button is disabled so the click cannot
        ' re-enter while rows are being dispatched.
        SetMaxThreads(5, 10)
        VOpercationCount = 0
        SetGridTopRowIndex(GetGridView1(Me), 0)
        SetControlEnabled(GetFirstButton(Me), False)
        ProcessPendingEvents()

        For rowIndex As Integer = 0 To GetRowCount(GetGridView1(Me)) - 1
            ' Iteration uses visible indexes converted to row handles, so the grid's current
            ' sorting and filtering decide the order and which rows are seen.
            Dim rowHandle As Integer = GetGridView1(Me).GetVisibleRowHandle(rowIndex)
            If IsGroupRow2(GetGridView1(Me), rowHandle) Then
                Continue For
            End If

            Dim handleInfo As New VVideoHandeInfo()
            With handleInfo
                .VideoFileInfo = DirectCast(GetRowAt(GetGridView1(Me), rowHandle), VideoInfo)
                If IsNothing(.VideoFileInfo) Then
                    Continue For
                End If

                ' Rows whose state equals any of three resolved values, or contains a fourth, are
                ' skipped and do not count toward VOpercationCount.
                If GetVideoState(.VideoFileInfo) = ResolveObject(8040) Then
                    Continue For
                End If
                If GetVideoState(.VideoFileInfo) = ResolveObject(8052) Then
                    Continue For
                End If
                If GetVideoState(.VideoFileInfo) = ResolveObject(8064) Then
                    Continue For
                End If
                If IndexOfText(GetVideoState(.VideoFileInfo), ResolveObject(8006)) > -1 Then
                    Continue For
                End If

                VOpercationCount += 1
                SetTaskbarProgressMaximum(GetFormState(Me), VOpercationCount)
                .GridViewRowIndex = rowHandle
                ' The row's progress cell is reset to 0 before the item is queued.
                SetRowCellValue2(GetGridView1(Me), rowHandle, ResolveObject(7540), 0)

                '总时长
                Dim videoSeconds As Double = GetVideoTimerLong(.VideoFileInfo)

                Dim skipStart As TimeSpan = AppSettings.BasisConfig.SkipStart
                ' A skip at least as long as the video is dropped; for example, a 30 s video with
                ' SkipStart 40 s uses 0.
                If videoSeconds - skipStart.TotalSeconds <= 0 Then
                    skipStart = New TimeSpan(0)
                End If

                Dim skipEnd As TimeSpan = AppSettings.BasisConfig.SkipEnd
                If videoSeconds - skipEnd.TotalSeconds <= 0 Then
                    skipEnd = New TimeSpan(0)
                End If
                ' If both skips together exceed the duration, only SkipEnd is dropped. Example:
                ' with 100 s, SkipStart 60 and SkipEnd 50 sum to 110, so SkipEnd becomes 0.
                If skipEnd.TotalSeconds + skipStart.TotalSeconds > videoSeconds Then
                    skipEnd = New TimeSpan(0)
                End If

                videoSeconds = videoSeconds - skipStart.TotalSeconds - skipEnd.TotalSeconds

                Dim captureStart As TimeSpan = AppSettings.BasisConfig.CaptureStart
                ' Within the trimmed span, an overlong captureStart falls back to 0, and an overlong
                ' captureEnd is clamped to the span. Example: span 70, captureStart 10, captureEnd 90
                ' gives start 30+10 = 40 s and length 60 s.
                If captureStart.TotalSeconds > videoSeconds Then
                    captureStart = New TimeSpan(0)
                End If

                Dim captureEnd As TimeSpan = AppSettings.BasisConfig.CaptureEnd
                If captureEnd.TotalSeconds > videoSeconds Then
                    ' The clamp uses whole seconds, rounding the trimmed span.
                    captureEnd = New TimeSpan(0, 0, CInt(RoundValue(videoSeconds)))
                End If

                '截图开始时间
                .GenerateStartTimer = captureStart.Add(skipStart)
                ' SkipStart cancels out, so the length is CaptureEnd minus CaptureStart, rounded.
                .GenerateTimeLong = CInt(RoundValue(captureEnd.Add(skipStart).Subtract(.GenerateStartTimer).TotalSeconds))
                ' A capture shorter than half a second rounds to 0; it still captures one second.
                If .GenerateTimeLong = 0 Then .GenerateTimeLong = 1

                '计算生成的视频帧
                If AppSettings.BasisConfig.ImageCountMode = 0 Then
                    ' Long captures get one frame count per ImageCount seconds, stored with a
                    ' resolved prefix; 60 s and 12 images gives 5. Short captures use images per
                    ' second instead.
                    If .GenerateTimeLong >= AppSettings.BasisConfig.ImageCount Then
                        .GeneratevframesCount = CInt(FloorValue(.GenerateTimeLong / AppSettings.BasisConfig.ImageCount))
                        .GeneratevImageCount = ConcatTwo(ResolveObject(8308), .GeneratevframesCount.ToString())
                    Else
                        .GeneratevframesCount = CInt(FloorValue(AppSettings.BasisConfig.ImageCount / .GenerateTimeLong))
                        ' Capped at the rounded-up frame rate. Example: 100 images over 10 s gives
                        ' 10, but at 8.5 fps the cap is 9.
                        If .GeneratevframesCount > CeilingValue(GetVideoFrameRate(.VideoFileInfo)) Then
                            .GeneratevframesCount = CInt(CeilingValue(GetVideoFrameRate(.VideoFileInfo)))
                        End If
                        .GeneratevImageCount = .GeneratevframesCount.ToString()
                    End If
                Else
                    ' In the other mode ImageCount is used directly as the frame count.
                    .GeneratevframesCount = AppSettings.BasisConfig.ImageCount
                    .GeneratevImageCount = .GeneratevframesCount.ToString()
                End If

                PrintLine(ConcatFour(ResolveObject(8316), .GeneratevframesCount.ToString(), ResolveObject(8330), .GeneratevImageCount))
                PrintLine(ConcatFour(ResolveObject(8340), .GenerateStartTimer.ToString(), ResolveObject(8354), .GenerateTimeLong.ToString()))

                '计算生成间隔时间
                If AppSettings.BasisConfig.IntervalMode = 0 Then
                    If AppSettings.BasisConfig.ImageCountMode = 0 Then
                        If .GenerateTimeLong >= AppSettings.BasisConfig.ImageCount Then
                            ' Example: 60 s and 12 images gives 5000, which is capped to 4000.
                            .GenerateInterval = CInt(RoundValue(.GenerateTimeLong / AppSettings.BasisConfig.ImageCount * 1000))
                            If .GenerateInterval > 4000 Then
                                .GenerateInterval = 4000
                            End If
                        Else
                            ' Short captures take the rounded-up images per second and then 1000
                            ' divided by it. Example: 25 images in 10 s gives 3, then 333.
                            .GenerateInterval = CInt(CeilingValue(AppSettings.BasisConfig.ImageCount / .GenerateTimeLong))
                            .GenerateInterval = CInt(RoundValue(1000 / .GenerateInterval))
                        End If
                    Else
                        ' The per-second step is the smaller of ImageCount and the rounded frame
                        ' rate, at least 1. Example: 25 fps and 40 images gives 1000/25 = 40.
                        Dim frameStep As Integer = 0
                        If AppSettings.BasisConfig.ImageCount >= GetVideoFrameRate(.VideoFileInfo) Then
                            frameStep = CInt(System.Math.Max(1, RoundValue(GetVideoFrameRate(.VideoFileInfo))))
                        Else
                            frameStep = AppSettings.BasisConfig.ImageCount
                        End If
                        .GenerateInterval = CInt(FloorValue(1000 / frameStep))
                    End If
                Else
                    ' A nonzero IntervalMode uses the configured Interval unchanged.
                    .GenerateInterval = AppSettings.BasisConfig.Interval
                End If

                ' SaveMode 0 saves beside the video. Otherwise output goes under OutputFolder. With
                ' FolderLayout nonzero, the source folder path minus its root is kept below OutputFolder,
                ' mirroring the source tree.
                If AppSettings.BasisConfig.SaveMode = 0 Then
                    .ImageSavePath = ConcatFour(GetDirectoryName(GetVideoFilePath(.VideoFileInfo)), ResolveObject(3628), GetFileNameWithoutExtension(GetVideoFilePath(.VideoFileInfo)), ResolveObject(8368))
                ElseIf AppSettings.BasisConfig.FolderLayout = 0 Then
                    .ImageSavePath = ConcatFour(AppSettings.BasisConfig.OutputFolder, ResolveObject(3628), GetFileNameWithoutExtension(GetVideoFilePath(.VideoFileInfo)), ResolveObject(8368))
                Else
                    ' Example: a video at C:\Videos\a\clip.mp4 keeps "Videos\a" below
                    ' OutputFolder, followed by the file name without its extension and the
                    ' resolved suffix.
                    .ImageSavePath = ConcatStrings(New String() {AppSettings.BasisConfig.OutputFolder, ResolveObject(3628), ReplaceText(GetDirectoryName(GetVideoFilePath(.VideoFileInfo)), GetPathRoot(GetVideoFilePath(.VideoFileInfo)), ""), ResolveObject(3628), GetFileNameWithoutExtension(GetVideoFilePath(.VideoFileInfo)), ResolveObject(8368)})
                End If
            End With

            ' Each row gets its own VVideoHandeInfo, so queued workers share no per-item object.
            ' The 10-tick sleep spaces out the dispatch.
            QueueWorkItem(New WaitCallback(AddressOf HandleVideoInfo), handleInfo)
            SleepThread(10)
        Next

        SetControlEnabled(GetFirstButton(Me), True)

        ' If every row was skipped, nothing will finish the run, so the button and navigation are
        ' restored to the idle state here, just as the stop branch does.
        If VOpercationCount = 0 Then
            _isCancelled = False
            SetButtonText(GetFirstButton(Me), ResolveObject(8292))
            SetControlTag(GetFirstButton(Me), ResolveObject(8292))
            SetControlEnabled(GetNavigationFrame(Me), True)
            SetControlEnabled(GetDropDownButton(Me), True)
            SetTaskbarProgressValue(GetFormState(Me), 0L)
            SetCollectionImage(GetButtonImageOptions(GetFirstButton(Me)), GetSecondaryStore())
        End If
    End Sub

End Class
