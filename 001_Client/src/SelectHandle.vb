''' <summary>
''' Where finished GIFs are moved (AppSettings.ExportConfig, read by Form1's GIF worker).
''' </summary>
Public Class SelectHandle
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The switch is set and its handler run before the fields are filled, so the tile and
    ''' PanelControl2 match the saved on/off state first.
    ''' </summary>
    Private Sub SelectHandle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ToggleSwitch1.IsOn = Form1.TileBarItem8.Checked
        ' Called directly, as ImageClip does, because setting IsOn to its current value raises no Toggled.
        ToggleSwitch1_Toggled(Nothing, Nothing)
        ' Both radio groups store their raw index, so the order of their items must match the
        ' numbers kept in ExportConfig.
        RadioGroup1.SelectedIndex = AppSettings.ExportConfig.TargetMode
        TextEdit1.Text = AppSettings.ExportConfig.ExportFolder
        RadioGroup2.SelectedIndex = AppSettings.ExportConfig.FolderLayout
        TextEdit2.Text = AppSettings.ExportConfig.DefaultFolderName
        TextEdit3.Text = AppSettings.ExportConfig.FileNameSuffix
    End Sub

    ''' <summary>
    ''' The on/off state reaches Form1's tile and ExportConfig as soon as the switch changes. The
    ''' other fields wait until the form closes.
    ''' </summary>
    Private Sub ToggleSwitch1_Toggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleSwitch1.Toggled
        If ToggleSwitch1.IsOn Then
            Form1.TileBarItem8.Checked = True
            Form1.TileBarItem8.Elements(1).Text = "On"
            PanelControl2.Enabled = True
            AppSettings.ExportConfig.IsExportEnabled = True
        Else
            Form1.TileBarItem8.Checked = False
            Form1.TileBarItem8.Elements(1).Text = "Off"
            PanelControl2.Enabled = False
            AppSettings.ExportConfig.IsExportEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens at the folder currently typed. Pressing OK also selects option index 2 of
    ''' RadioGroup1; cancelling leaves both the path and the mode as they were.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Using d As New FolderBrowserDialog
            d.SelectedPath = TextEdit1.Text
            If d.ShowDialog(Me) = DialogResult.OK Then
                TextEdit1.Text = d.SelectedPath
                RadioGroup1.SelectedIndex = 2
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Every field except the switch is written back here, so the edits are saved however the
    ''' dialog is closed.
    ''' </summary>
    Private Sub SelectHandle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AppSettings.ExportConfig.TargetMode = RadioGroup1.SelectedIndex
        AppSettings.ExportConfig.ExportFolder = TextEdit1.Text
        AppSettings.ExportConfig.FolderLayout = RadioGroup2.SelectedIndex
        AppSettings.ExportConfig.DefaultFolderName = TextEdit2.Text
        AppSettings.ExportConfig.FileNameSuffix = TextEdit3.Text
    End Sub
End Class
