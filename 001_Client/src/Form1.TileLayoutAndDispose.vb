' Turns tile scrolling on only when the first tile group is taller than the navigation frame,
' copies the watermark page's inputs into the shared settings, and disposes the form's components
' before the base form.
Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

#Region "    Handles    "


    Private Sub ConfigureTileLayout(sender As Object, e As EventArgs)
        ' Every item adds one indent, including the last: 5 items of size 100 with indent 10 give
        ' 550, which overflows a 500-high frame.
        Dim isOverflowing As Boolean = TileBar1.Groups.Item(0).Items.Count * TileBar1.ItemSize + TileBar1.Groups.Item(0).Items.Count * TileBar1.IndentBetweenItems > NavigationFrame1.Height
        ' Overflowing tiles scroll; tiles that fit do not.
        If isOverflowing Then
            TileBar1.ScrollMode = DevExpress.XtraEditors.TileControlScrollMode.Touch
            TileBar1.WideTileWidth = 226
        Else
            TileBar1.ScrollMode = DevExpress.XtraEditors.TileControlScrollMode.None
            TileBar1.WideTileWidth = 244
        End If
    End Sub

    ' The watermark page's position (the checked gallery caption) and its custom x (TextBox7) and
    ' y (TextBox8) go to WatermarkConfig, which QtGifHandler.WatermarkHandle reads.
    Private Sub ApplyWatermarkPosition(c As Object, e As EventArgs)
        Dim checkedItem As DevExpress.XtraBars.Ribbon.GalleryItem = GalleryControl1.Gallery.GetCheckedItem()
        ' With nothing checked, the previous Position is kept.
        If checkedItem IsNot Nothing Then FormSettingsSync.AppSettings.WatermarkConfig.Position = checkedItem.Caption
        ' VB passes the property ByRef with copy-back, so non-numeric text sets X (and Y below) to
        ' 0.
        Integer.TryParse(TextBox7.Text, FormSettingsSync.AppSettings.WatermarkConfig.X)
        Integer.TryParse(TextBox8.Text, FormSettingsSync.AppSettings.WatermarkConfig.Y)
    End Sub

#End Region

#Region "Control"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' In Finally, so the base form is disposed even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region


End Class
