<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageClip
    Inherits DevExpress.XtraEditors.XtraForm

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageClip))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.ToggleSwitch1 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.TrackBarControl_Bottom = New DevExpress.XtraEditors.TrackBarControl()
        Me.TrackBarControl_Top = New DevExpress.XtraEditors.TrackBarControl()
        Me.TrackBarControl_Right = New DevExpress.XtraEditors.TrackBarControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.TrackBarControl_Left = New DevExpress.XtraEditors.TrackBarControl()
        Me.TextEdit_Right = New DevExpress.XtraEditors.TextEdit()
        Me.TextEdit_Bottom = New DevExpress.XtraEditors.TextEdit()
        Me.TextEdit_Left = New DevExpress.XtraEditors.TextEdit()
        Me.TextEdit_Top = New DevExpress.XtraEditors.TextEdit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.ToggleSwitch1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.TrackBarControl_Bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl_Bottom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl_Top, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl_Top.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl_Right, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl_Right.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl_Left, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl_Left.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit_Right.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit_Bottom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit_Left.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit_Top.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.ToggleSwitch1)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'ToggleSwitch1
        '
        resources.ApplyResources(Me.ToggleSwitch1, "ToggleSwitch1")
        Me.ToggleSwitch1.Name = "ToggleSwitch1"
        Me.ToggleSwitch1.Properties.OffText = resources.GetString("ToggleSwitch1.Properties.OffText")
        Me.ToggleSwitch1.Properties.OnText = resources.GetString("ToggleSwitch1.Properties.OnText")
        Me.ToggleSwitch1.Properties.ShowText = False
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.LabelControl8)
        Me.PanelControl2.Controls.Add(Me.LabelControl7)
        Me.PanelControl2.Controls.Add(Me.LabelControl6)
        Me.PanelControl2.Controls.Add(Me.LabelControl5)
        Me.PanelControl2.Controls.Add(Me.LabelControl3)
        Me.PanelControl2.Controls.Add(Me.LabelControl4)
        Me.PanelControl2.Controls.Add(Me.LabelControl2)
        Me.PanelControl2.Controls.Add(Me.LabelControl1)
        Me.PanelControl2.Controls.Add(Me.PictureEdit1)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'LabelControl8
        '
        Me.LabelControl8.Appearance.BackColor = CType(resources.GetObject("LabelControl8.Appearance.BackColor"), System.Drawing.Color)
        Me.LabelControl8.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.BackColor = CType(resources.GetObject("LabelControl7.Appearance.BackColor"), System.Drawing.Color)
        Me.LabelControl7.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.BackColor = CType(resources.GetObject("LabelControl6.Appearance.BackColor"), System.Drawing.Color)
        Me.LabelControl6.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.BackColor = CType(resources.GetObject("LabelControl5.Appearance.BackColor"), System.Drawing.Color)
        Me.LabelControl5.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.ForeColor = CType(resources.GetObject("LabelControl3.Appearance.ForeColor"), System.Drawing.Color)
        Me.LabelControl3.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.ForeColor = CType(resources.GetObject("LabelControl4.Appearance.ForeColor"), System.Drawing.Color)
        Me.LabelControl4.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.ForeColor = CType(resources.GetObject("LabelControl2.Appearance.ForeColor"), System.Drawing.Color)
        Me.LabelControl2.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.ForeColor = CType(resources.GetObject("LabelControl1.Appearance.ForeColor"), System.Drawing.Color)
        Me.LabelControl1.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'PictureEdit1
        '
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PictureEdit1.Properties.ShowMenu = False
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        '
        'PanelControl3
        '
        Me.PanelControl3.Controls.Add(Me.TrackBarControl_Bottom)
        Me.PanelControl3.Controls.Add(Me.TrackBarControl_Top)
        Me.PanelControl3.Controls.Add(Me.TrackBarControl_Right)
        Me.PanelControl3.Controls.Add(Me.LabelControl12)
        Me.PanelControl3.Controls.Add(Me.LabelControl11)
        Me.PanelControl3.Controls.Add(Me.LabelControl10)
        Me.PanelControl3.Controls.Add(Me.LabelControl9)
        Me.PanelControl3.Controls.Add(Me.TrackBarControl_Left)
        Me.PanelControl3.Controls.Add(Me.TextEdit_Right)
        Me.PanelControl3.Controls.Add(Me.TextEdit_Bottom)
        Me.PanelControl3.Controls.Add(Me.TextEdit_Left)
        Me.PanelControl3.Controls.Add(Me.TextEdit_Top)
        resources.ApplyResources(Me.PanelControl3, "PanelControl3")
        Me.PanelControl3.Name = "PanelControl3"
        '
        'TrackBarControl_Bottom
        '
        resources.ApplyResources(Me.TrackBarControl_Bottom, "TrackBarControl_Bottom")
        Me.TrackBarControl_Bottom.Name = "TrackBarControl_Bottom"
        Me.TrackBarControl_Bottom.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TrackBarControl_Bottom.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TrackBarControl_Bottom.Properties.Maximum = 1000
        Me.TrackBarControl_Bottom.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBarControl_Top
        '
        resources.ApplyResources(Me.TrackBarControl_Top, "TrackBarControl_Top")
        Me.TrackBarControl_Top.Name = "TrackBarControl_Top"
        Me.TrackBarControl_Top.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TrackBarControl_Top.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TrackBarControl_Top.Properties.Maximum = 1000
        Me.TrackBarControl_Top.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBarControl_Right
        '
        resources.ApplyResources(Me.TrackBarControl_Right, "TrackBarControl_Right")
        Me.TrackBarControl_Right.Name = "TrackBarControl_Right"
        Me.TrackBarControl_Right.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TrackBarControl_Right.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TrackBarControl_Right.Properties.Maximum = 1000
        Me.TrackBarControl_Right.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'LabelControl12
        '
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'LabelControl11
        '
        resources.ApplyResources(Me.LabelControl11, "LabelControl11")
        Me.LabelControl11.Name = "LabelControl11"
        '
        'LabelControl10
        '
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'TrackBarControl_Left
        '
        resources.ApplyResources(Me.TrackBarControl_Left, "TrackBarControl_Left")
        Me.TrackBarControl_Left.Name = "TrackBarControl_Left"
        Me.TrackBarControl_Left.Properties.LabelAppearance.Options.UseTextOptions = True
        Me.TrackBarControl_Left.Properties.LabelAppearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TrackBarControl_Left.Properties.Maximum = 1000
        Me.TrackBarControl_Left.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TextEdit_Right
        '
        resources.ApplyResources(Me.TextEdit_Right, "TextEdit_Right")
        Me.TextEdit_Right.Name = "TextEdit_Right"
        Me.TextEdit_Right.Properties.Appearance.Options.UseTextOptions = True
        Me.TextEdit_Right.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TextEdit_Right.Properties.Mask.EditMask = resources.GetString("TextEdit_Right.Properties.Mask.EditMask")
        Me.TextEdit_Right.Properties.Mask.MaskType = CType(resources.GetObject("TextEdit_Right.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        '
        'TextEdit_Bottom
        '
        resources.ApplyResources(Me.TextEdit_Bottom, "TextEdit_Bottom")
        Me.TextEdit_Bottom.Name = "TextEdit_Bottom"
        Me.TextEdit_Bottom.Properties.Appearance.Options.UseTextOptions = True
        Me.TextEdit_Bottom.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TextEdit_Bottom.Properties.Mask.EditMask = resources.GetString("TextEdit_Bottom.Properties.Mask.EditMask")
        Me.TextEdit_Bottom.Properties.Mask.MaskType = CType(resources.GetObject("TextEdit_Bottom.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        '
        'TextEdit_Left
        '
        resources.ApplyResources(Me.TextEdit_Left, "TextEdit_Left")
        Me.TextEdit_Left.Name = "TextEdit_Left"
        Me.TextEdit_Left.Properties.Appearance.Options.UseTextOptions = True
        Me.TextEdit_Left.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TextEdit_Left.Properties.Mask.EditMask = resources.GetString("TextEdit_Left.Properties.Mask.EditMask")
        Me.TextEdit_Left.Properties.Mask.MaskType = CType(resources.GetObject("TextEdit_Left.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        '
        'TextEdit_Top
        '
        resources.ApplyResources(Me.TextEdit_Top, "TextEdit_Top")
        Me.TextEdit_Top.Name = "TextEdit_Top"
        Me.TextEdit_Top.Properties.Appearance.Options.UseTextOptions = True
        Me.TextEdit_Top.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TextEdit_Top.Properties.Mask.EditMask = resources.GetString("TextEdit_Top.Properties.Mask.EditMask")
        Me.TextEdit_Top.Properties.Mask.MaskType = CType(resources.GetObject("TextEdit_Top.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        '
        'ImageClip
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl3)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImageClip"
        Me.ShowInTaskbar = False
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.ToggleSwitch1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        Me.PanelControl3.PerformLayout()
        CType(Me.TrackBarControl_Bottom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl_Bottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl_Top.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl_Top, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl_Right.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl_Right, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl_Left.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl_Left, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit_Right.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit_Bottom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit_Left.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit_Top.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ToggleSwitch1 As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit_Right As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEdit_Bottom As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEdit_Left As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEdit_Top As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TrackBarControl_Left As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents TrackBarControl_Bottom As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents TrackBarControl_Top As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents TrackBarControl_Right As DevExpress.XtraEditors.TrackBarControl
End Class
