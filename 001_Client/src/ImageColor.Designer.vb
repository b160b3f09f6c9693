Partial Class ImageColor
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents ProgressPanel1 As DevExpress.XtraWaitForm.ProgressPanel
    Friend WithEvents ToggleSwitch_SoftenImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitch_AtomizationImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitch_SharpenImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitch_RePic As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitch_LDPic As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents PictureEdit3 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents CheckButton1 As DevExpress.XtraEditors.CheckButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
End Class
