' Runs when the form loads: it rejects Windows versions below 7, builds the transport client,
' decides registration state and from it the window title, then binds VideoList to the grid and
' sets up its columns. AppSettings carries shared state between these steps: CachedValue holds the
' client, Zero records registration as 1 or 0, and FirstConfigValue holds the title.
' ConfigureHypertextColumn must run after the grid is bound. It wires two hypertext label editors
' whose conversion handlers rewrite each cell's display value; ConvertHypertextEditValue turns a
' file path into its bare name and sets an icon chosen by extension.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Becomes the grid's data source in OnFormLoad, bound right after Initail() runs.
    ''' </summary>
    Private VideoList As List(Of VideoInfo)

    Private Sub OnFormLoad(c As Object, e As EventArgs)
        ' Windows older than 7 (6.1) is refused.
        Dim isOldWindows As Boolean = GetWindowsVersionInfo() < Qt.Computer.WindowsVersion.WindowsVersionInfo.Win7_WinSer2008R2
        ' Return after ExitApplication stops the rest of the load from running on a rejected
        ' system.
        If isOldWindows Then
            ShowMessageBox(ResolveObject(7142), MsgBoxStyle.OkOnly, "")
            ExitApplication()
            Return
        End If

        ' The client must exist before the next line, because VerifyRegistrationCode receives it.
        AppSettings.CachedValue = New SecurityTransport.Client(AppSettings.FifthConfigValue, AppSettings.ThirdConfigValue, Me)

        ' OrElse short-circuits, so VerifyRegistrationCode runs only when CheckRegistrationValue
        ' returns False.
        Dim registered As Boolean = CheckRegistrationValue(AppSettings.FourthConfigValue) OrElse VerifyRegistrationCode(AppSettings.CachedValue, AppSettings.FourthConfigValue)
        If registered Then
            AppSettings.Zero = 1
            ' Only the registered branch sets DefaultLimit; the unregistered branch leaves it
            ' unchanged.
            AppSettings.DefaultLimit = 50000
            ' Index 1 is the second element of tile bar item 6; which text it gets depends on
            ' registration.
            SetElementText(GetElementAt(GetTileItemElements(GetTileBarItem6(Me)), 1), ResolveObject(6450))
        Else
            AppSettings.Zero = 0
            SetElementText(GetElementAt(GetTileItemElements(GetTileBarItem6(Me)), 1), ResolveObject(7194))
        End If

        ' Zero is always 0 or 1 after the branch above, so one case always sets FirstConfigValue.
        ' For example, registered gives Zero = 1, and the title ends with resource 6900.
        Dim mode As Integer = AppSettings.Zero
        Select Case mode
            Case 0
                AppSettings.FirstConfigValue = ConcatThree(ResolveObject(6872), AppSettings.ThirdConfigValue, ResolveObject(7204))
            Case 1
                AppSettings.FirstConfigValue = ConcatThree(ResolveObject(6872), AppSettings.ThirdConfigValue, ResolveObject(6900))
        End Select

        SetFormText(Me, AppSettings.FirstConfigValue)
        Initail()
        SetGridDataSource(GetGridControl1(Me), VideoList)

        ' Several of these first arguments are the same keys later passed to FindColumnByField.
        SetConfigValue(ResolveObject(7216), ResolveObject(7236), 140)
        SetConfigValue(ResolveObject(7248), ResolveObject(7276), 90)
        SetConfigValue(ResolveObject(7288), ResolveObject(7322), 80)
        SetConfigValue(ResolveObject(7334), ResolveObject(7360), 60)
        SetConfigValue(ResolveObject(7372), ResolveObject(7400), 60)
        SetConfigValue(ResolveObject(7412), ResolveObject(7446), 60)
        SetConfigValue(ResolveObject(7458), ResolveObject(7502), 60)
        SetConfigValue(ResolveObject(7514), ResolveObject(7528), -1)
        SetConfigValue(ResolveObject(7540), ResolveObject(7572), -1)

        ' When EmptyText matches resource 52, the first eight keys are set again with other second
        ' arguments; the 7540 key keeps its earlier value.
        Dim isEmptyText As Boolean = AppSettings.EmptyText = ResolveObject(52)
        If isEmptyText Then
            SetConfigValue(ResolveObject(7216), ResolveObject(7584), 140)
            SetConfigValue(ResolveObject(7248), ResolveObject(7596), 90)
            SetConfigValue(ResolveObject(7288), ResolveObject(7612), 80)
            SetConfigValue(ResolveObject(7334), ResolveObject(7632), 60)
            SetConfigValue(ResolveObject(7372), ResolveObject(7646), 60)
            SetConfigValue(ResolveObject(7412), ResolveObject(7662), 60)
            SetConfigValue(ResolveObject(7458), ResolveObject(7678), 60)
            SetConfigValue(ResolveObject(7514), ResolveObject(7514), -1)
        End If

        ' Column 7690 is hidden with filtering turned off, and its image collection comes from
        ' GetRegistrationData.
        SetAllowFilter(GetColumnFilterOptions(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7690))), False)
        SetColumnVisible(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7690)), False)
        SetColumnVisible(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7540)), False)
        SetTileItemChecked(GetTileBarItem1(Me), True)
        SetCollectionImage(GetColumnImageOptions(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7690))), GetRegistrationData())
        ' Visible index 0 places column 7248 first.
        SetColumnVisibleIndex(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7248)), 0)
        SetTextHorzAlignment(GetAppearanceTextOptions(GetColumnAppearanceCell(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7216)))), HorzAlignment.Near)
        ConfigureHypertextColumn()
        SetControlVisible(GetPanelControl3(Me), False)

    End Sub

    Private Sub ConfigureHypertextColumn()

        Dim _hyperLabel As RepositoryItemHypertextLabel
        ' Rules 0 and 1 are then read by index, so the view needs at least two format rules or an
        ' exception is thrown.
        Dim r As Integer = GetFormatRuleCount(GetFormatRules(GetGridView1(Me)))

        ' With ApplyToRow False, rule 0 formats only cells in column 7288.
        SetApplyToRow(GetFormatRules(GetGridView1(Me))(0), False)
        SetFormatRuleColumn(GetFormatRules(GetGridView1(Me))(0), FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7288)))
        SetFormatRuleColumnApplyTo(GetFormatRules(GetGridView1(Me))(0), FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7288)))
        SetFormatRuleEnabled(GetFormatRules(GetGridView1(Me))(0), True)

        SetApplyToRow(GetFormatRules(GetGridView1(Me))(1), False)
        ' Rule 1 tests column 7540, which is hidden at load, but colors cells of column 7514.
        SetFormatRuleColumn(GetFormatRules(GetGridView1(Me))(1), FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7540)))
        SetFormatRuleColumnApplyTo(GetFormatRules(GetGridView1(Me))(1), FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7514)))
        SetFormatRuleEnabled(GetFormatRules(GetGridView1(Me))(1), True)

        _hyperLabel = New RepositoryItemHypertextLabel
        Try
            ' A failed image load is ignored, leaving the label without a context image.
            SetImage(GetContextImageOptions(_hyperLabel), LoadImageFromFile(ConcatTwo(GetStartupPath(), ResolveObject(7708))))
        Catch ex As Exception
        End Try
        SetColumnEdit(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7248)), _hyperLabel)
        AddFormatEditValueHandler(_hyperLabel, New ConvertEditValueEventHandler(AddressOf ConvertHypertextEditValue))

        ' A new instance gives column 7514 its own editor and its own conversion handler.
        _hyperLabel = New RepositoryItemHypertextLabel
        SetColumnEdit(FindColumnByField(GetViewColumns(GetGridView1(Me)), ResolveObject(7514)), _hyperLabel)
        AddFormatEditValueHandler(_hyperLabel, New ConvertEditValueEventHandler(AddressOf HyperlinkConvertEditValue))

    End Sub

    Private Sub ConvertHypertextEditValue(c As Object, e As ConvertEditValueEventArgs)

        ' A null value is left unchanged.
        Dim u As Boolean = IsNothing(GetConvertedValue(e))
        If u Then
            Return
        End If

        Try
            Dim r As RepositoryItemHypertextLabel = CType(c, RepositoryItemHypertextLabel)
            ' The extension is lowercased so the comparison below ignores case.
            Dim cd As String = ToLowerText(GetFileExtension(ToStringValue(GetConvertedValue(e))))

            Dim str As String() = New String() {ResolveObject(7764), ResolveObject(7776), ResolveObject(7788), ResolveObject(7802), ResolveObject(7814), ResolveObject(7826), ResolveObject(7838), ResolveObject(7850), ResolveObject(7862), ResolveObject(7874), ResolveObject(7888), ResolveObject(7898), ResolveObject(7910), ResolveObject(7922), ResolveObject(7932), ResolveObject(7944)}

            ' The value is compared with 16 known extensions; a match loads an image path built
            ' from the startup path, resource 7956, the extension with resource 3452 removed, and
            ' resource 7994.
            For Each bdx As String In str
                If cd = bdx Then
                    SetImage(GetContextImageOptions(r), LoadImageFromFile(ConcatFour(GetStartupPath(), ResolveObject(7956), ReplaceText(cd, ResolveObject(3452), ""), ResolveObject(7994))))
                End If
            Next
        Catch ex As Exception

        End Try

        ' The catch above swallows errors, so this always runs: a value of "clip.mp4" is displayed
        ' as "clip".
        SetConvertedValue(e, GetFileNameWithoutExtension(ToStringValue(GetConvertedValue(e))))

    End Sub

End Class
