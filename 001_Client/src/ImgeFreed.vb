''' <summary>
''' Opened by its tile. No setting in the program belongs to it, so it only switches its tile on
''' and off, as ImageClip does for the crop tile.
''' </summary>
Public Class ImgeFreed
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ImgeFreed_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ToggleSwitch1.IsOn = Form1.TileBarItem5.Checked
        ToggleSwitch1_Toggled(Nothing, Nothing)
    End Sub

    Private Sub ToggleSwitch1_Toggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleSwitch1.Toggled
        If ToggleSwitch1.IsOn Then
            Form1.TileBarItem5.Checked = True
            Form1.TileBarItem5.Elements(1).Text = "On"
        Else
            Form1.TileBarItem5.Checked = False
            Form1.TileBarItem5.Elements(1).Text = "Off"
        End If
    End Sub
End Class
