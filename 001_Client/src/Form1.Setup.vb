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
        _videoCountLock = New Object

        With AppSettings.BasisConfig
            TextBox1.EditValue = .Width
            TextBox2.EditValue = .Height
            TextBox3.TimeSpan = .CaptureStart
            TextBox4.TimeSpan = .CaptureEnd
            TextEdit1.TimeSpan = .SkipStart
            TextEdit2.TimeSpan = .SkipEnd
            TextBox5.Text = .OutputFolder
            NumericUpDown2.EditValue = .ImageCount
            SpinEdit1.EditValue = .Interval
            TrackBarControl1.Value = .Quality
            RadioGroup1.SelectedIndex = .ImageCountMode
            RadioGroup2.SelectedIndex = .RepeatMode
            RadioGroup3.SelectedIndex = .SaveMode
            RadioGroup4.SelectedIndex = .IntervalMode
            RadioGroup5.SelectedIndex = .SizeMode
            RadioGroup6.SelectedIndex = .FolderLayout
        End With
        ToggleSwitch1.IsOn = AppSettings.WatermarkConfig.IsWatermarkEnabled
        TextBox6.Text = AppSettings.WatermarkConfig.ImagePath

        LoadConfig()
    End Sub

    ''' <summary>
    ''' Fills the schedule settings from the basis-settings page before a run (the reverse of
    ''' Initail's restore).
    ''' </summary>
    Private Sub SaveBasisSettings(s As AppSettings.ScheduleSettings)
        s.Width = CInt(TextBox1.Value)
        s.Height = CInt(TextBox2.Value)
        s.CaptureStart = TextBox3.TimeSpan
        s.CaptureEnd = TextBox4.TimeSpan
        s.SkipStart = TextEdit1.TimeSpan
        s.SkipEnd = TextEdit2.TimeSpan
        s.OutputFolder = TextBox5.Text
        s.ImageCount = CInt(NumericUpDown2.Value)
        s.Interval = CInt(SpinEdit1.Value)
        s.Quality = TrackBarControl1.Value
        s.ImageCountMode = RadioGroup1.SelectedIndex
        s.RepeatMode = RadioGroup2.SelectedIndex
        s.SaveMode = RadioGroup3.SelectedIndex
        s.IntervalMode = RadioGroup4.SelectedIndex
        s.SizeMode = RadioGroup5.SelectedIndex
        s.FolderLayout = RadioGroup6.SelectedIndex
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

    Private Sub ScanFolderCallback(o As Object)
        DispatchScan(CStr(o))
    End Sub

    Private Sub ReadVideoInfoCallback(o As Object)
        ReadVideoInfo(CStr(o))
    End Sub

#End Region

End Class
