' Previews a chain of picture effects on the thread pool and stores the chosen effect settings in
' AppSettings.ColorConfig. OnFormShown loads the settings into the switches and track bars while
' VIsInitial is True, so the change events that loading raises neither render nor start the timer.
' ProcessImage copies Image_Source, applies each enabled effect and an optional plug-in in a fixed
' order, and passes control back to the UI thread through DemoInfoReturn, first to lock the
' controls and then to show the result. With live preview on, setting changes go through a
' countdown timer, so a burst of edits yields one render.
Imports System.IO
Imports DevExpress.XtraBars
Imports System.Reflection
Imports System.Threading

Partial Public Class ImageColor
    Inherits DevExpress.XtraEditors.XtraForm

    Public VIsInitial As Boolean
    Private _refreshTimer As New System.Windows.Forms.Timer
#Region "Form Event"
    ''' <summary>
    ''' VIsInitial is raised before any control is set. ProcessImage and RestartRefreshTimer both
    ''' return early while it is True, so restoring the values does not queue a render for each one.
    ''' </summary>
    Private Sub OnFormShown(ByVal sender As Object, ByVal e As EventArgs)
        VIsInitial = True
        ' The live-preview state comes from the XML config, defaulting to the text of True, and
        ' CBool turns the stored text back into a Boolean. A CheckedChanged raised here reaches
        ' UpdatePreviewImage while VIsInitial is True, so it only shows the picture.
        CheckButton1.Checked = CBool(AppSettings.XmlConfig.Read("", True.ToString()))
        ' Called directly so the preview boxes hold the unedited picture even when no
        ' CheckedChanged fired.
        UpdatePreviewImage(Nothing, Nothing)
        ' The switch copies the main tile state. UpdateControlStates then writes it back and sets
        ' the panels and IsColorEnabled to match.
        If Form1.TileBarItem3.Checked = True Then
            ToggleSwitch1.IsOn = True
        Else
            ToggleSwitch1.IsOn = False
        End If
        UpdateControlStates(Nothing, Nothing)

        ToggleSwitchRevPicLR.IsOn = AppSettings.ColorConfig.UseFlipLeftRight
        ToggleSwitchRevPicUD.IsOn = AppSettings.ColorConfig.UseFlipUpDown
        ToggleSwitchGrayImage.IsOn = AppSettings.ColorConfig.UseGray
        ToggleSwitchEmbossmentImage.IsOn = AppSettings.ColorConfig.UseEmboss
        ToggleSwitchRePic.IsOn = AppSettings.ColorConfig.UseInvert
        ToggleSwitchSoftenImage.IsOn = AppSettings.ColorConfig.UseSoften
        ToggleSwitchSharpenImage.IsOn = AppSettings.ColorConfig.UseSharpen
        ToggleSwitchAtomizationImage.IsOn = AppSettings.ColorConfig.UseAtomization
        ToggleSwitchLDPic.IsOn = AppSettings.ColorConfig.UseChannelOffsets
        TrackBarControl1.Value = AppSettings.ColorConfig.RedOffset
        TrackBarControl2.Value = AppSettings.ColorConfig.BlueOffset
        TrackBarControl3.Value = AppSettings.ColorConfig.GreenOffset
        ToggleSwitchDll.IsOn = AppSettings.ColorConfig.UsePlugin
        TextEdit1.Text = AppSettings.ColorConfig.PluginPath

        ' A switch loaded with its current value raises no Toggled, so RestartRefreshTimer would
        ' not set its panel; setting the panels here covers that case.
        If ToggleSwitchLDPic.IsOn = True Then
            PanelControl4.Enabled = True
        Else
            PanelControl4.Enabled = False
        End If

        If ToggleSwitchDll.IsOn = True Then
            PanelControl5.Enabled = True
        Else
            PanelControl5.Enabled = False
        End If

        ' The progress panel is moved into PictureEdit1 so it draws over the preview. Its location
        ' is rebased to PictureEdit1's coordinates by subtracting PictureEdit1's position: a panel
        ' at (150, 120) with PictureEdit1 at (20, 30) ends at (130, 90).
        ProgressPanel1.Parent = PictureEdit1
        ProgressPanel1.Visible = False
        ProgressPanel1.Location = New Point(ProgressPanel1.Location.X - PictureEdit1.Location.X, ProgressPanel1.Location.Y - PictureEdit1.Location.Y)
        VIsInitial = False

        ' UpdatePreviewImage skipped its render while VIsInitial was True, so the first live
        ' render is queued here.
        If CheckButton1.Checked = True Then
            ThreadPool.QueueUserWorkItem(AddressOf ProcessWorkItemW)
        End If

        ' The timer ticks every 10 ms but stays off until RestartRefreshTimer enables it.
        _refreshTimer.Interval = 10
        _refreshTimer.Enabled = False
        AddHandler _refreshTimer.Tick, AddressOf HandleRefreshTick
    End Sub

    ''' <summary>
    ''' Keeps the tile, PanelControl2, PanelControl3 and IsColorEnabled in one state with ToggleSwitch1.
    ''' </summary>
    Private Sub UpdateControlStates(ByVal sender As Object, ByVal e As EventArgs)
        If ToggleSwitch1.IsOn = True Then
            Form1.TileBarItem3.Checked = True
            Form1.TileBarItem3.Elements(1).Text = "On"
            PanelControl2.Enabled = True
            PanelControl3.Enabled = True
            AppSettings.ColorConfig.IsColorEnabled = True
        Else
            Form1.TileBarItem3.Checked = False
            Form1.TileBarItem3.Elements(1).Text = "Off"
            PanelControl2.Enabled = False
            PanelControl3.Enabled = False
            AppSettings.ColorConfig.IsColorEnabled = False
        End If
    End Sub
#End Region
#Region "Dll Use"
    ''' <summary>
    ''' A missing file returns with the bitmap untouched. A missing type leaves myClass as Nothing,
    ''' and a missing method makes InvokeMember throw; either way the exception reaches
    ''' ProcessImage's handler, which logs it. The bitmap travels as an element of a new argument
    ''' array, so only changes made to that bitmap object reach the caller.
    ''' </summary>
    Public Sub DllUse(ByVal FilePath As String, ByRef VImage As System.Drawing.Bitmap)
        Dim DllRead As Boolean
        DllRead = File.Exists(FilePath)
        If DllRead = False Then
            Exit Sub
        End If


        Dim Dll As Assembly = Assembly.LoadFrom(FilePath)
        Dim [myClass] As Type = Dll.GetType("RegisterDll.Register")

        [myClass].InvokeMember("DllFunction", BindingFlags.InvokeMethod Or BindingFlags.Static Or BindingFlags.Public, Nothing, Nothing, New Object() {VImage})
    End Sub
#End Region
#Region "LoadDemo"
    ''' <summary>
    ''' Runs on a thread-pool thread. Me.Invoke blocks until DemoInfoReturn has run on the UI
    ''' thread: type 1 before the work, type 10 with the result.
    ''' </summary>
    Private Sub ProcessImage()
        Try
            Dim VImage As System.Drawing.Bitmap
            If VIsInitial = True Then
                Exit Sub
            End If

            Dim ImageView As New DemoInfo(AddressOf DemoInfoReturn)
            Me.Invoke(ImageView, New Object() {1, "", Nothing})

            ' Work starts on a copy, so Image_Source stays the unedited start of every later
            ' render.
            VImage = New System.Drawing.Bitmap(CType(Image_Source, Image))

            ' Each enabled step takes the previous step's result, in this fixed order; with gray
            ' and the channel offsets both on, for example, the offsets act on the gray picture.
            ' LDPic gets the track bars in the order 1, 2, 3, which ColorConfig stores as red,
            ' blue and green.
            If ToggleSwitchRevPicLR.IsOn = True Then
                VImage = Client.Qt.Image.ImageClass.RevPicLR(VImage, VImage.Width, VImage.Height)
            End If

            If ToggleSwitchRevPicUD.IsOn = True Then
                VImage = Client.Qt.Image.ImageClass.RevPicUD(VImage, VImage.Width, VImage.Height)
            End If

            If ToggleSwitchGrayImage.IsOn = True Then
                VImage = Client.Qt.Image.LockBitmapImage.GrayImage(VImage, 0)
            End If

            If ToggleSwitchLDPic.IsOn = True Then
                VImage = Client.Qt.Image.ImageClass.LDPic(VImage, VImage.Width, VImage.Height, TrackBarControl1.Value, TrackBarControl2.Value, TrackBarControl3.Value)
            End If

            If ToggleSwitchEmbossmentImage.IsOn = True Then
                VImage = Client.Qt.Image.LockBitmapImage.EmbossmentImage(VImage)
            End If

            If ToggleSwitchRePic.IsOn = True Then
                VImage = Client.Qt.Image.ImageClass.RePic(VImage)
            End If

            If ToggleSwitchSoftenImage.IsOn = True Then
                VImage = Client.Qt.Image.LockBitmapImage.SoftenImage(VImage)
            End If

            If ToggleSwitchSharpenImage.IsOn = True Then
                VImage = Client.Qt.Image.LockBitmapImage.SharpenImage(VImage)
            End If

            If ToggleSwitchAtomizationImage.IsOn = True Then
                VImage = Client.Qt.Image.LockBitmapImage.AtomizationImage(VImage)
            End If

            ' The plug-in runs last, on the output of every effect above.
            If ToggleSwitchDll.IsOn = True Then
                Call DllUse(TextEdit1.Text, VImage)
            End If

            Me.Invoke(ImageView, New Object() {10, "", VImage})

        Catch ex As Exception
            Dim ex1 As Exception
            ex1 = ex
            AppSettings.TextLogSink.WriteLog("Tab 5 LoadDemo", ex1)
            ' A failed render still ends, so the controls come back and the progress panel hides;
            ' the preview keeps its picture. A form closed meanwhile has nothing to give back.
            Try
                Me.Invoke(New DemoInfo(AddressOf DemoInfoReturn), New Object() {10, "", PictureEdit1.Image})
            Catch
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Type 1 locks the controls that start or change a render. Type 10 unlocks them and shows
    ''' Vimage, re-enabling PanelControl3 only while ToggleSwitch1 is on, which keeps the state
    ''' UpdateControlStates gave it. Other types do nothing.
    ''' </summary>
    Public Sub DemoInfoReturn(ByVal VType As Integer, ByVal Value As String, ByRef Vimage As Image)
        Select Case VType
            Case 1
                Me.ProgressPanel1.Visible = True
                Me.PanelControl3.Enabled = False
                Me.SimpleButton3.Enabled = False
                Me.SimpleButton2.Enabled = False
                Me.CheckButton1.Enabled = False
            Case 10
                If ToggleSwitch1.IsOn = True Then
                    Me.PanelControl3.Enabled = True
                End If
                Me.ProgressPanel1.Visible = False
                Me.SimpleButton3.Enabled = True
                Me.SimpleButton2.Enabled = True
                Me.CheckButton1.Enabled = True
                ' The replaced picture is disposed unless it is Vimage itself, as on the error
                ' path that hands back PictureEdit1.Image; disposing it there would leave the
                ' preview on a disposed bitmap.
                If PictureEdit1.Image IsNot Nothing AndAlso PictureEdit1.Image IsNot Vimage Then PictureEdit1.Image.Dispose()
                PictureEdit1.Image = Vimage


        End Select
    End Sub

#End Region

#Region "Preview"
    ''' <summary>
    ''' The unedited picture every render starts from: the demo drawn by CreateDemoImage, or a
    ''' picture opened with SimpleButton2.
    ''' </summary>
    Private Image_Source As Image
    ''' <summary>
    ''' Milliseconds left before the next render: set to 200 by RestartRefreshTimer and counted down
    ''' by HandleRefreshTick.
    ''' </summary>
    Private _refreshWait As Integer

    ''' <summary>
    ''' Shows the unedited picture, and renders it when CheckButton1 (live preview) is down.
    ''' </summary>
    Private Sub UpdatePreviewImage(ByVal sender As Object, ByVal e As EventArgs) Handles CheckButton1.CheckedChanged
        ' The demo picture is drawn once, on first use, and kept until a file replaces it.
        If Image_Source Is Nothing Then
            Image_Source = CreateDemoImage()
        End If
        ' Copies, so the UI thread never paints the bitmap a render is reading.
        PictureEdit3.Image = New Bitmap(Image_Source)
        PictureEdit1.Image = New Bitmap(Image_Source)
        If CheckButton1.Checked = True And VIsInitial = False Then
            ThreadPool.QueueUserWorkItem(AddressOf ProcessWorkItemW)
        End If
    End Sub

    ''' <summary>
    ''' Draws the 320 by 240 built-in picture: a diagonal gradient, a gold circle, a green band
    ''' along the bottom and the word Demo. Using frees the graphics, brush and font; the bitmap
    ''' goes to the caller.
    ''' </summary>
    Private Shared Function CreateDemoImage() As Bitmap
        Dim bmp As New Bitmap(320, 240)
        Using g As Graphics = Graphics.FromImage(bmp), br As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 320, 240), Color.OrangeRed, Color.RoyalBlue, 30.0F), f As New Font(FontFamily.GenericSansSerif, 28, FontStyle.Bold)
            g.FillRectangle(br, 0, 0, 320, 240)
            g.FillEllipse(Brushes.Gold, 20, 20, 100, 100)
            g.FillRectangle(Brushes.ForestGreen, 0, 180, 320, 60)
            g.DrawString("Demo", f, Brushes.White, 150, 60)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Adapts ProcessImage to the WaitCallback signature; state is ignored.
    ''' </summary>
    Private Sub ProcessWorkItemW(ByVal state As Object)
        ProcessImage()
    End Sub

    ''' <summary>
    ''' Every setting change restarts the countdown, so a burst of changes gives one render 200 ms
    ''' after the last (as ImageShow's VTimer does for its page size).
    ''' </summary>
    Private Sub RestartRefreshTimer(ByVal sender As Object, ByVal e As EventArgs) Handles ToggleSwitchRevPicLR.Toggled, ToggleSwitchRevPicUD.Toggled, ToggleSwitchGrayImage.Toggled, ToggleSwitchEmbossmentImage.Toggled, ToggleSwitchRePic.Toggled, ToggleSwitchSoftenImage.Toggled, ToggleSwitchSharpenImage.Toggled, ToggleSwitchAtomizationImage.Toggled, ToggleSwitchLDPic.Toggled, ToggleSwitchDll.Toggled, TrackBarControl1.EditValueChanged, TrackBarControl2.EditValueChanged, TrackBarControl3.EditValueChanged, TextEdit1.EditValueChanged
        PanelControl4.Enabled = ToggleSwitchLDPic.IsOn
        PanelControl5.Enabled = ToggleSwitchDll.IsOn
        ' With live preview off, changes stay in the controls until SimpleButton3 renders them or
        ' FormClosing saves them.
        If VIsInitial = True Or CheckButton1.Checked = False Then
            Exit Sub
        End If
        _refreshWait = 200
        _refreshTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick takes one interval off _refreshWait, and the tick that finds it at zero or below
    ''' renders. From 200 at 10 ms, ticks 1 to 20 bring it to 0 and tick 21 stops the timer and
    ''' queues the render, about 210 ms after the last change.
    ''' </summary>
    Private Sub HandleRefreshTick(ByVal sender As Object, ByVal e As EventArgs)
        If _refreshWait > 0 Then
            _refreshWait -= _refreshTimer.Interval
            Exit Sub
        End If
        _refreshTimer.Enabled = False
        ThreadPool.QueueUserWorkItem(AddressOf ProcessWorkItemW)
    End Sub

    ''' <summary>
    ''' Renders on demand, whether or not live preview is on.
    ''' </summary>
    Private Sub SimpleButton3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton3.Click
        ThreadPool.QueueUserWorkItem(AddressOf ProcessWorkItemW)
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton2.Click
        Using d As New OpenFileDialog
            d.Filter = "Pictures|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
            If d.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If
            ' Shrunk to fit the preview, since the effects work pixel by pixel.
            Using img As Image = Image.FromFile(d.FileName)
                ' k fits the picture within 400 by 300 without enlarging it. 1600 by 1200 gives
                ' min(1, min(0.25, 0.25)) = 0.25 and becomes 400 by 300, while 200 by 100 gives
                ' min(1, min(2, 3)) = 1 and keeps its size.
                Dim k As Double = System.Math.Min(1, System.Math.Min(400 / img.Width, 300 / img.Height))
                ' The copy is made before img is disposed, so Image_Source no longer depends on
                ' the file Image.FromFile holds open.
                Image_Source = New Bitmap(img, CInt(img.Width * k), CInt(img.Height * k))
            End Using
        End Using
        UpdatePreviewImage(Nothing, Nothing)
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton1.Click
        Using d As New OpenFileDialog
            d.Filter = "Plug-in (*.dll)|*.dll"
            If d.ShowDialog(Me) = DialogResult.OK Then
                ' Setting the text raises EditValueChanged, which restarts the countdown like any
                ' other setting change.
                TextEdit1.Text = d.FileName
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes back what OnFormShown read, so QtGifHandler.ColorHandle uses these settings.
    ''' </summary>
    Private Sub ImageColor_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stopped first so no countdown queues a render after the form closes.
        _refreshTimer.Enabled = False
        ' Each field mirrors its read in OnFormShown, including TrackBarControl2 to BlueOffset and
        ' TrackBarControl3 to GreenOffset. IsColorEnabled is left to UpdateControlStates, which
        ' sets it whenever the switch state is applied.
        AppSettings.ColorConfig.UseFlipLeftRight = ToggleSwitchRevPicLR.IsOn
        AppSettings.ColorConfig.UseFlipUpDown = ToggleSwitchRevPicUD.IsOn
        AppSettings.ColorConfig.UseGray = ToggleSwitchGrayImage.IsOn
        AppSettings.ColorConfig.UseEmboss = ToggleSwitchEmbossmentImage.IsOn
        AppSettings.ColorConfig.UseInvert = ToggleSwitchRePic.IsOn
        AppSettings.ColorConfig.UseSoften = ToggleSwitchSoftenImage.IsOn
        AppSettings.ColorConfig.UseSharpen = ToggleSwitchSharpenImage.IsOn
        AppSettings.ColorConfig.UseAtomization = ToggleSwitchAtomizationImage.IsOn
        AppSettings.ColorConfig.UseChannelOffsets = ToggleSwitchLDPic.IsOn
        AppSettings.ColorConfig.RedOffset = TrackBarControl1.Value
        AppSettings.ColorConfig.BlueOffset = TrackBarControl2.Value
        AppSettings.ColorConfig.GreenOffset = TrackBarControl3.Value
        AppSettings.ColorConfig.UsePlugin = ToggleSwitchDll.IsOn
        AppSettings.ColorConfig.PluginPath = TextEdit1.Text
    End Sub
#End Region

End Class
