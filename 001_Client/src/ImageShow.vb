' Shows a list of image files as pages of picture boxes in a scrollable flow panel, with first,
' previous, next and last navigation. Both constructors fill VImageList and call Initail; Load
' then binds the list to VPageSource, and every page change, display-mode change or page-size
' change goes back through Bindpagedforight to rebuild the boxes. Page-size edits are debounced
' through VTimer, which resets to page 0 before rebuilding. Each box's Tag holds its file path,
' which the context-menu handlers read back through the menu's SourceControl.
Imports DevExpress.XtraEditors

Public Class ImageShow
    Public VImageList As New List(Of String)
    ''' <summary>
    ''' Used only for paging arithmetic: page count, current page enumeration and first/last checks
    ''' over VImageList.
    ''' </summary>
    Public VPageSource As New System.Web.UI.WebControls.PagedDataSource

    ''' <summary>
    ''' Default of 30 stays unless Initail receives a page size other than -1.
    ''' </summary>
    Public VPageSize As Integer = 30

    ''' <summary>
    ''' 0 draws each image at its own pixel size; 1 stretches every box to the SpinEdit2 width and
    ''' SpinEdit1 height.
    ''' </summary>
    Public VShowMode As Integer = 0
    ''' <summary>
    ''' Countdown in milliseconds, decremented by 10 per 10 ms tick, so a page-size change waits ten
    ''' idle ticks before rebuilding.
    ''' </summary>
    Private vtimes As Integer = 100
    Private VTimer As New System.Windows.Forms.Timer

    Private Sub ImageShow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If VImageList.Count <= 0 Then
            MsgBox("请首先点击", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        Me.Show()
        Client.Qt.Form_.Panel.Panel_FormInAutoCenter.Create(Me, ProgressPanel1)

        VTimer.Interval = 10
        ' Any arming caused by Initail setting SpinEdit3.Value is cancelled here, before the
        ' handler is attached, so Load performs the only initial rebuild.
        VTimer.Enabled = False
        AddHandler VTimer.Tick, AddressOf VTimer_Tick

        VPageSource.DataSource = VImageList
        VPageSource.AllowPaging = True
        VPageSource.PageSize = VPageSize

        ' Guards CurrentPageIndex = 0, which is valid only when at least one page exists.
        If VPageSource.PageCount > 0 Then
            VPageSource.CurrentPageIndex = 0
            ShowFileINFO()
            Bindpagedforight()
        End If

    End Sub

    Private Sub ImageShow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        GC.Collect()
    End Sub
#Region "分页函数"

    ''' <summary>
    ''' VPageSource.PageSize = 每页显示条数
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Bindpagedforight()
        ' Returns before any controls are disabled, so an empty list leaves the UI as it was.
        If VPageSource.DataSourceCount <= 0 Then Exit Sub
        Try
            PanelControl3.Enabled = False
            ProgressPanel1.Visible = True

            ' Lets ProgressPanel1 paint before the blocking file reads begin.
            Application.DoEvents()

            FlowLayoutPanel1.Enabled = False
            FlowLayoutPanel1.Visible = False

            ' Every child is cast to PictureBox. This works only because Initail cleared the
            ' designer's controls and moved ProgressPanel1 onto the form. The boxes of the old page
            ' are disposed, so their window handles go with them.
            For Each p As PictureBox In FlowLayoutPanel1.Controls.Cast(Of PictureBox)().ToArray()
                If p.Image IsNot Nothing Then p.Image.Dispose()
                p.Image = Nothing
                p.Dispose()
                p = Nothing
            Next
            FlowLayoutPanel1.Controls.Clear()

            ' RR always has PageSize slots. On a short last page, for example 70 images at 30 per
            ' page, CopyTo fills 10 slots and leaves 20 as Nothing. File.Exists returns False for
            ' those, so they are skipped. The page is enumerated first because Mono's
            ' PagedDataSource.CopyTo copies the whole list, not the current page.
            Dim RR(VPageSource.PageSize - 1) As String
            VPageSource.Cast(Of String)().ToArray().CopyTo(RR, 0)
            System.GC.Collect()


            ' Fallback size for a box whose first image fails to load; after that, a failed image
            ' reuses the previous image's width and height.
            Dim wCount As Integer = 320
            Dim wHeigt As Integer = 180

            For i As Integer = 0 To RR.Count() - 1
                If System.IO.File.Exists(RR(i)) Then
                    Console.WriteLine((i.ToString & "-" & RR(i)))
                    Dim P As New PictureBox
                    P.ContextMenuStrip = ContextMenuStrip1
                    Try
                        P.Tag = RR(i)
                        P.Image = Image.FromStream(New IO.MemoryStream(System.IO.File.ReadAllBytes(RR(i))))
                        ' Only mode 0 uses these measured sizes; mode 1 ignores them.
                        wCount = P.Image.Width
                        wHeigt = P.Image.Height
                    Catch ex As Exception
                        Console.WriteLine("Error-" & ex.Message)
                        ' A failed decode still adds the box, empty but sized, so the page keeps
                        ' its slot.
                        CType(FormSettingsSync.AppSettings.TextLogSink, Client.Qt.Config.TextLog).WriteLog("显示异常" & RR(i), ex)
                    End Try
                    If VShowMode = 0 Then
                        P.SizeMode = PictureBoxSizeMode.Normal
                        P.Width = wCount
                        P.Height = wHeigt
                    Else
                        P.SizeMode = PictureBoxSizeMode.StretchImage
                        P.Width = SpinEdit2.Value
                        P.Height = SpinEdit1.Value
                    End If


                    P.Margin = New Padding(10)

                    FlowLayoutPanel1.Controls.Add(P)

                    ' Shows the slot index against PageSize, for example "9/30" on the tenth slot,
                    ' not a count of images actually loaded.
                    ProgressPanel1.Description = (i.ToString) & "/" & (RR.Count().ToString)

                    ' Pumps messages after each box so it appears while the rest of the page is
                    ' still loading.
                    Application.DoEvents()

                End If

            Next
            System.GC.Collect()

            ProgressPanel1.Visible = False
            FlowLayoutPanel1.Enabled = True
            FlowLayoutPanel1.Visible = True
            PanelControl3.Enabled = True

        Catch ex As Exception
            ' Restores only PanelControl3 so the user can still navigate after a failure.
            PanelControl3.Enabled = True
            CType(FormSettingsSync.AppSettings.TextLogSink, Client.Qt.Config.TextLog).WriteLog("显示异常", ex)
        End Try
    End Sub

#End Region


    Private Sub ShowFileINFO()
        ' CurrentPageIndex is zero-based, so with three pages the last shows as 3/3.
        LabelControl3.Text = (VPageSource.CurrentPageIndex + 1).ToString + "/" + VPageSource.PageCount.ToString & "页"
    End Sub

    Private Sub SimpleButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton3.Click, SimpleButton4.Click, SimpleButton5.Click, SimpleButton6.Click
        ' Tag strings select the move; the first/last checks skip a rebuild when the move would
        ' not change the page.
        Select Case CType(sender, SimpleButton).Tag
            Case "|<"
                If VPageSource.IsFirstPage Then Exit Sub
                VPageSource.CurrentPageIndex = 0
                Bindpagedforight()
                ShowFileINFO()
            Case "<-"
                If VPageSource.IsFirstPage Then Exit Sub
                VPageSource.CurrentPageIndex -= 1
                Bindpagedforight()
                ShowFileINFO()
            Case "->"
                If VPageSource.IsLastPage Then Exit Sub
                VPageSource.CurrentPageIndex += 1
                Bindpagedforight()
                ShowFileINFO()
            Case ">|"
                If VPageSource.IsLastPage Then Exit Sub
                VPageSource.CurrentPageIndex = VPageSource.PageCount - 1
                Bindpagedforight()
                ShowFileINFO()
        End Select
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click, SimpleButton2.Click
        Select Case CType(sender, SimpleButton).Tag
            Case "|"
                ' Changing mode rebuilds the current page in place; the page index is kept.
                VShowMode = 0
            Case "-"
                VShowMode = 1
        End Select

        Bindpagedforight()
        ShowFileINFO()

    End Sub


    Private Sub SimpleButton7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton7.Click
        ' Passes the whole list, not just the current page, and then closes this form.
        LookGif.ShowCombinedGif(VImageList, FormSettingsSync.AppSettings.FirstConfigValue, 100)
        System.GC.Collect()
        Me.Close()
    End Sub

    Private Sub VTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        If vtimes > 0 Then
            ' Each tick within the countdown only decrements, so ticks with 100 down to 10 do
            ' nothing and the eleventh tick rebuilds.
            vtimes -= 10
            Exit Sub
        End If

        vtimes = 0
        VTimer.Enabled = False

        ' A new page size can make the old index exceed the new page count, so the rebuild always
        ' restarts at page 0.
        VPageSource.CurrentPageIndex = 0
        ShowFileINFO()
        Bindpagedforight()
    End Sub

    Private Sub SpinEdit3_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpinEdit3.EditValueChanged
        ' Takes effect at the next rebuild; resetting vtimes restarts the wait, so rapid spinning
        ' causes a single rebuild.
        VPageSource.PageSize = SpinEdit3.Value

        vtimes = 100
        VTimer.Enabled = True
    End Sub

    Public Sub Initail(PageSize As Integer)
        Me.MinimumSize = New Size(100, 100)
        FlowLayoutPanel1.Controls.Clear()
        ' -1 is the constructors' default and means keep VPageSize as declared.
        Dim _Mode As Boolean = Not (PageSize = -1)
        If _Mode Then
            VPageSize = PageSize
        End If
        SpinEdit3.Value = VPageSize
        XtraScrollableControl1.Dock = DockStyle.Fill
        FlowLayoutPanel1.Dock = DockStyle.Fill
        SidePanel1.Visible = False

        ProgressPanel1.Parent = Me
        ' Keeps the progress panel above the filled scroll control while a page is built.
        ProgressPanel1.BringToFront()

    End Sub

    Public Sub New(VImageList As List(Of String), Optional PageSize As Integer = -1)

        InitializeComponent()

        '添加任何初始化在 InitializeComponent() 调用之后


        Me.VImageList = VImageList
        Initail(PageSize)
    End Sub


    ''' <summary>
    ''' 加载图片 By ListImage
    ''' </summary>
    ''' <param name="VImageList"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VImageList As String, Optional PageSize As Integer = -1)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.VImageList = System.IO.Directory.GetFiles(VImageList, AppConfig.PublicEx_Vedio, IO.SearchOption.AllDirectories).ToList

        ' GetFiles searches every subdirectory of the given folder with the
        ' AppConfig.PublicEx_Vedio pattern before Initail runs.
        Initail(PageSize)

    End Sub

    Private Sub 打开所在ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 打开所在ToolStripMenuItem.Click


        Dim Tsmi As ToolStripMenuItem = sender

        Dim vfname As String = ""
        Try
            ' SourceControl is the picture box that opened the menu; its Tag holds the file path
            ' set in Bindpagedforight.
            vfname = CType(CType(Tsmi.Owner, ContextMenuStrip).SourceControl, PictureBox).Tag
            Process.Start("Explorer.exe", "/select," & vfname & "")
        Catch ex As Exception
            Try
                ' If Explorer cannot be started with the selection, the containing folder is
                ' opened instead, and a second failure is ignored.
                Process.Start(IO.Path.GetDirectoryName(vfname))

            Catch ex2 As Exception
            End Try
        End Try

    End Sub


    Private Sub 动画复制另存为ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 动画复制另存为ToolStripMenuItem.Click

        Dim Tsmi As ToolStripMenuItem = sender

        Dim vfname As String = ""
        Try
            vfname = CType(CType(Tsmi.Owner, ContextMenuStrip).SourceControl, PictureBox).Tag
            If Not IO.File.Exists(vfname) Then
                MsgBox("文件不存在", MsgBoxStyle.OkOnly, "")
                Exit Sub
            End If



            Dim d As New SaveFileDialog
            d.Filter = "GIF|*.gif"
            ' Only the base name is suggested; the GIF filter supplies the extension.
            d.FileName = IO.Path.GetFileNameWithoutExtension(vfname)

            If d.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' The bytes are copied unchanged. The dialog has already confirmed replacing an
                ' existing target, so it is overwritten.
                IO.File.Copy(vfname, d.FileName, True)
                MsgBox("保存成功", MsgBoxStyle.OkOnly, "")
            End If

        Catch ex As Exception
            ' Failures are both logged and reported to the user with the exception message.
            CType(FormSettingsSync.AppSettings.TextLogSink, Client.Qt.Config.TextLog).WriteLog("打开异常", ex)
            MsgBox("打开异常" & ex.Message, MsgBoxStyle.OkOnly, "")
        End Try
    End Sub
End Class
