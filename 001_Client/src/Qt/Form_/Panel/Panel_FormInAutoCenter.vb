' Keeps a control centred on its parent form: the constructor hooks the form's Resize event and
' centres immediately, so every resize re-centres it.
Namespace Qt.Form_.Panel
Public Class Panel_FormInAutoCenter

    Dim Form As System.Windows.Forms.Form
    Dim Ctrl As Control

    Public Shared Sub Create(ByVal ParentForm As System.Windows.Forms.Form, ByVal Panel As Control)
        ' No reference needs keeping, since the Resize handler's delegate holds the instance
        ' alive.
        Dim PanelAutoCenter As New Panel_FormInAutoCenter(ParentForm, Panel)
    End Sub

    Public Sub New(ByVal ParentForm As System.Windows.Forms.Form, ByVal Panel As Control)
        Form = ParentForm
        Ctrl = Panel
        AddHandler ParentForm.Resize, AddressOf PanelCenter
        PanelCenter(ParentForm, New EventArgs())
    End Sub

    Private Sub PanelCenter(ByVal sender As Object, ByVal e As EventArgs)
        Dim tmp As Size = Form.Size
        Dim x As Integer = Int((tmp.Width) / 2)
        tmp = Ctrl.Size
        Dim x1 As Integer = x - Int((tmp.Width) / 2)
        tmp = Form.Size
        Dim y As Integer = Int((tmp.Height) / 2)
        tmp = Ctrl.Size
        Dim y1 As Integer = y - Int((tmp.Height) / 2)
        ' Half the outer form size minus half the control's, raised 20 px, so form 800x600 and
        ' control 200x100 give (300, 230).
        Ctrl.Location = New Point(x1, y1 - 20)
    End Sub


End Class
End Namespace
