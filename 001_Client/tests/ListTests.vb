' Covers Form1's start-up state, adding videos, deleting and reloading rows, and the trial limit,
' plus Xml_Config and TextLog. xUnit creates a new instance for each test, so every test gets its
' own shown Form1 and its own temporary folder, and Dispose removes both. Member and CallPrivate
' use reflection to reach Form1's private fields and methods. MakeVideo has ffmpeg create real
' clips, and AddFiles calls AddVideos and then pumps messages until the rows have arrived.
Imports System.Reflection
Imports Client

' Form1's start, adding videos and managing the list; the settings file and the log.
Public Class ListTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID makes the folder name unique for each test instance.
    ''' </summary>
    Private ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "list-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly F As Form1

    Public Sub New()
        IO.Directory.CreateDirectory(Dir)
        F = New Form1()
        F.Show()
        ' Waits for the window handle, because rows read on worker threads come back through the
        ' form and need it to exist.
        Pump(Function() F.IsHandleCreated)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
        Try
            ' The delete is inside a Try so that a file still in use cannot turn cleanup into a
            ' test failure.
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

    Private Shared Function ResolveObject(n As Integer) As String
        Return HiddenStrings.ObjectResolver.ResolveObject(n)
    End Function

    Private Shared Sub Pump(done As Func(Of Boolean), Optional ms As Integer = 20000)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        ' On timeout it returns without an error, so the caller's next assertion reports the
        ' failure.
        Do Until done() OrElse sw.ElapsedMilliseconds > ms
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Function Member(name As String) As Object
        ' GetField returns Nothing for an unknown name, so a misspelt field throws here instead of
        ' giving a value.
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)
    End Function

    Private Sub CallPrivate(name As String, ParamArray args As Object())
        ' Chooses the first private method with a matching name and parameter count. If there is
        ' none, First throws.
        GetType(Form1).GetMethods(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length).Invoke(F, args)
    End Sub

    Private ReadOnly Property Rows As List(Of Form1.VideoInfo)
        Get
            ' MP4List is read again on every access, so Rows always shows Form1's current list.
            Return DirectCast(Member("MP4List"), List(Of Form1.VideoInfo))
        End Get
    End Property

    ' A 2 s, 320x240, 10 fps video. Its extension is the stand-in text of the hidden video-extension
    ' pattern ResolveObject(9312), which AddVideos matches file extensions against.
    Private Function MakeVideo(name As String) As String
        Dim p = IO.Path.Combine(Dir, name & "." & ResolveObject(9312))
        ' ffmpeg must be on the PATH. lavfi testsrc produces the 2 s, 320x240, 10 fps clip, and -f
        ' mp4 sets the container whatever the extension is.
        Dim psi As New ProcessStartInfo("ffmpeg", "-v error -y -f lavfi -i testsrc=duration=2:size=320x240:rate=10 -f mp4 """ & p & """") With {.UseShellExecute = False}
        ' Waits for ffmpeg to exit so that the file is complete before AddVideos reads it.
        Process.Start(psi).WaitForExit()
        Return p
    End Function

    Private Sub AddFiles(mode As Form1.DisplayMode, ParamArray files As String())
        CallPrivate("AddVideos", mode, files, "")
        ' Waits until every file has a row and PanelControl1 reports enabled, with a limit of 20
        ' s.
        Pump(Function() Rows.Count >= files.Length AndAlso F.PanelControl1.Enabled)
    End Sub

    <Fact>
    Public Sub Start_TrialMode_TitleTileAndGridSetUp()
        Assert.False(GetWindowsVersionInfo() < Qt.Computer.WindowsVersion.WindowsVersionInfo.Win7_WinSer2008R2)
        Assert.Equal(0, FormSettingsSync.AppSettings.Zero)
        Assert.True(FormSettingsSync.AppSettings.DefaultLimit < 50000)
        ' In trial mode the title is ThirdConfigValue placed between two resolved strings.
        Assert.Equal(ResolveObject(6872) & FormSettingsSync.AppSettings.ThirdConfigValue & ResolveObject(7204), F.Text)
        Assert.Equal(ResolveObject(7194), F.TileBarItem6.Elements(1).Text)
        ' One list behind the grid and all its names.
        Assert.Same(Rows, F.GridControl1.DataSource)
        ' Assert.Same shows that all three fields point to the same list object the grid shows.
        For Each name In {"VideoList", "_videos", "视频信息"}
            Assert.Same(Rows, Member(name))
        Next
        Assert.Equal(ResolveObject(7236), F.GridView1.Columns.ColumnByFieldName(ResolveObject(7216)).Caption)
        Assert.False(F.GridView1.Columns.ColumnByFieldName(ResolveObject(7690)).Visible)
    End Sub

    <Fact>
    Public Sub AddVideos_ReadsMediaInfoIntoARow()
        Dim p = MakeVideo("clip")
        AddFiles(Form1.DisplayMode.FileList, p)
        Dim v = Assert.Single(Rows)
        Assert.Equal(p, v.FilePth)
        Assert.Equal("clip", v.FileName)
        Assert.Equal(320, v.Video_Width)
        Assert.Equal(240, v.Video_Height)
        ' These values match the ffmpeg arguments: rate=10 and duration=2.
        Assert.Equal(10.0, v.Video_FrameRate)
        Assert.Equal(2.0, v.Video_TimerLong)
        Assert.Equal(ResolveObject(8028), v.State)
        Assert.Equal(1, F.GridView1.RowCount)
        ' After a successful add, the title becomes FirstConfigValue.
        Assert.Equal(FormSettingsSync.AppSettings.FirstConfigValue, F.Text)
    End Sub

    ' The start button caps the thread pool at five workers (Form1.Generate); each file is read on a pool
    ' thread, so adding more files than that after a run must still fill every row.
    <Fact>
    Public Sub AddVideos_FillsEveryRowWithThePoolCappedAsAfterARun()
        Dim workers, ports As Integer
        ' The pool limit applies to the whole process, so it is saved here and restored in Finally
        ' for the tests that follow.
        Threading.ThreadPool.GetMaxThreads(workers, ports)
        Assert.True(FormSettingsSync.SetMaxThreads(5, 10))
        Try
            ' Seven files are more than the five allowed workers, so some reads have to wait for a
            ' free pool thread.
            AddFiles(Form1.DisplayMode.FileList, Enumerable.Range(0, 7).Select(Function(i) MakeVideo("v" & i)).ToArray())
            Assert.Equal(7, Rows.Count)
            Assert.All(Rows, Sub(r) Assert.Equal(ResolveObject(8028), r.State))
        Finally
            Threading.ThreadPool.SetMaxThreads(workers, ports)
        End Try
    End Sub

    ' The add-files dialog's filter is the stand-in text of the hidden ResolveObject(9028), no valid filter, so
    ' the add fails before the dialog shows: a message box tells it and the list panel stays usable.
    <Fact>
    Public Sub AddVideos_DialogFailureIsToldAndLeavesThePanelOn()
        Dim answered As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If w Is F OrElse Not w.Visible OrElse Not w.Modal Then Continue For
                                   answered.Add(w.GetType().Name)
                                   ' Setting DialogResult ends ShowDialog, so BrowseAndLoadFile
                                   ' can return on this thread.
                                   w.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        ' The two arguments match an event-handler signature, so CallPrivate finds the method by
        ' its parameter count.
        CallPrivate("BrowseAndLoadFile", Nothing, EventArgs.Empty)
        t.Stop()
        ' Only the message box appeared, which means the file dialog never opened.
        Assert.Equal({"MessageBoxForm"}, answered)
        Assert.True(F.PanelControl1.Enabled)
    End Sub

    <Fact>
    Public Sub ManageList_DeleteSelectedThenClearAll()
        Dim a = MakeVideo("a")
        AddFiles(Form1.DisplayMode.FileCheck, a, MakeVideo("b"))
        Assert.Equal(2, F.GridView1.RowCount)
        F.GridView1.ClearSelection()
        ' Rows arrive in the order their reads finish; select the one that is not a.
        F.GridView1.SelectRow(Rows.FindIndex(Function(r) r.FilePth <> a))
        F.DeleteSelectedMenuItem.PerformClick()
        Assert.Equal(a, Assert.Single(Rows).FilePth)
        ' The caption is a resolved prefix followed by the number of rows left.
        Assert.Equal(ResolveObject(9636) & "1", F.GridView1.Columns.ColumnByFieldName(ResolveObject(7216)).Caption)
        F.清空全部ToolStripMenuItem.PerformClick()
        Assert.Empty(Rows)
        Assert.Equal(0, F.GridView1.RowCount)
    End Sub

    <Fact>
    Public Sub ManageList_FailedRowKeepsItsPathAndReloads()
        ' No file exists at this path yet, so its read fails and the row gets the failure state.
        Dim p = IO.Path.Combine(Dir, "late." & ResolveObject(9312))
        AddFiles(Form1.DisplayMode.FileList, p)
        Dim v = Assert.Single(Rows)
        Assert.Equal(ResolveObject(8040), v.State)
        Assert.Equal(p, v.FilePth)
        ' Putting a real video at the same path lets the reload read it successfully.
        IO.File.Move(MakeVideo("late2"), p)
        F.GridView1.FocusedRowHandle = 0
        F.GridView1.SelectRow(0)
        ' Selection can arrive through the message loop, so the test pumps for up to 2 s before
        ' reloading.
        Pump(Function() F.GridView1.SelectedRowsCount > 0, 2000)
        F.重载失败ToolStripMenuItem.PerformClick()
        ' v is the same object as before, so the reload has updated the existing row in place.
        Assert.Equal(ResolveObject(8028), v.State)
        Assert.Equal(10.0, v.Video_FrameRate)
        Assert.Equal(320, v.Video_Width)
    End Sub

    <Fact>
    Public Sub ManageList_FrameSizePresetFillsWidthAndHeight()
        Dim item = F.ToolStripMenuItem20
        item.PerformClick()
        ' Each preset item keeps its width in AccessibleDescription and its height in
        ' AccessibleName.
        Assert.Equal(item.AccessibleDescription, F.TextBox1.Text)
        Assert.Equal(item.AccessibleName, F.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub Generate_TrialLimitReachedRefusesTheRunAndOffersPurchase()
        ' The file does not exist, but the row is in the read-success state, so it counts as ready
        ' to run.
        Rows.Add(New Form1.VideoInfo With {.FilePth = IO.Path.Combine(Dir, "x.mp4"), .State = ResolveObject(8028)})
        F.GridView1.RefreshData()
        ' Setting _bytesProcessed to DefaultLimit makes the trial limit already reached when the
        ' run starts.
        GetType(Form1).GetField("_bytesProcessed", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(F, FormSettingsSync.AppSettings.DefaultLimit)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Unlike the other closers, this one does not require the form
                                   ' to be modal, so a form shown without ShowDialog is caught as
                                   ' well.
                                   If w Is F OrElse Not w.Visible Then Continue For
                                   seen.Add(w.GetType().Name)
                                   w.Close()
                               Next
                           End Sub
        t.Start()
        Dim tag = F.Button1.Tag
        F.Button1.PerformClick()
        t.Stop()
        Assert.Contains("PurchaseForm", seen)
        ' _isCancelled unchanged and the same Tag show that the run never started.
        Assert.False(CBool(Member("_isCancelled")))
        Assert.Equal(tag, F.Button1.Tag)
    End Sub

    <Fact>
    Public Sub XmlConfig_NewFileGetsARootAndKeepsValues()
        Dim p = IO.Path.Combine(Dir, "c.xml")
        Dim c As New Lh.Config.Xml_Config(p)
        c.Write("a/b", "1")
        ' Connection strings are stored apart from plain keys, so Read("db") below does not return
        ' this value.
        c.ConnectionString("db") = "secret"
        ' A second instance reads the file again, which proves the writes were saved to disk.
        Dim again As New Lh.Config.Xml_Config(p)
        Assert.Equal("1", again.Read("a/b", "x"))
        Assert.Equal("x", again.Read("a/c", "x"))
        Assert.Equal("secret", again.ConnectionString("db"))
        Assert.NotEqual("secret", again.Read("db"))
        ' A top-level key is its own element even where a deeper one has its name, and a nested
        ' remove takes only its node and is saved.
        again.Write("b", "2")
        again.Remove("a/b")
        Dim third As New Lh.Config.Xml_Config(p)
        Assert.Equal("2", third.Read("b"))
        Assert.Equal("x", third.Read("a/b", "x"))
    End Sub

    <Fact>
    Public Sub TextLog_WritesIntoItsFolder()
        ' The folder is expected to hold exactly one log file after a single WriteLog.
        Dim log As New Qt.Config.TextLog(IO.Path.Combine(Dir, "Log"))
        log.WriteLog("hello")
        Assert.Contains("hello", IO.File.ReadAllText(Assert.Single(IO.Directory.GetFiles(IO.Path.Combine(Dir, "Log")))))
    End Sub

End Class
