' Holds the state and control fields of a DevExpress XtraForm window: a list of VideoInfo records,
' busy and cancel flags, byte and item counters, two lock objects, and Friend WithEvents
' references to buttons, labels, menus, a grid, navigation pages, taskbar jump-list tasks and
' thumbnail buttons. No field here has an initializer, so reference fields hold Nothing and value
' fields hold their type's zero or False until code assigns them. Since the controls are
' WithEvents, Handles clauses can bind to their events, and assigning a new control to a field
' moves those handlers to it.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

#Region "定义变量"
    ''' <summary>
    ''' Declared without New, so this is Nothing until a list is assigned; calling Add or Count on
    ''' it before that throws a NullReferenceException.
    ''' </summary>
    Private 视频信息 As List(Of VideoInfo)
    Private _isBusy As Boolean
    Private _fileNames As List(Of String)
    Private _isCancelled As Boolean
    ''' <summary>
    ''' Long is 64-bit, so byte totals past the 2 GB limit of Integer still fit.
    ''' </summary>
    Private _bytesProcessed As Long

    ''' <summary>
    ''' Typed as Object so it can serve as a SyncLock target, but it starts as Nothing, and SyncLock
    ''' on Nothing throws an ArgumentNullException, so an object must be assigned before any lock on
    ''' it.
    ''' </summary>
    Private _syncRoot As Object
    Private _loadStopped As Boolean

    ''' <summary>
    ''' ULong cannot hold a negative value; with VB's default overflow checking, decrementing it
    ''' below zero throws an OverflowException instead of wrapping. Being Public, it can be written
    ''' from outside this class without taking _videoCountLock.
    ''' </summary>
    Public AddVideoCount As ULong   '视频总数
    Private _currentState As DisplayMode

    ''' <summary>
    ''' Same rule as _syncRoot: it is Nothing until assigned, and locking on it before then throws.
    ''' </summary>
    Private _videoCountLock As Object

    Public VOpercation As Integer '操作数
    Public VOpercationCount As Integer '计算总操作的完成情况
    ''' <summary>
    ''' Dim at class level declares a Private field, so this has the same access as the fields above
    ''' it.
    ''' </summary>
    Dim _loadedCount As Integer

#End Region

    ''' <summary>
    ''' This is Nothing until a container is assigned, so any code that disposes through it has to
    ''' check for Nothing first.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these fields reachable from any code in the same assembly, not just this form.
    ''' </summary>
    Friend WithEvents Button1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteSelectedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' These menu items are told apart only by their numeric suffixes; their text and handlers are
    ''' not set here.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem70 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem80 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem90 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem101 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuItemA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuItemB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActionButtonA As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents InfoLabelA As DevExpress.XtraEditors.LabelControl
    Friend WithEvents InfoLabelB As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ClearAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoLabelC As DevExpress.XtraEditors.LabelControl
    Friend WithEvents InputBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ContextMenuItemC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuItemD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadFailedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenContainingFolderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormAssistant As DevExpress.XtraBars.FormAssistant
    ''' <summary>
    ''' SpinEdit controls expose their number through Value as a Decimal, not as text.
    ''' </summary>
    Friend WithEvents NumberSpinner As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents OptionGroup As DevExpress.XtraEditors.RadioGroup
    ''' <summary>
    ''' GridView1 is the view that shows the rows of DataGrid; column and row work goes through the
    ''' view, not the GridControl.
    ''' </summary>
    Friend WithEvents DataGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents DropDownButton1 As DevExpress.XtraEditors.DropDownButton
    ''' <summary>
    ''' PopupMenu1 and the two BarButtonItems need BarManager1 to be shown and to raise their
    ''' events.
    ''' </summary>
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' BarManager1 places its bars through the four barDockControl fields below; three of them end
    ''' in 2 and the right one has no suffix.
    ''' </summary>
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents AddVideoMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' NavigationFrame1 shows one of the five NavigationPage fields at a time, and the TileBar
    ''' items are separate controls beside it.
    ''' </summary>
    Friend WithEvents NavigationFrame1 As DevExpress.XtraBars.Navigation.NavigationFrame
    Friend WithEvents NavigationPage1 As DevExpress.XtraBars.Navigation.NavigationPage
    Friend WithEvents NavigationPageBasisSet As DevExpress.XtraBars.Navigation.NavigationPage
    Friend WithEvents NavigationPageWatermark As DevExpress.XtraBars.Navigation.NavigationPage
    Friend WithEvents NavigationPage4 As DevExpress.XtraBars.Navigation.NavigationPage
    Friend WithEvents NavigationPage5 As DevExpress.XtraBars.Navigation.NavigationPage
    Friend WithEvents TileBar1 As DevExpress.XtraBars.Navigation.TileBar
    Friend WithEvents TileBarItem1 As DevExpress.XtraBars.Navigation.TileBarItem
    Friend WithEvents TileBarItem2 As DevExpress.XtraBars.Navigation.TileBarItem
    Friend WithEvents TileBarItem3 As DevExpress.XtraBars.Navigation.TileBarItem
    Friend WithEvents TileBarItem4 As DevExpress.XtraBars.Navigation.TileBarItem
    Friend WithEvents TileBarItem5 As DevExpress.XtraBars.Navigation.TileBarItem
    Friend WithEvents TileBarItem6 As DevExpress.XtraBars.Navigation.TileBarItem
    Friend WithEvents BehaviorManager1 As DevExpress.Utils.Behaviors.BehaviorManager
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' JumpListItemTask and JumpListItemSeparator entries appear in the taskbar jump list, in the
    ''' order they are added to it.
    ''' </summary>
    Friend WithEvents JumpListItemTask2 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask3 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask4 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemSeparator1 As DevExpress.Utils.Taskbar.JumpListItemSeparator
    Friend WithEvents JumpListItemTask5 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask6 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask7 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemSeparator2 As DevExpress.Utils.Taskbar.JumpListItemSeparator
    Friend WithEvents JumpListItemTask8 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask9 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask10 As DevExpress.Utils.Taskbar.JumpListItemTask
    ''' <summary>
    ''' Windows allows at most seven buttons on a taskbar thumbnail toolbar, and seven are declared
    ''' here, so an added eighth button would not show.
    ''' </summary>
    Friend WithEvents ThumbnailButton1 As DevExpress.Utils.Taskbar.ThumbnailButton
    Friend WithEvents ThumbnailButton2 As DevExpress.Utils.Taskbar.ThumbnailButton
    Friend WithEvents ThumbnailButton3 As DevExpress.Utils.Taskbar.ThumbnailButton
    Friend WithEvents ThumbnailButton4 As DevExpress.Utils.Taskbar.ThumbnailButton
    Friend WithEvents ThumbnailButton5 As DevExpress.Utils.Taskbar.ThumbnailButton
    Friend WithEvents ThumbnailButton6 As DevExpress.Utils.Taskbar.ThumbnailButton
    Friend WithEvents ThumbnailButton7 As DevExpress.Utils.Taskbar.ThumbnailButton
    Friend WithEvents JumpListItemTask11 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask12 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask17 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask18 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemSeparator4 As DevExpress.Utils.Taskbar.JumpListItemSeparator
    Friend WithEvents JumpListItemTask19 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask20 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask23 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemTask24 As DevExpress.Utils.Taskbar.JumpListItemTask
    Friend WithEvents JumpListItemSeparator3 As DevExpress.Utils.Taskbar.JumpListItemSeparator
    Friend WithEvents Label14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl8 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl7 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl6 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl5 As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' Despite their TextBox names, these two fields are SpinEdit controls, so their numbers are
    ''' read through Value like NumberSpinner, not parsed from text.
    ''' </summary>
    Friend WithEvents TextBox2 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents TextBox1 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents InfoSearchMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
