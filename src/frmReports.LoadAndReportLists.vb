Option Compare Text

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    ' Key number of each ByCol column set, in list order.
    Private ByColColSetKeys As New System.Collections.Generic.List(Of Integer)

    ''' <summary>
    ''' Fills the column set list for the given mode. Normal and ByRow read the Colsets section of
    ''' the SMD file chosen for ColSets; ByCol reads the Consol-Colsets section of the control file
    ''' itself. Keys are numbered from 1, so NumColSets=3 reads ColSetName1 to ColSetName3.
    ''' </summary>
    Private Sub LoadColsets(ReportMode As String)
        Dim NumRows As Short
        Dim i As Integer
        Dim Section As String
        Dim Item As String
        Dim toreturn As String
        Dim Ikeynum As Short
        Dim SMDFileToUse As String
        Dim ControlFileName As String
        Dim Result As String
        ControlFileName = GetControlFileName(GlobModelName)
        ByColColSetKeys.Clear()
        listColSet.Items.Clear()
        ' Option Compare Text makes these mode comparisons case-insensitive, so "normal" matches
        ' "Normal".
        If ReportMode = "Normal" Or ReportMode = "ByRow" Then
            SMDFileToUse = GetSMDFileToUse(ControlFileName, "ColSets")
            Section = "Colsets"
            Result = ReadINIString(Section, "NumColSets", SMDFileToUse, Ikeynum)
            ' A missing count leaves NumRows at 0, so the loop reads no names.
            If Result <> "" Then
                NumRows = CShort(Result)
            End If
            For i = 1 To NumRows
                Item = ReadINIString(Section, "ColSetName" & Format(i, ""), SMDFileToUse, Ikeynum)
                listColSet.Items.Add(Item)
            Next i
            ' After Clear the index is -1, so setting it to 0 raises
            ' listColSet_SelectedIndexChanged, which fills txtColSetFile for the first entry.
            If listColSet.Items.Count > 0 Then
                listColSet.SelectedIndex = 0
            End If
        ElseIf ReportMode = "ByCol" Then
            SMDFileToUse = ControlFileName
            Section = "Consol-Colsets"
            Result = ReadINIString(Section, "NumConsolColSets", SMDFileToUse, Ikeynum)
            If Result <> "" Then
                NumRows = CShort(Result)
            End If
            For i = 1 To NumRows
                Item = ReadINIString(Section, "ColSetName" & Format(i, ""), SMDFileToUse, Ikeynum)
                ' With the option checked, only column sets whose SelectedTmePeriod key equals
                ' "Yes" are listed, so the list can be shorter than NumConsolColSets.
                If optSelectAnyTimePeriodByCol.Checked = True Then
                    'Only show those with Selected Periods Saved
                    Result = ReadINIString(Section, "SelectedTmePeriod" & Format(i, ""), SMDFileToUse, Ikeynum)
                    If Result = "Yes" Then
                        listColSet.Items.Add(Item)
                        ByColColSetKeys.Add(i)
                    End If
                Else
                    listColSet.Items.Add(Item)
                    ByColColSetKeys.Add(i)
                End If
            Next i
            If listColSet.Items.Count > 0 Then
                listColSet.SelectedIndex = 0
            End If
        End If
    End Sub


    Private Sub frmReports_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' OKtoResume is set before the save prompt, so it is set whether or not the package gets
        ' saved.
        OKtoResume = True
        ' Changes are saved to GlobDefReportPackage, the package path found when the form loaded.
        If NeedToSaveRPK = True Then
            If MessageBox.Show("Report Package (.RPK) has changed.  Save changes?", "Need to Save RPK File", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                SaveRPKFile(GlobDefReportPackage)
            End If
        End If


    End Sub

    Private Sub frmReports_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The report and period types are set before the list loaders run because those loaders
        ' read GlobReportType. DoingLoad stays set until the end so that selection events raised
        ' while the lists fill run no preview.
        DoingLoad = True
        InitQueue()
        ' The consolidation list file found here is what the print handler later assigns to the
        ' ConsolSpecFile matrix variable.
        GlobConsolListFileName = GetGlobConsolListFileName(GlobModelName)
        GlobReportType = "Normal"
        GlobPeriodType = "Months"
        Call frmReports_Resize(sender, e)
        ResetReportTypeButtons()
        LoadReportBodies(GlobReportType)
        LoadColsets(GlobReportType)
        LoadAsOfMonthCombos(GlobReportType)
        SetupRPKGrid()
        GlobLastRowPicked = 1
        ' The default package path depends on both model and user. An existing file is loaded into
        ' the package grid before the buttons and the combo are refreshed, so they reflect its
        ' contents.
        GlobDefReportPackage = GetDefReportPackage(GlobModelName, GlobUserName)
        If FileExists(GlobDefReportPackage) = True Then
            GetRPKFile(GlobDefReportPackage, True, Nothing)
        End If
        ResetRPKButtons()
        ResetOtherButtons()
        LoadRPKCombo(GlobDefReportPackage, comboRPK)
        DoingLoad = False

    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Moving the splitter re-runs the form's resize layout; the SplitterEventArgs is passed
        ' through as the event argument.
        Call frmReports_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' Shows the package buttons for "RPK" and the report file editing buttons for anything else;
    ''' the two groups are never visible together.
    ''' </summary>
    Private Sub SetCommandButtons(ByVal CmdType As String)
        Dim RPKIsTrue As Short
        If CmdType = "RPK" Then
            ' True stored in a Short is -1. Not -1 gives 0 and Not 0 gives -1, so the bitwise Not
            ' below flips visibility only because the flag holds exactly -1 or 0.
            RPKIsTrue = True
        Else
            RPKIsTrue = False
        End If
        cmdRunRPK.Visible = RPKIsTrue
        cmdInsertDividerRPK.Visible = RPKIsTrue
        cmdDeleteRPK.Visible = RPKIsTrue
        cmdSaveAndEdit.Visible = Not RPKIsTrue
        cmdSaveRepFile.Visible = Not RPKIsTrue
        cmdCancelRepFile.Visible = Not RPKIsTrue
    End Sub

    Private Sub listReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listReports.DoubleClick
    End Sub

    ''' <summary>
    ''' Loads the report file into the text box as unwrapped text with both scroll bars. If the file
    ''' is missing, the box keeps whatever text it already had.
    ''' </summary>
    Private Sub ReadRepFile(ByVal RepFileName As String)
        Dim NextLine As String
        Dim TotalLine As String
        If FileExists(RepFileName) = False Then
            Exit Sub
        End If
        rtxtRepFile.Clear()
        rtxtRepFile.WordWrap = False
        rtxtRepFile.ScrollBars = RichTextBoxScrollBars.ForcedBoth
        Using Myreader As New System.IO.StreamReader(RepFileName)
            ' The first line is read before the loop so that lines are joined by vbCrLf with no
            ' leading separator. A file holding "a", CRLF, "b", CRLF becomes "a", CRLF, "b",
            ' losing the final line break. An empty file yields Nothing, which leaves the box
            ' empty.
            NextLine = Myreader.ReadLine()
            TotalLine = NextLine
            While Myreader.EndOfStream = False
                NextLine = Myreader.ReadLine()
                TotalLine = TotalLine & vbCrLf & NextLine
            End While
        End Using
        rtxtRepFile.Text = TotalLine

    End Sub


    Private Sub SaveRepFile(ByVal RepFileName As String)
        ' Written as plain text, the same form ReadRepFile loads, so no RTF markup ends up in the
        ' report file.
        rtxtRepFile.SaveFile(RepFileName, RichTextBoxStreamType.PlainText)
    End Sub


    ''' <summary>
    ''' Shows the body file of the selected report. In Normal and ByCol modes the name comes from
    ''' key Rep n of the Reports section, where n is SelectedIndex plus 1; in other modes the list
    ''' item text itself is shown.
    ''' </summary>
    Private Sub listReports_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listReports.SelectedIndexChanged
        Dim ReportBodyFileName As String
        Dim ReportBodyFileName1 As String
        Dim SMDFileToUse As String
        Dim Section As String
        Dim toreturn As String
        Dim Ikeynum As Short
        Dim ControlFileName As String
        Dim ComboString As String
        ComboString = ""
        SelectedRepNum = listReports.SelectedIndex + 1
        ControlFileName = GetControlFileName(GlobModelName)

        If GlobReportType = "Normal" Or GlobReportType = "ByCol" Then
            Section = "Reports"
            SMDFileToUse = GetSMDFileToUse(ControlFileName, "Reports")
            ReportBodyFileName1 = ReadINIString(Section, "Rep" & Format(SelectedRepNum, ""), SMDFileToUse, Ikeynum)

            ' Also reads whether this report skips column sets; the label below changes to match.
            GlobBypassColSetsStr = ReadINIString(Section, "ByPassColSets" & Format(SelectedRepNum, ""), SMDFileToUse, Ikeynum)
            ReportBodyFileName = ReportBodyFileName1
            txtRepBodyFile.Text = ReportBodyFileName
        Else
            ComboString = listReports.Items.Item(listReports.SelectedIndex)
            txtRepBodyFile.Text = ComboString
        End If
        ' Only Normal reports refresh the preview on selection, and never while the form is
        ' loading.
        If GlobReportType = "Normal" Then
            If DoingLoad = 0 Then
                Call pictPreview_Click(sender, e)
            End If
        End If


        If GlobBypassColSetsStr = "Yes" Then
            lblColSets.Text = "[Column Sets - Not Used]"
        Else
            lblColSets.Text = "Column Sets"

        End If


    End Sub

    Private Sub listColSet_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listColSet.DoubleClick

    End Sub

    ''' <summary>
    ''' Looks up the file for the selected column set and shows it in txtColSetFile. Normal and
    ''' ByRow use the ColSets section of the ColSets SMD file; ByCol uses Consol-ColSets in the
    ''' control file; any other mode leaves the box empty. In Normal and ByRow, index 0 maps to key
    ''' ColSet1; ByCol uses the key number recorded when the list was filled.
    ''' </summary>
    Private Sub listColSet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listColSet.SelectedIndexChanged
        Dim ColumnSetFileName As String
        Dim ColumnSetFileName1 As String
        Dim SMDFileToUse As String
        Dim Section As String
        Dim toreturn As String
        Dim Ikeynum As Short
        Dim ControlFileName As String

        ColumnSetFileName = ""
        ReportMode = GlobReportType
        SelectedColSetNum = listColSet.SelectedIndex + 1
        ControlFileName = GetControlFileName(GlobModelName)
        If ReportMode = "Normal" Or ReportMode = "ByRow" Then
            Section = "ColSets"
            SMDFileToUse = GetSMDFileToUse(ControlFileName, "ColSets")
            ColumnSetFileName = ReadINIString(Section, "ColSet" & Format(SelectedColSetNum, ""), SMDFileToUse, Ikeynum)

        ElseIf ReportMode = "ByCol" Then
            SMDFileToUse = ControlFileName
            Section = "Consol-ColSets"
            If listColSet.SelectedIndex >= 0 AndAlso listColSet.SelectedIndex < ByColColSetKeys.Count Then
                SelectedColSetNum = ByColColSetKeys(listColSet.SelectedIndex)
            End If
            ColumnSetFileName = ReadINIString(Section, "ColSet" & Format(SelectedColSetNum, ""), SMDFileToUse, Ikeynum)

        End If
        txtColSetFile.Text = ColumnSetFileName
        ' Same preview rule as for reports: Normal mode only, and skipped during load.
        If GlobReportType = "Normal" Then
            If DoingLoad = 0 Then
                Call pictPreview_Click(sender, e)
            End If
        End If

    End Sub

    Private Sub PrintDocument1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintDocument1.Disposed

    End Sub

    Private Sub PrintDocument1_EndPrint(sender As Object, e As Printing.PrintEventArgs) Handles PrintDocument1.EndPrint

    End Sub

    ''' <summary>
    ''' Runs once per printed page. It either continues a report that spilled over or prints the
    ''' next queue entry, then sets e.HasMorePages to ask for another call. Progress lives in shared
    ''' globals: GlobQueueRepNum is the next queue entry, and StillMoreRowsToPrint and
    ''' StillMoreColumnsToPrint mark a report that needs follow-on pages.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim ReportCommand As String
        Dim RPTitle As String = ""
        Dim ByColTitle As String = ""
        Dim SubTitle As String = ""
        Dim DivideLines As String = ""
        Dim PercentType As Short
        Dim Smybol As String = ""
        Dim ShowDollar As Short
        Dim NumPeriods As String
        Dim Decimals As Short
        Dim PeriodType As String
        Dim ComparisonGroup As Short
        Dim OnByRowCol As Short
        Dim LastCol As Short
        Dim ReportTypeInQueue As String
        Dim ConsolListString As String = ""
        Dim ColumnVariable As String
        Dim ColumnLabel As String
        Dim RowVariable As String
        Dim RowLabel As String
        Dim GraphSizeType As String
        Dim NumYears As String
        Dim YearType As String
        Dim EndingMonth As String
        Dim StartingYear As String
        Dim FocusColStr As String
        Dim GraphSizeCode As Short
        Dim NumRows As Short
        Dim NumCols As Short
        Dim FocusColsetCode As Short
        Dim FirstValueLabel As String
        Dim LastValueLabel As String
        Dim ComparisonGraph1 As String
        Dim UseComparisonGroup As Short
        Dim RowsPerSeries As Short
        Dim SeriesType As Short
        Dim StackType As Short
        Dim NumOlDForecastCols As Short
        Dim SmallLogoFileName As String
        Dim GraphTitle As String = ""
        Dim GraphSubTitle As String = ""
        Dim AutomatorFileName As String = ""

        ReportCommand = ""
        RPTitle = ""
        NumPeriods = ""
        PeriodType = ""
        ComparisonGraph1 = ""
        ColumnVariable = ""
        ColumnLabel = ""
        RowVariable = ""
        RowLabel = ""
        NumPeriods = ""
        GraphSizeType = ""
        NumYears = ""
        YearType = ""
        EndingMonth = ""
        StartingYear = ""
        FocusColStr = ""
        FirstValueLabel = ""
        LastValueLabel = ""

        ReportTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)
        ' A TOC with more rows is not continued here. After PrintTOC the queue position is stepped
        ' back onto the TOC entry, so it goes through the queue path below instead.
        If (StillMoreRowsToPrint And Not ReportTypeInQueue = "TOC") Then
            ' Follow-on row pages repeat the heading data before continuing the report body. A
            ' zero result from ProcessRepSpecData ends the row continuation.
            Call ProcessHeadingStrData(dvchart, dvchartanchor, PrintDocument1, e, HeadingString)
            GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
            If GlobContinuePrint = 0 Then
                GlobContinueNextLine = 0
                StillMoreRowsToPrint = 0
            End If
        ElseIf StillMoreColumnsToPrint Then
            ' Follow-on column pages point ConsolSpecFile at the consolidation list again before
            ' printing the column window that the previous page moved on.
            Dim tempSpecFileName As String = "ConsolSpecFile"
            SetMatrixVar(hMatrix, tempSpecFileName, GlobConsolListFileName)
            GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
            If GlobContinuePrint = 0 Then
                GlobContinueNextLine = 0
            End If
        Else
            ' Nothing left in the queue, so the print job ends.
            If GlobQueueRepNum > GlobLastRepInQueue Then
                e.HasMorePages = 0
                Exit Sub
            End If
            ReportTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)
            ' These entries print nothing themselves. Graph Control loads graph settings, while
            ' Matrix and Automator expand their command and run it. Each uses up one queue slot,
            ' and the same page then goes on to the next entry.
            If ReportTypeInQueue = "Graph Control" Or ReportTypeInQueue = "Matrix" Or ReportTypeInQueue = "Automator" Then
                If ReportTypeInQueue = "Graph Control" Then
                    Call GetGraphControl(GlobQueueRepNum)
                ElseIf ReportTypeInQueue = "Matrix" Then
                    Call GetReportQueueItem(GlobQueueRepNum, ReportCommand, GlobComparisonGroup, FocusCol, GlobConsolListFileName, _
                    GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, RPTitle, ByColTitle, SubTitle, _
                    DivideLines, PercentType, Smybol, ShowDollar, NumPeriods, Decimals, PeriodType, ComparisonGroup, OnByRowCol, LastCol, ReportTypeInQueue, ConsolListString)
                    FMFileName = ExpandExecVariable(ReportCommand)
                    Call DoGetMatrixBatch(FMFileName, "")
                ElseIf ReportTypeInQueue = "Automator" Then
                    Call GetReportQueueItem(GlobQueueRepNum, ReportCommand, GlobComparisonGroup, FocusCol, GlobConsolListFileName, _
                   GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, RPTitle, ByColTitle, SubTitle, _
                   DivideLines, PercentType, Smybol, ShowDollar, NumPeriods, Decimals, PeriodType, ComparisonGroup, OnByRowCol, LastCol, ReportTypeInQueue, ConsolListString)
                    AutomatorFileName = ExpandExecVariable(ReportCommand)
                    Call PrintRunAutomatorFile(AutomatorFileName)
                End If
                GlobQueueRepNum = GlobQueueRepNum + 1
                ' If the setup entry was the last one, the job ends without printing anything on
                ' this page.
                If GlobQueueRepNum > GlobLastRepInQueue Then
                    e.HasMorePages = 0
                    Exit Sub
                End If
                ReportTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)

            End If

            ' Every entry type except Graph is fetched through GetReportQueueItem; a zero result
            ' ends the job.
            If (Not ReportTypeInQueue = "Graph") Then
                If GetReportQueueItem(GlobQueueRepNum, ReportCommand, GlobComparisonGroup, FocusCol, GlobConsolListFileName, _
                GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, RPTitle, ByColTitle, SubTitle, _
                DivideLines, PercentType, Smybol, ShowDollar, NumPeriods, Decimals, PeriodType, ComparisonGroup, OnByRowCol, LastCol, ReportTypeInQueue, ConsolListString) = 0 Then
                    e.HasMorePages = 0
                    Exit Sub
                End If
                ' The queue is advanced before printing, so follow-on pages and the next call
                ' start from the following entry.
                GlobQueueRepNum = GlobQueueRepNum + 1
                If ReportTypeInQueue = "TOC" Then
                    GlobSmallLogoFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")
                    Call PrintGraphTitleBlock(e, GlobCompName, GlobDefRPKDescription, "", "", GlobSmallLogoFileName, 10)
                    Call PrintTOC(e, PrintDocument1, ReportCommand)
                    ' A TOC that does not fit steps the queue back onto itself. The next page then
                    ' re-reads the TOC entry, prints the title block again and calls PrintTOC
                    ' again.
                    If StillMoreRowsToPrint Then
                        GlobQueueRepNum = GlobQueueRepNum - 1
                    End If
                ElseIf ReportTypeInQueue = "TITLE PAGE" Then
                    GlobSmallLogoFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")
                    Call PrintTitlePage(e, ReportCommand, RPTitle, GlobSmallLogoFileName, 10)
                ElseIf ReportTypeInQueue = "DIVIDER" Or ReportTypeInQueue = "Standalone" Then
                    ' Dividers and standalone reports expand exec variables (their file is stored as
                    ' <ModelPath>name) before printing; ordinary reports below pass the command as read.
                    ReportCommand = ExpandExecVariable(ReportCommand)
                    Call DoPrintReport(ReportCommand, FocusCol, GlobColumnsPerPage, _
                    GlobByColWidth, RPTitle, ByColTitle, SubTitle, _
                     DivideLines, PercentType, Smybol, ShowDollar, NumPeriods, Decimals, PeriodType, ComparisonGroup, OnByRowCol, LastCol, ReportTypeInQueue, ConsolListString)
                    GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
                    If GlobContinuePrint = 0 Then
                        GlobContinueNextLine = 0
                    End If
                Else
                    Dim tempSpecFileName As String = "ConsolSpecFile"
                    ' Ordinary reports first point ConsolSpecFile at the consolidation list, the
                    ' same step used for follow-on column pages.
                    SetMatrixVar(hMatrix, tempSpecFileName, GlobConsolListFileName)
                    Call DoPrintReport(ReportCommand, FocusCol, GlobColumnsPerPage, _
                       GlobByColWidth, RPTitle, ByColTitle, SubTitle, _
                        DivideLines, PercentType, Smybol, ShowDollar, NumPeriods, Decimals, PeriodType, ComparisonGroup, OnByRowCol, LastCol, ReportTypeInQueue, ConsolListString)
                    GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
                    If GlobContinuePrint = 0 Then
                        GlobContinueNextLine = 0
                    End If
                End If
            Else
                ' Graphs are placed several to a page. The loop keeps taking queue entries while
                ' the next one is also a Graph, up to GlobMaxGraphsOnPage.
                GlobGraphOnPage = 1
                While GlobGraphOnPage <= GlobMaxGraphsOnPage
                    If GetGraphQueueItem(GlobQueueRepNum, GraphTitle, GraphSubTitle, SeriesType, StackType, RowsPerSeries, ComparisonGraph1, _
                            ColumnVariable, ColumnLabel, RowVariable, RowLabel, NumPeriods, GraphSizeType, NumYears, YearType, EndingMonth, StartingYear, _
                            FocusColStr, FirstValueLabel, LastValueLabel, NumOlDForecastCols, GlobDoingOldForecast, GlobOldForecastTargetFirst) = 0 Then
                        e.HasMorePages = 0
                        Exit Sub
                    End If

                    If GlobDoingOldForecast = True Then
                        ' For old-forecast graphs the focus column text is converted with CShort,
                        ' so it must hold a number. The name of that column picks the old
                        ' forecasts that are read.
                        GlobByColName = GetAPIString(GetColName(hMatrixSales, CShort(FocusColStr)))
                        GlobNumOldForecastCols = ReadOldForecasts(GlobByColName)
                    End If
                    GlobQueueRepNum = GlobQueueRepNum + 1
                    ' Small, Medium and Large map to 1 to 3 and Custom maps to 0. Any other text
                    ' keeps the code from the previous graph on this page, or 0 for the first
                    ' graph.
                    Select Case ((GraphSizeType))
                        Case "Small"
                            GraphSizeCode = 1
                        Case "Medium"
                            GraphSizeCode = 2
                        Case "Large"
                            GraphSizeCode = 3
                        Case "Custom"
                            GraphSizeCode = 0
                    End Select
                    ' The anchor variants store True, which becomes -1, and any other text keeps
                    ' the previous code. The chart drawn below is chosen by the same
                    ' ColumnVariable text, not by this code.
                    Select Case ((ColumnVariable))
                        Case "FocusRowGraph"
                            FocusColsetCode = 0
                        Case "AnchorRowGraph", "Both-AnchorBottom", "Both-AnchorTop"
                            FocusColsetCode = True
                    End Select
                    Call SetViewVariables(hMatrixSales, GraphSizeCode, NumPeriods, NumYears, YearType, EndingMonth, StartingYear, GlobSelectColArray)
                    ' Both counts come from GetRowNum on the sales matrix, looked up by the row
                    ' variable name and the row label name.
                    NumRows = GetRowNum(hMatrixSales, RowVariable)
                    NumCols = GetRowNum(hMatrixSales, RowLabel)
                    If ComparisonGraph1 = "Yes" Then
                        UseComparisonGroup = True
                    Else
                        UseComparisonGroup = False
                    End If
                    ' The two UpdateChart calls differ only in the second-to-last argument: 0 for
                    ' focus-row graphs and True (-1) for anchor graphs.
                    If FocusColsetCode = 0 Then
                        Call UpdateChart(SeriesType, StackType, RowsPerSeries, UseComparisonGroup, dvchart, dvchartanchor, hMatrixSales, NumYears, YearType, GraphSizeType, NumPeriods, NumRows, NumCols, _
                              GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, NumOlDForecastCols)
                    Else
                        Call UpdateChart(SeriesType, StackType, RowsPerSeries, UseComparisonGroup, dvchart, dvchartanchor, hMatrixSales, NumYears, YearType, GraphSizeType, NumPeriods, NumRows, NumCols, _
                               GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, True, NumOlDForecastCols)
                    End If

                    Dim rectX As Integer
                    Dim rectY As Integer
                    Dim rectW As Integer
                    Dim rectH As Integer
                    ' Each slot index gets its own rectangle, computed from the page width and
                    ' bottom and the title margin percentage.
                    Call GetGraphRectangleCoordinates(rectX, rectY, rectW, rectH, GlobGraphOnPage, GlobMaxGraphsOnPage, e.PageBounds.Width, e.PageBounds.Bottom, 10, GlobTitleMarginPCT, 0)

                    ' Only slot 1 prints the title block, using Glob4QuadTitleStr in place of the
                    ' first title when GlobDoing4QuadSpecial is set. Slots 2 to 8 only draw the
                    ' chart, and a slot above 8 matches no case and draws nothing.
                    Select Case GlobGraphOnPage
                        Case 1
                            SmallLogoFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")
                            If GlobDoing4QuadSpecial = True Then
                                Call PrintGraphTitleBlock(e, Glob4QuadTitleStr, GlobTitle1, GraphTitle, GraphSubTitle, SmallLogoFileName, 10)
                            Else
                                Call PrintGraphTitleBlock(e, GlobTitle1, GlobTitle2, GraphTitle, GraphSubTitle, SmallLogoFileName, 10)
                            End If
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)
                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                        Case 2
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)

                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                        Case 3
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)
                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                        Case 4
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)
                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                        Case 5
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)
                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                        Case 6
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)
                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                        Case 7
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)
                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                        Case 8
                            Dim rec As Rectangle = New Rectangle(rectX, rectY, rectW, rectH)
                            If ColumnVariable = "FocusRowGraph" Then
                                dvchart.Printing.PrintPaint(e.Graphics, rec)
                            Else
                                dvchartanchor.Printing.PrintPaint(e.Graphics, rec)
                            End If
                    End Select
                    GlobGraphOnPage = GlobGraphOnPage + 1
                    ReportTypeInQueue = GetReportTypeInQueue(GlobQueueRepNum)
                    If Not ReportTypeInQueue = "Graph" Then
                        ' Setting 999 ends the loop at once when the next entry is not a graph,
                        ' leaving that entry for the next page.
                        GlobGraphOnPage = 999
                    End If
                End While
            End If
        End If

        ' After a column comparison report, the window of by-columns either moves on or, once the
        ' last column has printed, the working matrix is destroyed and the saved sales matrix, row
        ' and column limits, company name and flags are restored.
        If (GlobDidCCInReport) Then
            If GlobLastByCol >= GlobMaxByCol Then
                DestroyMatrix(hMatrix)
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
                StillMoreColumnsToPrint = 0
            Else
                'More Columns to Print...
                GlobFirstByCol = GlobFirstByCol + GlobColumnsPerPage
                GlobLastByCol = GlobLastByCol + GlobColumnsPerPage
                ' Clamping keeps the last page short. With 10 columns and 4 per page the windows
                ' are 1-4, 5-8 and 9-10, and after 9-10 the restore branch runs.
                If GlobLastByCol > GlobMaxByCol Then
                    GlobLastByCol = GlobMaxByCol
                End If
                StillMoreColumnsToPrint = True
            End If
        ElseIf GlobDoingByrow Then
            ' By-row reports restore the same state once their rows are done, but they have no
            ' column window to advance.
            If StillMoreRowsToPrint = 0 Then
                DestroyMatrix(hMatrix)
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
        ' Any pending continuation asks for another page; otherwise another page is requested only
        ' while queue entries remain.
        If StillMoreColumnsToPrint Or StillMoreRowsToPrint Then
            e.HasMorePages = 1
        Else
            If GlobQueueRepNum > GlobLastRepInQueue Then
                ' Once the queue is done, one extra page is requested only when GlobDoingFormFeed
                ' is set and DoingLastFormFeed is not. The flag is then cleared so this happens
                ' once. In every other case HasMorePages is not set here.
                If DoingLastFormFeed Then
                    e.HasMorePages = False
                Else
                    If GlobDoingFormFeed Then
                        GlobDoingFormFeed = 0
                        e.HasMorePages = True
                    End If
                End If
            Else
                e.HasMorePages = 1
            End If
        End If
    End Sub


End Class
