' Tracks a batch run in a grid and lets the user edit the video list behind it. ProcessOperation
' receives a status code, a text payload and a row handle for each step. It updates that row, then
' counts the step in VOpercation and _bytesProcessed under _syncRoot and shows progress in the
' window title and taskbar. When a limit or the total VOpercationCount is reached, it resets the
' start button, re-enables controls and offers an image preview. The other handlers delete or
' clear rows, show a drop-down menu, fill fields from a menu item, pick a folder, write the XML
' config and read media details into the focused row's VideoInfo.
Imports Client.Qt.Config
Imports DevExpress.Utils.Taskbar.Core
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Backing list of video entries; ClearAllVideos empties it and then refreshes the grid.
    ''' </summary>
    Private _videos As List(Of VideoInfo)

    ''' <summary>
    ''' c selects the action, e carries text for the row and o is the grid row handle. Codes 3, 5
    ''' and unknown codes return at once, so only codes 1, 2, 4 and 6 are counted as steps.
    ''' </summary>
    Private Sub ProcessOperation(c As Integer, _
                                 e As String, _
                                 o As Integer)
        Select Case c
            Case 1
                SetRowCellValue2(GetGridView1(Me), o, ResolveObject(7514), ResolveObject(8006))
                Exit Sub
            Case 2
                SetRowCellValue2(GetGridView1(Me), o, ResolveObject(7514), e)
                Exit Sub
            Case 3
                Exit Sub
            Case 4
                ' CInt(e) requires numeric text here; any other text raises an exception out of
                ' this method.
                SetRowCellValue2(GetGridView1(Me), o, ResolveObject(7540), CInt(e))
                Exit Sub
            Case 5
                Exit Sub
            Case 6
                ' Clears the selection, writes the state and scrolls the row to the top, then
                ' pumps pending events so the grid repaints. With no Exit Sub, this case falls
                ' through to the counting below.
                ClearRowSelection(GetGridView1(Me))
                SetRowCellValue2(GetGridView1(Me), o, ResolveObject(7514), e)
                SetGridTopRowIndex(GetGridView1(Me), GetGridView1(Me).GetVisibleIndex(o))
                ProcessPendingEvents()
            Case Else
                Exit Sub
        End Select

        ' Both counters change together under the lock. VOpercation drives the title and taskbar;
        ' _bytesProcessed is checked against DefaultLimit.
        SyncLock _syncRoot
            VOpercation += 1
            _bytesProcessed += 1
        End SyncLock
        ' Title is FirstConfigValue followed by the done and total counts, for example 3 and 10.
        SetFormText(Me, CStr(AppSettings.FirstConfigValue) & _
                    CStr(ResolveObject(8546)) & _
                    VOpercation.ToString() & _
                    CStr(ResolveObject(8552)) & _
                    VOpercationCount.ToString())

        ' A taskbar error is swallowed so it cannot stop the end-of-run checks below.
        Try
            SetTaskbarProgressValue(GetFormState(Me), VOpercation)
        Catch ex As Exception
        End Try

        ' Or evaluates both skin lookups. When either name matches, column 7540 of this row is
        ' reset to 0 after every counted step.
        Dim isSkinMatch As Boolean = CStr(GetActiveSkinName(GetDefaultLookAndFeel())) = CStr(ResolveObject(5990)) Or _
                                     CStr(GetActiveSkinName(GetDefaultLookAndFeel())) = CStr(ResolveObject(5908))
        If isSkinMatch Then
            SetRowCellValue2(GetGridView1(Me), o, ResolveObject(7540), 0)
        End If

        ' The end-of-run handling runs only while _isCancelled is True. Both branches below set it
        ' False, so later calls stop here.
        If Not _isCancelled Then
            Exit Sub
        End If

        ' With Zero at 0, the run ends once _bytesProcessed reaches DefaultLimit. For example, a
        ' limit of 50 ends after the 50th counted step, even if VOpercationCount is 200. An extra
        ' message is shown before the preview prompt.
        If AppSettings.Zero = 0 AndAlso _bytesProcessed >= AppSettings.DefaultLimit Then
            _isCancelled = False
            SetButtonText(GetFirstButton(Me), ResolveObject(8292))
            SetControlTag(GetFirstButton(Me), ResolveObject(8292))
            SetControlEnabled(GetNavigationFrame(Me), True)
            SetControlEnabled(GetDropDownButton(Me), True)
            SetTaskbarProgressValue(GetFormState(Me), 0)
            SetCollectionImage(GetButtonImageOptions(GetFirstButton(Me)), GetSecondaryStore())
            MsgBox(ResolveObject(8562), MsgBoxStyle.OkOnly, "")
            If MsgBox(ResolveObject(8594), MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                ' SaveMode 0 previews the processed file list. Any other value previews from the
                ' configured OutputFolder string.
                If AppSettings.BasisConfig.SaveMode = 0 Then
                    ' The preview runs modally and is disposed as soon as it closes.
                    Dim viewer As New ImageShow(_fileNames, _
                                                30)
                    viewer.ShowDialog(Me)
                    viewer.Dispose()
                    viewer = Nothing
                Else
                    Dim viewer As New ImageShow(AppSettings.BasisConfig.OutputFolder, _
                                                30)
                    viewer.ShowDialog(Me)
                    viewer.Dispose()
                    viewer = Nothing
                End If
            End If
            Exit Sub
        End If

        ' Checked after the limit branch: with Zero at 0, the 100th counted step exits the
        ' application.
        If AppSettings.Zero = 0 AndAlso VOpercation >= 100 Then
            ExitApplication()
            Exit Sub
        End If

        ' >= also ends the run if counting overshoots the total. Unlike the limit branch, this
        ' goes straight to the Yes/No preview prompt.
        If VOpercation >= VOpercationCount Then
            SetTaskbarProgressMode(GetFormState(Me), TaskbarButtonProgressMode.Normal)
            SetTaskbarProgressValue(GetFormState(Me), 0)
            _isCancelled = False
            SetButtonText(GetFirstButton(Me), ResolveObject(8292))
            SetControlTag(GetFirstButton(Me), ResolveObject(8292))
            SetControlEnabled(GetNavigationFrame(Me), True)
            SetControlEnabled(GetDropDownButton(Me), True)
            SetTaskbarProgressValue(GetFormState(Me), 0)
            SetCollectionImage(GetButtonImageOptions(GetFirstButton(Me)), GetSecondaryStore())
            If MsgBox(ResolveObject(8594), MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                If AppSettings.BasisConfig.SaveMode = 0 Then
                    Dim viewer As New ImageShow(_fileNames, _
                                                30)
                    viewer.ShowDialog(Me)
                    viewer.Dispose()
                    viewer = Nothing
                Else
                    Dim viewer As New ImageShow(AppSettings.BasisConfig.OutputFolder, _
                                                30)
                    viewer.ShowDialog(Me)
                    viewer.Dispose()
                    viewer = Nothing
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes every selected row, then reports the new count; with no selection nothing changes.
    ''' </summary>
    Private Sub DeleteSelectedVideos(c As Object, e As EventArgs)

        If GetSelectedRowsCount(GetGridView1(Me)) <= 0 Then
            Exit Sub
        End If
        DeleteSelectedRows2(GetGridView1(Me))

        ReportVideoCount()

    End Sub

    Private Sub ShowMenuBelow(c As Object, _
                              e As EventArgs)
        ' The offset (0, button height) anchors the menu just below the third button's bottom-left
        ' corner.
        ShowDropDown _
        (GetContextMenuStrip _
         (Me), GetThirdButton(Me), _
         New System.Drawing.Point(0, GetControlSize(GetThirdButton(Me)) _
                                  .Height))
    End Sub

    ''' <summary>
    ''' Each menu item stores two values in its accessible description and name, which are copied
    ''' into two fields. The sender must be a ToolStripMenuItem or the assignment fails.
    ''' </summary>
    Private Sub OnMenuItemClick(c As Object, _
                                e As EventArgs)
        Dim o As ToolStripMenuItem
        o = c
        SetSpinEditText(GetTextBox1(Me), GetAccessibleDescription(o))
        SetSpinEditText(GetTextBox2(Me), GetAccessibleName(o))
    End Sub

    Private Sub ClearAllVideos(c As Object, _
                                 e As EventArgs)
        ' The list is emptied first so the grid refresh then shows no rows.
        ClearVideoList(_videos)
        RefreshGridData2(GetGridView1(Me))
        ReportVideoCount()

    End Sub

    Private Sub BrowseFolder(c As Object, _
                             e As EventArgs)
        Using ThumbnailFolder As New FolderBrowserDialog
            ThumbnailFolder.ShowNewFolderButton = True
            ' On cancel the text box keeps its previous path.
            If ThumbnailFolder.ShowDialog() <> DialogResult.OK Then
                Exit Sub

            End If
            SetTextEditText(GetTextBox5(Me), ThumbnailFolder.SelectedPath)
        End Using

    End Sub

    ''' <summary>
    ''' Writes two settings into the XML config under the startup path, then launches a file there
    ''' if it exists. Any exception is swallowed, so a failed write or launch shows nothing.
    ''' </summary>
    Private Sub LoadConfig()
        Dim configExists As Boolean
        Try
            Dim config As New Lh.Config.Xml_Config _
                (CStr(GetStartupPath() & ResolveObject(8624)))
            WriteConfig(config, ResolveObject(8650), AppSettings.ThirdConfigValue)
            WriteConfig(config, ResolveObject(8668), AppSettings.SecondConfigValue)
            configExists = FileExists(GetStartupPath() & ResolveObject(8688))
            If configExists Then
                StartProcess(GetStartupPath() & ResolveObject(8688))
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ReadVideoInfo(c As Object, _
                              e As EventArgs)
        ' Needs a selection, but reads only the focused row, not every selected row.
        If GetSelectedRowsCount(GetGridView1(Me)) <= 0 Then
            Exit Sub

        End If
        Dim video As VideoInfo = CType(GetFocusedRow2(GetGridView1(Me)), VideoInfo)
        Try 'LOAD A FILE
            ' An exception anywhere in this block marks the row with state 8040 and logs it,
            ' leaving fields already set in place.
            Dim m As New MediaInfoNET.MediaFile _
                (CStr(GetVideoFilePath(video)))
            Dim info As VideoInfo = video
            SetVideoFileName(info, GetFileNameWithoutExtension(GetVideoFilePath(video)))
            ' The encapsulated format
            SetVideoFormat(info, GetStreamFormat(m.General) & GetFileExtension(GetVideoFilePath(video)))
            ' A duration that parses is stored as seconds, for example 00:01:30 becomes 90;
            ' anything else becomes 0.
            If TimeSpan.TryParse(CStr(GetDurationString(m.General)), New TimeSpan()) Then
                SetVideoTimerLong(info, ParseTimeSpan(GetDurationString(m.General)).TotalSeconds)
            Else
                SetVideoTimerLong(info, 0)
            End If
            SetVideoWidth(info, GetVideoWidth(m.Video(0)))
            ' The frame height in pixels
            SetVideoHeight(info, GetVideoHeight(m.Video(0)))
            SetVideoFrameRate(info, GetVideoFrameRate2(m.Video(0)))
            ' A zero frame rate is logged with the file path and replaced by 24, so rows read here
            ' never keep 0.
            If GetVideoFrameRate(info) = 0 Then
                Dim filePath As String = CStr(GetVideoFilePath(info))
                DirectCast(AppSettings.TextLogSink, TextLog).WriteLog(CStr(ResolveObject(8714)), filePath)
                SetVideoFilePath(info, filePath)
                SetVideoFrameRate(info, 24)
            End If
            ' Stores the bitrate as text with a suffix, not as a number.
            SetVideoCodeStreamSize(info, GetStreamBitrate(m.General).ToString() & ResolveObject(8782))
            SetVideoState(info, ResolveObject(8028))
            info = Nothing
        Catch ex As Exception
            SetVideoState(video, ResolveObject(8040))
            DirectCast(AppSettings.TextLogSink, TextLog).WriteLog(CStr(ResolveObject(8790)), ex)
        End Try
    End Sub

End Class
