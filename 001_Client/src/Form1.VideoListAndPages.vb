Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports Client.Lh.Config

Partial Public Class Form1
    Inherits XtraForm

#Region "Video Convert"

    Private MP4List As List(Of VideoInfo)

    ''' <summary>
    ''' c = 1 records one added video and updates progress for the current display mode. c = 2 ends
    ''' loading: it binds MP4List to the grid and re-enables the panel.
    ''' </summary>
    Private Sub OnVideoRead(c As Integer, e As VideoInfo, o As String)
        ' _loadStopped is set only when the list is shown and is never cleared here. After the first
        ' full load, every later call returns at once, whatever c is.
        If _loadStopped Then
            Return
        End If
        Select Case c
            Case 1
                Select Case _currentState
                    ' FileList mode adds rows straight into the visible grid and refreshes it on each
                    ' call, so it never goes through ShowList.
                    Case DisplayMode.FileList
                        MP4List.Add(e)
                        SetGridTopRowIndex(GetGridView1(Me), GetRowCount(GetGridView1(Me)) - 1)
                        RefreshGridData2(GetGridView1(Me))
                        _loadedCount += 1
                        SetFormText(Me, ConcatStrings(New String() {FormSettingsSync.AppSettings.FirstConfigValue, ResolveObject(8380), _loadedCount.ToString(), ResolveObject(8552), AddVideoCount.ToString()}))
                        ' Loading counts as finished when _loadedCount reaches AddVideoCount. For
                        ' example, with AddVideoCount = 5, the fifth add restores the plain title
                        ' and re-enables the panel. If AddVideoCount is 0, the first add already
                        ' counts as finished.
                        If _loadedCount >= AddVideoCount Then
                            SetFormText(Me, FormSettingsSync.AppSettings.FirstConfigValue)
                            SetControlEnabled(GetPanelControl1(Me), True)
                            If GetRowCount(GetGridView1(Me)) > 10000 Then
                                SetGridIndicatorWidth(GetGridView1(Me), 55)
                            End If
                        End If
                        ReportVideoCount()
                    Case DisplayMode.FolderCheck
                        _loadedCount += 1
                        MP4List.Add(e)
                        SetProgressCaption(GetProgressPanel1(Me), ConcatThree(_loadedCount.ToString(), ResolveObject(8552), AddVideoCount.ToString()))
                        SetProgressDescription(GetProgressPanel1(Me), GetDirectoryName(GetVideoFilePath(e)))
                        If _loadedCount >= AddVideoCount Then
                            ' This jumps into the Case 2 block. In FolderCheck, FileCheck and FolderList mode,
                            ' the grid is bound only once, after the last expected video arrives.
                            GoTo ShowList
                        End If
                    Case DisplayMode.FileCheck
                        _loadedCount += 1
                        MP4List.Add(e)
                        SetProgressCaption(GetProgressPanel1(Me), ConcatTwo(_loadedCount.ToString(), ResolveObject(8546)))
                        SetProgressDescription(GetProgressPanel1(Me), GetFileNameWithoutExtension(GetVideoFilePath(e)))
                        If _loadedCount >= AddVideoCount Then
                            GoTo ShowList
                        End If
                    Case DisplayMode.FolderList
                        _loadedCount += 1
                        MP4List.Add(e)
                        SetProgressCaption(GetProgressPanel1(Me), ConcatTwo(_loadedCount.ToString(), ResolveObject(8546)))
                        SetProgressDescription(GetProgressPanel1(Me), GetFileNameWithoutExtension(GetVideoFilePath(e)))
                        If _loadedCount >= AddVideoCount Then
                            GoTo ShowList
                        End If
                End Select
            Case 2
ShowList:
                _loadStopped = True
                SetControlVisible(GetPanelControl13(Me), False)
                RefreshGridData(GetGridControl1(Me))
                SetGridDataSource(GetGridControl1(Me), MP4List)
                RefreshGridData2(GetGridView1(Me))
                SetControlEnabled(GetPanelControl1(Me), True)
                ReportVideoCount()
        End Select
    End Sub

    ''' <summary>
    ''' The caption counts MP4List, not the rows the grid view currently shows.
    ''' </summary>
    Private Sub ReportVideoCount()
        SetColumnCaption(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7216)), ConcatTwo(ResolveObject(9636), MP4List.LongCount().ToString()))
    End Sub

    Private Sub DrawRowIndicator(c As Object, e As RowIndicatorCustomDrawEventArgs)
        If IsRowIndicator(GetRowIndicatorInfo(e)) And GetCustomDrawRowHandle(e) >= 0 Then
            GetRowIndicatorInfo(e).DisplayText = (GetCustomDrawRowHandle(e) + 1).ToString()
        End If
    End Sub

#End Region

#Region "Grid"

#Region "Row"

    ''' <summary>
    ''' The menu reuses the browse handler with no sender or arguments.
    ''' </summary>
    Private Sub AddVideosFromMenu(c As Object, e As EventArgs)
        BrowseAndLoadFile(Nothing, Nothing)
    End Sub
#End Region


#End Region

#Region "Tile"

    Private Sub HandleTileItemClick(c As Object, e As TileItemEventArgs)
        ' Tiles are matched by their tag text. A tag with no matching case does nothing.
        Select Case GetTileItemTag(GetTileEventItem(e)).ToString()
            Case ResolveObject(9686)
                ShowDialogOwned(New ImageColor(), Me)
            Case ResolveObject(9674)
                ShowDialogOwned(New ImageClip(), Me)
            Case ResolveObject(9710)
                ShowDialogOwned(New ImgeFreed(), Me)
            Case ResolveObject(9722)
                ShowDialogOwned(New VideoFilter(), Me)
            Case ResolveObject(9650)
                ShowDialogOwned(New SelectHandle(), Me)
            Case ResolveObject(9662)
                SetSelectedNavigationPage(GetNavigationFrame(Me), GetBasisSetPage(Me))
            Case ResolveObject(9698)
                SetSelectedNavigationPage(GetNavigationFrame(Me), GetWatermarkPage(Me))
            Case ResolveObject(9734)
                Dim r = GetPurchaseItem()
                ShowModalResult(GetBuy(r))
        End Select
    End Sub

#End Region

#Region "UI Event"

    Private Sub ResetView(c As Object, e As EventArgs)
        SetSelectedPageIndex(GetNavigationFrame(Me), 0)
    End Sub

    Private Sub BrowseWatermarkImage(c As Object, e As EventArgs)
        Dim ofnFile = New OpenFileDialog
        Dim Closed As Boolean
        SetFileDialogFilter(ofnFile, ResolveObject(9746))
        SetShowHelp(ofnFile, False)
        SetMultiselect(ofnFile, False)
        SetDialogTitle(ofnFile, ResolveObject(9808))
        ' The remembered folder is used only if it still exists. A missing key reads as the given
        ' default.
        If DirectoryExists(CType(FormSettingsSync.AppSettings.XmlConfig, Xml_Config).Read(ResolveObject(9824), "")) Then
            SetInitialDirectory(ofnFile, CType(FormSettingsSync.AppSettings.XmlConfig, Xml_Config).Read(ResolveObject(9824), ""))
        End If
        ' Cancel or any other non-OK result leaves the text box, preview and settings unchanged.
        Closed = ShowCommonDialog(ofnFile) <> DialogResult.OK

        If Not Closed Then
            SetTextEditText(GetTextBox6(Me), GetSelectedFileName(ofnFile))
            SetPreviewImage(GetPictureEdit1(Me), LoadImageFromFile(GetSelectedFileName(ofnFile)))
            ' Only the folder is remembered, so the next browse starts there. The full path goes
            ' to ImagePath.
            WriteConfig(FormSettingsSync.AppSettings.XmlConfig, ResolveObject(9824), GetDirectoryName(GetSelectedFileName(ofnFile)))
            FormSettingsSync.AppSettings.WatermarkConfig.ImagePath = GetSelectedFileName(ofnFile)
        End If
        ofnFile.Dispose()
    End Sub

    ''' <summary>
    ''' One toggle drives the panel, the tile text, the tile check and IsWatermarkEnabled together.
    ''' Both branches must set the same four things.
    ''' </summary>
    Private Sub ToggleWatermark(c As Object, e As EventArgs)
        Dim HideFolderSave As Boolean
        HideFolderSave = IsToggleOn(GetToggleSwitch1(Me))

        If HideFolderSave Then
            SetControlEnabled(GetPanelControl2(Me), True)
            SetElementText(GetElementAt(GetTileItemElements(GetTileBarItem4(Me)), 1), ResolveObject(9878))
            SetTileItemChecked(GetTileBarItem4(Me), True)
            FormSettingsSync.AppSettings.WatermarkConfig.IsWatermarkEnabled = True
        Else
            SetControlEnabled(GetPanelControl2(Me), False)
            SetElementText(GetElementAt(GetTileItemElements(GetTileBarItem4(Me)), 1), ResolveObject(9888))
            SetTileItemChecked(GetTileBarItem4(Me), False)
            FormSettingsSync.AppSettings.WatermarkConfig.IsWatermarkEnabled = False
        End If

    End Sub

#End Region

End Class
