Imports DevExpress.XtraEditors.Controls

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' How AddVideos loads: FileList (50 files or fewer, rows go straight into the grid), FileCheck
    ''' (more files, through the loading panel), FolderCheck (a folder tree), FolderList (one folder).
    ''' </summary>
    Public Enum DisplayMode
        FolderCheck
        FolderList
        FileList
        FileCheck
    End Enum

    ''' <summary>
    ''' Creates the one video list (VideoList, _videos and 视频信息 are the same list as MP4List) and
    ''' the lock objects, restores the settings pages from AppSettings, then writes the updater's
    ''' config (LoadConfig).
    ''' </summary>
    Private Sub Initail()
        MP4List = New List(Of VideoInfo)
        VideoList = MP4List
        _videos = MP4List
        视频信息 = MP4List
        _fileNames = New List(Of String)
        _syncRoot = New Object
        _hostLock = New Object

        With AppSettings.ScheduleConfig
            TextBox1.EditValue = .Count1
            TextBox2.EditValue = .Count2
            TextBox3.TimeSpan = .SecondEndTime
            TextBox4.TimeSpan = .SecondStartTime
            TextEdit1.TimeSpan = .FirstStartTime
            TextEdit2.TimeSpan = .FirstEndTime
            TextBox5.Text = .Label
            NumericUpDown2.EditValue = .ImageCount
            SpinEdit1.EditValue = .Count4
            TrackBarControl1.Value = .Level
            RadioGroup1.SelectedIndex = .Mode1Index
            RadioGroup2.SelectedIndex = .Mode2Index
            RadioGroup3.SelectedIndex = .Mode3Index
            RadioGroup4.SelectedIndex = .Mode4Index
            RadioGroup5.SelectedIndex = .Mode5Index
            RadioGroup6.SelectedIndex = .Mode6Index
        End With
        ToggleSwitch1.IsOn = AppSettings.ReportConfig.IsReportEnabled
        TextBox6.Text = AppSettings.ReportConfig.ReportFooter

        LoadConfig()
    End Sub

    ''' <summary>
    ''' Fills the schedule settings from the basis-settings page before a run (the reverse of
    ''' Initail's restore).
    ''' </summary>
    Private Sub StartWorker(s As AppSettings.ScheduleSettings)
        s.Count1 = CInt(TextBox1.Value)
        s.Count2 = CInt(TextBox2.Value)
        s.SecondEndTime = TextBox3.TimeSpan
        s.SecondStartTime = TextBox4.TimeSpan
        s.FirstStartTime = TextEdit1.TimeSpan
        s.FirstEndTime = TextEdit2.TimeSpan
        s.Label = TextBox5.Text
        s.ImageCount = CInt(NumericUpDown2.Value)
        s.Count4 = CInt(SpinEdit1.Value)
        s.Level = TrackBarControl1.Value
        s.Mode1Index = RadioGroup1.SelectedIndex
        s.Mode2Index = RadioGroup2.SelectedIndex
        s.Mode3Index = RadioGroup3.SelectedIndex
        s.Mode4Index = RadioGroup4.SelectedIndex
        s.Mode5Index = RadioGroup5.SelectedIndex
        s.Mode6Index = RadioGroup6.SelectedIndex
    End Sub

    ''' <summary>
    ''' Caption and width of GridView1's column field; a width of -1 keeps the column's width.
    ''' </summary>
    Private Sub SetConfigValue(field As String, caption As String, width As Integer)
        Dim col = FindColumnByField(GetViewColumns(GetGridView1(Me)), field)
        SetColumnCaption(col, caption)
        If width > -1 Then col.Width = width
    End Sub

    ''' <summary>The status column keeps its text (ApplyRowStyle matches it to the state strings).</summary>
    Private Sub HyperlinkConvertEditValue(c As Object, e As ConvertEditValueEventArgs)
        If IsNothing(GetConvertedValue(e)) Then Return
        SetConvertedValue(e, ToStringValue(GetConvertedValue(e)))
    End Sub

#Region "WaitCallback targets"

    Private Sub HandleVideoInfo(o As Object)
        ConvertVideoToGif(DirectCast(o, VVideoHandeInfo))
    End Sub

    Private Sub AppendLogLine(o As Object)
        DispatchScan(CStr(o))
    End Sub

    Private Sub AppendLogText(o As Object)
        DispatchScan(CStr(o))
    End Sub

    Private Sub ShowStatusText(o As Object)
        ReadVideoInfo(CStr(o))
    End Sub

    Private Sub ShowErrorText(o As Object)
        ReadVideoInfo(CStr(o))
    End Sub

    Private Sub ShowInfoText(o As Object)
        ReadVideoInfo(CStr(o))
    End Sub

#End Region

End Class
