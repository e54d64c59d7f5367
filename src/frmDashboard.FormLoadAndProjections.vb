Option Compare Text
Imports Microsoft.VisualBasic
Imports System

Imports System.IO

Imports System.Diagnostics.CodeAnalysis
Imports System.Xml.Serialization

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    Private Sub frmDashboard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim RowNum As Integer

        CheckCommandLine()

        pictLeft.Visible = False
        pictMiddle.Visible = False
        pictRight.Visible = False

        PictPlay.Visible = True
        pictPause.Visible = False

        ' The timers stay off for the whole load. Timer1 is never turned on here, and Timer2 is
        ' turned on later only if GlobAutoGraphRefresh is set.
        Timer1.Enabled = False
        Timer2.Enabled = False
        Timer3.Enabled = False
        DoneLoad = 0

        TurnAutoNotesOffToolStripMenuItem.Checked = True
        ShowNotesToolStripMenuItem.Checked = True

        GlobGraphSizePCT = 0.33

        ToolStripMenuItem13.Checked = True

        pictLeft.Visible = True
        pictRight.Visible = True


        GlobDoingVideoGraphs = 0

        lblGrCount.Visible = False
        lblTimeLeft.Visible = False

        Call InitDailyStuff()

        hMatrixSales = CreateMatrix(1, 0, RowNum)

        Call DoTheZoomCalc(100)

        ' -1 is the Visual Basic value of True, the convention this form uses for its Short and
        ' Integer flags.
        MatrixCreated = -1
        GlobUserName = "Admin"
        GlobModelName = "FortKnox"
        Dim FolderName As String = "c:\SurvivalWareNet\FortKnox\data\"


        Call InitGLobalVariables()


        GlobImagesFilename = AppPath & "\SurvivalWareImages.INI"

        ' ReDim with an upper bound of 10 gives eleven slots, indexes 0 to 10, and this must
        ' happen before ReadRecentMTXFileList fills them.
        ReDim MTXRecentFile(10)
        Call ReadRecentMTXFileList()
        Call UpdateRecentMTXMenuItems()

        'now, open the model!
        Dim RecentFileName As String = GetMostRecentFIle()
        ' An empty result means there is no recent file, so the default model in FolderName is
        ' opened instead.
        If RecentFileName = "" Then
            RecentFileName = FolderName & "DD-5.Mtx"
        End If

        Dim StartDate As Date
        Dim i As Short
        ' Only the month part of StartDate matters. Stepping one month at a time from January
        ' fills index 1 with "Jan"/"January" through index 12 with "Dec"/"December", using
        ' current-culture names. LongMONTHNAMES(0) gets a placeholder, and MONTHNAMES(0) is left
        ' as it was.
        StartDate = DateSerial(2021, 1, 1)
        LongMONTHNAMES(0) = "<None Yet>"

        For i = 1 To 12
            MONTHNAMES(i) = Format$(StartDate, "MMM")
            LongMONTHNAMES(i) = Format$(StartDate, "MMMM")
            StartDate = DateAdd("m", 1, StartDate)
        Next

        Call LoadPercentileCodes()

        Call SetLicenseCrapola()

        ' A non-empty string from IsLocked names the holder of the lock. Answering No leaves Load
        ' through Exit Sub, so no model is opened and none of the setup below runs.
        Dim StatusStr As String = IsLocked(RecentFileName)
        If StatusStr <> "" Then

            Dim Response As DialogResult
            Response = MessageBox.Show("Access denied.  File in use by:  " & StatusStr & vbCrLf & "Open as READ ONLY?", "Access Denied to " & RecentFileName, MessageBoxButtons.YesNo)

            If Response = DialogResult.Yes Then
                SetReadOnly()
            Else
                Exit Sub
            End If
        Else
            ResetReadOnly()
        End If

        FMFileName = RecentFileName

        ' Only a writable session takes the lock, so a read-only session never holds the file.
        If GlobDoingReadOnly = False Then
            LockUp(FMFileName) 'just in case a safety file was created for this file.
            ResetReadOnly()
        End If

        ' Defaults for a new model are set before the create dialog opens. If the dialog reports
        ' GlobDidOK = 0, End stops the whole application at once.
        If FileExists(RecentFileName) = False Then
            GlobLastActMonth = 1
            GlobFYEnd = 12
            GlobCurrFiscalYear = 2023
            'new file

            'put up dialog box to create model
            frmNewCompany.ShowDialog()

            If GlobDidOK = 0 Then End

        Else ' this will be a call to openMTXFile
            Call OpenTheMTXFile(RecentFileName)
        End If

        Call SetLastActVisibility()

        ' GlobPeriodType drives the column range, tab names, R-squared and likes lookups later on,
        ' so it must be set before those calls.
        If GlobModelType = ModType.Daily Then
            GlobPeriodType = "Days"
        Else
            GlobPeriodType = "Months"
        End If
        ' The changed-for-save flag is cleared so that the freshly opened model starts out
        ' unmodified.
        FMChangedForSave = 0

        GlobConsolListFileName = GetGlobConsolListFileName(GlobModelName)
        RowNum = 0
        txtHierarchyFile.Text = GlobConsolListFileName
        FocusRow = 1 'set to first actual row so the file doesn't take a few seconds to calculate on first time thru opendesigner
        GoColor = Color.FromArgb(6, 104, 165)
        GoneColor = Color.FromArgb(255, 165, 0)


        Call ResetActProjBudButtons()
        Call ResetSmallMediumLargeButtons()
        Call ResetPeriodTypeButtons()
        Call ResetModuleButtons()
        Call PrepTabNames("Act")

        GlobSCFileName = GetGlobSCFileName(GlobModelName)

        Call ReadUserPreferences(GlobUserName)
        'boomer mode preferences
        BoomerModeToolStripMenuItem.Checked = GlobDoingBoomerMode
        Call SetBoomerMode(sender, e)
        Call SetScreenSplit(GlobViewModeStr)

        GlobDefReportPackage = GetDefReportPackage(GlobModelName, GlobUserName)
        Call LoadRPKCombo(GlobDefReportPackage, comboRPK)

        Call UpdateNumReports()
        GlobSCFILeName = GetGlobSCFileName(GlobModelName)

        ' Any moving-average month count above zero turns moving averages on. The -1 assigned here
        ' becomes True when it is converted for pictRoll.Visible.
        If GetAvgMonths(GlobModelName) > 0 Then
            GlobDoingMovAvg = -1
        Else
            GlobDoingMovAvg = 0
        End If

        pictRoll.Visible = GlobDoingMovAvg

        DoneLoad = 0
        Timer1.Enabled = False
        ' The interval is in milliseconds. Timer1 gets 3000 but stays disabled, while Timer2
        ' refreshes every 2000 ms when auto refresh is on.
        Timer1.Interval = 3000
        'has nothing to do with video graphs; just refresh.
        Timer2.Enabled = GlobAutoGraphRefresh
        Timer2.Interval = 2000

        Call ReadForecastStickyStuff()
        DoneLoad = -1
        Call ResetColSelection(False)
        ' This row count is read again at the start of every NextGraph, so this value only serves
        ' the first layout.
        GlobMaxTabRows = IFMGetNumRows(hInput)

        DoneLoad = -1
        Call LoadCombos()

        Call frmDashboard_Resize(sender, e) 'just to get positions set and sizing done correctly initially

        gboxMTX.Focus()
        IFMSetFocus(hInput)


        IFMSetActiveTab(hInput, 0)

        ' A logo is assigned only when its file exists. Otherwise both logo boxes keep whatever
        ' image they already had.
        If GlobUseTeamLogo = "Yes" Then
            If (FileExists(GlobAlmaLogoFileName) AndAlso FileExists(GlobAlmaLogoFileName) = True) Then
                pictModelLogo.ImageLocation = GlobAlmaLogoFileName
                pictModelLogoRight.ImageLocation = GlobAlmaLogoFileName
            End If
        Else
            Dim Temp As String = GetModelLogoFileName(GlobModelName)
            If FileExists(Temp) Then
                pictModelLogo.ImageLocation = Temp
                pictModelLogoRight.ImageLocation = Temp

            End If
        End If

        Call LoadRowNamestoSearch(hMatrixSales, hInput)
        Call ReadRecentSearchStrings()

        Call ReadImportStickyStuff()

        ' GetConsolListFile fills treeConsol and returns the auto-eliminations setting, so the
        ' tree is populated before the column range and the second resize below.
        checkboxCalcAutoElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)

        Call ResetColSelection(False)
        Call SetEarliestAndLatestCols(GlobPeriodType) 'requires treeview (budical and pro menu items, other than daily ones) to be populated.

        Call frmDashboard_Resize(sender, e) 'just to get positions set and sizing done correctly initially

        Call SetShowHideText(DoingTreeView)

        Call SetByRowColors()

        ' GlobRowName is taken from FocusRow 1 so that a row name exists before the first
        ' NextGraph call.
        RowNum = GetRowName(hMatrixSales, FocusRow, 0)
        GlobRowName = GetAPIString(RowNum)

    End Sub

    ''' <summary>
    ''' Sets the tree menu caption to offer the opposite of the tree's current state.
    ''' </summary>
    Private Sub SetShowHideText(TreeView As Boolean)
        If TreeView = True Then
            ShowConsolidationTreeToolStripMenuItem.Text = "Hide Consolidation Tree"
        Else
            ShowConsolidationTreeToolStripMenuItem.Text = "Show Consolidation Tree"
        End If
    End Sub

    ''' <summary>
    ''' Copies one row of the given matrix into GlobWorkRow at the same column indexes. It covers
    ''' the columns from the FirstProjMon matrix variable through the count GetMatrixMetrics returns
    ''' for code 2. GlobWorkRow must reach at least that last column. GetProjections writes the same
    ''' range back. The row copied is kept in GlobWorkRowNum.
    ''' </summary>
    Private Sub SaveProjections(hMatrixSales As Integer, RowNum As Short)

        Dim col As Short
        Dim w As Double
        Dim ColNum As Short

        With hMatrixSales
            ColNum = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1)

            For col = ColNum To GetMatrixMetrics(hMatrixSales, 2)
                GetCell(hMatrixSales, w, RowNum, col)
                GlobWorkRow(col) = w
            Next
            GlobWorkRowNum = RowNum
        End With
    End Sub

    ''' <summary>
    ''' The reverse of SaveProjections: it writes GlobWorkRow back into the same projection columns
    ''' of the given row. It is only meaningful after SaveProjections has filled that range.
    ''' </summary>
    Private Sub GetProjections(hMatrixSales As Integer, RowNum As Short)
        Dim col As Short

        Dim ColNum As Short

        With hMatrixSales
            ColNum = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1)

            For col = ColNum To GetMatrixMetrics(hMatrixSales, 2)
                PutCell(hMatrixSales, GlobWorkRow(col), RowNum, col)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Moves the spreadsheet focus by Offset rows, charts the new focused row and its anchor, and
    ''' refreshes the R-squared label and the favourite mark. An Offset of 0 keeps the current cell
    ''' and only redraws. In that case CheckIfNecessary set to True skips the redraw when the row
    ''' has not changed since the last call, except in likes-only mode.
    ''' </summary>
    Private Sub NextGraph(Offset As Short, CheckIfNecessary As Boolean)

        Dim R2 As Double
        Dim GraphButtonName As String = ""
        Dim GraphButtonName2 As String = ""

        GlobMaxTabRows = IFMGetNumRows(hInput)
        Dim CurrRow As Short, CurrCol As Short

        If Offset <> 0 Then

            ' Records the row being left in OldFocusRow before anything moves, so there is a row
            ' to fall back on if no visible row is found.
            Call IFMGetFocusCell(hInput, OldFocusRow, FocusCol)
            Call IFMGetFocusCell(-hInput, CurrRow, CurrCol) 'returns ABS RowNum after focused CELL, spreadsheet rownum

            CurrRow = CurrRow + Offset

            ' Stepping past the last row moves to the next tab and wraps to tab 0 after
            ' GlobMaxTabNum. For example, with 20 rows, row 20 plus 1 gives 21, so the next tab
            ' opens at row 1.
            If CurrRow > GlobMaxTabRows Then
                GlobCurrTabNum = GlobCurrTabNum + 1
                If GlobCurrTabNum > GlobMaxTabNum Then
                    GlobCurrTabNum = 0
                End If
                Call IFMSetActiveTab(hInput, GlobCurrTabNum)

                CurrRow = 1 'takes us past header
            End If

            ' Stepping above the first row beeps and stays on row 1. Tabs are never moved
            ' backward.
            If CurrRow <= 0 Then
                Call Beep()
                CurrRow = 1

            End If

            FocusRow = 0 'reset focus so initial one gets search, reset it so we can see if it's on a hidden row.
            Call IFMGetCellAddress(hInput, CurrRow, CurrCol, FocusRow, FocusCol)

            ' A FocusRow that is still zero or less means the target row did not map to a visible
            ' cell. Up to three more steps in the same direction are tried. For example, from row
            ' 5 with Offset 1 the code tries rows 6, 7, 8 and 9.
            If FocusRow <= 0 Then
                CurrRow = CurrRow + Offset
                FocusRow = 0 'reset focus so initial one gets search, reset it so we can see if it's on a hidden row.
                Call IFMGetCellAddress(hInput, CurrRow, CurrCol, FocusRow, FocusCol)

            End If

            If FocusRow <= 0 Then
                CurrRow = CurrRow + Offset
                FocusRow = 0 'reset focus so initial one gets search, reset it so we can see if it's on a hidden row.
                Call IFMGetCellAddress(hInput, CurrRow, CurrCol, FocusRow, FocusCol)

            End If

            If FocusRow <= 0 Then
                CurrRow = CurrRow + Offset
                FocusRow = 0 'reset focus so initial one gets search, reset it so we can see if it's on a hidden row.
                Call IFMGetCellAddress(hInput, CurrRow, CurrCol, FocusRow, FocusCol)

            End If

            'only comes back > 0 if focus cell is actually now visible within the tab column.

            GlobCurrRowInTab = CurrRow
            ' When all four tries fail, the focus returns to the row that was left and the in-tab
            ' position resets to 1.
            If FocusRow <= 0 Then 'hit the max rows in anchor tab but still did not find a good tab; we're done...

                FocusRow = OldFocusRow
                GlobCurrRowInTab = 1

            End If

        Else

            Call IFMGetFocusCell(hInput, FocusRow, FocusCol)

        End If

        ' The focus cell is pushed into whichever matrix matches the current view, so the grid and
        ' the charts follow the same row.
        If Offset <> 0 Then
            If GlobViewState = "CompanyView" Then
                Call IFMSetFocusCell(hInput, hMatrixSales, FocusRow, FocusCol)
            ElseIf GlobViewState = "ByRowView" Then

                Call IFMSetFocusCell(hInput, hMatrixByRow, FocusRow, FocusCol)
            ElseIf GlobViewState = "ByColView" Then

                Call IFMSetFocusCell(hInput, hMatrixByCol, FocusRow, FocusCol)
            End If
        End If


        ' Moving in projection or budget mode clears every forecast option button so that none
        ' appears selected for the new row. It then snapshots the focused row's projection columns
        ' into GlobWorkRow. The by-column view takes no snapshot.
        If (GlobActProjBud = "Proj" Or GlobActProjBud = "Bud") And Offset <> 0 Then ' no need to save when going actual
            'save any changes made to the row we are leaving
            optSeasonalForecast.Checked = False
            optYTDAverage.Checked = False
            optSimpleTrend.Checked = False
            optFillwithBudget.Checked = False
            optPercentGrowth.Checked = False
            optMovingAverage.Checked = False
            'now reset the OLD focus row with a save of info
            GlobUndo = False
            If GlobViewState = "ByRowView" Then
                Call SaveProjections(hMatrixByRow, FocusRow)
            ElseIf GlobViewState = "CompanyView" Then
                Call SaveProjections(hMatrixSales, FocusRow)
            End If

        End If

        If GLobDoingLikesOnly = True Then

            Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
            hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)


            If DoingAnchorRow <> 0 Then

                Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
                hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)

                If FocusRow > 0 And AnchorRow > 0 Then

                    Dim ColNum As Integer
                    ColNum = GetRowName(hMatrixSales, FocusRow, 1)
                    GraphButtonName = GetAPIString(ColNum)
                    ColNum = GetRowName(hMatrixSales, AnchorRow, 1)
                    GraphButtonName2 = GetAPIString(ColNum)

                    ' R-squared is computed over the selected columns from index 1 to the upper
                    ' bound of GlobSelectColArray. The "#.000" format drops the leading zero, so
                    ' 0.8567 is shown as ".857".
                    R2 = CalcRSquared(hMatrixSales, GlobActProjBud, GlobPeriodType, GlobLagNum, FocusRow, AnchorRow,
                                      GlobSelectColArray, 1, UBound(GlobSelectColArray))
                    Dim RSquaredLabel As String = GetRsquaredLabel(GraphButtonName, GraphButtonName2, GlobActProjBud, GlobPeriodType, GlobLagNum)
                    lblRSquared.Text = Format$(R2, "#.000") & "   R-SQUARED for:   " & RSquaredLabel
                End If

            Else
                Dim ColNum As Integer
                ColNum = GetRowName(hMatrixSales, FocusRow, 1)
                GraphButtonName = GetAPIString(ColNum)

            End If

        Else
            ' Outside likes-only mode the redraw runs when the caller does not ask for a check, or
            ' when the focus row differs from the one recorded at the end of the previous call.
            If CheckIfNecessary = False Or (FocusRow <> OldFocusRow) Then
                If GlobViewState = "CompanyView" Then

                    Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
                    hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)

                    If DoingAnchorRow <> 0 Then

                        Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
                        hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)

                        If FocusRow > 0 And AnchorRow > 0 Then

                            Dim ColNum As Integer
                            ColNum = GetRowName(hMatrixSales, FocusRow, 1)
                            GraphButtonName = GetAPIString(ColNum)
                            ColNum = GetRowName(hMatrixSales, AnchorRow, 1)
                            GraphButtonName2 = GetAPIString(ColNum)

                            R2 = CalcRSquared(hMatrixSales, GlobActProjBud, GlobPeriodType, GlobLagNum, FocusRow, AnchorRow,
                                              GlobSelectColArray, 1, UBound(GlobSelectColArray))
                            Dim RSquaredLabel As String = GetRsquaredLabel(GraphButtonName, GraphButtonName2, GlobActProjBud, GlobPeriodType, GlobLagNum)
                            lblRSquared.Text = Format$(R2, "#.000") & "   R-SQUARED for:   " & RSquaredLabel
                        End If

                    Else
                        Dim ColNum As Integer
                        ColNum = GetRowName(hMatrixSales, FocusRow, 1)
                        GraphButtonName = GetAPIString(ColNum)

                    End If

                ElseIf GlobViewState = "ByRowView" Then
                    Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
                                     hMatrixByRow, GlobActProjBud, GlobBudType,
                                     GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)

                    If DoingAnchorRow <> 0 Then

                        Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
                        hMatrixByRow, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)

                    Else
                        Dim ColNum As Integer
                        ColNum = GetRowName(hMatrixByRow, FocusRow, 1)
                        GraphButtonName = GetAPIString(ColNum)

                    End If

                ElseIf GlobViewState = "ByColView" Then

                    Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
                    hMatrixByCol, GlobActProjBud, GlobBudType,
                    GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)

                    If DoingAnchorRow <> 0 Then

                        Call UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor,
                        hMatrixByCol, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)

                    End If

                End If

            End If
        End If

        Dim RowNum As Integer
        ' Both row names always come from hMatrixSales whatever the view, and the anchor name
        ' stays empty when there is no anchor row.
        RowNum = GetRowName(hMatrixSales, FocusRow, 0)
        GlobRowName = GetAPIString(RowNum)
        GlobAnchorRowName = ""
        If AnchorRow > 0 Then
            RowNum = GetRowName(hMatrixSales, AnchorRow, 0)
            GlobAnchorRowName = GetAPIString(RowNum)
        End If

        'in the end coloring the likes correctly...
        GLobCurrentLikesIndex = GraphInRPK(GlobLikesRPKFile, GlobLagNum, GlobViewState, DVGraphState,
             CBool(GlobChartingMovAvg), CBool(GlobUsingDualScale),
             GlobRowName, GlobAnchorRowName, GlobPeriodType, GlobSmallMediumLarge,
             GlobActProjBud, GlobBudType,
             GlobFirstColName, GlobLastColName, GlobConsolListByColNum, GlobByRowName, GlobConsolListFileName)

        ' The like picture is switched by copying the image from one of the two template boxes,
        ' and GlobIsLiked is kept in step with it.
        If GLobCurrentLikesIndex > 0 Then
            GlobIsLiked = True
            pictLike.Image = pictLikeFilled.Image
        Else
            GlobIsLiked = False
            pictLike.Image = pictLikeBlank.Image
        End If

        ' A graph of another row counts as viewed for the two-minute drill.
        If FocusRow <> OldFocusRow Then GlobNumViewed2MD = GlobNumViewed2MD + 1
        ' These values become the baseline for the next call's change check and for its fallback
        ' when no visible row is found.
        OldFocusRow = FocusRow
        OldFocusCol = FocusCol

        Call IFMSetFocus(hInput)

    End Sub
End Class
