' Lets the user set four crop margins and turn cropping on or off, syncing the switch with a tile
' item on Form1 and the margins with AppSettings.CropConfig. On load, values flow from the
' settings into track bars and text boxes. Afterwards each track bar writes into its text box, and
' each text box updates an overlay label on the picture and a summary label. Text boxes never
' write back to track bars. The BoundsChanged flag mutes these handlers while values are loaded,
' and the margins are written back to the settings only when the form closes.
Imports DevExpress.XtraEditors

Public Class ImageClip
    ''' <summary>
    ''' While True, every track bar and text box change handler returns at once, so values set
    ''' programmatically do not cascade.
    ''' </summary>
    Private BoundsChanged As Boolean = False
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    Private Sub ImageClip_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The switch takes its state from the tile item, then the Toggled handler is called
        ' directly so panels and IsCropEnabled match even if setting IsOn raised no event.
        If Form1.TileBarItem2.Checked Then
            ToggleSwitch1.IsOn = True
        Else
            ToggleSwitch1.IsOn = False
        End If
        ToggleSwitch1_Toggled(Nothing, Nothing)
        ' After reparenting, each label's Location is shifted by PictureEdit1's offset so it keeps
        ' its spot on screen.
        LabelControl5.Parent = PictureEdit1
        LabelControl6.Parent = PictureEdit1
        LabelControl7.Parent = PictureEdit1
        LabelControl8.Parent = PictureEdit1
        LabelControl5.ForeColor = Color.White
        LabelControl6.ForeColor = Color.White
        LabelControl7.ForeColor = Color.White
        LabelControl8.ForeColor = Color.White
        ConvertLocation(LabelControl5)
        ConvertLocation(LabelControl6)
        ConvertLocation(LabelControl7)
        ConvertLocation(LabelControl8)
        ' Track bars are filled with the flag raised, so their handlers do not overwrite the text
        ' boxes with clamped values.
        BoundsChanged = True
        ' Values of 1000 or more are clamped to 1000 on the bar only; e.g. Left = 1500 puts the
        ' bar at 1000, but the text box below still shows 1500.
        If AppSettings.CropConfig.Left >= 1000 Then
            TrackBarControl_Left.Value = 1000
        Else
            TrackBarControl_Left.Value = AppSettings.CropConfig.Left
        End If
        If AppSettings.CropConfig.Right >= 1000 Then
            TrackBarControl_Right.Value = 1000
        Else
            TrackBarControl_Right.Value = AppSettings.CropConfig.Right
        End If
        If AppSettings.CropConfig.Top >= 1000 Then
            TrackBarControl_Top.Value = 1000
        Else
            TrackBarControl_Top.Value = AppSettings.CropConfig.Top
        End If
        If AppSettings.CropConfig.Bottom >= 1000 Then
            TrackBarControl_Bottom.Value = 1000
        Else
            TrackBarControl_Bottom.Value = AppSettings.CropConfig.Bottom
        End If
        ' The flag is cleared before the text boxes are set, so their handlers run and fill the
        ' overlay and summary labels.
        BoundsChanged = False
        TextEdit_Left.Text = CStr(AppSettings.CropConfig.Left)
        TextEdit_Right.Text = CStr(AppSettings.CropConfig.Right)
        TextEdit_Top.Text = CStr(AppSettings.CropConfig.Top)
        TextEdit_Bottom.Text = CStr(AppSettings.CropConfig.Bottom)
    End Sub

    ''' <summary>
    ''' Converts a location to PictureEdit1's coordinate space; e.g. (120, 80) with the picture at
    ''' (100, 50) becomes (20, 30).
    ''' </summary>
    Private Sub ConvertLocation(ByRef ctrl As System.Windows.Forms.Control)
        ctrl.Location = New Point(ctrl.Location.X - PictureEdit1.Location.X, ctrl.Location.Y - PictureEdit1.Location.Y)
    End Sub

    ''' <summary>
    ''' Mirrors the switch to the tile item's check state and its second element's caption, enables
    ''' or disables both margin panels, and records the choice in the settings.
    ''' </summary>
    Private Sub ToggleSwitch1_Toggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleSwitch1.Toggled
        If ToggleSwitch1.IsOn Then
            Form1.TileBarItem2.Checked = True
            Form1.TileBarItem2.Elements(1).Text = "On"
            PanelControl2.Enabled = True
            PanelControl3.Enabled = True
            AppSettings.CropConfig.IsCropEnabled = True
        Else
            Form1.TileBarItem2.Checked = False
            Form1.TileBarItem2.Elements(1).Text = "Off"
            PanelControl2.Enabled = False
            PanelControl3.Enabled = False
            AppSettings.CropConfig.IsCropEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Echoes the left margin text to its picture overlay label and its summary label; the other
    ''' three text handlers do the same for their sides.
    ''' </summary>
    Private Sub TextEdit_Left_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEdit_Left.EditValueChanged
        If BoundsChanged Then Return

        LabelControl6.Text = TextEdit_Left.Text & "px"
        LabelControl4.Text = "L: " & TextEdit_Left.Text & "px"

    End Sub

    Private Sub TextEdit_Right_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEdit_Right.EditValueChanged
        If BoundsChanged Then Return

        LabelControl8.Text = TextEdit_Right.Text & "px"
        LabelControl3.Text = "R: " & TextEdit_Right.Text & "px"

    End Sub

    Private Sub TextEdit_Top_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEdit_Top.EditValueChanged
        If BoundsChanged Then Return

        LabelControl5.Text = TextEdit_Top.Text & "px"
        LabelControl1.Text = "T: " & TextEdit_Top.Text & "px"

    End Sub

    Private Sub TextEdit_Bottom_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TextEdit_Bottom.EditValueChanged
        If BoundsChanged Then Return

        LabelControl7.Text = TextEdit_Bottom.Text & "px"
        LabelControl2.Text = "B: " & TextEdit_Bottom.Text & "px"

    End Sub

    ''' <summary>
    ''' Copies the bar value into the text box, which in turn raises that text box's handler and
    ''' refreshes its labels.
    ''' </summary>
    Private Sub TrackBarControl_Left_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TrackBarControl_Left.EditValueChanged
        If BoundsChanged Then Return

        TextEdit_Left.Text = TrackBarControl_Left.Value.ToString()

    End Sub

    Private Sub TrackBarControl_Right_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles TrackBarControl_Right.EditValueChanged
        If BoundsChanged Then Return

        TextEdit_Right.Text = TrackBarControl_Right.Value.ToString()

    End Sub

    Private Sub TrackBarControl_Top_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TrackBarControl_Top.EditValueChanged
        If BoundsChanged Then Return

        TextEdit_Top.Text = TrackBarControl_Top.Value.ToString()

    End Sub

    Private Sub TrackBarControl_Bottom_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TrackBarControl_Bottom.EditValueChanged
        If BoundsChanged Then Return

        TextEdit_Bottom.Text = TrackBarControl_Bottom.Value.ToString()

    End Sub

    ''' <summary>
    ''' Only this handler saves the margins, and it parses them from the text boxes, not the bars.
    ''' </summary>
    Private Sub ImageClip_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            AppSettings.CropConfig.Left = CInt(TextEdit_Left.Text)
            AppSettings.CropConfig.Right = CInt(TextEdit_Right.Text)
            AppSettings.CropConfig.Top = CInt(TextEdit_Top.Text)
            AppSettings.CropConfig.Bottom = CInt(TextEdit_Bottom.Text)
        Catch ex As Exception
            AppSettings.CropConfig.Left = 20
            AppSettings.CropConfig.Right = 20
            AppSettings.CropConfig.Top = 20
            AppSettings.CropConfig.Bottom = 20
        End Try

    End Sub
End Class
