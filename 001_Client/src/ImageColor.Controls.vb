Partial Public Class ImageColor
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' WithEvents lets any method in this class bind to these controls' events with a Handles
    ''' clause. Assigning a new control to one of these fields moves those handlers to the new
    ''' instance, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl5 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PictureEdit2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TrackBarControl3 As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents TrackBarControl1 As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TrackBarControl2 As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents ToggleSwitchDll As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchEmbossmentImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchGrayImage As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchRevPicUD As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents ToggleSwitchRevPicLR As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ToggleSwitch1 As DevExpress.XtraEditors.ToggleSwitch

End Class
