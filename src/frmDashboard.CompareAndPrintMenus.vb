Option Compare Text

Partial Class frmDashboard
    Inherits System.Windows.Forms.Form







    ''' <summary>
    ''' Switches the dashboard into compare mode, where the focus line is charted against an anchor
    ''' line. The anchor chart is shown, both anchor images are hidden, and the prior AnchorRow is
    ''' kept in OldAnchorRow. TurnOffTheCompare undoes the state changes made here.
    ''' </summary>
    Private Sub DoTheCompare(ByVal OldOrNew As String)

        Dim BusRowName As String = ""
        Dim AnchorBusRowName As String = ""

        dvchartanchor.Visible = True
        imgAnchor.Visible = False
        imgAnchor2.Visible = False

        OldAnchorRow = AnchorRow
        ' With "New", the current focus cell of hInput becomes the anchor. The focus then moves to
        ' the row read through -hInput plus one. Any other value keeps AnchorRow and FocusRow as
        ' they are.
        If OldOrNew = "New" Then
            'AnchorRow needs to be set to the last one
            IFMGetFocusCell(hInput, AnchorRow, FocusCol)
            'now set focus to the next one
            Dim row, col As Short

            IFMGetFocusCell(-hInput, row, col)
            row += 1
            ' FocusRow is cleared first so a failed address lookup leaves it at 0. The next check
            ' then falls back to the anchor. For example, if the anchor is row 5 and no address is
            ' found, FocusRow becomes 5.
            FocusRow = 0

            IFMGetCellAddress(hInput, row, col, FocusRow, FocusCol)
            If FocusRow <= 0 Then FocusRow = AnchorRow
        End If
        ' The -1 is passed into UpdateChart below, so the chart is drawn with the anchor series
        ' on.
        DoingAnchorRow = -1     'mark that we are doing anchor row
        ' The tree-view mode is parked in SaveTreeView and zeroed, and the consolidation tree menu
        ' is disabled while comparing. TurnOffTheCompare restores both, so they must stay paired.
        SaveTreeView = DoingTreeView
        DoingTreeView = 0
        ShowConsolidationTreeToolStripMenuItem.Enabled = False

        ' Each view charts from its own matrix. CompanyView passes FocusRow as the focus argument,
        ' but ByRowView and ByColView pass AnchorRow for both row arguments. ByColView never fills
        ' AnchorBusRowName, so it stays empty for the lookup below.
        If GlobViewState = "CompanyView" Then
            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, DoingAnchorRow, GlobLockScale)
            IFMSetFocusCell(hInput, hMatrixSales, FocusRow, FocusCol)
            BusRowName = GetAPIString(GetRowName(hMatrixSales, FocusRow, 0))
            If AnchorRow > 0 Then AnchorBusRowName = GetAPIString(GetRowName(hMatrixSales, AnchorRow, 0))
        ElseIf GlobViewState = "ByRowView" Then
            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, AnchorRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, DoingAnchorRow, GlobLockScale)
            IFMSetFocusCell(hInput, hMatrixByRow, FocusRow, FocusCol)
            BusRowName = GetAPIString(GetRowName(hMatrixByRow, FocusRow, 0))
            If AnchorRow > 0 Then AnchorBusRowName = GetAPIString(GetRowName(hMatrixByRow, AnchorRow, 0))
        ElseIf GlobViewState = "ByColView" Then
            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByCol, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, AnchorRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, DoingAnchorRow, GlobLockScale)
            IFMSetFocusCell(hInput, hMatrixByCol, FocusRow, FocusCol)
            BusRowName = GetAPIString(GetRowName(hMatrixByCol, FocusRow, 0))
        End If

        ' In compare mode the primary chart matches the anchor chart's height. TurnOffTheCompare
        ' makes it twice that height.
        dvchart.Height = dvchartanchor.Height       'set the height of the primary charts to be the height of the anchor charts
        DVGraphState = "AnchorRowGraph"

        ' Looks up the current settings in the likes collection. A positive result is taken as the
        ' graph's index there, and it drives the filled or blank like image. Zero or below marks
        ' the graph as not liked.
        GLobCurrentLikesIndex = GraphInRPK(GlobLikesRPKFile, GlobLagNum, GlobViewState, DVGraphState, GlobChartingMovAvg, GlobUsingDualScale, BusRowName, AnchorBusRowName, GlobPeriodType, GlobSmallMediumLarge, GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobConsolListByColNum, GlobByRowName, GlobConsolListFileName)
        If GLobCurrentLikesIndex > 0 Then
            GlobIsLiked = True
            pictLike.Image = pictLikeFilled.Image
        Else
            GlobIsLiked = False
            pictLike.Image = pictLikeBlank.Image
        End If

        ' The compare button shows the bars image while comparing and the lines image once compare
        ' is off.
        pictCompare.Image = pictBars.Image

    End Sub
    ''' <summary>
    ''' Each cycle label is built as "number. value", for example "2. " followed by the period type.
    ''' The tab label reads like "3 of 7: " followed by the tab name.
    ''' </summary>
    Private Sub SetCycleLabels()
        lblSmallMediumLarge.Text = Format(CycleNumSmallMediumLarge, "") & ". " & GlobSmallMediumLarge
        lblHistBudProj.Text = Format(CycleNumHistBudProj, "") & ". " & GetLongColumnType(GlobActProjBud)
        lblMonthQtrYTDYear.Text = Format(CycleNumMonthQtrYTDYear, "") & ". " & GlobPeriodType
        ' This must run before the tab label is built, because GlobCurrTabNames is indexed by
        ' CycleNumWhichTab on the next line.
        PrepTabNames(GlobActProjBud)
        lblWhichTab.Text = Format(CycleNumWhichTab, "") & " of " & Format(GlobNumTabs, "") & ": " & GlobCurrTabNames(CycleNumWhichTab)
        ' While browsing likes with the arrows, the counter shows the position in the collection
        ' rather than the row within the tab.
        If GLobDoingLikesOnly Then
            lblCurrRowInTab.Text = Format(GLobCurrentLikesIndex, "") & " of " & Format(GlobLastLikeIndex, "")
        Else
            lblCurrRowInTab.Text = Format(GlobCurrRowInTab, "") & " of " & Format(GlobMaxTabRows, "")
        End If
    End Sub
    ''' <summary>
    ''' Writes the current graph's settings as graph number Ctr in the report-package file. The
    ''' section name is read from key RepPack1 under "Overall" of the same file. Every key gets Ctr
    ''' as a suffix, so graph 3 is stored as GraphType3, RowName3 and so on. NumReports is not
    ''' touched here; callers keep the count. Keys must match those read in GetGraphFromRPK.
    ''' </summary>
    Private Sub PutGraphToRPK(ByVal RepPackFile As String, ByVal Ctr As Short)
        Dim DoneStr, RepPackStr As String
        Dim ErrCode As Short
        RepPackStr = ReadINIString("Overall", "RepPack1", RepPackFile, ErrCode)
        WriteINIString(RepPackFile, RepPackStr, "GraphType" & Format(Ctr, ""), DVGraphState)
        WriteINIString(RepPackFile, RepPackStr, "RowName" & Format(Ctr, ""), GlobRowName)
        WriteINIString(RepPackFile, RepPackStr, "AnchorRowName" & Format(Ctr, ""), GlobAnchorRowName)
        WriteINIString(RepPackFile, RepPackStr, "ViewState" & Format(Ctr, ""), GlobViewState)
        WriteINIString(RepPackFile, RepPackStr, "PeriodType" & Format(Ctr, ""), GlobPeriodType)
        WriteINIString(RepPackFile, RepPackStr, "SmallMediumLarge" & Format(Ctr, ""), GlobSmallMediumLarge)
        WriteINIString(RepPackFile, RepPackStr, "ActProjBud" & Format(Ctr, ""), GlobActProjBud)
        WriteINIString(RepPackFile, RepPackStr, "BudType" & Format(Ctr, ""), GlobBudType)
        WriteINIString(RepPackFile, RepPackStr, "FirstColName" & Format(Ctr, ""), GlobFirstColName)
        WriteINIString(RepPackFile, RepPackStr, "LastColName" & Format(Ctr, ""), GlobLastColName)
        WriteINIString(RepPackFile, RepPackStr, "ByColNum" & Format(Ctr, ""), Format(GlobConsolListByColNum, ""))
        WriteINIString(RepPackFile, RepPackStr, "ByRowName" & Format(Ctr, ""), GlobByRowName)
        WriteINIString(RepPackFile, RepPackStr, "ConsolListFileName" & Format(Ctr, ""), GlobConsolListFileName)
        ' Flags are stored as text: -1 becomes "Yes", and any other value becomes "No".
        ' GetGraphFromRPK maps "Yes" back to -1 and everything else to 0.
        If GlobChartingMovAvg = -1 Then DoneStr = "Yes" Else DoneStr = "No"
        WriteINIString(RepPackFile, RepPackStr, "ChartingMovAvg" & Format(Ctr, ""), DoneStr)
        If GlobUsingDualScale = -1 Then DoneStr = "Yes" Else DoneStr = "No"
        WriteINIString(RepPackFile, RepPackStr, "UsingDualScale" & Format(Ctr, ""), DoneStr)
        WriteINIString(RepPackFile, RepPackStr, "LagNum" & Format(Ctr, ""), Format(GlobLagNum, ""))
        WriteINIString(RepPackFile, RepPackStr, "GraphLevelNote" & Format(Ctr, ""), GlobGraphLevelNoteStr)
        WriteINIString(RepPackFile, RepPackStr, "GraphNoteColor" & Format(Ctr, ""), GLobGraphNoteColorStr)

        WriteINIString(RepPackFile, RepPackStr, "CycleNumHistBudProj" & Format(Ctr, ""), Format(CycleNumHistBudProj, ""))
        WriteINIString(RepPackFile, RepPackStr, "CycleNumSmallMediumLarge" & Format(Ctr, ""), Format(CycleNumSmallMediumLarge, ""))
        WriteINIString(RepPackFile, RepPackStr, "CycleNumMonthQtrYTDYear" & Format(Ctr, ""), Format(CycleNumMonthQtrYTDYear, ""))
        WriteINIString(RepPackFile, RepPackStr, "CycleNumWhichTab" & Format(Ctr, ""), Format(CycleNumWhichTab, ""))
        ' The cycle numbers and tab row are saved too, so reloading a graph restores its label
        ' positions.
        WriteINIString(RepPackFile, RepPackStr, "CurrRowInTab" & Format(Ctr, ""), Format(GlobCurrRowInTab, "")) ' current row number in the tab
    End Sub
    ''' <summary>
    ''' The count is read from NumReports, and a missing value counts as 0, so nothing happens.
    ''' </summary>
    Private Sub DeleteGraphFromRPK(ByVal RPKFile As String, ByVal LikeNumToDelete As Short)
        'will delete the LikeNumToDelete'nth graph from the RPK file and shift the names up
        Dim RepPackStr As String
        Dim TempStr As String
        Dim NumLikes As Short
        Dim ErrCode As Short
        Dim From As Short
        RepPackStr = ReadINIString("Overall", "RepPack1", RPKFile, ErrCode)
        TempStr = ReadINIString(RepPackStr, "NumReports", RPKFile, ErrCode)
        NumLikes = 0
        If TempStr <> "" Then
            NumLikes = TempStr
        End If
        If NumLikes <> 0 Then  'means at least graph
            ' Deleting the last graph only lowers the count. Its keys stay in the file but lie
            ' beyond NumReports, so GetGraphFromRPK will not return them.
            If LikeNumToDelete = NumLikes Then 'just means lower the number by 1 and done
                NumLikes -= 1
                'Also Update the number in the *.ini file
                WriteINIString(RPKFile, RepPackStr, "Numreports", Format(NumLikes, ""))
            Else
                ' Each later graph is shifted down one slot through the shared globals. With 5
                ' graphs, deleting number 2 copies 3 to 2, 4 to 3 and 5 to 4, then sets the count
                ' to 4. The loop leaves the globals, DVGraphState and the cycle numbers holding
                ' the last graph it loaded.
                For From = LikeNumToDelete To NumLikes - 1

                    'first put the next one up on to GlobCurrentRPK
                    GetGraphFromRPK(RPKFile, From + 1)   'get the next one up from the file
                    PutGraphToRPK(RPKFile, From) 'Replace whats there with next one
                Next
                NumLikes -= 1
                'Also Update the number in the *.ini file
                WriteINIString(RPKFile, RepPackStr, "Numreports", Format(NumLikes, ""))
            End If
            ' Keeps the "n of m" likes counter in step with the new count.
            GlobLastLikeIndex = NumLikes
        End If
    End Sub
    ''' <summary>
    ''' Loads graph number Ctr from the report-package file into the shared globals and the form's
    ''' cycle fields. It returns with nothing changed if the file is missing or Ctr is out of range.
    ''' </summary>
    Private Sub GetGraphFromRPK(ByVal RepPackFile As String, ByVal Ctr As Short)
        Dim RepPackStr As String
        Dim TempStr As String
        Dim NumLikes As Short
        Dim ErrCode As Short
        If FileExists(RepPackFile) = False Then Exit Sub
        RepPackStr = ReadINIString("Overall", "RepPack1", RepPackFile, ErrCode)
        TempStr = ReadINIString(RepPackStr, "NumReports", RepPackFile, ErrCode)
        NumLikes = 0
        If TempStr <> "" Then
            NumLikes = TempStr
        End If
        ' A missing or zero count is treated as one graph, so graph 1 can still be read from a
        ' file without NumReports.
        If NumLikes = 0 Then NumLikes = 1        ' means at laeast one graph
        If Ctr < 1 Or Ctr > NumLikes Then Exit Sub

        DVGraphState = ReadINIString(RepPackStr, "GraphType" & Format(Ctr, ""), RepPackFile, ErrCode)
        ' An empty GraphType stops the load after DVGraphState has already been set to empty,
        ' leaving the other settings as they were.
        If DVGraphState = "" Then Exit Sub
        ' The saved graph type decides the anchor flag: "FocusRowGraph" gives 0, and any other
        ' type gives -1.
        If DVGraphState = "FocusRowGraph" Then
            DoingAnchorRow = 0      ' if we are turning off or not have a focus row graph
        Else
            DoingAnchorRow = -1
        End If

        GlobRowName = ReadINIString(RepPackStr, "RowName" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobAnchorRowName = ReadINIString(RepPackStr, "AnchorRowName" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobViewState = ReadINIString(RepPackStr, "ViewState" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobPeriodType = ReadINIString(RepPackStr, "PeriodType" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobSmallMediumLarge = ReadINIString(RepPackStr, "SmallMediumLarge" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobActProjBud = ReadINIString(RepPackStr, "ActProjBud" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobBudType = ReadINIString(RepPackStr, "BudType" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobFirstColName = ReadINIString(RepPackStr, "FirstColName" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobLastColName = ReadINIString(RepPackStr, "LastColName" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobByRowName = ReadINIString(RepPackStr, "ByRowName" & Format(Ctr, ""), RepPackFile, ErrCode)

        TempStr = ReadINIString(RepPackStr, "ByColNum" & Format(Ctr, ""), RepPackFile, ErrCode)
        ' ByColNum and LagNum fall back to 0 when their keys are empty.
        GlobConsolListByColNum = 0
        If TempStr <> "" Then
            GlobConsolListByColNum = TempStr
        End If
        GlobConsolListFileName = ReadINIString(RepPackStr, "ConsolListFileName" & Format(Ctr, ""), RepPackFile, ErrCode)

        TempStr = ReadINIString(RepPackStr, "ChartingMovAvg" & Format(Ctr, ""), RepPackFile, ErrCode)
        If TempStr = "Yes" Then GlobChartingMovAvg = -1 Else GlobChartingMovAvg = 0

        TempStr = ReadINIString(RepPackStr, "UsingDualScale" & Format(Ctr, ""), RepPackFile, ErrCode)
        If TempStr = "Yes" Then GlobUsingDualScale = -1 Else GlobUsingDualScale = 0

        TempStr = ReadINIString(RepPackStr, "LagNum" & Format(Ctr, ""), RepPackFile, ErrCode)
        GlobLagNum = 0
        If TempStr <> "" Then
            GlobLagNum = TempStr
        End If
        GlobGraphLevelNoteStr = ReadINIString(RepPackStr, "GraphLevelNote" & Format(Ctr, ""), RepPackFile, ErrCode)

        GLobGraphNoteColorStr = ReadINIString(RepPackStr, "GraphNoteColor" & Format(Ctr, ""), RepPackFile, ErrCode)

        ' Unlike ByColNum and LagNum, the cycle numbers and CurrRowInTab keep their current values
        ' when the key is empty. Older entries without these keys therefore inherit the on-screen
        ' positions.
        TempStr = ReadINIString(RepPackStr, "CycleNumHistBudProj" & Format(Ctr, ""), RepPackFile, ErrCode)
        If TempStr <> "" Then
            CycleNumHistBudProj = TempStr
        End If
        TempStr = ReadINIString(RepPackStr, "CycleNumSmallMediumLarge" & Format(Ctr, ""), RepPackFile, ErrCode)
        If TempStr <> "" Then
            CycleNumSmallMediumLarge = TempStr
        End If
        TempStr = ReadINIString(RepPackStr, "CycleNumMonthQtrYTDYear" & Format(Ctr, ""), RepPackFile, ErrCode)
        If TempStr <> "" Then
            CycleNumMonthQtrYTDYear = TempStr
        End If
        TempStr = ReadINIString(RepPackStr, "CycleNumWhichTab" & Format(Ctr, ""), RepPackFile, ErrCode)
        If TempStr <> "" Then
            CycleNumWhichTab = TempStr
        End If
        TempStr = ReadINIString(RepPackStr, "CurrRowInTab" & Format(Ctr, ""), RepPackFile, ErrCode)
        If TempStr <> "" Then
            GlobCurrRowInTab = TempStr
        End If
    End Sub
    ''' <summary>
    ''' Leaves compare mode by restoring the tree-view mode saved in DoTheCompare. It resets the lag
    ''' to 0 and keeps the spin control in step. The focus row is set back to the anchor row before
    ''' the graph is redrawn.
    ''' </summary>
    Private Sub TurnOffTheCompare()
        DoingAnchorRow = 0          'mark that we are no longer doing anchor row
        DoingTreeView = SaveTreeView
        GlobLagNum = 0
        spinLagPeriods.Value = GlobLagNum
        dvchart.Height = 2 * dvchartanchor.Height       'set the height of the primary charts to be twice the height of the anchor charts
        DVGraphState = "FocusRowGraph"
        ShowConsolidationTreeToolStripMenuItem.Enabled = True
        FocusRow = AnchorRow
        OldFocusRow = FocusRow

        pictCompare.Image = pictLines.Image
        ' The focus cell is always set against hMatrixSales here, whichever view is active.
        IFMSetFocusCell(hInput, hMatrixSales, OldFocusRow, FocusCol)
        'Now we need to get the old Anchor Row version of the current graph which we are going to update 
        'because it is no longer Anchor
        NextGraph(0, False)
    End Sub
    Private Sub AnchorThisVariableForCaomparisonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintThisGraph()
    End Sub

    ''' <summary>
    ''' The forecast flags are saved first and restored at the end, whether or not printing went
    ''' ahead, so printing the collection leaves them unchanged.
    ''' </summary>
    Private Sub PrintCollectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim SaveDoingOldForecast, SaveOldForecastTargetFirst As Boolean

        SaveDoingOldForecast = GlobDoingOldForecast
        SaveOldForecastTargetFirst = GlobOldForecastTargetFirst
        GlobDoingSinglePage = False
        ' Printing only proceeds when AskPrinter returns -1. Pages are landscape, and every graph
        ' of the default report package is printed.
        If AskPrinter(PrintDocument1) = -1 Then

            GlobNeedPrinterEnddoc = -1
            InitQueue()
            ResetReportParams(-1)
            PrintDocument1.DefaultPageSettings.Landscape = True
            DoPrintReportPackage(XLSRepFile, PrintDocument1, GlobDefReportPackage, GlobLastActMonth)

            ' After the end-document call, the 4-quad layout flag is cleared and the page capacity
            ' goes back to one graph per page.
            GlobDoingEndDoc = -1
            DoPrintEndDoc(PrintDocument1)
            GlobDoing4QuadSpecial = False
            GlobMaxGraphsOnPage = 1
        End If
        GlobDoingOldForecast = SaveDoingOldForecast
        GlobOldForecastTargetFirst = SaveOldForecastTargetFirst
    End Sub
    ''' <summary>
    ''' The tooltip is registered and also shown at once, so it appears on the first hover.
    ''' </summary>
    Private Sub pictModelLogo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictModelLogo.MouseHover
        Dim TipString As String = "Switch to Boomer Mode"
        ToolTip1.SetToolTip(pictModelLogo, TipString)
        ToolTip1.Show(TipString, pictModelLogo)
    End Sub
    Private Sub VersionNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub GraphSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphSettingsToolStripMenuItem.Click
        ' The settings form is shown modally, so the dashboard waits until it closes.
        Dim graphsetting As New frmGraphSettings
        graphsetting.ShowDialog()
        graphsetting.Dispose()
    End Sub
    Private Sub Add4QuadGraphsToCollectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add4QuadGraphsToCollectionToolStripMenuItem.Click
        ' AddGraphToCollection is run with the style set to "4Quad" and then put back to "Normal".
        ' The message names the package file with ".RPK" added.
        GlobGraphSaveStyle = "4Quad"
        AddGraphToCollection(GlobDefReportPackage)
        MsgBox("4 Graphs added to: " & GetFileOnly(GlobDefReportPackage) & ".RPK")
        GlobGraphSaveStyle = "Normal"
    End Sub
End Class
