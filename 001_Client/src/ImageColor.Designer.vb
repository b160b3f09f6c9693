Partial Class ImageColor
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents ProgressPanel1 As DevExpress.XtraWaitForm.ProgressPanel
    Friend WithEvents ToggleSwitchSoftenImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchAtomizationImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchSharpenImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchRePic As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchLDPic As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents PictureEdit3 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents CheckButton1 As DevExpress.XtraEditors.CheckButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Public Sub New()
        InitializeComponent()
        AddHandler Me.Shown, AddressOf OnFormShown
        AddHandler ToggleSwitch1.Toggled, AddressOf UpdateControlStates
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                _refreshTimer.Dispose()
                If components IsNot Nothing Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Laid out in code (no resx). PanelControl1 holds the main switch, PanelControl2 the preview
    ''' with ProgressPanel1 over it, PanelControl3 the effect switches with PanelControl4 (colour
    ''' offsets) and PanelControl5 (plug-in DLL) inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.ToggleSwitch1 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.ProgressPanel1 = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.PictureEdit3 = New DevExpress.XtraEditors.PictureEdit()
        Me.CheckButton1 = New DevExpress.XtraEditors.CheckButton()
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.ToggleSwitchRevPicLR = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchRevPicUD = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchGrayImage = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchEmbossmentImage = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchRePic = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchSoftenImage = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchSharpenImage = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchAtomizationImage = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitchLDPic = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.TrackBarControl1 = New DevExpress.XtraEditors.TrackBarControl()
        Me.TrackBarControl2 = New DevExpress.XtraEditors.TrackBarControl()
        Me.TrackBarControl3 = New DevExpress.XtraEditors.TrackBarControl()
        Me.ToggleSwitchDll = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PanelControl5 = New DevExpress.XtraEditors.PanelControl()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureEdit2 = New DevExpress.XtraEditors.PictureEdit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.ToggleSwitch1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(760, 44)
        Me.ToggleSwitch1.Location = New System.Drawing.Point(12, 10)
        Me.ToggleSwitch1.Name = "ToggleSwitch1"
        Me.ToggleSwitch1.Properties.OnText = "Colour effects: On"
        Me.ToggleSwitch1.Properties.OffText = "Colour effects: Off"
        Me.ToggleSwitch1.Size = New System.Drawing.Size(220, 24)
        '
        'PanelControl2: the preview; ProgressPanel1 sits over it and OnFormShown moves it into PictureEdit1
        '
        Me.PanelControl2.Controls.Add(Me.ProgressPanel1)
        Me.PanelControl2.Controls.Add(Me.PictureEdit1)
        Me.PanelControl2.Location = New System.Drawing.Point(12, 56)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(404, 304)
        Me.PictureEdit1.Location = New System.Drawing.Point(2, 2)
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.ShowMenu = False
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PictureEdit1.Size = New System.Drawing.Size(400, 300)
        Me.ProgressPanel1.Description = "Rendering..."
        Me.ProgressPanel1.Location = New System.Drawing.Point(112, 122)
        Me.ProgressPanel1.Name = "ProgressPanel1"
        Me.ProgressPanel1.Size = New System.Drawing.Size(180, 60)
        '
        'PictureEdit3 (the unedited picture), CheckButton1 (live preview), SimpleButton3 (refresh), SimpleButton2 (open a picture)
        '
        Me.PictureEdit3.Location = New System.Drawing.Point(14, 370)
        Me.PictureEdit3.Name = "PictureEdit3"
        Me.PictureEdit3.Properties.ShowMenu = False
        Me.PictureEdit3.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PictureEdit3.Size = New System.Drawing.Size(120, 90)
        Me.CheckButton1.Location = New System.Drawing.Point(146, 370)
        Me.CheckButton1.Name = "CheckButton1"
        Me.CheckButton1.Size = New System.Drawing.Size(120, 26)
        Me.CheckButton1.Text = "Live preview"
        Me.SimpleButton3.Location = New System.Drawing.Point(146, 402)
        Me.SimpleButton3.Name = "SimpleButton3"
        Me.SimpleButton3.Size = New System.Drawing.Size(120, 26)
        Me.SimpleButton3.Text = "Refresh"
        Me.SimpleButton2.Location = New System.Drawing.Point(146, 434)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(120, 26)
        Me.SimpleButton2.Text = "Open picture..."
        '
        'PanelControl3: the effects, in the order ProcessImage applies them
        '
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchRevPicLR)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchRevPicUD)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchGrayImage)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchEmbossmentImage)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchRePic)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchSoftenImage)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchSharpenImage)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchAtomizationImage)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchLDPic)
        Me.PanelControl3.Controls.Add(Me.PanelControl4)
        Me.PanelControl3.Controls.Add(Me.ToggleSwitchDll)
        Me.PanelControl3.Controls.Add(Me.PanelControl5)
        Me.PanelControl3.Location = New System.Drawing.Point(428, 56)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(320, 408)
        Me.ToggleSwitchRevPicLR.Location = New System.Drawing.Point(10, 10)
        Me.ToggleSwitchRevPicLR.Name = "ToggleSwitchRevPicLR"
        Me.ToggleSwitchRevPicLR.Properties.OnText = "Flip left-right"
        Me.ToggleSwitchRevPicLR.Properties.OffText = "Flip left-right"
        Me.ToggleSwitchRevPicLR.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchRevPicUD.Location = New System.Drawing.Point(165, 10)
        Me.ToggleSwitchRevPicUD.Name = "ToggleSwitchRevPicUD"
        Me.ToggleSwitchRevPicUD.Properties.OnText = "Flip up-down"
        Me.ToggleSwitchRevPicUD.Properties.OffText = "Flip up-down"
        Me.ToggleSwitchRevPicUD.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchGrayImage.Location = New System.Drawing.Point(10, 40)
        Me.ToggleSwitchGrayImage.Name = "ToggleSwitchGrayImage"
        Me.ToggleSwitchGrayImage.Properties.OnText = "Grey"
        Me.ToggleSwitchGrayImage.Properties.OffText = "Grey"
        Me.ToggleSwitchGrayImage.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchEmbossmentImage.Location = New System.Drawing.Point(165, 40)
        Me.ToggleSwitchEmbossmentImage.Name = "ToggleSwitchEmbossmentImage"
        Me.ToggleSwitchEmbossmentImage.Properties.OnText = "Emboss"
        Me.ToggleSwitchEmbossmentImage.Properties.OffText = "Emboss"
        Me.ToggleSwitchEmbossmentImage.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchRePic.Location = New System.Drawing.Point(10, 70)
        Me.ToggleSwitchRePic.Name = "ToggleSwitchRePic"
        Me.ToggleSwitchRePic.Properties.OnText = "Invert"
        Me.ToggleSwitchRePic.Properties.OffText = "Invert"
        Me.ToggleSwitchRePic.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchSoftenImage.Location = New System.Drawing.Point(165, 70)
        Me.ToggleSwitchSoftenImage.Name = "ToggleSwitchSoftenImage"
        Me.ToggleSwitchSoftenImage.Properties.OnText = "Soften"
        Me.ToggleSwitchSoftenImage.Properties.OffText = "Soften"
        Me.ToggleSwitchSoftenImage.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchSharpenImage.Location = New System.Drawing.Point(10, 100)
        Me.ToggleSwitchSharpenImage.Name = "ToggleSwitchSharpenImage"
        Me.ToggleSwitchSharpenImage.Properties.OnText = "Sharpen"
        Me.ToggleSwitchSharpenImage.Properties.OffText = "Sharpen"
        Me.ToggleSwitchSharpenImage.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchAtomizationImage.Location = New System.Drawing.Point(165, 100)
        Me.ToggleSwitchAtomizationImage.Name = "ToggleSwitchAtomizationImage"
        Me.ToggleSwitchAtomizationImage.Properties.OnText = "Fog"
        Me.ToggleSwitchAtomizationImage.Properties.OffText = "Fog"
        Me.ToggleSwitchAtomizationImage.Size = New System.Drawing.Size(145, 24)
        Me.ToggleSwitchLDPic.Location = New System.Drawing.Point(10, 134)
        Me.ToggleSwitchLDPic.Name = "ToggleSwitchLDPic"
        Me.ToggleSwitchLDPic.Properties.OnText = "Colour offsets"
        Me.ToggleSwitchLDPic.Properties.OffText = "Colour offsets"
        Me.ToggleSwitchLDPic.Size = New System.Drawing.Size(300, 24)
        '
        'PanelControl4: the R, B, G offsets in the order ImageClass.LDPic takes them
        '
        Me.PanelControl4.Controls.Add(Me.LabelControl1)
        Me.PanelControl4.Controls.Add(Me.TrackBarControl1)
        Me.PanelControl4.Controls.Add(Me.LabelControl2)
        Me.PanelControl4.Controls.Add(Me.TrackBarControl2)
        Me.PanelControl4.Controls.Add(Me.LabelControl3)
        Me.PanelControl4.Controls.Add(Me.TrackBarControl3)
        Me.PanelControl4.Location = New System.Drawing.Point(10, 164)
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(300, 126)
        Me.LabelControl1.Location = New System.Drawing.Point(8, 14)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Text = "R"
        Me.TrackBarControl1.Location = New System.Drawing.Point(30, 4)
        Me.TrackBarControl1.Name = "TrackBarControl1"
        Me.TrackBarControl1.Properties.Maximum = 225
        Me.TrackBarControl1.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBarControl1.Size = New System.Drawing.Size(262, 36)
        Me.LabelControl2.Location = New System.Drawing.Point(8, 54)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Text = "B"
        Me.TrackBarControl2.Location = New System.Drawing.Point(30, 44)
        Me.TrackBarControl2.Name = "TrackBarControl2"
        Me.TrackBarControl2.Properties.Maximum = 225
        Me.TrackBarControl2.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBarControl2.Size = New System.Drawing.Size(262, 36)
        Me.LabelControl3.Location = New System.Drawing.Point(8, 94)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Text = "G"
        Me.TrackBarControl3.Location = New System.Drawing.Point(30, 84)
        Me.TrackBarControl3.Name = "TrackBarControl3"
        Me.TrackBarControl3.Properties.Maximum = 225
        Me.TrackBarControl3.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBarControl3.Size = New System.Drawing.Size(262, 36)
        '
        'ToggleSwitchDll and PanelControl5: the plug-in DLL path and its browse button
        '
        Me.ToggleSwitchDll.Location = New System.Drawing.Point(10, 300)
        Me.ToggleSwitchDll.Name = "ToggleSwitchDll"
        Me.ToggleSwitchDll.Properties.OnText = "Plug-in DLL"
        Me.ToggleSwitchDll.Properties.OffText = "Plug-in DLL"
        Me.ToggleSwitchDll.Size = New System.Drawing.Size(300, 24)
        Me.PanelControl5.Controls.Add(Me.TextEdit1)
        Me.PanelControl5.Controls.Add(Me.SimpleButton1)
        Me.PanelControl5.Location = New System.Drawing.Point(10, 330)
        Me.PanelControl5.Name = "PanelControl5"
        Me.PanelControl5.Size = New System.Drawing.Size(300, 40)
        Me.TextEdit1.Location = New System.Drawing.Point(8, 9)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Size = New System.Drawing.Size(246, 22)
        Me.SimpleButton1.Location = New System.Drawing.Point(260, 8)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(32, 24)
        Me.SimpleButton1.Text = "..."
        Me.PictureEdit2.Name = "PictureEdit2"
        '
        'ImageColor
        '
        Me.ClientSize = New System.Drawing.Size(760, 474)
        Me.Controls.Add(Me.PanelControl3)
        Me.Controls.Add(Me.SimpleButton2)
        Me.Controls.Add(Me.SimpleButton3)
        Me.Controls.Add(Me.CheckButton1)
        Me.Controls.Add(Me.PictureEdit3)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImageColor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Colour"
        Me.ResumeLayout(False)
    End Sub
End Class
