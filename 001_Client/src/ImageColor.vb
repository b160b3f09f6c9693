Imports System.IO
Imports DevExpress.XtraBars
Imports System.Reflection
Imports System.Threading
Imports FormSettingsSync

Partial Public Class ImageColor
    Inherits DevExpress.XtraEditors.XtraForm

    Public VIsInitial As Boolean
    Private _refreshTimer As System.Windows.Forms.Timer
#Region "Form Event"
    Private Sub OnFormShown(ByVal sender As Object, ByVal e As EventArgs)
        ' While this is True, ProcessImage returns at once, so restoring the switches and track
        ' bars below starts no render.
        VIsInitial = True
        CheckButton1.Checked = CBool(AppSettings.XmlConfig.Read("", True.ToString()))
        UpdatePreviewImage(Nothing, Nothing)
        ' The switch copies the main tile state. UpdateControlStates then writes it back and sets
        ' the panels and UseCache to match.
        If MainForm.TileBarItem.Checked = True Then
            ToggleSwitch1.IsOn = True
        Else
            ToggleSwitch1.IsOn = False
        End If
        UpdateControlStates(Nothing, Nothing)

        ToggleSwitchRevPicLR.IsOn = AppSettings.FeatureConfig.UseCompression
        ToggleSwitchRevPicUD.IsOn = AppSettings.FeatureConfig.UseEncryption
        ToggleSwitchGrayImage.IsOn = AppSettings.FeatureConfig.UseLogging
        ToggleSwitchEmbossmentImage.IsOn = AppSettings.FeatureConfig.UseNotifications
        ToggleSwitchRePic.IsOn = AppSettings.FeatureConfig.UseAudit
        ToggleSwitchSoftenImage.IsOn = AppSettings.FeatureConfig.UseTelemetry
        ToggleSwitchSharpenImage.IsOn = AppSettings.FeatureConfig.UseBackup
        ToggleSwitchAtomizationImage.IsOn = AppSettings.FeatureConfig.UseSync
        ToggleSwitchLDPic.IsOn = AppSettings.FeatureConfig.UseValidation
        TrackBarControl1.Value = AppSettings.FeatureConfig.BatchSize
        TrackBarControl2.Value = AppSettings.FeatureConfig.WorkerCount
        TrackBarControl3.Value = AppSettings.FeatureConfig.QueueLimit
        ToggleSwitchDll.IsOn = AppSettings.FeatureConfig.UseStrictMode
        TextEdit1.Text = AppSettings.FeatureConfig.Notes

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

        ProgressPanel1.Parent = PictureEdit1
        ProgressPanel1.Visible = False
        ' Location keeps its old values after reparenting, so PictureEdit1's offset is subtracted.
        ' For example, a panel at (300, 200) with PictureEdit1 at (100, 50) moves to (200, 150).
        ProgressPanel1.Location = New Point(ProgressPanel1.Location.X - PictureEdit1.Location.X, ProgressPanel1.Location.Y - PictureEdit1.Location.Y)
        ' This is cleared before the queued work item so that a render started from here is not
        ' skipped.
        VIsInitial = False

        If CheckButton1.Checked = True Then
            ThreadPool.QueueUserWorkItem(AddressOf ProcessWorkItemW)
        End If

        _refreshTimer.Interval = 10
        _refreshTimer.Enabled = False
        AddHandler _refreshTimer.Tick, AddressOf HandleRefreshTick
    End Sub

    ''' <summary>
    ''' Keeps the tile, PanelControl2, PanelControl3 and UseCache in one state with ToggleSwitch1.
    ''' </summary>
    Private Sub UpdateControlStates(ByVal sender As Object, ByVal e As EventArgs)
        If ToggleSwitch1.IsOn = True Then
            MainForm.TileBarItem.Checked = True
            MainForm.TileBarItem.Elements(1).Text = ""
            PanelControl2.Enabled = True
            PanelControl3.Enabled = True
            AppSettings.FeatureConfig.UseCache = True
        Else
            MainForm.TileBarItem.Checked = False
            MainForm.TileBarItem.Elements(1).Text = ""
            PanelControl2.Enabled = False
            PanelControl3.Enabled = False
            AppSettings.FeatureConfig.UseCache = False
        End If
    End Sub
#End Region
#Region "Dll Use"
    ''' <summary>
    ''' A missing file leaves the picture unchanged. Load or invoke failures propagate to the
    ''' caller. The library must expose a public static RegisterDll.Register.DllFunction that takes
    ''' one argument.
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
    Private Sub ProcessImage()
        Try
            Dim VImage As System.Drawing.Bitmap
            If VIsInitial = True Then
                Exit Sub
            End If

            Dim ImageView As New DemoInfo(AddressOf DemoInfoReturn)
            ' Invoke runs on the UI thread and waits, so the controls are disabled before any
            ' effect runs.
            Me.Invoke(ImageView, New Object() {1, "", Nothing})

            ' Works on a copy so Image_Source keeps the unedited picture.
            VImage = New System.Drawing.Bitmap(CType(Image_Source, Image))

            ' Effects run in this fixed order, each on the previous result, so reordering them
            ' changes the output.
            If ToggleSwitchRevPicLR.IsOn = True Then
                VImage = ReverseImageLeftRight(VImage, VImage.Width, VImage.Height)
            End If

            If ToggleSwitchRevPicUD.IsOn = True Then
                VImage = ReverseImageUpDown(VImage, VImage.Width, VImage.Height)
            End If

            If ToggleSwitchGrayImage.IsOn = True Then
                VImage = ConvertToGrayImage(VImage, 0)
            End If

            If ToggleSwitchLDPic.IsOn = True Then
                VImage = ApplyColorAdjustment(VImage, VImage.Width, VImage.Height, TrackBarControl1.Value, TrackBarControl2.Value, TrackBarControl3.Value)
            End If

            If ToggleSwitchEmbossmentImage.IsOn = True Then
                VImage = ApplyEmbossmentEffect(VImage)
            End If

            If ToggleSwitchRePic.IsOn = True Then
                VImage = ApplyPicFilter(VImage)
            End If

            If ToggleSwitchSoftenImage.IsOn = True Then
                VImage = ApplySoftenEffect(VImage)
            End If

            If ToggleSwitchSharpenImage.IsOn = True Then
                VImage = ApplySharpenEffect(VImage)
            End If

            If ToggleSwitchAtomizationImage.IsOn = True Then
                VImage = ApplyAtomizationEffect(VImage)
            End If

            If ToggleSwitchDll.IsOn = True Then
                ' DllUse never reassigns VImage, so only changes the library makes to the bitmap
                ' itself reach the result.
                Call DllUse(TextEdit1.Text, VImage)
            End If

            Me.Invoke(ImageView, New Object() {10, "", VImage})

        Catch ex As Exception
            Dim ex1 As Exception
            ex1 = ex
            AppSettings.TextLogSink.WriteLog("Tab 5 LoadDemo", ex1)
        End Try

    End Sub
    ''' <summary>
    ''' VType 1 marks the start of a render and 10 its end. Other values do nothing.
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
                ' PanelControl3 is re-enabled only when ToggleSwitch1 allows it, as in
                ' UpdateControlStates.
                If ToggleSwitch1.IsOn = True Then
                    Me.PanelControl3.Enabled = True
                End If
                Me.ProgressPanel1.Visible = False
                Me.SimpleButton3.Enabled = True
                Me.SimpleButton2.Enabled = True
                Me.CheckButton1.Enabled = True
                PictureEdit1.Image = Vimage


        End Select
    End Sub

#End Region

End Class
