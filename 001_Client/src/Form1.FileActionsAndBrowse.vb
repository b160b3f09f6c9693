' Handles the main form's file actions: opening the focused grid row's file or its folder,
' colouring grid rows by a state column, and picking files or a folder to load. Each picker starts
' from a location saved in the XML config, saves the new choice, disables PanelControl1 and passes
' the paths to AddVideos with a DisplayMode chosen by how the selection was made. CancelLoading
' undoes this: it calls OnVideoRead with code 2, sets _loadStopped, re-enables the panel and hides
' PanelControl13.
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraGrid.Views.Grid
Imports Client.Lh.Config

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub OpenContainingFolder(c As Object, e As EventArgs)
        ' The guard only requires some selected row, but the path comes from the focused row,
        ' which can differ when several rows are selected.
        If GridView1.SelectedRowsCount <= 0 Then Return
        ' The process is started with a resolved program name, and its argument is a resolved
        ' prefix followed directly by the row's FilePth.
        Process.Start(ResolveObject(8822), ResolveObject(8850) & CType(GridView1.GetFocusedRow(), VideoInfo).FilePth)
    End Sub

    Private Sub OpenVideoFile(c As Object, e As EventArgs)
        If GridView1.SelectedRowsCount <= 0 Then Return
        Try
            ' Any exception from Process.Start shows a resolved message instead of reaching the
            ' caller.
            Process.Start(CType(GridView1.GetFocusedRow(), VideoInfo).FilePth)
        Catch ex As Exception
            MsgBox(ResolveObject(8870), MsgBoxStyle.OkOnly, "")
        End Try
    End Sub

    Private Sub HandleNoOpClick(c As Object, e As EventArgs)
    End Sub

    Private Sub ApplyRowStyle(c As Object, e As RowStyleEventArgs)
        ' The row's state is the display text of a resolved column, compared with resolved values;
        ' the first matching Case wins.
        Dim state As String = GridView1.GetRowCellDisplayText(e.RowHandle, CStr(ResolveObject(7514)))
        Select Case state
            ' This case and the one further down with no body leave the row's default appearance,
            ' and so does any state that matches no case.
            Case ResolveObject(8028)
            Case ResolveObject(8016)
                ' HighPriority lets these colours take effect over the view's own focused and
                ' selected row appearance.
                e.HighPriority = True
                e.Appearance.BackColor = ColorTranslator.FromHtml(ResolveObject(8902))
                e.Appearance.BackColor2 = ColorTranslator.FromHtml(ResolveObject(8920))
            Case ResolveObject(8052)
                e.HighPriority = True
                e.Appearance.BackColor = ColorTranslator.FromHtml(ResolveObject(8938))
                e.Appearance.BackColor2 = ColorTranslator.FromHtml(ResolveObject(8956))
            Case ResolveObject(8040)
                e.HighPriority = True
                e.Appearance.BackColor = Color.Red
                e.Appearance.BackColor2 = Color.Red
            Case ResolveObject(8006)
            Case ResolveObject(8064)
                e.HighPriority = True
                e.Appearance.BackColor = ColorTranslator.FromHtml(ResolveObject(8974))
                e.Appearance.BackColor2 = ColorTranslator.FromHtml(ResolveObject(8992))
                ' Under either of two resolved skin names, both gradient colours are set to one
                ' resolved colour, so the row shows a flat fill instead of the gradient set just
                ' above.
                If UserLookAndFeel.Default.ActiveSkinName = ResolveObject(5990) Or UserLookAndFeel.Default.ActiveSkinName = ResolveObject(5908) Then
                    e.Appearance.BackColor = ColorTranslator.FromHtml(ResolveObject(9010))
                    e.Appearance.BackColor2 = ColorTranslator.FromHtml(ResolveObject(9010))
                End If
        End Select
    End Sub

    Private Sub BrowseAndLoadFile(c As Object, e As EventArgs)
        Try
            Dim OpenFileDialog As New OpenFileDialog
            OpenFileDialog.Filter = ResolveObject(9028)
            OpenFileDialog.Multiselect = True
            ' The saved folder becomes the starting directory only if it still exists. The same
            ' key is overwritten below with the folder of the first chosen file.
            If Directory.Exists(CType(AppSettings.XmlConfig, Xml_Config).Read(CStr(ResolveObject(9232)), "")) Then
                OpenFileDialog.InitialDirectory = CType(AppSettings.XmlConfig, Xml_Config).Read(CStr(ResolveObject(9232)), "")
            End If
            OpenFileDialog.Title = ResolveObject(9270)
            If OpenFileDialog.ShowDialog() <> DialogResult.OK Then Return
            If OpenFileDialog.FileNames.Count() < 0 Then Return
            ' The panel stays disabled while loading. CancelLoading turns it back on.
            PanelControl1.Enabled = False
            CType(AppSettings.XmlConfig, Xml_Config).Write(ResolveObject(9232), Path.GetDirectoryName(OpenFileDialog.FileNames(0)))
            ' For example, 50 files load as FileList and 51 load as FileCheck.
            If OpenFileDialog.FileNames.LongCount() <= 50 Then
                AddVideos(DisplayMode.FileList, OpenFileDialog.FileNames, "")
            Else
                AddVideos(DisplayMode.FileCheck, OpenFileDialog.FileNames, "")
            End If
        Catch ex As Exception
            ' A failure says why, and gives back the panel if it was already disabled.
            PanelControl1.Enabled = True
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "")
        End Try
    End Sub

    Private Sub BrowseFolderTree(c As Object, e As ItemClickEventArgs)
        ' FolderCheck mode passes Nothing for the file list and the folder as the third argument,
        ' so AddVideos gets the folder path and no file names.
        Dim FolderBrowserDialog As New FolderBrowserDialog
        FolderBrowserDialog.ShowNewFolderButton = False
        If Directory.Exists(CType(AppSettings.XmlConfig, Xml_Config).Read(CStr(ResolveObject(9282)), "")) Then
            FolderBrowserDialog.SelectedPath = CType(AppSettings.XmlConfig, Xml_Config).Read(CStr(ResolveObject(9282)), "")
        End If
        If FolderBrowserDialog.ShowDialog() <> DialogResult.OK Then Return
        ' The choice is saved before loading starts, so the next browse opens here even if the
        ' user cancels the load.
        CType(AppSettings.XmlConfig, Xml_Config).Write(ResolveObject(9282), FolderBrowserDialog.SelectedPath)
        PanelControl1.Enabled = False
        AddVideos(DisplayMode.FolderCheck, Nothing, FolderBrowserDialog.SelectedPath)
    End Sub

    ''' <summary>
    ''' This matches BrowseFolderTree and shares its setting key. Only the DisplayMode is
    ''' different.
    ''' </summary>
    Private Sub BrowseSingleFolder(c As Object, e As ItemClickEventArgs)
        Dim FolderBrowserDialog As New FolderBrowserDialog
        FolderBrowserDialog.ShowNewFolderButton = False
        If Directory.Exists(CType(AppSettings.XmlConfig, Xml_Config).Read(CStr(ResolveObject(9282)), "")) Then
            FolderBrowserDialog.SelectedPath = CType(AppSettings.XmlConfig, Xml_Config).Read(CStr(ResolveObject(9282)), "")
        End If
        If FolderBrowserDialog.ShowDialog() <> DialogResult.OK Then Return
        CType(AppSettings.XmlConfig, Xml_Config).Write(ResolveObject(9282), FolderBrowserDialog.SelectedPath)
        PanelControl1.Enabled = False
        AddVideos(DisplayMode.FolderList, Nothing, FolderBrowserDialog.SelectedPath)
    End Sub

    Private Sub CancelLoading(c As Object, e As EventArgs)
        ' OnVideoRead runs before _loadStopped is set, so that call still sees the flag's earlier
        ' value.
        OnVideoRead(2, Nothing, Nothing)
        _loadStopped = True
        ' This re-enables the panel that each browse handler disabled before calling AddVideos.
        PanelControl1.Enabled = True
        PanelControl13.Visible = False
    End Sub
End Class
