Partial Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextBox6 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Button5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextBox7 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextBox8 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToggleSwitch1 As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SeparatorControl1 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents GalleryControl1 As DevExpress.XtraBars.Ribbon.GalleryControl
    Friend WithEvents GalleryControlClient1 As DevExpress.XtraBars.Ribbon.GalleryControlClient
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 导出表格ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileBarItem7 As DevExpress.XtraBars.Navigation.TileBarItem
    Friend WithEvents XtraScrollableControl2 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents SeparatorControl3 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl2 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SeparatorControl4 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEdit2 As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents TextBox4 As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents TextBox3 As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents TaskbarAssistant1 As DevExpress.Utils.Taskbar.TaskbarAssistant
    Friend WithEvents JumpListItemTask1 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents TileBarItem8 As DevExpress.XtraBars.Navigation.TileBarItem
End Class
