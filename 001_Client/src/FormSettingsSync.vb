' Keeps process-wide settings in the Shared fields of AppSettings and its six nested groups, and
' wraps single framework calls in functions that Form1's partial files use in place of direct
' member access. Form1 handlers and other forms write into the same group instances they later
' read from, so a value set in one place, such as the watermark image path, is what every later
' reader sees. Control getters take the form and return its designer fields, while the grid,
' editor, path and string wrappers mostly forward one call and keep that call's behaviour on
' empty, missing or bad input. The licence wrappers, apart from VerifyRegistrationCode, all go
' through AppSettings.CachedValue, which starts as Nothing and must be assigned before any of them
' runs.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports DevExpress.Utils
Imports DevExpress.Utils.Taskbar
Imports DevExpress.Utils.Taskbar.Core
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.Drawing
Imports DevExpress.XtraWaitForm
Imports MediaInfoNET

''' <summary>
''' The program's settings (AppSettings) and the one-line helpers Form1's files call.
''' </summary>
Public Module FormSettingsSync

#Region "AppSettings"

    ''' <summary>
    ''' Every member is Shared, so no instance is needed: one copy of each value lives for the whole
    ''' process and is reached as FormSettingsSync.AppSettings.
    ''' </summary>
    Public Class AppSettings
        ''' <summary>Window title base, set by OnFormLoad.</summary>
        Public Shared FirstConfigValue As String = ""
        Public Shared SecondConfigValue As String = ""
        Public Shared ThirdConfigValue As String = ""
        ''' <summary>The stored registration code.</summary>
        Public Shared FourthConfigValue As String = ""
        Public Shared FifthConfigValue As String = ""
        ''' <summary>
        ''' Starts as Nothing; GetRegistrationData, CheckRegistrationValue, GetPurchaseItem and
        ''' GetBuy all dereference it, so each throws NullReferenceException until it is assigned.
        ''' </summary>
        Public Shared CachedValue As SecurityTransport.Client
        ''' <summary>1 = registered, 0 = trial.</summary>
        Public Shared Zero As Integer = 0
        ''' <summary>Items a program run may convert; the trial value, raised to 50000 only when registered.</summary>
        Public Shared DefaultLimit As Long = 20
        Public Shared EmptyText As String = ""

        ''' <summary>
        ''' Created once when AppSettings is first used; BrowseWatermarkImage reads its remembered
        ''' watermark folder through this instance and writes the new one back with WriteConfig.
        ''' </summary>
        Public Shared XmlConfig As Lh.Config.Xml_Config = New Lh.Config.Xml_Config()
        Public Shared TextLogSink As Qt.Config.TextLog = New Qt.Config.TextLog()

        ''' <summary>
        ''' Each group is one shared instance, so any code that changes a field changes it for every
        ''' reader. BasisConfig's initialisers run when it is created, fixing OutputFolder from the
        ''' startup path at that moment, for example C:\App gives C:\App\Gif.
        ''' </summary>
        Public Shared BasisConfig As New ScheduleSettings
        Public Shared ExportConfig As New ExportSettings
        ''' <summary>
        ''' BrowseWatermarkImage stores the chosen file's full path in ImagePath, and
        ''' ToggleWatermark sets IsWatermarkEnabled on this same instance.
        ''' </summary>
        Public Shared WatermarkConfig As New ReportSettings
        Public Shared CropConfig As New RetrySettings
        Public Shared ColorConfig As New FeatureSettings
        Public Shared FilterConfig As New TimingSettings

        ''' <summary>The basis-settings page (filled by Form1.SaveBasisSettings before a run).</summary>
        Public Class ScheduleSettings
            ''' <summary>Head and tail trim.</summary>
            Public SkipStart As TimeSpan = TimeSpan.Zero
            Public SkipEnd As TimeSpan = TimeSpan.Zero
            ''' <summary>Capture start and end inside the trimmed span.</summary>
            Public CaptureStart As TimeSpan = TimeSpan.Zero
            ''' <summary>
            ''' With CaptureStart at zero, the default capture span runs from the start to ten
            ''' seconds in.
            ''' </summary>
            Public CaptureEnd As TimeSpan = TimeSpan.FromSeconds(10)
            Public ImageCount As Integer = 10
            ''' <summary>
            ''' These Integer mode fields, like FontSize and Quality below, have no initialiser and
            ''' so start at 0.
            ''' </summary>
            Public ImageCountMode As Integer
            Public RepeatMode As Integer
            Public SaveMode As Integer
            Public IntervalMode As Integer
            Public SizeMode As Integer
            Public FolderLayout As Integer
            ''' <summary>Output width and height.</summary>
            Public Width As Integer = 320
            Public Height As Integer = 240
            ''' <summary>Frame interval in ms.</summary>
            Public Interval As Integer = 200
            Public FontSize As Integer
            ''' <summary>Output root folder.</summary>
            Public OutputFolder As String = Application.StartupPath & "\Gif"
            Public Quality As Integer
        End Class

        ''' <summary>Moving finished GIFs.</summary>
        Public Class ExportSettings
            Public IsExportEnabled As Boolean
            Public TargetMode As Integer
            ''' <summary>
            ''' String fields in these groups start as empty strings rather than Nothing.
            ''' </summary>
            Public ExportFolder As String = ""
            Public FolderLayout As Integer
            Public DefaultFolderName As String = ""
            Public FileNameSuffix As String = ""
        End Class

        ''' <summary>The watermark.</summary>
        Public Class ReportSettings
            Public IsWatermarkEnabled As Boolean
            Public ImagePath As String = ""
            Public Position As String = ""
            Public Y As Integer
            Public X As Integer
        End Class

        ''' <summary>Cropping: left, right, top, bottom.</summary>
        Public Class RetrySettings
            Public IsCropEnabled As Boolean
            Public Left As Integer
            Public Right As Integer
            Public Top As Integer
            Public Bottom As Integer
        End Class

        ''' <summary>Colour effects (ImageColor).</summary>
        Public Class FeatureSettings
            Public IsColorEnabled As Boolean
            Public UseFlipLeftRight As Boolean
            Public UseFlipUpDown As Boolean
            Public UseGray As Boolean
            Public UseChannelOffsets As Boolean
            Public UseEmboss As Boolean
            Public UseInvert As Boolean
            Public UseSoften As Boolean
            Public UseSharpen As Boolean
            Public UseAtomization As Boolean
            Public UsePlugin As Boolean
            Public RedOffset As Integer
            Public BlueOffset As Integer
            Public GreenOffset As Integer
            Public PluginPath As String = ""
        End Class

        ''' <summary>The video filter (QtGifHandler.IsFileFilter).</summary>
        Public Class TimingSettings
            Public IsFilterEnabled As Boolean
            Public FilterByDuration As Boolean
            Public FilterBySize As Boolean
            Public FilterByName As Boolean
            Public FilterByExtension As Boolean
            ''' <summary>
            ''' Both duration bounds and all four size bounds start at zero, and every filter flag
            ''' starts False.
            ''' </summary>
            Public MaxDuration As TimeSpan = TimeSpan.Zero
            Public MinDuration As TimeSpan = TimeSpan.Zero
            Public MinWidth As Integer
            Public MaxWidth As Integer
            Public MinHeight As Integer
            Public MaxHeight As Integer
            Public NameKeywords As String = ""
            Public Extensions As String = ""
        End Class
    End Class

#End Region

#Region "Form1 controls"

    ''' <summary>
    ''' Each getter reads the form's field on every call instead of caching it, so callers get the
    ''' control as it is now; passing Nothing throws NullReferenceException.
    ''' </summary>
    Public Function GetGridView1(f As Form1) As GridView
        Return f.GridView1
    End Function
    Public Function GetGridControl1(f As Form1) As GridControl
        Return f.GridControl1
    End Function
    Public Function GetTextBox1(f As Form1) As SpinEdit
        Return f.TextBox1
    End Function
    Public Function GetTextBox2(f As Form1) As SpinEdit
        Return f.TextBox2
    End Function
    Public Function GetTextBox3(f As Form1) As TimeSpanEdit
        Return f.TextBox3
    End Function
    Public Function GetTextBox4(f As Form1) As TimeSpanEdit
        Return f.TextBox4
    End Function
    Public Function GetTextBox5(f As Form1) As TextEdit
        Return f.TextBox5
    End Function
    Public Function GetTextBox6(f As Form1) As TextEdit
        Return f.TextBox6
    End Function
    Public Function GetPictureEdit1(f As Form1) As PictureEdit
        Return f.PictureEdit1
    End Function
    Public Function GetToggleSwitch1(f As Form1) As ToggleSwitch
        Return f.ToggleSwitch1
    End Function
    ''' <summary>
    ''' OnVideoRead writes the running count and the current folder or file name here in
    ''' FolderCheck, FileCheck and FolderList mode.
    ''' </summary>
    Public Function GetProgressPanel1(f As Form1) As ProgressPanel
        Return f.ProgressPanel1
    End Function
    Public Function GetPanelControl1(f As Form1) As PanelControl
        Return f.PanelControl1
    End Function
    Public Function GetPanelControl2(f As Form1) As PanelControl
        Return f.PanelControl2
    End Function
    Public Function GetPanelControl3(f As Form1) As PanelControl
        Return f.PanelControl3
    End Function
    ''' <summary>
    ''' OnVideoRead hides this panel in its ShowList step, when the finished list is bound to the
    ''' grid.
    ''' </summary>
    Public Function GetPanelControl13(f As Form1) As PanelControl
        Return f.PanelControl13
    End Function
    ''' <summary>
    ''' Returns NavigationFrame1; ResetView sets its page index to 0 and HandleTileItemClick
    ''' switches it to the basis or watermark page.
    ''' </summary>
    Public Function GetNavigationFrame(f As Form1) As NavigationFrame
        Return f.NavigationFrame1
    End Function
    Public Function GetBasisSetPage(f As Form1) As NavigationPage
        Return f.NavigationPageBasisSet
    End Function
    Public Function GetWatermarkPage(f As Form1) As NavigationPage
        Return f.NavigationPageWatermark
    End Function
    Public Function GetTileBarItem1(f As Form1) As TileBarItem
        Return f.TileBarItem1
    End Function
    ''' <summary>
    ''' ToggleWatermark rewrites element 1's text and the checked state of this tile.
    ''' </summary>
    Public Function GetTileBarItem4(f As Form1) As TileBarItem
        Return f.TileBarItem4
    End Function
    Public Function GetTileBarItem6(f As Form1) As TileBarItem
        Return f.TileBarItem6
    End Function
    Public Function GetFirstButton(f As Form1) As SimpleButton
        Return f.Button1
    End Function
    Public Function GetThirdButton(f As Form1) As SimpleButton
        Return f.Button3
    End Function
    Public Function GetDropDownButton(f As Form1) As DropDownButton
        Return f.DropDownButton1
    End Function
    Public Function GetContextMenuStrip(f As Form1) As ContextMenuStrip
        Return f.ContextMenuStrip2
    End Function
    ''' <summary>
    ''' Returns the taskbar assistant that SetTaskbarProgressMode, SetTaskbarProgressMaximum and
    ''' SetTaskbarProgressValue act on.
    ''' </summary>
    Public Function GetFormState(f As Form1) As TaskbarAssistant
        Return f.TaskbarAssistant1
    End Function

#End Region

#Region "Controls and forms"

    ''' <summary>
    ''' OnVideoRead re-enables PanelControl1 through this once the expected number of videos has
    ''' arrived or the list is shown.
    ''' </summary>
    Public Sub SetControlEnabled(c As Control, b As Boolean)
        c.Enabled = b
    End Sub
    Public Sub SetControlVisible(c As Control, b As Boolean)
        c.Visible = b
    End Sub
    Public Function GetControlTag(c As Control) As Object
        Return c.Tag
    End Function
    Public Sub SetControlTag(c As Control, o As Object)
        c.Tag = o
    End Sub
    Public Function GetControlSize(c As Control) As Size
        Return c.Size
    End Function
    Public Sub FocusControl(c As Control)
        c.Focus()
    End Sub
    Public Sub SetButtonText(b As Control, s As String)
        b.Text = s
    End Sub
    Public Function GetButtonImageOptions(b As SimpleButton) As Object
        Return b.ImageOptions
    End Function
    ''' <summary>o is a button's or a grid column's ImageOptions.</summary>
    Public Sub SetCollectionImage(o As Object, img As Image)
        ' Assigned by late binding, so the object must expose a writable Image member at run time;
        ' any other type fails with MissingMemberException only when this runs.
        o.Image = img
    End Sub
    Public Sub SetFormText(f As Form, s As String)
        f.Text = s
    End Sub
    ''' <summary>
    ''' Runs the delegate on the thread that owns the control and blocks the caller until it
    ''' returns; the delegate's result comes back, and an exception thrown inside is rethrown here.
    ''' </summary>
    Public Function InvokeControl(c As Control, d As [Delegate], a As Object()) As Object
        Return c.Invoke(d, a)
    End Function
    Public Sub ShowDropDown(m As ContextMenuStrip, c As Control, p As Point)
        m.Show(c, p)
    End Sub
    Public Function GetAccessibleDescription(i As ToolStripItem) As String
        Return i.AccessibleDescription
    End Function
    Public Function GetAccessibleName(i As ToolStripItem) As String
        Return i.AccessibleName
    End Function
    ''' <summary>
    ''' The owner keeps the dialog above Form1; ShowModalResult shows a form with no owner, which is
    ''' how the purchase form from GetBuy is shown.
    ''' </summary>
    Public Function ShowDialogOwned(f As Form, owner As IWin32Window) As DialogResult
        Return f.ShowDialog(owner)
    End Function
    Public Function ShowModalResult(f As Form) As DialogResult
        Return f.ShowDialog()
    End Function
    ''' <summary>
    ''' Blocks until the dialog closes.
    ''' </summary>
    Public Function ShowCommonDialog(d As CommonDialog) As DialogResult
        Return d.ShowDialog()
    End Function
    Public Sub SetFileDialogFilter(d As FileDialog, v As String)
        d.Filter = v
    End Sub
    Public Sub SetShowHelp(d As CommonDialog, v As Boolean)
        ' CommonDialog itself declares no ShowHelp, so CObj defers the lookup to run time against
        ' the concrete dialog type, and a type without that property throws
        ' MissingMemberException.
        CObj(d).ShowHelp = v
    End Sub
    Public Sub SetMultiselect(d As OpenFileDialog, v As Boolean)
        d.Multiselect = v
    End Sub
    Public Sub SetDialogTitle(d As FileDialog, v As String)
        d.Title = v
    End Sub
    Public Sub SetInitialDirectory(d As FileDialog, v As String)
        d.InitialDirectory = v
    End Sub
    ''' <summary>
    ''' Returns the full path including the file name, or an empty string when no file was chosen.
    ''' </summary>
    Public Function GetSelectedFileName(d As FileDialog) As String
        Return d.FileName
    End Function
    Public Function ShowMessageBox(p As String, s As MsgBoxStyle, t As String) As MsgBoxResult
        ' Blocks until the box closes and returns the button that was pressed.
        Return MsgBox(p, s, t)
    End Function

#End Region

#Region "Editors, tiles, navigation, taskbar"

    Public Function GetTextEditText(t As TextEdit) As String
        Return t.Text
    End Function
    Public Sub SetTextEditText(t As TextEdit, s As String)
        t.Text = s
    End Sub
    Public Function GetSpinEditText(s As SpinEdit) As String
        Return s.Text
    End Function
    Public Sub SetSpinEditText(s As SpinEdit, v As String)
        s.Text = v
    End Sub
    Public Function GetTimeEditText(t As TimeSpanEdit) As String
        Return t.Text
    End Function
    ''' <summary>
    ''' Returns the typed TimeSpan value, unlike GetTimeEditText, which returns the displayed text.
    ''' </summary>
    Public Function GetTimeSpanEditValue(t As TimeSpanEdit) As TimeSpan
        Return t.TimeSpan
    End Function
    Public Function IsToggleOn(t As ToggleSwitch) As Boolean
        Return t.IsOn
    End Function
    Public Sub SetPreviewImage(p As PictureEdit, img As Image)
        p.Image = img
    End Sub
    Public Sub SetProgressCaption(p As ProgressPanel, s As String)
        p.Caption = s
    End Sub
    Public Sub SetProgressDescription(p As ProgressPanel, s As String)
        p.Description = s
    End Sub
    Public Sub SetSelectedPageIndex(n As NavigationFrame, i As Integer)
        n.SelectedPageIndex = i
    End Sub
    Public Sub SetSelectedNavigationPage(n As NavigationFrame, p As NavigationPage)
        n.SelectedPage = p
    End Sub
    Public Function GetTileItemElements(t As TileItem) As TileItemElementCollection
        Return t.Elements
    End Function
    ''' <summary>
    ''' Indexes the collection directly. ToggleWatermark asks for index 1, so TileBarItem4 needs at
    ''' least two elements or this throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Function GetElementAt(c As TileItemElementCollection, i As Integer) As TileItemElement
        Return c(i)
    End Function
    Public Sub SetElementText(e As TileItemElement, s As String)
        e.Text = s
    End Sub
    Public Sub SetTileItemChecked(t As TileItem, b As Boolean)
        t.Checked = b
    End Sub
    Public Function GetTileEventItem(e As TileItemEventArgs) As TileItem
        Return e.Item
    End Function
    ''' <summary>
    ''' HandleTileItemClick calls ToString on this result, so a tile with no tag throws
    ''' NullReferenceException instead of falling through the Select.
    ''' </summary>
    Public Function GetTileItemTag(t As TileItem) As Object
        Return t.Tag
    End Function
    ''' <summary>
    ''' Returns the application-wide default, so GetActiveSkinName reads the skin all forms use
    ''' unless one overrides it.
    ''' </summary>
    Public Function GetDefaultLookAndFeel() As UserLookAndFeel
        Return UserLookAndFeel.Default
    End Function
    Public Function GetActiveSkinName(l As UserLookAndFeel) As String
        Return l.ActiveSkinName
    End Function
    Public Sub SetTaskbarProgressMode(t As TaskbarAssistant, m As TaskbarButtonProgressMode)
        t.ProgressMode = m
    End Sub
    Public Sub SetTaskbarProgressMaximum(t As TaskbarAssistant, v As Long)
        ' The taskbar bar is drawn as current over maximum; for example, maximum 100 and current
        ' 25 shows it a quarter full.
        t.ProgressMaximumValue = v
    End Sub
    Public Sub SetTaskbarProgressValue(t As TaskbarAssistant, v As Long)
        t.ProgressCurrentValue = v
    End Sub

#End Region

#Region "Grid"

    Public Function GetViewColumns(v As GridView) As GridColumnCollection
        Return v.Columns
    End Function
    ''' <summary>
    ''' ColumnByFieldName returns Nothing when no column has that field name, and ReportVideoCount
    ''' passes the result straight to SetColumnCaption, so a missing field fails there.
    ''' </summary>
    Public Function FindColumnByField(cols As GridColumnCollection, field As String) As GridColumn
        Return cols.ColumnByFieldName(field)
    End Function
    Public Sub SetColumnVisible(col As GridColumn, b As Boolean)
        col.Visible = b
    End Sub
    Public Sub SetColumnVisibleIndex(col As GridColumn, i As Integer)
        col.VisibleIndex = i
    End Sub
    Public Sub SetColumnEdit(col As GridColumn, r As RepositoryItem)
        col.ColumnEdit = r
    End Sub
    Public Sub SetColumnCaption(col As GridColumn, s As String)
        col.Caption = s
    End Sub
    Public Function GetColumnFilterOptions(col As GridColumn) As OptionsColumnFilter
        Return col.OptionsFilter
    End Function
    Public Sub SetAllowFilter(o As OptionsColumnFilter, b As Boolean)
        o.AllowFilter = b
    End Sub
    Public Function GetColumnImageOptions(col As GridColumn) As Object
        Return col.ImageOptions
    End Function
    Public Function GetColumnAppearanceCell(col As GridColumn) As AppearanceObjectEx
        Return col.AppearanceCell
    End Function
    Public Function GetAppearanceTextOptions(a As AppearanceObject) As TextOptions
        Return a.TextOptions
    End Function
    Public Sub SetTextHorzAlignment(t As TextOptions, h As HorzAlignment)
        t.HAlignment = h
    End Sub
    Public Function GetFormatRules(v As GridView) As GridFormatRuleCollection
        Return v.FormatRules
    End Function
    Public Function GetFormatRuleCount(r As GridFormatRuleCollection) As Integer
        Return r.Count
    End Function
    ''' <summary>
    ''' With ApplyToRow True the rule's appearance covers the whole row rather than only the
    ''' ColumnApplyTo column.
    ''' </summary>
    Public Sub SetApplyToRow(rule As GridFormatRule, b As Boolean)
        rule.ApplyToRow = b
    End Sub
    Public Sub SetFormatRuleColumn(rule As GridFormatRule, col As GridColumn)
        rule.Column = col
    End Sub
    Public Sub SetFormatRuleColumnApplyTo(rule As GridFormatRule, col As GridColumn)
        rule.ColumnApplyTo = col
    End Sub
    Public Sub SetFormatRuleEnabled(rule As GridFormatRule, b As Boolean)
        rule.Enabled = b
    End Sub
    ''' <summary>
    ''' Counts the rows the view shows now, which after filtering or grouping can differ from
    ''' MP4List's count. In FileList mode OnVideoRead uses RowCount - 1 as the new top row, so 8
    ''' rows gives index 7, and it widens the indicator once RowCount exceeds 10000.
    ''' </summary>
    Public Function GetRowCount(v As GridView) As Integer
        Return v.RowCount
    End Function
    ''' <summary>
    ''' Returns Nothing for a group-row handle or a handle outside the data.
    ''' </summary>
    Public Function GetRowAt(v As GridView, h As Integer) As Object
        Return v.GetRow(h)
    End Function
    Public Function IsGroupRow2(v As GridView, h As Integer) As Boolean
        Return v.IsGroupRow(h)
    End Function
    Public Sub SetRowCellValue2(v As GridView, h As Integer, field As String, val As Object)
        v.SetRowCellValue(h, field, val)
    End Sub
    Public Function GetSelectedRowsCount(v As GridView) As Integer
        Return v.SelectedRowsCount
    End Function
    ''' <summary>
    ''' Removes the selected data rows from the bound source; with nothing selected, nothing is
    ''' removed.
    ''' </summary>
    Public Sub DeleteSelectedRows2(v As GridView)
        v.DeleteSelectedRows()
    End Sub
    Public Function GetFocusedRow2(v As GridView) As Object
        Return v.GetFocusedRow()
    End Function
    Public Sub ClearRowSelection(v As GridView)
        v.ClearSelection()
    End Sub
    Public Sub SetGridTopRowIndex(v As GridView, i As Integer)
        v.TopRowIndex = i
    End Sub
    ''' <summary>
    ''' MP4List is a plain List(Of VideoInfo) that raises no change notifications, so OnVideoRead
    ''' calls this after adding items to make the view re-read it.
    ''' </summary>
    Public Sub RefreshGridData2(v As GridView)
        v.RefreshData()
    End Sub
    ''' <summary>
    ''' OnVideoRead sets 55 once the grid passes 10000 rows, where DrawRowIndicator's numbers reach
    ''' five digits: row handle 10000 is drawn as 10001.
    ''' </summary>
    Public Sub SetGridIndicatorWidth(v As GridView, w As Integer)
        v.IndicatorWidth = w
    End Sub
    ''' <summary>
    ''' OnVideoRead binds MP4List here in its ShowList step, right after RefreshGridData and before
    ''' RefreshGridData2.
    ''' </summary>
    Public Sub SetGridDataSource(g As GridControl, ds As Object)
        g.DataSource = ds
    End Sub
    Public Sub RefreshGridData(g As GridControl)
        g.RefreshDataSource()
    End Sub
    Public Function GetRowIndicatorInfo(e As RowIndicatorCustomDrawEventArgs) As IndicatorObjectInfoArgs
        Return e.Info
    End Function
    Public Function IsRowIndicator(i As IndicatorObjectInfoArgs) As Boolean
        Return i.IsRowIndicator
    End Function
    ''' <summary>
    ''' Negative for non-data rows such as group rows, which DrawRowIndicator leaves unnumbered;
    ''' handle 0 is drawn as 1.
    ''' </summary>
    Public Function GetCustomDrawRowHandle(e As RowIndicatorCustomDrawEventArgs) As Integer
        Return e.RowHandle
    End Function
    ''' <summary>
    ''' AddHandler adds a new subscription on every call, so registering the same handler twice
    ''' makes it run twice for each value.
    ''' </summary>
    Public Sub AddFormatEditValueHandler(r As RepositoryItem, h As ConvertEditValueEventHandler)
        AddHandler r.FormatEditValue, h
    End Sub
    Public Function GetContextImageOptions(r As RepositoryItemHypertextLabel) As Object
        Return r.ContextImageOptions
    End Function
    Public Sub SetImage(o As Object, img As Image)
        ' The same late-bound assignment as SetCollectionImage, used on the object
        ' GetContextImageOptions returns.
        o.Image = img
    End Sub
    Public Function GetConvertedValue(e As ConvertEditValueEventArgs) As Object
        Return e.Value
    End Function
    Public Sub SetConvertedValue(e As ConvertEditValueEventArgs, v As Object)
        e.Value = v
        ' Setting Handled tells the editor to display Value as given instead of applying its own
        ' formatting.
        e.Handled = True
    End Sub

#End Region

#Region "VideoInfo"

    ''' <summary>
    ''' OnVideoRead shows part of this path as the progress description: the folder in FolderCheck
    ''' mode and the bare file name otherwise, so C:\v\a.mp4 gives C:\v or a.
    ''' </summary>
    Public Function GetVideoFilePath(v As Form1.VideoInfo) As String
        Return v.FilePth
    End Function
    Public Sub SetVideoFilePath(v As Form1.VideoInfo, s As String)
        v.FilePth = s
    End Sub
    Public Sub SetVideoFileName(v As Form1.VideoInfo, s As String)
        v.FileName = s
    End Sub
    Public Sub SetVideoFormat(v As Form1.VideoInfo, s As String)
        v.Video_Format = s
    End Sub
    Public Sub SetVideoCodeStreamSize(v As Form1.VideoInfo, s As String)
        v.Video_CodeStreamSize = s
    End Sub
    Public Function GetVideoTimerLong(v As Form1.VideoInfo) As Double
        Return v.Video_TimerLong
    End Function
    Public Sub SetVideoTimerLong(v As Form1.VideoInfo, d As Double)
        v.Video_TimerLong = d
    End Sub
    Public Function GetVideoFrameRate(v As Form1.VideoInfo) As Double
        Return v.Video_FrameRate
    End Function
    Public Sub SetVideoFrameRate(v As Form1.VideoInfo, d As Double)
        v.Video_FrameRate = d
    End Sub
    Public Sub SetVideoWidth(v As Form1.VideoInfo, i As Integer)
        v.Video_Width = i
    End Sub
    Public Sub SetVideoHeight(v As Form1.VideoInfo, i As Integer)
        v.Video_Height = i
    End Sub
    Public Function GetVideoState(v As Form1.VideoInfo) As String
        Return v.State
    End Function
    Public Sub SetVideoState(v As Form1.VideoInfo, s As String)
        v.State = s
    End Sub

#End Region

#Region "MediaInfoNET"

    Public Function GetStreamFormat(g As GeneralSection) As String
        Return g.Format
    End Function
    Public Function GetDurationString(g As GeneralSection) As String
        Return g.DurationString
    End Function
    Public Function GetStreamBitrate(g As GeneralSection) As Integer
        Return g.Bitrate
    End Function
    Public Function GetVideoWidth(v As VideoStream) As Integer
        Return v.Width
    End Function
    Public Function GetVideoHeight(v As VideoStream) As Integer
        Return v.Height
    End Function
    Public Function GetVideoFrameRate2(v As VideoStream) As Double
        Return v.FrameRate
    End Function

#End Region

#Region "Runtime"

    ''' <summary>
    ''' String.Concat treats Nothing as an empty string, so ConcatTwo("a", Nothing) returns "a".
    ''' </summary>
    Public Function ConcatTwo(a As String, b As String) As String
        Return String.Concat(a, b)
    End Function
    Public Function ConcatThree(a As String, b As String, c As String) As String
        Return String.Concat(a, b, c)
    End Function
    Public Function ConcatFour(a As String, b As String, c As String, d As String) As String
        Return String.Concat(a, b, c, d)
    End Function
    ''' <summary>
    ''' OnVideoRead builds the loading title from five parts here; a Nothing element adds nothing,
    ''' but a Nothing array throws ArgumentNullException.
    ''' </summary>
    Public Function ConcatStrings(a As String()) As String
        Return String.Concat(a)
    End Function
    ''' <summary>
    ''' Replace throws ArgumentException when the searched text is empty and ArgumentNullException
    ''' when it is Nothing; a Nothing replacement removes each match, so ("a-b-c", "-", Nothing)
    ''' gives "abc".
    ''' </summary>
    Public Function ReplaceText(s As String, a As String, b As String) As String
        Return s.Replace(a, b)
    End Function
    ''' <summary>
    ''' Lowers the text with the current culture's rules, so a few letters can map differently from
    ''' one machine to another.
    ''' </summary>
    Public Function ToLowerText(s As String) As String
        Return s.ToLower()
    End Function
    ''' <summary>
    ''' Throws NullReferenceException when given Nothing.
    ''' </summary>
    Public Function ToStringValue(o As Object) As String
        Return o.ToString()
    End Function
    ''' <summary>
    ''' Returns -1 when the text is absent and 0 when it is empty; the match is culture-sensitive.
    ''' For example, ("video.mp4", ".") gives 5.
    ''' </summary>
    Public Function IndexOfText(s As String, t As String) As Integer
        Return s.IndexOf(t)
    End Function
    ''' <summary>
    ''' The result includes the dot and is an empty string when there is no extension, so C:\v\a.mp4
    ''' gives .mp4.
    ''' </summary>
    Public Function GetFileExtension(p As String) As String
        Return Path.GetExtension(p)
    End Function
    ''' <summary>
    ''' Drops the folder and only the last extension, so C:\v\a.b.mp4 gives a.b.
    ''' </summary>
    Public Function GetFileNameWithoutExtension(p As String) As String
        Return Path.GetFileNameWithoutExtension(p)
    End Function
    ''' <summary>
    ''' Returns the parent path, so C:\v\a.mp4 gives C:\v, and Nothing for a root such as C:\.
    ''' </summary>
    Public Function GetDirectoryName(p As String) As String
        Return Path.GetDirectoryName(p)
    End Function
    ''' <summary>
    ''' C:\v\a.mp4 gives C:\, while a relative path gives an empty string.
    ''' </summary>
    Public Function GetPathRoot(p As String) As String
        Return Path.GetPathRoot(p)
    End Function
    ''' <summary>
    ''' Returns False rather than throwing for Nothing, empty or malformed paths, so
    ''' BrowseWatermarkImage can pass an unset remembered folder straight in.
    ''' </summary>
    Public Function DirectoryExists(p As String) As Boolean
        Return Directory.Exists(p)
    End Function
    ''' <summary>
    ''' Creates every missing parent folder, and does nothing when the folder already exists.
    ''' </summary>
    Public Sub CreateDirectory(p As String)
        Directory.CreateDirectory(p)
    End Sub
    ''' <summary>
    ''' Returns False, not an error, for Nothing, for an empty string, or for a path that names a
    ''' folder.
    ''' </summary>
    Public Function FileExists(p As String) As Boolean
        Return File.Exists(p)
    End Function
    ''' <summary>
    ''' With SearchOption.AllDirectories the search goes through every subfolder, and a single
    ''' unreadable subfolder makes the whole call throw.
    ''' </summary>
    Public Function ListFilesInFolder(dir As String, pattern As String, o As SearchOption) As String()
        Return Directory.GetFiles(dir, pattern, o)
    End Function
    Public Function ListSubfolders(dir As String, pattern As String, o As SearchOption) As String()
        Return Directory.GetDirectories(dir, pattern, o)
    End Function
    ''' <summary>
    ''' Throws ArgumentException when the pattern is not a valid expression.
    ''' </summary>
    Public Function MatchesRegexPattern(s As String, pattern As String, o As RegexOptions) As Boolean
        Return Regex.IsMatch(s, pattern, o)
    End Function
    Public Function ParseTimeSpan(s As String) As TimeSpan
        ' Throws FormatException for unreadable text and OverflowException for out-of-range parts;
        ' for example, 00:01:30 gives 90 seconds.
        Return TimeSpan.Parse(s)
    End Function
    Public Function IsGreaterOrEqual(a As TimeSpan, b As TimeSpan) As Boolean
        Return a >= b
    End Function
    Public Function RoundValue(d As Double) As Double
        ' Math.Round sends halves to the nearest even number, so 2.5 gives 2 and 3.5 gives 4.
        Return System.Math.Round(d)
    End Function
    Public Function FloorValue(d As Double) As Double
        ' Rounds toward negative infinity, also for negatives: -1.5 gives -2 here but -1 from
        ' CeilingValue.
        Return System.Math.Floor(d)
    End Function
    Public Function CeilingValue(d As Double) As Double
        Return System.Math.Ceiling(d)
    End Function
    Public Function GetPercentage(a As Integer, b As Integer) As Integer
        Return Qt.Math.Math.Percentage(a, b)
    End Function
    Public Function GetListCount(l As List(Of String)) As Integer
        Return l.Count
    End Function
    Public Sub ClearStringList(l As List(Of String))
        l.Clear()
    End Sub
    Public Sub ClearVideoList(l As List(Of Form1.VideoInfo))
        l.Clear()
    End Sub
    Public Function LoadImageFromFile(p As String) As Image
        ' Image.FromFile keeps the file open for as long as the Image lives, and throws for a
        ' missing file or an unsupported format; BrowseWatermarkImage keeps the result as the
        ' preview.
        Return Image.FromFile(p)
    End Function
    Public Function GetStartupPath() As String
        ' The folder of the running executable, the same root that BasisConfig's default
        ' OutputFolder is built from.
        Return Application.StartupPath
    End Function
    Public Sub ProcessPendingEvents()
        ' Pumps the queued window messages now, so other handlers, clicks included, can run before
        ' this call returns.
        Application.DoEvents()
    End Sub
    Public Sub ExitApplication()
        ' Asks every message loop to stop and then closes the windows; the code after this call
        ' still runs first.
        Application.Exit()
    End Sub
    Public Sub StartProcess(p As String)
        ' Starts the process and returns at once without waiting for it to finish.
        Process.Start(p)
    End Sub
    Public Sub PrintLine(s As String)
        Console.WriteLine(s)
    End Sub
    Public Function GetExceptionMessage(ex As Exception) As String
        Return ex.Message
    End Function
    Public Function QueueWorkItem(cb As WaitCallback, st As Object) As Boolean
        ' Queues the callback for a thread-pool thread and returns at once; work running there
        ' must go through InvokeControl to touch controls.
        Return ThreadPool.QueueUserWorkItem(cb, st)
    End Function
    Public Function SetMaxThreads(w As Integer, io As Integer) As Boolean
        ' Returns False and leaves the limits unchanged when a value is below the current minimum
        ' or the processor count.
        Return ThreadPool.SetMaxThreads(w, io)
    End Function
    Public Sub SleepThread(ms As Integer)
        ' Blocks the calling thread, so on the UI thread the window stops responding for that
        ' long.
        Thread.Sleep(ms)
    End Sub
    Public Function GetWindowsVersionInfo() As Qt.Computer.WindowsVersion.WindowsVersionInfo
        Return Qt.Computer.WindowsVersion.GetCurrentVersion()
    End Function

#End Region

#Region "Application"

    Public Sub WriteConfig(c As Lh.Config.Xml_Config, key As String, value As String)
        ' Writes through whichever instance is passed; BrowseWatermarkImage passes the shared
        ' AppSettings.XmlConfig.
        c.Write(key, value)
    End Sub
    ''' <summary>Button1's image while a run is going (stop).</summary>
    Public Function GetPrimaryStore() As Image
        Return Utilities.ImageResources.GetImage33()
    End Function
    ''' <summary>Button1's image when idle (start).</summary>
    Public Function GetSecondaryStore() As Image
        Return Utilities.ImageResources.GetImage61()
    End Function
    ''' <summary>The header image of the registration column: the licence client's registration-state image.</summary>
    Public Function GetRegistrationData() As Image
        Return AppSettings.CachedValue.GetRegistrationData()
    End Function
    ''' <summary>Checks the stored code with the licence client kept in CachedValue.</summary>
    Public Function CheckRegistrationValue(code As String) As Boolean
        Return AppSettings.CachedValue.VerifyRegistrationCode(code)
    End Function
    ''' <summary>Asks the licence service through the given client.</summary>
    Public Function VerifyRegistrationCode(c As SecurityTransport.Client, code As String) As Boolean
        Return c.VerifyRegistrationCode(code)
    End Function
    Public Function GetPurchaseItem() As SecurityTransport.PurchaseItem
        ' HandleTileItemClick passes this item to GetBuy and shows the returned form modally, with
        ' no owner.
        Return AppSettings.CachedValue.GetPurchaseItem()
    End Function
    ''' <summary>The purchase dialog for the item.</summary>
    Public Function GetBuy(item As SecurityTransport.PurchaseItem) As Form
        Return AppSettings.CachedValue.GetBuy(item)
    End Function

#End Region

End Module
