Partial Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents ToolStripMenuItem102 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem103 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents 清空全部ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextBox5 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Button4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 重载失败ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 打开所在ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 打开文件ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormAssistant1 As DevExpress.XtraBars.FormAssistant
    Friend WithEvents NumericUpDown2 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents RadioGroup1 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl

    ' Form1's designer part: creates the controls the code uses and wires its handlers (no resx).
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.TileBar1 = New DevExpress.XtraBars.Navigation.TileBar()
        Me.TileBarGroup2 = New DevExpress.XtraBars.Navigation.TileBarGroup()
        Me.TileBarItem1 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.TileBarItem2 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.TileBarItem3 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.TileBarItem4 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.TileBarItem5 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.TileBarItem6 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.TileBarItem7 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.TileBarItem8 = New DevExpress.XtraBars.Navigation.TileBarItem()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.DropDownButton1 = New DevExpress.XtraEditors.DropDownButton()
        Me.Button1 = New DevExpress.XtraEditors.SimpleButton()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me._components)
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me._components)
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.NavigationFrame1 = New DevExpress.XtraBars.Navigation.NavigationFrame()
        Me.NavigationPage1 = New DevExpress.XtraBars.Navigation.NavigationPage()
        Me.NavigationPageBasisSet = New DevExpress.XtraBars.Navigation.NavigationPage()
        Me.NavigationPageWatermark = New DevExpress.XtraBars.Navigation.NavigationPage()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.AddVideoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSelectedMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.清空全部ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.重载失败ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开文件ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开所在ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelControl13 = New DevExpress.XtraEditors.PanelControl()
        Me.ProgressPanel1 = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.TaskbarAssistant1 = New DevExpress.Utils.Taskbar.TaskbarAssistant(Me._components)
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.Label4 = New DevExpress.XtraEditors.LabelControl()
        Me.TextBox3 = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.Label5 = New DevExpress.XtraEditors.LabelControl()
        Me.TextBox4 = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit1 = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit2 = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.NumericUpDown2 = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.RadioGroup4 = New DevExpress.XtraEditors.RadioGroup()
        Me.SpinEdit1 = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.RadioGroup5 = New DevExpress.XtraEditors.RadioGroup()
        Me.TextBox1 = New DevExpress.XtraEditors.SpinEdit()
        Me.Label9 = New DevExpress.XtraEditors.LabelControl()
        Me.TextBox2 = New DevExpress.XtraEditors.SpinEdit()
        Me.Button3 = New DevExpress.XtraEditors.SimpleButton()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem70 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem101 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem102 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem103 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.RadioGroup2 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.RadioGroup3 = New DevExpress.XtraEditors.RadioGroup()
        Me.TextBox5 = New DevExpress.XtraEditors.TextEdit()
        Me.Button4 = New DevExpress.XtraEditors.SimpleButton()
        Me.RadioGroup6 = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.TrackBarControl1 = New DevExpress.XtraEditors.TrackBarControl()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.ToggleSwitch1 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.TextBox6 = New DevExpress.XtraEditors.TextEdit()
        Me.Button5 = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.GalleryControl1 = New DevExpress.XtraBars.Ribbon.GalleryControl()
        Me.Label15 = New DevExpress.XtraEditors.LabelControl()
        Me.TextBox7 = New DevExpress.XtraEditors.TextEdit()
        Me.Label16 = New DevExpress.XtraEditors.LabelControl()
        Me.TextBox8 = New DevExpress.XtraEditors.TextEdit()
        Me.SuspendLayout()
        '
        'TileBar1: one tile per dialog or settings page; element(1) is the status line the code writes,
        'the Tag is the value HandleTileItemClick matches.
        '
        Me.TileBar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TileBar1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TileBar1.ItemSize = 60
        Me.TileBar1.Name = "TileBar1"
        Me.TileBar1.Size = New System.Drawing.Size(260, 680)
        Me.TileBar1.Groups.Add(Me.TileBarGroup2)
        Me.TileBarGroup2.Name = "TileBarGroup2"
        Me.TileBarGroup2.Items.Add(Me.TileBarItem1)
        Me.TileBarGroup2.Items.Add(Me.TileBarItem2)
        Me.TileBarGroup2.Items.Add(Me.TileBarItem3)
        Me.TileBarGroup2.Items.Add(Me.TileBarItem4)
        Me.TileBarGroup2.Items.Add(Me.TileBarItem5)
        Me.TileBarGroup2.Items.Add(Me.TileBarItem7)
        Me.TileBarGroup2.Items.Add(Me.TileBarItem8)
        Me.TileBarGroup2.Items.Add(Me.TileBarItem6)
        SetUpTile(Me.TileBarItem1, "TileBarItem1", ResolveObject(9662), "Basic settings", "")
        SetUpTile(Me.TileBarItem2, "TileBarItem2", ResolveObject(9674), "Crop", "")
        SetUpTile(Me.TileBarItem3, "TileBarItem3", ResolveObject(9686), "Colour", "")
        SetUpTile(Me.TileBarItem4, "TileBarItem4", ResolveObject(9698), "Watermark", ResolveObject(9888))
        SetUpTile(Me.TileBarItem5, "TileBarItem5", ResolveObject(9710), "ImgeFreed", "")
        SetUpTile(Me.TileBarItem7, "TileBarItem7", ResolveObject(9722), "Video filter", "")
        SetUpTile(Me.TileBarItem8, "TileBarItem8", ResolveObject(9650), "Move GIFs", "")
        SetUpTile(Me.TileBarItem6, "TileBarItem6", ResolveObject(9734), "Licence", "")
        '
        'PanelControl1: the add button and the start/stop button (outside the frame, which a run disables)
        '
        Me.PanelControl1.Controls.Add(Me.Button1)
        Me.PanelControl1.Controls.Add(Me.DropDownButton1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(920, 44)
        Me.DropDownButton1.Location = New System.Drawing.Point(8, 8)
        Me.DropDownButton1.Name = "DropDownButton1"
        Me.DropDownButton1.Size = New System.Drawing.Size(140, 28)
        Me.DropDownButton1.Text = "Add videos"
        Me.DropDownButton1.DropDownControl = Me.PopupMenu1
        Me.Button1.Location = New System.Drawing.Point(160, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 28)
        Me.Button1.Text = ResolveObject(8292)
        Me.Button1.Tag = ResolveObject(8292)
        '
        'PopupMenu1: the add button's folder choices
        '
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1, Me.BarButtonItem2})
        Me.BarButtonItem1.Caption = "Add a folder and its subfolders"
        Me.BarButtonItem1.Id = 0
        Me.BarButtonItem1.Name = "BarButtonItem1"
        Me.BarButtonItem2.Caption = "Add a folder"
        Me.BarButtonItem2.Id = 1
        Me.BarButtonItem2.Name = "BarButtonItem2"
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        Me.PopupMenu1.ItemLinks.Add(Me.BarButtonItem1)
        Me.PopupMenu1.ItemLinks.Add(Me.BarButtonItem2)
        '
        'NavigationFrame1: page 0 the list, then the basis-settings and watermark pages
        '
        Me.NavigationFrame1.Controls.Add(Me.NavigationPage1)
        Me.NavigationFrame1.Controls.Add(Me.NavigationPageBasisSet)
        Me.NavigationFrame1.Controls.Add(Me.NavigationPageWatermark)
        Me.NavigationFrame1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NavigationFrame1.Name = "NavigationFrame1"
        Me.NavigationFrame1.Pages.AddRange(New DevExpress.XtraBars.Navigation.NavigationPageBase() {Me.NavigationPage1, Me.NavigationPageBasisSet, Me.NavigationPageWatermark})
        Me.NavigationFrame1.SelectedPage = Me.NavigationPage1
        Me.NavigationPage1.Name = "NavigationPage1"
        Me.NavigationPage1.Caption = "Videos"
        Me.NavigationPage1.Controls.Add(Me.PanelControl13)
        Me.NavigationPage1.Controls.Add(Me.GridControl1)
        Me.NavigationPage1.Controls.Add(Me.PanelControl3)
        Me.NavigationPageBasisSet.Name = "NavigationPageBasisSet"
        Me.NavigationPageBasisSet.Caption = "Basic settings"
        Me.NavigationPageWatermark.Name = "NavigationPageWatermark"
        Me.NavigationPageWatermark.Caption = "Watermark"
        '
        'GridControl1 / GridView1: the video list
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.ViewCollection.Add(Me.GridView1)
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.Editable = False
        Me.GridView1.OptionsSelection.MultiSelect = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.IndicatorWidth = 40
        ' Each column's FieldName is the string the code looks it up by.
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() { _
            NewVideoColumn(ResolveObject(7216), 1), _
            NewVideoColumn(ResolveObject(7248), 0), _
            NewVideoColumn(ResolveObject(7288), 2), _
            NewVideoColumn(ResolveObject(7334), 3), _
            NewVideoColumn(ResolveObject(7372), 4), _
            NewVideoColumn(ResolveObject(7412), 5), _
            NewVideoColumn(ResolveObject(7458), 6), _
            NewVideoColumn(ResolveObject(7514), 7), _
            NewVideoColumn(ResolveObject(7540), 8), _
            NewVideoColumn(ResolveObject(7690), 9)})
        ' Rule 0 marks the duration column; rule 1 shows the progress as a bar in the state column
        ' (ConfigureHypertextColumn sets their columns).
        Dim durationRule As New DevExpress.XtraGrid.GridFormatRule()
        Dim durationBar As New DevExpress.XtraEditors.FormatConditionRuleDataBar()
        durationBar.PredefinedName = "Blue Gradient"
        durationRule.Rule = durationBar
        Me.GridView1.FormatRules.Add(durationRule)
        Dim progressRule As New DevExpress.XtraGrid.GridFormatRule()
        Dim progressBar As New DevExpress.XtraEditors.FormatConditionRuleDataBar()
        progressBar.PredefinedName = "Green Gradient"
        progressBar.MinimumType = DevExpress.XtraEditors.FormatConditionValueType.Number
        progressBar.Minimum = 0
        progressBar.MaximumType = DevExpress.XtraEditors.FormatConditionValueType.Number
        progressBar.Maximum = 100
        progressRule.Rule = progressBar
        Me.GridView1.FormatRules.Add(progressRule)
        '
        'ContextMenuStrip1: the list's menu
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddVideoMenuItem, Me.DeleteSelectedMenuItem, Me.清空全部ToolStripMenuItem, Me.ToolStripMenuItem1, Me.重载失败ToolStripMenuItem, Me.打开文件ToolStripMenuItem, Me.打开所在ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.AddVideoMenuItem.Name = "AddVideoMenuItem"
        Me.AddVideoMenuItem.Text = "添加视频"
        Me.DeleteSelectedMenuItem.Name = "DeleteSelectedMenuItem"
        Me.DeleteSelectedMenuItem.Text = "删除选中"
        Me.清空全部ToolStripMenuItem.Name = "清空全部ToolStripMenuItem"
        Me.清空全部ToolStripMenuItem.Text = "清空全部"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.重载失败ToolStripMenuItem.Name = "重载失败ToolStripMenuItem"
        Me.重载失败ToolStripMenuItem.Text = "重载失败"
        Me.打开文件ToolStripMenuItem.Name = "打开文件ToolStripMenuItem"
        Me.打开文件ToolStripMenuItem.Text = "打开文件"
        Me.打开所在ToolStripMenuItem.Name = "打开所在ToolStripMenuItem"
        Me.打开所在ToolStripMenuItem.Text = "打开所在"
        '
        'PanelControl13: the loading panel with its cancel button, over the list
        '
        Me.PanelControl13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PanelControl13.Controls.Add(Me.ProgressPanel1)
        Me.PanelControl13.Controls.Add(Me.SimpleButton3)
        Me.PanelControl13.Location = New System.Drawing.Point(230, 260)
        Me.PanelControl13.Name = "PanelControl13"
        Me.PanelControl13.Size = New System.Drawing.Size(460, 80)
        Me.PanelControl13.Visible = False
        Me.ProgressPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressPanel1.Name = "ProgressPanel1"
        Me.ProgressPanel1.Caption = "Loading"
        Me.ProgressPanel1.Description = ""
        Me.SimpleButton3.Dock = System.Windows.Forms.DockStyle.Right
        Me.SimpleButton3.Name = "SimpleButton3"
        Me.SimpleButton3.Size = New System.Drawing.Size(80, 80)
        Me.SimpleButton3.Text = "Cancel"
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(920, 30)
        Me.TaskbarAssistant1.ParentControl = Me
        '
        'NavigationPageBasisSet: the controls the schedule settings come from
        '
        Me.NavigationPageBasisSet.Controls.AddRange(New System.Windows.Forms.Control() {Me.SimpleButton1, _
            Me.Label4, Me.TextBox3, Me.Label5, Me.TextBox4, Me.LabelControl3, Me.TextEdit1, Me.LabelControl4, Me.TextEdit2, _
            Me.LabelControl5, Me.RadioGroup1, Me.NumericUpDown2, Me.LabelControl7, Me.RadioGroup4, Me.SpinEdit1, _
            Me.LabelControl8, Me.RadioGroup5, Me.TextBox1, Me.Label9, Me.TextBox2, Me.Button3, _
            Me.LabelControl9, Me.RadioGroup2, Me.LabelControl10, Me.RadioGroup3, Me.TextBox5, Me.Button4, Me.RadioGroup6, _
            Me.LabelControl12, Me.TrackBarControl1})
        SetUpButton(Me.SimpleButton1, "SimpleButton1", "Back", 20, 12, 100)
        SetUpLabel(Me.Label4, "Label4", "Capture from", 20, 56)
        SetUpTime(Me.TextBox3, "TextBox3", New TimeSpan(0, 0, 0), 140, 52)
        SetUpLabel(Me.Label5, "Label5", "to", 290, 56)
        SetUpTime(Me.TextBox4, "TextBox4", New TimeSpan(0, 0, 10), 320, 52)
        SetUpLabel(Me.LabelControl3, "LabelControl3", "Skip head", 20, 92)
        SetUpTime(Me.TextEdit1, "TextEdit1", New TimeSpan(0, 0, 0), 140, 88)
        SetUpLabel(Me.LabelControl4, "LabelControl4", "Skip tail", 290, 92)
        SetUpTime(Me.TextEdit2, "TextEdit2", New TimeSpan(0, 0, 0), 360, 88)
        SetUpLabel(Me.LabelControl5, "LabelControl5", "Frames", 20, 136)
        SetUpRadio(Me.RadioGroup1, "RadioGroup1", 140, 128, "Per video", "Per second")
        SetUpSpin(Me.NumericUpDown2, "NumericUpDown2", 10, 420, 132)
        SetUpLabel(Me.LabelControl7, "LabelControl7", "Frame interval", 20, 176)
        SetUpRadio(Me.RadioGroup4, "RadioGroup4", 140, 168, "Computed", "Fixed (ms)")
        SetUpSpin(Me.SpinEdit1, "SpinEdit1", 200, 420, 172)
        SetUpLabel(Me.LabelControl8, "LabelControl8", "Frame size", 20, 216)
        SetUpRadio(Me.RadioGroup5, "RadioGroup5", 140, 208, "Source size", "Width x height")
        SetUpSpin(Me.TextBox1, "TextBox1", 320, 420, 212)
        SetUpLabel(Me.Label9, "Label9", "x", 512, 216)
        SetUpSpin(Me.TextBox2, "TextBox2", 240, 528, 212)
        SetUpButton(Me.Button3, "Button3", "Presets", 624, 210, 80)
        SetUpLabel(Me.LabelControl9, "LabelControl9", "Repeat", 20, 256)
        SetUpRadio(Me.RadioGroup2, "RadioGroup2", 140, 248, "Loop", "Once")
        SetUpLabel(Me.LabelControl10, "LabelControl10", "Save GIFs", 20, 296)
        SetUpRadio(Me.RadioGroup3, "RadioGroup3", 140, 288, "Beside the video", "In the folder")
        Me.TextBox5.Location = New System.Drawing.Point(420, 292)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(260, 22)
        SetUpButton(Me.Button4, "Button4", "...", 684, 290, 36)
        SetUpRadio(Me.RadioGroup6, "RadioGroup6", 420, 320, "All in one folder", "Keep folder tree")
        SetUpLabel(Me.LabelControl12, "LabelControl12", "Quality", 20, 372)
        Me.TrackBarControl1.Location = New System.Drawing.Point(140, 364)
        Me.TrackBarControl1.Name = "TrackBarControl1"
        Me.TrackBarControl1.Size = New System.Drawing.Size(260, 45)
        Me.TrackBarControl1.Properties.Minimum = 0
        Me.TrackBarControl1.Properties.Maximum = 3
        Me.TrackBarControl1.Value = 0
        '
        'ContextMenuStrip2: frame-size presets for Button3 (AccessibleDescription = width, AccessibleName = height)
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem20, Me.ToolStripMenuItem30, Me.ToolStripMenuItem40, Me.ToolStripMenuItem50, Me.ToolStripMenuItem60, Me.ToolStripMenuItem70, Me.ToolStripMenuItem80, Me.ToolStripMenuItem90, Me.ToolStripMenuItem100, Me.ToolStripMenuItem101, Me.ToolStripMenuItem102, Me.ToolStripMenuItem103})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        SetUpPreset(Me.ToolStripMenuItem20, "ToolStripMenuItem20", 160, 120)
        SetUpPreset(Me.ToolStripMenuItem30, "ToolStripMenuItem30", 240, 180)
        SetUpPreset(Me.ToolStripMenuItem40, "ToolStripMenuItem40", 320, 240)
        SetUpPreset(Me.ToolStripMenuItem50, "ToolStripMenuItem50", 400, 300)
        SetUpPreset(Me.ToolStripMenuItem60, "ToolStripMenuItem60", 480, 360)
        SetUpPreset(Me.ToolStripMenuItem70, "ToolStripMenuItem70", 640, 480)
        SetUpPreset(Me.ToolStripMenuItem80, "ToolStripMenuItem80", 800, 600)
        SetUpPreset(Me.ToolStripMenuItem90, "ToolStripMenuItem90", 1024, 768)
        SetUpPreset(Me.ToolStripMenuItem100, "ToolStripMenuItem100", 320, 180)
        SetUpPreset(Me.ToolStripMenuItem101, "ToolStripMenuItem101", 640, 360)
        SetUpPreset(Me.ToolStripMenuItem102, "ToolStripMenuItem102", 854, 480)
        SetUpPreset(Me.ToolStripMenuItem103, "ToolStripMenuItem103", 1280, 720)
        '
        'NavigationPageWatermark: the switch, the image and its position
        '
        Me.NavigationPageWatermark.Controls.Add(Me.SimpleButton2)
        Me.NavigationPageWatermark.Controls.Add(Me.ToggleSwitch1)
        Me.NavigationPageWatermark.Controls.Add(Me.PanelControl2)
        SetUpButton(Me.SimpleButton2, "SimpleButton2", "Back", 20, 12, 100)
        Me.ToggleSwitch1.Location = New System.Drawing.Point(20, 52)
        Me.ToggleSwitch1.Name = "ToggleSwitch1"
        Me.ToggleSwitch1.Size = New System.Drawing.Size(160, 24)
        Me.ToggleSwitch1.Properties.OnText = "On"
        Me.ToggleSwitch1.Properties.OffText = "Off"
        Me.PanelControl2.Controls.AddRange(New System.Windows.Forms.Control() {Me.LabelControl1, Me.TextBox6, Me.Button5, Me.PictureEdit1, Me.LabelControl2, Me.GalleryControl1, Me.Label15, Me.TextBox7, Me.Label16, Me.TextBox8})
        Me.PanelControl2.Enabled = False
        Me.PanelControl2.Location = New System.Drawing.Point(20, 88)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(700, 310)
        SetUpLabel(Me.LabelControl1, "LabelControl1", "Image", 12, 16)
        Me.TextBox6.Location = New System.Drawing.Point(100, 12)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(400, 22)
        SetUpButton(Me.Button5, "Button5", "...", 504, 10, 36)
        Me.PictureEdit1.Location = New System.Drawing.Point(100, 44)
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Size = New System.Drawing.Size(240, 160)
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        SetUpLabel(Me.LabelControl2, "LabelControl2", "Position", 12, 220)
        Me.GalleryControl1.Location = New System.Drawing.Point(100, 216)
        Me.GalleryControl1.Name = "GalleryControl1"
        Me.GalleryControl1.Size = New System.Drawing.Size(440, 36)
        ' The positions QtGifHandler.WatermarkHandle matches Position against; 自定义 uses x and y below.
        Dim positions As New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
        For Each position As String In New String() {"左上", "右上", "左下", "右下", "自定义"}
            positions.Items.Add(New DevExpress.XtraBars.Ribbon.GalleryItem(Nothing, position, ""))
        Next
        Me.GalleryControl1.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio
        Me.GalleryControl1.Gallery.Groups.Add(positions)
        SetUpLabel(Me.Label15, "Label15", "x", 100, 268)
        Me.TextBox7.Location = New System.Drawing.Point(120, 264)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(80, 22)
        Me.TextBox7.Text = "10"
        SetUpLabel(Me.Label16, "Label16", "y", 220, 268)
        Me.TextBox8.Location = New System.Drawing.Point(240, 264)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(80, 22)
        Me.TextBox8.Text = "10"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(1180, 720)
        Me.Controls.Add(Me.NavigationFrame1)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.TileBar1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.PanelControl13.BringToFront()
        '
        'Handlers
        '
        AddHandler Me.Load, AddressOf OnFormLoad
        AddHandler Me.SizeChanged, AddressOf ConfigureTileLayout
        AddHandler Me.TileBar1.ItemClick, AddressOf HandleTileItemClick
        AddHandler Me.DropDownButton1.Click, AddressOf BrowseAndLoadFile
        AddHandler Me.BarButtonItem1.ItemClick, AddressOf BrowseFolderTree
        AddHandler Me.BarButtonItem2.ItemClick, AddressOf BrowseSingleFolder
        AddHandler Me.Button1.Click, AddressOf OnGenerateClick
        AddHandler Me.GridView1.RowStyle, AddressOf ApplyRowStyle
        AddHandler Me.GridView1.CustomDrawRowIndicator, AddressOf DrawRowIndicator
        AddHandler Me.AddVideoMenuItem.Click, AddressOf AddVideosFromMenu
        AddHandler Me.DeleteSelectedMenuItem.Click, AddressOf DeleteSelectedVideos
        AddHandler Me.清空全部ToolStripMenuItem.Click, AddressOf ClearAllVideos
        AddHandler Me.重载失败ToolStripMenuItem.Click, AddressOf ReadVideoInfo
        AddHandler Me.打开文件ToolStripMenuItem.Click, AddressOf OpenVideoFile
        AddHandler Me.打开所在ToolStripMenuItem.Click, AddressOf OpenContainingFolder
        AddHandler Me.SimpleButton3.Click, AddressOf CancelLoading
        AddHandler Me.SimpleButton1.Click, AddressOf ResetView
        AddHandler Me.SimpleButton2.Click, AddressOf ResetView
        AddHandler Me.Button3.Click, AddressOf ShowMenuBelow
        For Each preset As System.Windows.Forms.ToolStripItem In Me.ContextMenuStrip2.Items
            AddHandler preset.Click, AddressOf OnMenuItemClick
        Next
        AddHandler Me.Button4.Click, AddressOf BrowseFolder
        AddHandler Me.Button5.Click, AddressOf BrowseWatermarkImage
        AddHandler Me.ToggleSwitch1.Toggled, AddressOf ToggleWatermark
        AddHandler Me.GalleryControl1.Gallery.ItemCheckedChanged, AddressOf ApplyWatermarkPosition
        AddHandler Me.TextBox7.EditValueChanged, AddressOf ApplyWatermarkPosition
        AddHandler Me.TextBox8.EditValueChanged, AddressOf ApplyWatermarkPosition
        Me.ResumeLayout(False)
    End Sub

    Private Sub SetUpTile(t As DevExpress.XtraBars.Navigation.TileBarItem, name As String, tag As String, title As String, status As String)
        Dim titleElement As New DevExpress.XtraEditors.TileItemElement()
        Dim statusElement As New DevExpress.XtraEditors.TileItemElement()
        titleElement.Text = title
        statusElement.Text = status
        t.Elements.Add(titleElement)
        t.Elements.Add(statusElement)
        t.Name = name
        t.Tag = tag
        t.ItemSize = DevExpress.XtraBars.Navigation.TileBarItemSize.Wide
    End Sub

    Private Function NewVideoColumn(field As String, visibleIndex As Integer) As DevExpress.XtraGrid.Columns.GridColumn
        Dim col As New DevExpress.XtraGrid.Columns.GridColumn()
        col.FieldName = field
        col.Caption = field
        col.Visible = True
        col.VisibleIndex = visibleIndex
        Return col
    End Function

    Private Sub SetUpLabel(l As DevExpress.XtraEditors.LabelControl, name As String, text As String, x As Integer, y As Integer)
        l.Location = New System.Drawing.Point(x, y)
        l.Name = name
        l.Text = text
    End Sub

    Private Sub SetUpButton(b As DevExpress.XtraEditors.SimpleButton, name As String, text As String, x As Integer, y As Integer, width As Integer)
        b.Location = New System.Drawing.Point(x, y)
        b.Name = name
        b.Size = New System.Drawing.Size(width, 26)
        b.Text = text
    End Sub

    Private Sub SetUpTime(t As DevExpress.XtraEditors.TimeSpanEdit, name As String, value As TimeSpan, x As Integer, y As Integer)
        t.Location = New System.Drawing.Point(x, y)
        t.Name = name
        t.Size = New System.Drawing.Size(120, 22)
        t.EditValue = value
    End Sub

    Private Sub SetUpSpin(s As DevExpress.XtraEditors.SpinEdit, name As String, value As Integer, x As Integer, y As Integer)
        s.Location = New System.Drawing.Point(x, y)
        s.Name = name
        s.Size = New System.Drawing.Size(88, 22)
        s.Properties.IsFloatValue = False
        s.Properties.MaxValue = 100000
        s.EditValue = New Decimal(value)
    End Sub

    Private Sub SetUpRadio(r As DevExpress.XtraEditors.RadioGroup, name As String, x As Integer, y As Integer, first As String, second As String)
        r.Location = New System.Drawing.Point(x, y)
        r.Name = name
        r.Size = New System.Drawing.Size(270, 30)
        r.Properties.Columns = 2
        r.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0, first), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, second)})
        r.SelectedIndex = 0
    End Sub

    Private Sub SetUpPreset(m As System.Windows.Forms.ToolStripMenuItem, name As String, width As Integer, height As Integer)
        m.Name = name
        m.Text = width.ToString() & " x " & height.ToString()
        m.AccessibleDescription = width.ToString()
        m.AccessibleName = height.ToString()
    End Sub

End Class
