<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VideoFilter
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.ToggleSwitch1 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.ToggleSwitch2 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitch3 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitch4 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.ToggleSwitch5 = New DevExpress.XtraEditors.ToggleSwitch()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.SpinEdit1 = New DevExpress.XtraEditors.SpinEdit()
        Me.SpinEdit2 = New DevExpress.XtraEditors.SpinEdit()
        Me.SpinEdit3 = New DevExpress.XtraEditors.SpinEdit()
        Me.SpinEdit4 = New DevExpress.XtraEditors.SpinEdit()
        Me.SpinEdit5 = New DevExpress.XtraEditors.SpinEdit()
        Me.SpinEdit6 = New DevExpress.XtraEditors.SpinEdit()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.TextEdit2 = New DevExpress.XtraEditors.TextEdit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.ToggleSwitch1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(460, 44)
        Me.ToggleSwitch1.Location = New System.Drawing.Point(12, 10)
        Me.ToggleSwitch1.Name = "ToggleSwitch1"
        Me.ToggleSwitch1.Properties.OnText = "Video filter: On"
        Me.ToggleSwitch1.Properties.OffText = "Video filter: Off"
        Me.ToggleSwitch1.Size = New System.Drawing.Size(240, 24)
        '
        'PanelControl2: a video matching any switched-on rule is skipped
        '
        Me.PanelControl2.Controls.Add(Me.ToggleSwitch2)
        Me.PanelControl2.Controls.Add(Me.LabelControl1)
        Me.PanelControl2.Controls.Add(Me.SpinEdit1)
        Me.PanelControl2.Controls.Add(Me.LabelControl2)
        Me.PanelControl2.Controls.Add(Me.SpinEdit2)
        Me.PanelControl2.Controls.Add(Me.ToggleSwitch3)
        Me.PanelControl2.Controls.Add(Me.LabelControl3)
        Me.PanelControl2.Controls.Add(Me.SpinEdit3)
        Me.PanelControl2.Controls.Add(Me.LabelControl4)
        Me.PanelControl2.Controls.Add(Me.SpinEdit4)
        Me.PanelControl2.Controls.Add(Me.LabelControl5)
        Me.PanelControl2.Controls.Add(Me.SpinEdit5)
        Me.PanelControl2.Controls.Add(Me.LabelControl6)
        Me.PanelControl2.Controls.Add(Me.SpinEdit6)
        Me.PanelControl2.Controls.Add(Me.ToggleSwitch4)
        Me.PanelControl2.Controls.Add(Me.TextEdit1)
        Me.PanelControl2.Controls.Add(Me.LabelControl7)
        Me.PanelControl2.Controls.Add(Me.ToggleSwitch5)
        Me.PanelControl2.Controls.Add(Me.TextEdit2)
        Me.PanelControl2.Location = New System.Drawing.Point(12, 56)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(436, 206)
        Me.ToggleSwitch2.Location = New System.Drawing.Point(10, 10)
        Me.ToggleSwitch2.Name = "ToggleSwitch2"
        Me.ToggleSwitch2.Properties.OnText = "Length (s)"
        Me.ToggleSwitch2.Properties.OffText = "Length (s)"
        Me.ToggleSwitch2.Size = New System.Drawing.Size(150, 24)
        Me.LabelControl1.Location = New System.Drawing.Point(166, 14)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Text = "min"
        Me.SpinEdit1.Location = New System.Drawing.Point(200, 10)
        Me.SpinEdit1.Name = "SpinEdit1"
        Me.SpinEdit1.Properties.IsFloatValue = False
        Me.SpinEdit1.Properties.MaxValue = New Decimal(86400)
        Me.SpinEdit1.Size = New System.Drawing.Size(84, 22)
        Me.LabelControl2.Location = New System.Drawing.Point(300, 14)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Text = "max"
        Me.SpinEdit2.Location = New System.Drawing.Point(336, 10)
        Me.SpinEdit2.Name = "SpinEdit2"
        Me.SpinEdit2.Properties.IsFloatValue = False
        Me.SpinEdit2.Properties.MaxValue = New Decimal(86400)
        Me.SpinEdit2.Size = New System.Drawing.Size(84, 22)
        Me.ToggleSwitch3.Location = New System.Drawing.Point(10, 46)
        Me.ToggleSwitch3.Name = "ToggleSwitch3"
        Me.ToggleSwitch3.Properties.OnText = "Size (px)"
        Me.ToggleSwitch3.Properties.OffText = "Size (px)"
        Me.ToggleSwitch3.Size = New System.Drawing.Size(150, 24)
        Me.LabelControl3.Location = New System.Drawing.Point(166, 50)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Text = "w ≥"
        Me.SpinEdit3.Location = New System.Drawing.Point(200, 46)
        Me.SpinEdit3.Name = "SpinEdit3"
        Me.SpinEdit3.Properties.IsFloatValue = False
        Me.SpinEdit3.Properties.MaxValue = New Decimal(100000)
        Me.SpinEdit3.Size = New System.Drawing.Size(84, 22)
        Me.LabelControl4.Location = New System.Drawing.Point(300, 50)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Text = "w ≤"
        Me.SpinEdit4.Location = New System.Drawing.Point(336, 46)
        Me.SpinEdit4.Name = "SpinEdit4"
        Me.SpinEdit4.Properties.IsFloatValue = False
        Me.SpinEdit4.Properties.MaxValue = New Decimal(100000)
        Me.SpinEdit4.Size = New System.Drawing.Size(84, 22)
        Me.LabelControl5.Location = New System.Drawing.Point(166, 84)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Text = "h ≥"
        Me.SpinEdit5.Location = New System.Drawing.Point(200, 80)
        Me.SpinEdit5.Name = "SpinEdit5"
        Me.SpinEdit5.Properties.IsFloatValue = False
        Me.SpinEdit5.Properties.MaxValue = New Decimal(100000)
        Me.SpinEdit5.Size = New System.Drawing.Size(84, 22)
        Me.LabelControl6.Location = New System.Drawing.Point(300, 84)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Text = "h ≤"
        Me.SpinEdit6.Location = New System.Drawing.Point(336, 80)
        Me.SpinEdit6.Name = "SpinEdit6"
        Me.SpinEdit6.Properties.IsFloatValue = False
        Me.SpinEdit6.Properties.MaxValue = New Decimal(100000)
        Me.SpinEdit6.Size = New System.Drawing.Size(84, 22)
        Me.ToggleSwitch4.Location = New System.Drawing.Point(10, 116)
        Me.ToggleSwitch4.Name = "ToggleSwitch4"
        Me.ToggleSwitch4.Properties.OnText = "Name has"
        Me.ToggleSwitch4.Properties.OffText = "Name has"
        Me.ToggleSwitch4.Size = New System.Drawing.Size(150, 24)
        Me.TextEdit1.Location = New System.Drawing.Point(166, 116)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Size = New System.Drawing.Size(254, 22)
        Me.ToggleSwitch5.Location = New System.Drawing.Point(10, 150)
        Me.ToggleSwitch5.Name = "ToggleSwitch5"
        Me.ToggleSwitch5.Properties.OnText = "Extension"
        Me.ToggleSwitch5.Properties.OffText = "Extension"
        Me.ToggleSwitch5.Size = New System.Drawing.Size(150, 24)
        Me.TextEdit2.Location = New System.Drawing.Point(166, 150)
        Me.TextEdit2.Name = "TextEdit2"
        Me.TextEdit2.Size = New System.Drawing.Size(254, 22)
        Me.LabelControl7.Location = New System.Drawing.Point(166, 180)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Text = "Separate entries with ;  e.g. sample;trailer"
        '
        'VideoFilter
        '
        Me.ClientSize = New System.Drawing.Size(460, 274)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VideoFilter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Video filter"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ToggleSwitch1 As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ToggleSwitch2 As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitch3 As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitch4 As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitch5 As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpinEdit1 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit2 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit3 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit4 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit5 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit6 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TextEdit2 As DevExpress.XtraEditors.TextEdit
End Class
