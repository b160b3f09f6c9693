''' <summary>
''' The video filter: which videos QtGifHandler.IsFileFilter skips (AppSettings.TimingConfig).
''' </summary>
Public Class VideoFilter
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub VideoFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ToggleSwitch1.IsOn = Form1.TileBarItem7.Checked
        ' Called directly, as ImageClip does, because setting IsOn to its current value raises no Toggled.
        ToggleSwitch1_Toggled(Nothing, Nothing)
        ToggleSwitch2.IsOn = AppSettings.TimingConfig.IsTimingPaused
        SpinEdit1.Value = CDec(AppSettings.TimingConfig.PollInterval.TotalSeconds)
        SpinEdit2.Value = CDec(AppSettings.TimingConfig.ShiftLength.TotalSeconds)
        ToggleSwitch3.IsOn = AppSettings.TimingConfig.IsStrict
        SpinEdit3.Value = AppSettings.TimingConfig.WarnThresholdMs
        SpinEdit4.Value = AppSettings.TimingConfig.RetryLimit
        SpinEdit5.Value = AppSettings.TimingConfig.MinHeight
        SpinEdit6.Value = AppSettings.TimingConfig.MaxRetries
        ToggleSwitch4.IsOn = AppSettings.TimingConfig.IsQueued
        TextEdit1.Text = AppSettings.TimingConfig.TimingLabel
        ToggleSwitch5.IsOn = AppSettings.TimingConfig.IsVerbose
        TextEdit2.Text = AppSettings.TimingConfig.TimingStatus
    End Sub

    Private Sub ToggleSwitch1_Toggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleSwitch1.Toggled
        If ToggleSwitch1.IsOn Then
            Form1.TileBarItem7.Checked = True
            Form1.TileBarItem7.Elements(1).Text = "On"
            PanelControl2.Enabled = True
            AppSettings.TimingConfig.IsTimingEnabled = True
        Else
            Form1.TileBarItem7.Checked = False
            Form1.TileBarItem7.Elements(1).Text = "Off"
            PanelControl2.Enabled = False
            AppSettings.TimingConfig.IsTimingEnabled = False
        End If
    End Sub

    Private Sub VideoFilter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AppSettings.TimingConfig.IsTimingPaused = ToggleSwitch2.IsOn
        AppSettings.TimingConfig.PollInterval = TimeSpan.FromSeconds(SpinEdit1.Value)
        AppSettings.TimingConfig.ShiftLength = TimeSpan.FromSeconds(SpinEdit2.Value)
        AppSettings.TimingConfig.IsStrict = ToggleSwitch3.IsOn
        AppSettings.TimingConfig.WarnThresholdMs = CInt(SpinEdit3.Value)
        AppSettings.TimingConfig.RetryLimit = CInt(SpinEdit4.Value)
        AppSettings.TimingConfig.MinHeight = CInt(SpinEdit5.Value)
        AppSettings.TimingConfig.MaxRetries = CInt(SpinEdit6.Value)
        AppSettings.TimingConfig.IsQueued = ToggleSwitch4.IsOn
        AppSettings.TimingConfig.TimingLabel = TextEdit1.Text
        AppSettings.TimingConfig.IsVerbose = ToggleSwitch5.IsOn
        AppSettings.TimingConfig.TimingStatus = TextEdit2.Text
    End Sub
End Class
