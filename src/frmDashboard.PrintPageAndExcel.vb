Option Compare Text

Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called once per printed page; the queue position, the continuation flags and the saved
    ''' matrix handles live outside this call, so each call resumes where the previous page stopped.
    ''' HasMorePages decides whether another call follows.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim GlobMSFileName As String
        Dim GlobByRowName, RepByColName As String
        Dim GlobByColTitle1, GlobByColTitle2 As String
        Dim GlobMatrixSingleRowCol As Short
        Dim GlobMatrixCriteriaExpRowTitle As String
        Dim GlobMatrixSortOrderRow As Short
        Dim GraphMSFileName As String
        Dim GlobMatrixCriteriaExpColTitle As Short
        Dim GlobMatrixSortOrderCol As String
        Dim GlobFontSizeForTextGrid, GlobGridLinesOn, GlobDoExtraLines As Short
        Dim GlobSpreadView As String
        Dim GlobGraphWhichAnchor, GlobGraphStyle As String
        Dim GlobCoord1Named, GlobCoord2Named As String
        Dim GlobGraphSize As String
        Dim GraphTitle1, GraphTitle2 As String
        Dim GlobAnchorVersionName, GlobAnchorLabel As String
        Dim GlobOldForecastTypeName As String
        Dim GraphStyleNum As Short
        Dim Coord1RowNum, Coord2RowNum As Short
        Dim GlobRptLoc As Short
        Dim GlobScen, GlobMeasure, GlobOnTop As String
        Dim OnTopNum As Short
        Dim GlobCoord1Col, GlobCoord1Row, GlobCoord2Row As Short
        Dim GlobDoChangePts As Short
        Dim SmallLogoFileName As String
        Dim GlobChannelName, GlobChannelTitle1 As String

        If (GlobDoingSinglePage) Then
            'we are doing a single graph, no title, just the graph to fit a screen capture
            Select Case (DVGraphState)
                ' Whole page less the margin: for a page 850 wide with bottom 1100 the chart fills
                ' (10, 10, 840, 1090).
                Case Is = "AnchorRowGraph"
                    Dim rect1 As New Rectangle(MTXMaxRecentFiles, MTXMaxRecentFiles, e.PageBounds.Width - MTXMaxRecentFiles, e.PageBounds.Bottom - MTXMaxRecentFiles)
                    dvchartanchor.Printing.PrintPaint(e.Graphics, rect1)
                Case Is = "FocusRowGraph"
                    Dim rect1 As New Rectangle(MTXMaxRecentFiles, MTXMaxRecentFiles, e.PageBounds.Width - MTXMaxRecentFiles, e.PageBounds.Bottom - MTXMaxRecentFiles)
                    dvchart.Printing.PrintPaint(e.Graphics, rect1)
                Case Is = "Both-AnchorBottom"
                    ' Top half: with bottom 1100 the height is 1100/2 - 10 = 540; the Double from
                    ' "/" is converted to Integer for the Rectangle.
                    Dim rect1 As New Rectangle(MTXMaxRecentFiles, MTXMaxRecentFiles, e.PageBounds.Width - MTXMaxRecentFiles, (e.PageBounds.Bottom / 2) - (10))
                    dvchart.Printing.PrintPaint(e.Graphics, rect1)
                    ' Bottom half starts 20 below the top half's end: y = 560, and the height is
                    ' 1100 - 10 - 560 = 530.
                    Dim rect2 As New Rectangle(MTXMaxRecentFiles, (e.PageBounds.Bottom / 2) + (10), e.PageBounds.Width - MTXMaxRecentFiles, e.PageBounds.Bottom - MTXMaxRecentFiles - ((e.PageBounds.Bottom / 2) + (10)))
                    dvchartanchor.Printing.PrintPaint(e.Graphics, rect2)

                Case Is = "Both-AnchorTop"
                    ' Same split as the case above, with the two charts swapped so the anchor
                    ' chart sits on top.
                    Dim rect1 As New Rectangle(MTXMaxRecentFiles, MTXMaxRecentFiles, e.PageBounds.Width - MTXMaxRecentFiles, (e.PageBounds.Bottom / 2) - (10))
                    dvchartanchor.Printing.PrintPaint(e.Graphics, rect1)
                    Dim rect2 As New Rectangle(MTXMaxRecentFiles, (e.PageBounds.Bottom / 2) + (10), e.PageBounds.Width - MTXMaxRecentFiles, e.PageBounds.Bottom - MTXMaxRecentFiles - ((e.PageBounds.Bottom / 2) + (10)))
                    dvchart.Printing.PrintPaint(e.Graphics, rect2)

            End Select

            ' A single-page print never continues, whatever DVGraphState held.
            e.HasMorePages = False
            Exit Sub
        End If

        ' Every page starts these strings as empty text rather than Nothing before they are passed
        ' to the queue readers and print routines below.
        GlobMSFileName = ""
        GlobByRowName = ""
        RepByColName = ""
        GlobByColTitle1 = ""
        GlobByColTitle2 = ""
        GlobMatrixSortOrderCol = ""
        GlobSpreadView = ""
        GlobChannelName = ""
        GlobChannelTitle1 = ""
        GlobOnTop = ""
        GlobGraphWhichAnchor = ""
        GlobGraphStyle = ""
        GlobCoord1Named = ""
        GlobCoord2Named = ""
        GraphMSFileName = ""
        GlobGraphSize = ""
        GraphTitle1 = ""
        GraphTitle2 = ""
        GlobAnchorVersionName = ""
        GlobAnchorLabel = ""
        GlobOldForecastTypeName = ""
        GlobScen = ""
        GlobMeasure = ""
        GlobMatrixCriteriaExpRowTitle = ""

        'Handles normal printing here
        Dim GetTypeInQueue As String

        ' Looked up first only to keep a TOC item out of the row-continuation branch; it is read
        ' again after the queue index may have moved.
        GetTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)

        ' A report whose rows ran past the previous page is continued here: heading rows first,
        ' then the report spec body. A TOC is excluded because it continues by having its queue
        ' item re-read, as the decrement further down arranges.
        If (StillMoreRowsToPrint And (GetTypeInQueue <> "TOC")) Then
            'do more rows in heading strings
            Call ProcessHeadingStrData(dvchart, dvchartanchor, PrintDocument1, e, HeadingString)
            'then do RepSpec
            GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
            ' ProcessRepSpecData returns zero once the spec has no more to print, so both
            ' continuation flags are cleared and the next page moves on in the queue.
            If GlobContinuePrint = 0 Then
                GlobContinueNextLine = 0
                StillMoreRowsToPrint = 0 'done
            End If

        Else
            ' A column-comparison report still has column bands left. The consolidation spec is
            ' set again before its next band prints.
            If StillMoreColumnsToPrint Then
                SetMatrixVar(hMatrix, "ConsolSpecFile", GlobConsolListFileName)

                GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
                ' Unlike the row branch, StillMoreColumnsToPrint is not cleared here; the
                ' column-comparison block after this If sets it from the column window.
                If GlobContinuePrint = 0 Then
                    GlobContinueNextLine = 0
                End If
            Else
                ' Queue exhausted: no page is produced and the job ends.
                If GlobQueueRepNum > GlobLastRepInQueue Then
                    e.HasMorePages = False
                    Exit Sub
                End If
                GetTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)

                ' These item types produce no printed output of their own. They are consumed back
                ' to back so the page goes to the first item that does print: a graph control item
                ' loads graph settings, a matrix item loads the matrix named by its expanded file
                ' name, and an automator item is only skipped.
                While GetTypeInQueue = "Graph Control" Or GetTypeInQueue = "Matrix" Or GetTypeInQueue = "Automator"
                    If GetTypeInQueue = "Graph Control" Then
                        Call GetGraphControl(GlobQueueRepNum)
                    ElseIf GetTypeInQueue = "Matrix" Then
                        Call GetReportQueueItem(GlobQueueRepNum, GlobMSFileName, GlobComparisonGroup,
                            FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar,
                            GlobColumnsPerPage, GlobByColWidth, GlobByRowName, RepByColName, GlobByColTitle1,
                            GlobByColTitle2, GlobMatrixSingleRowCol, GlobMatrixCriteriaExpRowTitle, GlobMatrixSortOrderRow,
                            GraphMSFileName, GlobMatrixCriteriaExpColTitle, GlobMatrixSortOrderCol,
                            GlobFontSizeForTextGrid, GlobGridLinesOn, GlobDoExtraLines, GetTypeInQueue, GlobSpreadView)
                        ' The file name may hold exec variables, and they are expanded before the
                        ' matrix is loaded.
                        FMFileName = ExpandExecVariable(GlobMSFileName)
                        Call DoGetMatrixBatch(FMFileName, "")
                    End If

                    GlobQueueRepNum = GlobQueueRepNum + 1
                    ' If the queue ends on one of these non-printing items, the job ends with no
                    ' further page.
                    If GlobQueueRepNum > GlobLastRepInQueue Then
                        e.HasMorePages = False
                        Exit Sub
                    End If
                    GetTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)
                End While

                ' TOC, title page and every report type share one path; only "Graph" items take
                ' the multi-graph branch below.
                If GetTypeInQueue <> "Graph" Then
                    'this one code block handles TOC, Title Page and printed reports,
                    'all but the graph control or Automator items
                    If (GetReportQueueItem(GlobQueueRepNum, GlobMSFileName, GlobComparisonGroup, FocusCol,
                        GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth,
                        GlobByRowName, RepByColName, GlobByColTitle1, GlobByColTitle2, GlobMatrixSingleRowCol, GlobMatrixCriteriaExpRowTitle, GlobMatrixSortOrderRow,
                        GraphMSFileName, GlobMatrixCriteriaExpColTitle, GlobMatrixSortOrderCol,
                        GlobFontSizeForTextGrid, GlobGridLinesOn, GlobDoExtraLines,
                        GetTypeInQueue, GlobSpreadView) = 0) Then
                        ' A zero return from the queue reader ends the job at once.
                        e.HasMorePages = False
                        Exit Sub
                    End If

                    ' The index moves past this item before it prints, so the next page starts at
                    ' the following item unless a TOC steps it back.
                    GlobQueueRepNum = GlobQueueRepNum + 1
                    If GetTypeInQueue = "TOC" Then
                        'Table of Contents
                        GlobSmallLogoFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")
                        PrintGraphTitleBlock(e, GlobCompName, GlobRPKTitle, "", "", GlobSmallLogoFileName, MTXMaxRecentFiles)
                        PrintTOC(e, PrintDocument1, GlobMSFileName)
                        If StillMoreRowsToPrint Then
                            ' The TOC did not fit on this page, so the index steps back and the
                            ' next page re-reads the same TOC item.
                            GlobQueueRepNum = GlobQueueRepNum - 1
                        End If
                    ElseIf GetTypeInQueue = "TITLE PAGE" Then
                        'Title Page

                        GlobSmallLogoFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")

                        ' On a title page the by-column name and second title are used as title
                        ' text rather than as column settings.
                        PrintTitlePage(e, RepByColName, GlobByColTitle2, GlobSmallLogoFileName, MTXMaxRecentFiles)
                    Else
                        SetMatrixVar(hMatrix, "ConsolSpecFile", GlobConsolListFileName)

                        ' Prints the report's headings and layout; the spec body is then emitted
                        ' by ProcessRepSpecData on the same page.
                        Call DoPrintReport(GlobMSFileName, FocusCol, GlobColumnsPerPage, GlobByColWidth,
                            GlobByRowName, RepByColName, GlobByColTitle1, GlobByColTitle2,
                            GlobMatrixSingleRowCol, GlobMatrixCriteriaExpRowTitle, GlobMatrixSortOrderRow,
                            GraphMSFileName, GlobMatrixCriteriaExpColTitle, GlobMatrixSortOrderCol,
                            GlobFontSizeForTextGrid, GlobGridLinesOn, GlobDoExtraLines,
                            GetTypeInQueue, GlobSpreadView)

                        GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
                        If GlobContinuePrint = 0 Then
                            GlobContinueNextLine = 0
                        End If
                    End If
                Else
                    'We begin by setting the graph on page to 1 of a possible max per page
                    GlobGraphOnPage = 1
                    While GlobGraphOnPage <= GlobMaxGraphsOnPage
                        If (GetGraphQueueItem(GlobQueueRepNum, GlobChannelName, GlobChannelTitle1,
                            GlobCoord1Row, GlobCoord2Row, GlobCoord1Col, GlobOnTop, GlobGraphWhichAnchor, GlobGraphStyle,
                            GlobCoord1Named, GlobCoord2Named, GraphMSFileName, GlobGraphSize, GraphTitle1, GraphTitle2,
                            GlobAnchorVersionName, GlobAnchorLabel, GlobOldForecastTypeName, GlobScen, GlobMeasure,
                            GlobDoChangePts, GlobDoingOldForecast, GlobOldForecastTargetFirst) = 0) Then
                            ' A failed graph-item read ends the job at once, even if earlier
                            ' graphs were already drawn on this page.
                            e.HasMorePages = False
                            Exit Sub
                        Else
                            'Here is where we will handle the old forecast year for this graph...
                            If GlobDoingOldForecast = True Then
                                ' The old-forecast type name holds a column number as text: it is
                                ' converted with CShort and mapped to that column's name before
                                ' the old forecasts are read.
                                GlobByColName = GetAPIString(GetColName(hMatrixSales, CShort(GlobOldForecastTypeName)))
                                GlobNumOldForecastCols = ReadOldForecasts(GlobByColName)
                            End If
                            ' The index advances per graph, so after the loop it points at the
                            ' first item not yet printed.
                            GlobQueueRepNum = GlobQueueRepNum + 1
                            ' Option Compare Text makes these matches case-insensitive. An
                            ' unmatched size keeps the value from the previous graph on this page,
                            ' or 0 for the first one.
                            Select Case GlobGraphSize
                                Case Is = "Small"
                                    GraphStyleNum = 1
                                Case Is = "Medium"
                                    GraphStyleNum = 2
                                Case Is = "Large"
                                    GraphStyleNum = 3
                                Case Is = "Custom"
                                    GraphStyleNum = 0
                            End Select

                            ' Only "FocusRowGraph" selects location 0. An unmatched value keeps
                            ' the previous graph's setting, or 0 on the first graph.
                            Select Case GlobGraphWhichAnchor
                                Case Is = "FocusRowGraph"
                                    GlobRptLoc = 0
                                Case Is = "AnchorRowGraph"
                                    GlobRptLoc = -1
                                Case Is = "Both-AnchorBottom"
                                    GlobRptLoc = -1
                                Case Is = "Both-AnchorTop"
                                    GlobRptLoc = -1
                            End Select
                            ' The view settings are applied before the row numbers are looked up
                            ' and the chart is updated, so UpdateChart sees this item's titles,
                            ' file and anchor version.
                            SetViewVariables(hMatrixSales, GraphStyleNum, GraphMSFileName, GraphTitle1, GraphTitle2,
                                GlobAnchorVersionName, GlobAnchorLabel, GlobSelectColArray)
                            Coord1RowNum = GetRowNum(hMatrixSales, GlobCoord1Named)
                            Coord2RowNum = GetRowNum(hMatrixSales, GlobCoord2Named)
                            Select Case GlobOnTop
                                Case Is = "Yes"
                                    ' Assigning True to a Short stores -1 and False stores 0,
                                    ' which is the form UpdateChart receives.
                                    OnTopNum = True
                                Case Else
                                    OnTopNum = False
                            End Select
                            ' Both calls pass the same arguments except the location flag: 0 for
                            ' the focus row and -1 for any anchor layout.
                            If GlobRptLoc = 0 Then
                                Call UpdateChart(GlobCoord1Row, GlobCoord2Row, GlobCoord1Col, OnTopNum, dvchart,
                                dvchartanchor, hMatrixSales, GraphTitle1, GraphTitle2, GlobGraphSize, GraphMSFileName,
                                Coord1RowNum, Coord2RowNum, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0,
                                GlobDoChangePts)
                            Else
                                Call UpdateChart(GlobCoord1Row, GlobCoord2Row, GlobCoord1Col, OnTopNum, dvchart,
                                dvchartanchor, hMatrixSales, GraphTitle1, GraphTitle2, GlobGraphSize, GraphMSFileName,
                                Coord1RowNum, Coord2RowNum, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1,
                                GlobDoChangePts)
                            End If

                            Dim GraphCoordX As Integer
                            Dim GraphCoordY As Integer
                            Dim GraphWidth As Integer
                            Dim GraphHeight As Integer
                            ' Works out this graph's slot from its position, the per-page maximum,
                            ' the page width and bottom, the 10-pixel margin and the title margin
                            ' percentage.
                            Call GetGraphRectangleCoordinates(GraphCoordX, GraphCoordY, GraphWidth,
                                GraphHeight, GlobGraphOnPage, GlobMaxGraphsOnPage, CInt(e.PageBounds.Width),
                                CInt(e.PageBounds.Bottom), MTXMaxRecentFiles, GlobTitleMarginPCT, 0)

                            ' Only the first graph on a page also prints the title block with the
                            ' small logo; slots 2 to 6 just draw the chart. Positions above 6
                            ' match no case and draw nothing.
                            Select Case GlobGraphOnPage
                                Case Is = 1
                                    SmallLogoFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")

                                    ' The four-quadrant special replaces the first title line with
                                    ' its own title string and moves GlobTitle1 to the second
                                    ' line.
                                    If GlobDoing4QuadSpecial = True Then
                                        PrintGraphTitleBlock(e, Glob4QuadTitleStr, GlobTitle1, GlobChannelName, GlobChannelTitle1,
                                            SmallLogoFileName, MTXMaxRecentFiles)
                                    Else
                                        PrintGraphTitleBlock(e, GlobTitle1, GlobTitle2, GlobChannelName, GlobChannelTitle1,
                                            SmallLogoFileName, MTXMaxRecentFiles)
                                    End If

                                    Dim rect As Rectangle = New Rectangle(GraphCoordX, GraphCoordY, GraphWidth, GraphHeight)
                                    ' Any anchor value other than "FocusRowGraph" prints the
                                    ' anchor chart alone; the two "Both" settings do not split the
                                    ' slot here.
                                    If GlobGraphWhichAnchor = "FocusRowGraph" Then
                                        dvchart.Printing.PrintPaint(e.Graphics, rect)
                                    Else
                                        dvchartanchor.Printing.PrintPaint(e.Graphics, rect)
                                    End If

                                Case Is = 2
                                    Dim rect As Rectangle = New Rectangle(GraphCoordX, GraphCoordY, GraphWidth, GraphHeight)
                                    If GlobGraphWhichAnchor = "FocusRowGraph" Then
                                        dvchart.Printing.PrintPaint(e.Graphics, rect)
                                    Else
                                        dvchartanchor.Printing.PrintPaint(e.Graphics, rect)
                                    End If

                                Case Is = 3
                                    Dim rect As Rectangle = New Rectangle(GraphCoordX, GraphCoordY, GraphWidth, GraphHeight)
                                    If GlobGraphWhichAnchor = "FocusRowGraph" Then
                                        dvchart.Printing.PrintPaint(e.Graphics, rect)
                                    Else
                                        dvchartanchor.Printing.PrintPaint(e.Graphics, rect)
                                    End If

                                Case Is = 4
                                    Dim rect As Rectangle = New Rectangle(GraphCoordX, GraphCoordY, GraphWidth, GraphHeight)
                                    If GlobGraphWhichAnchor = "FocusRowGraph" Then
                                        dvchart.Printing.PrintPaint(e.Graphics, rect)
                                    Else
                                        dvchartanchor.Printing.PrintPaint(e.Graphics, rect)
                                    End If

                                Case Is = 5
                                    Dim rect As Rectangle = New Rectangle(GraphCoordX, GraphCoordY, GraphWidth, GraphHeight)
                                    If GlobGraphWhichAnchor = "FocusRowGraph" Then
                                        dvchart.Printing.PrintPaint(e.Graphics, rect)
                                    Else
                                        dvchartanchor.Printing.PrintPaint(e.Graphics, rect)
                                    End If

                                Case Is = 6
                                    Dim rect As Rectangle = New Rectangle(GraphCoordX, GraphCoordY, GraphWidth, GraphHeight)
                                    If GlobGraphWhichAnchor = "FocusRowGraph" Then
                                        dvchart.Printing.PrintPaint(e.Graphics, rect)
                                    Else
                                        dvchartanchor.Printing.PrintPaint(e.Graphics, rect)
                                    End If

                            End Select
                        End If
                        GlobGraphOnPage = GlobGraphOnPage + 1
                        GetTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)
                        If GetTypeInQueue <> "Graph" Then
                            ' The value 999 is past any per-page maximum, so the loop stops when
                            ' the next queue item is not a graph, and the next page starts at that
                            ' item.
                            GlobGraphOnPage = 999 'force us to leave the graph control loop
                        End If
                    End While
                End If
            End If  'check for need to consider Column Comparison reports
        End If 'check for more rows in heading strings or a RepSpec or more pages or printer reset due to font
        ' After a column-comparison page, either the last column band has printed and the saved
        ' sales matrix is restored, or the column window slides right for the next page.
        If GlobDidCCInReport Then
            ' The last band has been reached. The temporary comparison matrix is destroyed and
            ' both handles point back at the saved sales matrix; its column count (metric 2) and
            ' row count (metric 1) are then read again.
            If GlobLastByCol >= GlobMaxByCol Then
                Call DestroyMatrix(hMatrix)
                hMatrix = GlobSavehMatrixSales
                hMatrixSales = GlobSavehMatrixSales
                VLastCol = GetMatrixMetrics(hMatrix, 2)
                VLastRow = GetMatrixMetrics(hMatrix, 1)

                ' Clears every comparison and by-row mode flag, including the exec variable, so
                ' later reports in the queue run in normal mode.
                GlobDoingCC = 0
                GlobDidCCInReport = 0
                GlobDoingByrow = 0
                GlobDoingRankRep = 0
                SetExecVariable("DoingColumnComparison", "0")


                GlobCompName = GlobSaveCompName
                StillMoreColumnsToPrint = 0

            Else
                ' Window slide, for example with 5 columns per page and a maximum of 12: 1-5
                ' becomes 6-10, then 11-15 is clamped to 11-12, and on that next pass 12 >= 12
                ' restores the matrix.
                GlobFirstByCol = GlobFirstByCol + GlobColumnsPerPage
                GlobLastByCol = GlobLastByCol + GlobColumnsPerPage
                If GlobLastByCol > GlobMaxByCol Then
                    GlobLastByCol = GlobMaxByCol
                End If
                ' Setting this to -1 routes the next page into the column-continuation branch
                ' above.
                StillMoreColumnsToPrint = -1 'so we will come back and do more columns  
            End If
        ElseIf GlobDoingByrow Then
            ' A by-row report restores the saved matrix only once all its rows have printed; until
            ' then the temporary matrix stays in use across pages.
            If StillMoreRowsToPrint = 0 Then
                Call DestroyMatrix(hMatrix)
                hMatrix = GlobSavehMatrixSales
                hMatrixSales = GlobSavehMatrixSales
                VLastCol = GetMatrixMetrics(hMatrix, 2)
                VLastRow = GetMatrixMetrics(hMatrix, 1)

                GlobDoingCC = 0
                GlobDidCCInReport = 0
                GlobDoingByrow = 0
                GlobDoingRankRep = 0
                SetExecVariable("DoingColumnComparison", "0")


                GlobCompName = GlobSaveCompName
            End If

        End If
        GlobJustDoingReport = 0

        ' Continuation of the current report takes priority, and another page is requested whether
        ' or not the queue has ended.
        If StillMoreColumnsToPrint Or StillMoreRowsToPrint Then
            e.HasMorePages = True
        ElseIf GlobQueueRepNum > GlobLastRepInQueue Then
            'this is the last report in a stream of reports...if we have an extra FF
            'requirement, we will encounter it now since it would otherwise be lost
            If DoingLastFormFeed Then
                e.HasMorePages = False
            ElseIf GlobDoingFormFeed Then 'this is an issue when we must prompt for RPT and other...
                GlobDoingFormFeed = False 'it is done, do not do the rest at the bottom of the page 
                e.HasMorePages = True
            End If
        Else
            ' Queue items remain, so another page call follows.
            e.HasMorePages = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the current report spec to completion without paging, using the same spec processor as
    ''' printing. A column-comparison report repeats once per column band until the last one, then
    ''' restores the saved sales matrix; any other report makes a single pass.
    ''' </summary>
    Public Sub PrintToExcel(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim DoLoopStatus As Short
        ' -1 is True, so the loop body always runs at least once.
        DoLoopStatus = -1

        While DoLoopStatus

            ' Each pass handles one column band; the caller supplies the page arguments that the
            ' spec processor needs.
            GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
            If GlobContinuePrint = 0 Then
                GlobContinueNextLine = 0
            End If

            ' Same band bookkeeping as at the end of a printed page, except that it drives this
            ' loop rather than HasMorePages.
            If GlobDidCCInReport Then
                If GlobLastByCol >= GlobMaxByCol Then
                    Call DestroyMatrix(hMatrix)
                    hMatrix = GlobSavehMatrixSales
                    hMatrixSales = GlobSavehMatrixSales
                    VLastCol = GetMatrixMetrics(hMatrix, 2)
                    VLastRow = GetMatrixMetrics(hMatrix, 1)

                    GlobDoingCC = 0
                    GlobDidCCInReport = 0
                    GlobDoingByrow = 0
                    GlobDoingRankRep = 0
                    SetExecVariable("DoingColumnComparison", "0")


                    GlobCompName = GlobSaveCompName
                    ' All bands are done, so the loop ends.
                    DoLoopStatus = 0
                Else
                    GlobFirstByCol = GlobFirstByCol + GlobColumnsPerPage
                    GlobLastByCol = GlobLastByCol + GlobColumnsPerPage
                    If GlobLastByCol > GlobMaxByCol Then
                        GlobLastByCol = GlobMaxByCol
                    End If
                    DoLoopStatus = -1 'so we will come back and do more columns  
                End If
            Else
                ' Not a column comparison: a single pass suffices.
                DoLoopStatus = 0
            End If
        End While
        GlobJustDoingReport = 0
    End Sub

    ''' <summary>
    ''' Scans the command-line arguments and records a profile (.INI) or model (.MTX) file for later
    ''' use. Each matching, existing file overwrites the same globals, so the last one of each kind
    ''' wins; files that are missing and other extensions are ignored.
    ''' </summary>
    Private Sub CheckCommandLine()
        'If we have anything in the command line and it is a file with one of our extensions, use it
        Dim CmdLineBuff() As String   '10/15/2019
        Dim FileExtension As String
        Dim DotLocation As Integer
        Dim StandardPF, ExistPF, AdminPF As String
        Dim GlobControlFileName As String
        Dim Bufferx As Short
        CmdLineBuff = Environment.GetCommandLineArgs
        Dim FileNamePlusExtension As String
        ' Element 0 of GetCommandLineArgs is the program itself, so an upper bound of 0 means no
        ' arguments and the loop starts at 1.
        Dim ArrayDim As Integer = (UBound(CmdLineBuff, 1))
        Dim indx As Integer
        If ArrayDim > 0 Then
            For indx = 1 To ArrayDim
                FileNamePlusExtension = StripQuotes(CmdLineBuff(indx))
                ' InStrRev finds the last dot, so a name such as a.b.ini yields the extension
                ' ".ini"; a name without a dot is skipped.
                DotLocation = InStrRev(FileNamePlusExtension, ".")
                If DotLocation > 0 Then
                    'here we get the extension and handle it
                    FileExtension = Mid(FileNamePlusExtension, DotLocation)
                    If FileExtension = ".INI" Then
                        If FileExists(FileNamePlusExtension) = True Then
                            GlobIniFileName_AllModels = FileNamePlusExtension
                            GlobDoingSpecialProfileFile = True
                            ' The profile applies to the most recently used model, whose control
                            ' file supplies the base user-profile name from its "Overall" section.
                            GlobModelName = GetMostRecentModel()
                            GlobControlFileName = GetControlFileName(GlobModelName)
                            StandardPF = ReadINIString("Overall", "UserProfileFile", GlobControlFileName, Bufferx)
                            AdminPF = "Admin"
                            ' For example, a stored name of Prof gives Prof-Admin.ini.
                            ExistPF = StandardPF & "-" & AdminPF & ".ini"
                            'Here we have the file name
                            GlobSpecialProfileFileName = GetPathOnly(GlobIniFileName_AllModels) & GlobModelName & "\" & ExistPF
                            GlobLocalPath = GetPathOnly(FileNamePlusExtension)
                        End If
                    ElseIf FileExtension = ".MTX" Then
                        If FileExists(FileNamePlusExtension) = True Then
                            ' Only the flag and the name are recorded here; the model file itself
                            ' is not opened in this routine.
                            GlobDoingCommandLineMTX = True
                            GlobCommandLineMTXFileName = FileNamePlusExtension
                        End If
                    End If
                End If

            Next
        End If

    End Sub
End Class
