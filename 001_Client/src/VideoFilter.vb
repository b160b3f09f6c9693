''' <summary>
''' The video filter: which videos QtGifHandler.IsFileFilter skips (AppSettings.FilterConfig).
''' </summary>
Public Class VideoFilter
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The tile switch comes first so that PanelControl2's enabled state is right before the filter
    ''' fields are loaded into it.
    ''' </summary>
    Private Sub VideoFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ToggleSwitch1.IsOn = Form1.TileBarItem7.Checked
        ' Called directly, as ImageClip does, because setting IsOn to its current value raises no Toggled.
        ToggleSwitch1_Toggled(Nothing, Nothing)
        ToggleSwitch2.IsOn = AppSettings.FilterConfig.FilterByDuration
        ' The spin edits hold seconds. TotalSeconds is a Double and is converted to Decimal for
        ' the editor, so 1.5 minutes shows as 90.
        SpinEdit1.Value = CDec(AppSettings.FilterConfig.MinDuration.TotalSeconds)
        SpinEdit2.Value = CDec(AppSettings.FilterConfig.MaxDuration.TotalSeconds)
        ToggleSwitch3.IsOn = AppSettings.FilterConfig.FilterBySize
        ' Widths and heights are whole pixels, and their spin values go straight back to
        ' FilterConfig on close.
        SpinEdit3.Value = AppSettings.FilterConfig.MinWidth
        SpinEdit4.Value = AppSettings.FilterConfig.MaxWidth
        SpinEdit5.Value = AppSettings.FilterConfig.MinHeight
        SpinEdit6.Value = AppSettings.FilterConfig.MaxHeight
        ToggleSwitch4.IsOn = AppSettings.FilterConfig.FilterByName
        TextEdit1.Text = AppSettings.FilterConfig.NameKeywords
        ToggleSwitch5.IsOn = AppSettings.FilterConfig.FilterByExtension
        TextEdit2.Text = AppSettings.FilterConfig.Extensions
    End Sub

    ''' <summary>
    ''' The switch updates tile 7, enables or disables the filter panel, and sets IsFilterEnabled at
    ''' once, without waiting for the close.
    ''' </summary>
    Private Sub ToggleSwitch1_Toggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleSwitch1.Toggled
        If ToggleSwitch1.IsOn Then
            Form1.TileBarItem7.Checked = True
            Form1.TileBarItem7.Elements(1).Text = "On"
            PanelControl2.Enabled = True
            AppSettings.FilterConfig.IsFilterEnabled = True
        Else
            Form1.TileBarItem7.Checked = False
            Form1.TileBarItem7.Elements(1).Text = "Off"
            PanelControl2.Enabled = False
            AppSettings.FilterConfig.IsFilterEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' All filter fields are saved only here. The switch alone is saved live by
    ''' ToggleSwitch1_Toggled.
    ''' </summary>
    Private Sub VideoFilter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AppSettings.FilterConfig.FilterByDuration = ToggleSwitch2.IsOn
        ' Seconds go back through TimeSpan.FromSeconds, so 90 in the editor is stored as 1.5
        ' minutes.
        AppSettings.FilterConfig.MinDuration = TimeSpan.FromSeconds(SpinEdit1.Value)
        AppSettings.FilterConfig.MaxDuration = TimeSpan.FromSeconds(SpinEdit2.Value)
        AppSettings.FilterConfig.FilterBySize = ToggleSwitch3.IsOn
        ' CInt rounds a fractional spin value to the nearest whole number, with halves going to
        ' the even neighbour.
        AppSettings.FilterConfig.MinWidth = CInt(SpinEdit3.Value)
        AppSettings.FilterConfig.MaxWidth = CInt(SpinEdit4.Value)
        AppSettings.FilterConfig.MinHeight = CInt(SpinEdit5.Value)
        AppSettings.FilterConfig.MaxHeight = CInt(SpinEdit6.Value)
        AppSettings.FilterConfig.FilterByName = ToggleSwitch4.IsOn
        AppSettings.FilterConfig.NameKeywords = TextEdit1.Text
        AppSettings.FilterConfig.FilterByExtension = ToggleSwitch5.IsOn
        AppSettings.FilterConfig.Extensions = TextEdit2.Text
    End Sub
End Class
