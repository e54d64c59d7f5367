' Reads report and graph settings from the report-queue INI file, applies them to globals, exec
' variables and the sales matrix, and handles batch saving and cell filling. In the queue file,
' the "Overall" section holds NumReports and each entry lives in a "ReportN" section. The two
' queue readers return -1 when entry N exists and 0 when it does not. DoPrintReport then pushes a
' report's settings into exec variables before the spec file is run. Snapshot subs write the
' exec-variable arrays to a numbered INI file and read them back. Option Compare Text makes every
' "Yes" and title comparison here case-insensitive.
Option Compare Text
Imports WindowsApplication1.EncoreFunctions
Imports System.IO
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization
Imports System.DateTime
Imports System.Net.Mail
Imports WindowsApplication1.GlobalFunctionsAndSubs
Imports WindowsApplication1.ReportingFunctions
Imports System.Windows.Forms.DataVisualization.Charting


Partial Module GlobalFunctionsAndSubs


    ''' <summary>
    ''' Loads page-level graph settings for queue entry Ctr into globals. Format(Ctr, "") gives the
    ''' plain number, so Ctr = 3 reads section "Report3". Each Yes/No flag becomes True only when
    ''' its key reads "Yes" in any letter case. A missing key or any other text gives False.
    ''' </summary>
    Public Sub GetGraphControl(ByVal Ctr As Short)
        Dim Tstr As String

        Dim ZeroShort As Short
        Dim Report As String


        Report = "Report" & Format(Ctr, "")

        ' The two titles, graphs per page and title margin percent are copied as read. Nothing
        ' here checks for blank or non-numeric text.
        GlobTitle1 = ReadINIString(Report, "TitleOne", GlobReportQueueFilename, ZeroShort)
        GlobTitle2 = ReadINIString(Report, "TitleTwo", GlobReportQueueFilename, ZeroShort)
        GlobMaxGraphsOnPage = ReadINIString(Report, "GraphsPerPage", GlobReportQueueFilename, ZeroShort)
        GlobTitleMarginPCT = ReadINIString(Report, "GraphTitlePct", GlobReportQueueFilename, ZeroShort)

        Tstr = ReadINIString(Report, "IncludeLogo", GlobReportQueueFilename, ZeroShort)
        If Tstr = "Yes" Then
            GlobIncludeLogoOnGraphs = True
        Else
            GlobIncludeLogoOnGraphs = False
        End If

        Tstr = ReadINIString(Report, "ShowNotes", GlobReportQueueFilename, ZeroShort)
        If Tstr = "Yes" Then
            GlobShowingNotes = True
        Else
            GlobShowingNotes = False
        End If

        Tstr = ReadINIString(Report, "4QuadSpecial", GlobReportQueueFilename, ZeroShort)
        If Tstr = "Yes" Then
            GlobDoing4QuadSpecial = True
        Else
            GlobDoing4QuadSpecial = False
        End If

    End Sub


    ''' <summary>
    ''' Fills the ByRef outputs for one graph in the queue and returns -1 when RepNum is within
    ''' NumReports, otherwise 0. On a 0 return, none of the outputs are touched, so they keep the
    ''' caller's values. Numeric keys fall back to 0 when blank. Yes/No keys give -1/0 or
    ''' True/False.
    ''' </summary>
    Public Function GetGraphQueueItem(ByVal RepNum As Short, ByRef GraphLevelNoteStr As String, _
                                      ByRef GraphNoteColorStr As String, ByRef UsingDualScale As Short, _
                                      ByRef DailyRollState As Short, ByRef LagNum As Short, ByRef ChartingMovAvg As String, _
                                      ByRef GraphType As String, ByRef ViewState As String, ByRef RowName As String, _
                                      ByRef AnchorRowname As String, ByRef PeriodType As String, ByRef SmallMediumLarge As String, _
                                      ByRef ActProjBud As String, ByRef BudType As String, ByRef FirstColName As String, _
                                      ByRef LastColName As String, ByRef ByColNumStr As String, ByRef ByRowName As String, _
                                      ByRef ConsolListFileName As String, ByRef LockScale As Int16, ByRef DoingOldForecast As Boolean, _
                                      ByRef OldForecastTargetFirst As Boolean) As Short

        Dim Section As String = "Overall"
        Dim Tstr As String = ""
        Dim ZeroShort As Short
        Dim NumReports As Short = 0
        Dim RetVal As Short = 0  'assume failure

        RetVal = 0  'assume failure
        ' If NumReports is missing it stays 0, so every RepNum of 1 or more returns 0.
        Tstr = ReadINIString(Section, "NumReports", GlobReportQueueFilename, ZeroShort)
        If Tstr <> "" Then
            NumReports = Tstr
        End If

        ' Only an upper bound is checked. A RepNum of zero or below passes this test and reads a
        ' "Report0" or negative-numbered section.
        If RepNum <= NumReports Then
            RetVal = -1 'data is available
            Section = "Report" & Format(RepNum, "")
            GraphType = ReadINIString(Section, "GraphType", GlobReportQueueFilename, ZeroShort)
            ViewState = ReadINIString(Section, "ViewState", GlobReportQueueFilename, ZeroShort)
            RowName = ReadINIString(Section, "RowName", GlobReportQueueFilename, ZeroShort)
            AnchorRowname = ReadINIString(Section, "AnchorRowName", GlobReportQueueFilename, ZeroShort)
            PeriodType = ReadINIString(Section, "PeriodType", GlobReportQueueFilename, ZeroShort)
            SmallMediumLarge = ReadINIString(Section, "SmallMediumLarge", GlobReportQueueFilename, ZeroShort)
            ActProjBud = ReadINIString(Section, "ActProjBud", GlobReportQueueFilename, ZeroShort)
            BudType = ReadINIString(Section, "BudType", GlobReportQueueFilename, ZeroShort)
            FirstColName = ReadINIString(Section, "FirstColName", GlobReportQueueFilename, ZeroShort)
            LastColName = ReadINIString(Section, "LastColName", GlobReportQueueFilename, ZeroShort)
            ByColNumStr = ReadINIString(Section, "ByColNum", GlobReportQueueFilename, ZeroShort)
            ByRowName = ReadINIString(Section, "ByRowName", GlobReportQueueFilename, ZeroShort)
            ConsolListFileName = ReadINIString(Section, "ConsolListFileName", GlobReportQueueFilename, ZeroShort)
            ChartingMovAvg = ReadINIString(Section, "ChartingMovAvg", GlobReportQueueFilename, ZeroShort)

            Tstr = ""
            ' Tstr is cleared first, so a blank read takes the 0 branch. Non-blank text is
            ' converted implicitly to Short, which throws if the text is not numeric.
            Tstr = ReadINIString(Section, "LagNum", GlobReportQueueFilename, ZeroShort)
            If Tstr <> "" Then
                LagNum = Tstr
            Else
                LagNum = 0
            End If

            GraphLevelNoteStr = ReadINIString(Section, "GraphLevelNote", GlobReportQueueFilename, ZeroShort)
            GraphNoteColorStr = ReadINIString(Section, "GraphNoteColor", GlobReportQueueFilename, ZeroShort)

            ' Dual scale and lock scale are passed back as the Short values -1/0 instead of
            ' Boolean.
            Tstr = ReadINIString(Section, "UsingDualScale", GlobReportQueueFilename, ZeroShort)
            If Tstr = "Yes" Then
                UsingDualScale = -1
            Else
                UsingDualScale = 0
            End If

            ' DailyRollState is a number, not Yes/No. Blank gives 0 and any other text is
            ' converted to Short.
            Tstr = ReadINIString(Section, "DailyRollState", GlobReportQueueFilename, ZeroShort)
            If Tstr <> "" Then
                DailyRollState = Tstr
            Else
                DailyRollState = 0
            End If

            Tstr = ReadINIString(Section, "LockScale", GlobReportQueueFilename, ZeroShort)
            If Tstr = "Yes" Then
                LockScale = -1
            Else
                LockScale = 0
            End If

            ' OldForecast and TargetFirst are separate flags. TargetFirst is read even when
            ' OldForecast is not "Yes".
            Tstr = ReadINIString(Section, "OldForecast", GlobReportQueueFilename, ZeroShort)
            If Tstr = "Yes" Then
                DoingOldForecast = True
            Else
                DoingOldForecast = False
            End If

            Tstr = ReadINIString(Section, "TargetFirst", GlobReportQueueFilename, ZeroShort)
            If Tstr = "Yes" Then
                OldForecastTargetFirst = True
            Else
                OldForecastTargetFirst = False
            End If
        End If
        Return RetVal
    End Function


    ''' <summary>
    ''' Text-report counterpart of GetGraphQueueItem, using the same NumReports bound and -1/0
    ''' return. The outputs are set only on success. It also has one side effect: the consol list
    ''' file name is stored on the sales matrix. GlobByrowDecimals is a ByRef parameter, so the
    ''' caller decides which variable receives the decimals.
    ''' </summary>
    Public Function GetReportQueueItem(ByVal RepNum As Short, ByRef SpecFile As String, ByRef ComparisonGroup As String, ByRef FocusCol As Short, _
                                       ByRef ConsolListFileName As String, ByRef GlobByrowDecimals As Short, ByRef ByRowAfterChar As String, _
                                       ByRef columnsperpage As Short, ByRef ByColWidth As Short, ByRef RepFile As String, _
                                       ByRef RepName As String, ByRef ColSetFile As String, ByRef ColSetName As String, _
                                       ByRef LastActMonth As Short, ByRef ColSetTitle As String, ByRef FirstTime As Short, _
                                       ByRef PeriodType As String, ByRef HistViewState As Short, ByRef ConsolNodesFirst As String, _
                                       ByRef FirstLevel As Short, ByRef LastLevel As Short, ByRef DoingByRow As Short, _
                                       ByRef ReportType As String, ByRef CompNameOverride As String) As Short

        Dim Section As String = "Overall"
        Dim Tstr As String = ""
        Dim ZeroShort As Short
        Dim NumReports As Short = 0
        Dim RetVal As Short = 0  'assume failure

        RetVal = 0  'assume failure
        Tstr = ReadINIString(Section, "NumReports", GlobReportQueueFilename, ZeroShort)
        If Tstr <> "" Then
            NumReports = Tstr
        End If

        If RepNum <= NumReports Then
            RetVal = -1 'data is available
            Section = "Report" & Format(RepNum, "")
            SpecFile = ReadINIString(Section, "SpecFile", GlobReportQueueFilename, ZeroShort)

            ' Decimals, focus column, columns per page and column width each default to 0 when
            ' blank. Non-blank text is converted implicitly to Short.
            Tstr = ReadINIString(Section, "ByRowDecimals", GlobReportQueueFilename, ZeroShort)
            If Tstr <> "" Then
                GlobByrowDecimals = Tstr
            Else
                GlobByrowDecimals = 0
            End If

            Tstr = ReadINIString(Section, "FocusCol", GlobReportQueueFilename, ZeroShort)
            If Tstr <> "" Then
                FocusCol = Tstr
            Else
                FocusCol = 0
            End If
            ByRowAfterChar = ReadINIString(Section, "ByRowAfterChar", GlobReportQueueFilename, ZeroShort)

            Tstr = ReadINIString(Section, "ColumnsPerPage", GlobReportQueueFilename, ZeroShort)
            If Tstr <> "" Then
                columnsperpage = Tstr
            Else
                columnsperpage = 0
            End If

            Tstr = ReadINIString(Section, "ByColWidth", GlobReportQueueFilename, ZeroShort)
            If Tstr <> "" Then
                ByColWidth = Tstr
            Else
                ByColWidth = 0
            End If
            ConsolListFileName = ReadINIString(Section, "ConsolListFileName", GlobReportQueueFilename, ZeroShort)
            ' The name is stored on the sales matrix as "ConsolSpecFile" even when it was read
            ' blank.
            SetMatrixVar(hMatrixSales, "ConsolSpecFile", ConsolListFileName)

            RepFile = ReadINIString(Section, "RepFile", GlobReportQueueFilename, ZeroShort)
            RepName = ReadINIString(Section, "RepName", GlobReportQueueFilename, ZeroShort)
            ColSetFile = ReadINIString(Section, "ColSetFile", GlobReportQueueFilename, ZeroShort)
            ColSetName = ReadINIString(Section, "ColSetName", GlobReportQueueFilename, ZeroShort)

            ' These numeric keys go through ConvIfNonBlank instead of the explicit blank test used
            ' above.
            Tstr = ReadINIString(Section, "LastActMonth", GlobReportQueueFilename, ZeroShort)
            LastActMonth = ConvIfNonBlank(Tstr)

            ColSetTitle = ReadINIString(Section, "ColSetTitle", GlobReportQueueFilename, ZeroShort)

            Tstr = ReadINIString(Section, "FirstTime", GlobReportQueueFilename, ZeroShort)
            FirstTime = ConvIfNonBlank(Tstr)

            PeriodType = ReadINIString(Section, "PeriodType", GlobReportQueueFilename, ZeroShort)

            Tstr = ReadINIString(Section, "HistViewState", GlobReportQueueFilename, ZeroShort)
            HistViewState = ConvIfNonBlank(Tstr)

            ConsolNodesFirst = ReadINIString(Section, "ConsolNodesFirst", GlobReportQueueFilename, ZeroShort)

            Tstr = ReadINIString(Section, "FirstLevel", GlobReportQueueFilename, ZeroShort)
            FirstLevel = ConvIfNonBlank(Tstr)
            Tstr = ReadINIString(Section, "LastLevel", GlobReportQueueFilename, ZeroShort)
            LastLevel = ConvIfNonBlank(Tstr)

            Tstr = ReadINIString(Section, "DoingByRow", GlobReportQueueFilename, ZeroShort)
            DoingByRow = ConvIfNonBlank(Tstr)

            ReportType = ReadINIString(Section, "ReportType", GlobReportQueueFilename, ZeroShort)
            CompNameOverride = ReadINIString(Section, "CompNameOverride", GlobReportQueueFilename, ZeroShort)
            ComparisonGroup = ReadINIString(Section, "ComparisonGroup", GlobReportQueueFilename, ZeroShort)

        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Saves the exec-variable arrays to a snapshot INI file named after the directory of the
    ''' all-models INI. For example, SnapShotNum = 2 gives "ExecVarSnapShots2" in that folder, with
    ''' no extension. The count is written first, then VarName1/VarValue1 up to the count. Keys left
    ''' from an earlier, larger snapshot stay in the file but lie beyond the new count.
    ''' </summary>
    Public Sub SaveSnapShotExecVar(ByVal SnapShotNum As Short)

        Dim Section As String = "Overall"
        Dim SnapShotFile As String
        Dim vptr As Integer

        SnapShotFile = GetPathOnly(GlobIniFileName_AllModels) & "ExecVarSnapShots" & Format(SnapShotNum, "")

        WriteINIString(SnapShotFile, Section, "vlastExecVar", Format(vlastExecVar, ""))
        ' The arrays are used 1-based, so slot 0 is never saved.
        For vptr = 1 To vlastExecVar
            WriteINIString(SnapShotFile, Section, "VarName" & Format(vptr, ""), ExecVarName(vptr))
            WriteINIString(SnapShotFile, Section, "VarValue" & Format(vptr, ""), ExecVar(vptr))
        Next

    End Sub

    ''' <summary>
    ''' Restores exec variables from the snapshot written by SaveSnapShotExecVar for the same
    ''' number. If the count key is missing or blank, vlastExecVar and both arrays are left as they
    ''' were.
    ''' </summary>
    Public Sub ReadSnapShotExecVar(ByVal SnapShotNum As Short)

        Dim Section As String = "Overall"
        Dim SnapShotFile As String
        Dim vptr As Integer
        Dim Tstr As String = ""
        Dim ZeroShort As Short

        SnapShotFile = GetPathOnly(GlobIniFileName_AllModels) & "ExecVarSnapShots" & Format(SnapShotNum, "")

        Tstr = ReadINIString(Section, "VlastExecVar", SnapShotFile, ZeroShort)
        If Tstr <> "" Then
            ' The count is taken from the file without a check against the array sizes, so
            ' ExecVarName and ExecVar must already hold that many slots.
            vlastExecVar = Tstr
            For vptr = 1 To vlastExecVar
                ExecVarName(vptr) = ReadINIString(Section, "VarName" & Format(vptr, ""), SnapShotFile, ZeroShort)
                ExecVar(vptr) = ReadINIString(Section, "VarValue" & Format(vptr, ""), SnapShotFile, ZeroShort)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Prepares exec variables and globals for printing one report page, then parses the report
    ''' spec file. It is called again for each later page while StillMoreColumnsToPrint is nonzero.
    ''' Those later calls skip the one-time resets and keep the paging state.
    ''' </summary>
    Public Sub DoPrintReport(ByVal SpecFile As String, ByVal FocusCol As Short, ByVal ColumnsPerPage As Short, ByVal ByColWidth As Short, _
                             ByVal RepFile As String, ByVal RepName As String, ByVal ColSetFile As String, ByVal ColSetName As String, _
                             ByVal LastActMonth As Short, ByVal ColSetTitle As String, ByVal FirstTime As Short, ByVal PeriodType As String, _
                             ByVal HistViewState As Short, ByVal ConsolNodesFirst As String, ByVal FirstLevel As Short, _
                             ByVal LastLevel As Short, ByVal DoingByRow As Short, ByVal ReportType As String, ByVal CompNameOverride As String)

        Dim FocusColName As String
        Dim NewColSetFile As String
        Dim Tstr As String
        Dim FirstReportCol As Short
        Dim NewFocusCol As Short
        Dim NumHistYears As Short = 0

        ' Globals are reset before the spec file is read at the end of this sub, and that reading
        ' depends on them.
        GlobContinueNextLine = 0 'needed for DoRECHGRTfile-reading specs file, and for text notes
        GlobJustDoingReport = True
        RepSpecFile = SpecFile

        ' Exec variables are cleared only on the first page of a non-graph report. Graph reports
        ' keep what earlier graphs set.
        If ReportType <> "ByRowGraph" And ReportType <> "ByColGraph" And StillMoreColumnsToPrint = 0 Then 'first time
            InitExecVars()
        End If

        ' Metric 2 is the column count and metric 1 the row count, the same pairing used by
        ' DoSetRangeValues and GetMaxLevel.
        VLastCol = GetMatrixMetrics(hMatrix, 2)
        VLastRow = GetMatrixMetrics(hMatrix, 1)

        'If this is for 2nd, 3rd,...page, don't reset the variables again
        If StillMoreColumnsToPrint = 0 Then
            SetReportVariables(hMatrix, LastActMonth)
        End If

        SetExecVariable("RepFile", RepFile)
        ' By-row reports also carry the consol list file, decimals and separator so the spec file
        ' can format rows.
        If DoingByRow <> 0 Then
            SetExecVariable("ByRowName", RepFile)
            SetExecVariable("SCLFileName", GlobConsolListFileName)
            SetExecVariable("ByRowDecimals", Format(GlobByRowDecimals, ""))
            SetExecVariable("ByRowAfterChar", ByRowAfterChar)
        End If
        SetExecVariable("RepName", RepName)
        SetExecVariable("ColSetFile", ColSetFile)
        SetExecVariable("ColSetName", ColSetName)
        SetExecVariable("PageNum", Format(PageNum, ""))
        ' CompName precedence: graph reports use the override. Other reports use ColSetTitle when
        ' it is non-blank, and otherwise GlobCompName.
        If ReportType = "ByColGraph" Or ReportType = "ByRowGraph" Then
            SetExecVariable("CompName", CompNameOverride)
        Else
            If ColSetTitle <> "" Then
                SetExecVariable("CompName", ColSetTitle)
            Else
                SetExecVariable("CompName", GlobCompName)
            End If
        End If
        SetExecVariable("ConsolSpecFile", GlobConsolListFileName)
        SetMatrixVar(hMatrix, "ConsolSpecFile", GlobConsolListFileName)
        SetExecVariable("ConsolNodesFirst", ConsolNodesFirst)
        SetExecVariable("FirstLevel", Format(FirstLevel, ""))
        SetExecVariable("LastLevel", Format(LastLevel, ""))
        SetExecVariable("ColumnsPerPage", Format(ColumnsPerPage, ""))
        SetExecVariable("ByColWidth", Format(ByColWidth, ""))
        SetExecVariable("FocusCol", Format(FocusCol, ""))
        ' A focus column of 0 or below gives a blank FocusColName instead of a matrix lookup.
        If FocusCol > 0 Then
            FocusColName = GetAPIString(GetColName(hMatrix, FocusCol))
        Else
            FocusColName = ""
        End If
        SetExecVariable("FocusColName", FocusColName)
        ' "@Graph" column sets focus on the row named by RepName and expand the column-set
        ' argument before charting. If FocusRow comes back as 7, FocusRow and RowVars are both set
        ' to "R7".
        If ColSetName = "@Graph" Then
            FocusRow = GetSCLRowNum(hMatrix, RepName)

            NewColSetFile = ExpandArgument(ColSetFile, 0, 0)
            SetExecVariable("ColSelection", NewColSetFile)
            SetExecVariable("FocusRow", "R" & Format(FocusRow, ""))
            SetExecVariable("RowVars", "R" & Format(FocusRow, ""))
            SetExecVariable("RunDate", Format(Now, ""))
            ' For non-graph reports this replaces a ColSetTitle-based CompName set earlier with
            ' GlobCompName.
            If ReportType <> "ByColGraph" And ReportType <> "ByRowGraph" Then SetExecVariable("CompName", GlobCompName)


            ' HistOpenBalCols is read after LastActCol, so when both are set the open-balance
            ' value wins.
            Tstr = GetAPIString(GetMatrixVar(hMatrix, "LastActCol", ""))
            If Tstr <> "" Then
                FirstReportCol = Tstr
            End If

            Tstr = GetAPIString(GetMatrixVar(hMatrix, "HistOpenBalCols", ""))
            If Tstr <> "" Then
                FirstReportCol = Tstr
            End If

            ' Dividing by 12 gives a Double that is rounded to even when stored in a Short. For
            ' example, 30 months gives 2.5, which becomes 2, and 42 months gives 3.5, which
            ' becomes 4.
            NumHistYears = GetNumHistMonths(GlobModelName) / 12

            ' "Trend" pushes the first projected column to 999 and passes HistViewState and
            ' PeriodType through globals. The ProjTrend titles instead use HistViewState as the
            ' first projected column number. They label every third point for months and every
            ' point otherwise.
            If ColSetTitle = "Trend" Then
                SetExecVariable("FirstProjCol", "999")
                GlobHistView = HistViewState
                GlobPeriodType = PeriodType
            ElseIf ColSetTitle = "ProjTrend:Months" Then
                NewFocusCol = HistViewState
                SetExecVariable("FirstProjCol", Format(NewFocusCol, ""))
                SetExecVariable("LabelEvery", "3")
            ElseIf ColSetTitle = "ProjTrend:Quarters" Then
                NewFocusCol = HistViewState
                SetExecVariable("FirstProjCol", Format(NewFocusCol, ""))
                SetExecVariable("LabelEvery", "1")
            ElseIf ColSetTitle = "ProjTrend:YTD" Then
                NewFocusCol = HistViewState
                SetExecVariable("FirstProjCol", Format(NewFocusCol, ""))
                SetExecVariable("LabelEvery", "1")
            ElseIf ColSetTitle = "ProjTrend:Years" Then
                NewFocusCol = HistViewState
                SetExecVariable("FirstProjCol", Format(NewFocusCol, ""))
                SetExecVariable("LabelEvery", "1")
            End If
        Else
            ' Outside "@Graph", CompName is only overridden. A blank ColSetTitle leaves the value
            ' chosen above.
            If ReportType = "ByColGraph" Or ReportType = "ByRowGraph" Then
                SetExecVariable("CompName", CompNameOverride)
            Else
                If ColSetTitle <> "" Then
                    SetExecVariable("CompName", ColSetTitle)
                End If
            End If
        End If

        ' Ranked reports span several pages, so their working file is initialised with the current
        ' last actual month and fiscal year.
        If ReportType = "Ranked" Then
            'THEN INIT THE FILE SINCE WE ARE DOING A MULTI-PAGE REPORT
            InitPrepSRRFile(RepFile, GlobLastActMonth, GlobCurrFiscalYear)
        End If

        ' The spec file is parsed last so that it sees every exec variable set above. The preview
        ' then restarts at its first page.
        RepSpecData = DoRepSpecsFile(RepSpecFile, True)
        OnPreviewIndex = 1

    End Sub


    ''' <summary>
    ''' Saves the sales matrix under MatrixFileName, or under the current FMFileName when the name
    ''' is blank. If both are blank, nothing is done. Afterward FMFileName names the saved file and
    ''' the matrix is marked unchanged.
    ''' </summary>
    Public Sub DoSaveMatrixBatch(ByVal MatrixFileName As String, ByVal LogFile As String)

        If MatrixFileName = "" Then
            MatrixFileName = FMFileName
        End If

        If MatrixFileName <> "" Then
            ' The old file is deleted before saving, so a failure in SaveMatrix leaves no file at
            ' that path.
            If FileExists(MatrixFileName) Then
                Kill(MatrixFileName)
            End If
            SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")

            SaveMatrix(hMatrixSales, MatrixFileName, 1)

            If GlobSaveDMF Then
                SaveDMF(hMatrixSales, MatrixFileName)
            End If

            ' For a save under a new name, companion files are copied only when
            ' GlobSaveAsNeedToSaveOtherFiles is True. Otherwise the flag is set True, so only the
            ' next save-as copies them. FMFileName still holds the old name here, which is why it
            ' can serve as the copy source.
            If MatrixFileName <> FMFileName Then
                If GlobSaveAsNeedToSaveOtherFiles = True Then
                    DoSaveAsOtherFiles(FMFileName, MatrixFileName)
                Else
                    GlobSaveAsNeedToSaveOtherFiles = True
                End If

            End If

            'note that the important intent here is to save the OTHER zip files under 
            'a new name that use to name the current model. We are not changing the 
            'link to the model and until we save the link we should be referring to the
            'previous model name.
            If GlobSaveZip Then
                SaveZip(MatrixFileName)
            End If

            ' FMFileName is switched only after all saves, so every step above could still refer
            ' to the previous name.
            SetMatrixMetrics(hMatrixSales, 4, 0) '4 is not changed (0 = not changed)
            FMFileName = MatrixFileName

            If LogFile <> "" Then
                AppendToLogFile(LogFile, "SaveMatrix: " & FMFileName)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Returns the deepest level among the row names of the ".XL" by-row file for SCLFileName. It
    ''' returns 0 when that file does not exist or has no rows. The work is done on a temporary
    ''' matrix, which is destroyed before returning, so the sales matrix is untouched.
    ''' </summary>
    Public Function GetMaxLevel(ByVal SCLFileName As String) As Short
        'this can have SCLFileName = GlobConsolListFileName or GlobProducerListFileName, vs. use of MaxLevel global variable when
        'using the global consol list file. This MaxLevel global is computed in DoDisplayList Sub as the matrix is built.
        Dim ByRowFileName As String
        Dim TempMatrix1 As Long
        Dim rptr As Short
        Dim MaxLevel As Short
        Dim ThisLevel As Short


        MaxLevel = 0

        ByRowFileName = GetByRowFileName(SCLFileName, ".XL")
        If FileExists(ByRowFileName) Then

            TempMatrix1 = CreateMatrix(1, 0, 0)
            AssociateLogicWithMatrix(TempMatrix1, ByRowFileName)
            For rptr = 1 To GetMatrixMetrics(TempMatrix1, 1) 'for each row
                ' The level comes from each row name by way of GetThisLevel, and a running maximum
                ' is kept.
                ThisLevel = GetThisLevel(GetAPIString(GetRowName(TempMatrix1, rptr, 0)))
                If ThisLevel > MaxLevel Then
                    MaxLevel = ThisLevel
                End If
            Next
            DestroyMatrix(TempMatrix1)

        End If
        Return MaxLevel

    End Function

    ''' <summary>
    ''' Sets the last actual month (and last YTD month) on the sales matrix, converted from a
    ''' calendar month to a fiscal month. Nothing is written unless the resulting LastActMonth is
    ''' above 0.
    ''' </summary>
    Public Sub DoSetLastActMonth(ByVal LastActStr As String, ByVal LastActStr2 As String)
        'note this gets called once with LastActStr = LastActCol (a numeric number or month name we have to figure out) , and LastActStr2 as the LastYTDCol
        'and again with LastActStr2 = LastYTDCol (numeric), and LastActStr = "" this time. Initialize LastActMonth and LastYTDMonth to zero


        Dim LastActMonth As Short = 0
        Dim LastYTDMonth As Short = 0
        Dim FYEnd As Short
        Dim TStr As String


        ' IsNumeric returns False for an empty string, so a blank LastActStr goes to the
        ' month-name lookup. LastActStr2 is read only in the numeric branch.
        If Not IsNumeric(LastActStr) Then
            LastActMonth = GetCalMonthFromString(LastActStr)
        Else
            If LastActStr <> "" Then
                'since we are loading actuals/budget/forecast data, this will be actual (the current month)
                LastActMonth = LastActStr
            End If
            If LastActStr2 <> "" Then
                'this is the LastYTDCol, now, which is sometimes needed
                'here we just assume that any 2nd caller to this routine is with LastActStr2 = LastYTDCol
                LastYTDMonth = LastActStr2
            End If
        End If

        If LastActMonth > 0 Then

            ' Without an FYEnd variable the year is taken to end in month 12, which leaves the
            ' month unchanged.
            TStr = GetAPIString(GetMatrixVar(hMatrixSales, "FYEnd", ""))
            If TStr <> "" Then
                FYEnd = TStr
            Else
                FYEnd = 12
            End If

            'put New LastActMonth into all 3 variables (but man, why repeat LastActMonth so much?)
            If FYEnd <> 12 Then
                If LastActMonth > FYEnd Then
                    LastActMonth = LastActMonth - FYEnd
                Else
                    LastActMonth = LastActMonth - FYEnd + 12
                End If
            End If

            ' The batch-command matrix variables are set before the file variables, and both
            ' receive the shifted month.
            SetLastActMatrixVarsForBatchCommands(hMatrixSales, LastActMonth, LastYTDMonth)
            SetMatrixVarsInFile(hMatrixSales, LastActMonth, "")
        End If


    End Sub

    ''' <summary>
    ''' Writes one value into every cell of an inclusive row and column block of the sales matrix. A
    ''' blank or non-numeric ValStr writes 0. For example, ValStr "5", rows "3" to "4" and blank
    ''' columns set rows 3 and 4 across every column to 5.
    ''' </summary>
    Public Sub DoSetRangeValues(ByVal ValStr As String, ByVal FirstRowStr As String, ByVal LastRowStr As String, ByVal FirstColStr As String, ByVal LastColStr As String)
        Dim SetVal As Double
        Dim FirstRow As Short = 0
        Dim LastRow As Short = 0
        Dim FirstCol As Short
        Dim LastCol As Short
        Dim rptr As Short
        Dim cptr As Short

        SetVal = 0
        If ValStr <> "" AndAlso IsNumeric(ValStr) Then
            SetVal = ValStr
        End If

        ' Numeric row text is used as a row number. Any other text is looked up as a row name in
        ' the sales matrix.
        If FirstRowStr <> "" Then
            If IsNumeric(FirstRowStr) Then
                FirstRow = FirstRowStr
            Else 'check if it is an SCL row name
                FirstRow = GetRowNum(hMatrixSales, FirstRowStr)
            End If
        End If

        If LastRowStr <> "" Then
            If IsNumeric(LastRowStr) Then
                LastRow = LastRowStr
            Else
                LastRow = GetRowNum(hMatrixSales, LastRowStr)
            End If
        End If

        ' Columns default to the full width. Blank or non-numeric column text keeps that default.
        ' If FirstCol ends up above LastCol, the inner loop runs zero times.
        FirstCol = 1
        LastCol = GetMatrixMetrics(hMatrixSales, 2)
        If FirstColStr <> "" AndAlso IsNumeric(FirstColStr) Then
            FirstCol = FirstColStr
        End If
        If LastColStr <> "" AndAlso IsNumeric(LastColStr) Then
            LastCol = LastColStr
        End If

        ' A blank row argument leaves its row at 0. The fill runs only when FirstRow is above 0
        ' and LastRow is not before it.
        If FirstRow > 0 And LastRow >= FirstRow Then
            For rptr = FirstRow To LastRow
                For cptr = FirstCol To LastCol
                    PutCell(hMatrixSales, SetVal, rptr, cptr)
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Single-row form of DoSetRangeValues with the same value, row-name and column rules. FirstRow
    ''' starts at 0, so a blank RowStr writes nothing.
    ''' </summary>
    Public Sub DoSetRowValues(ByVal ValStr As String, ByVal RowStr As String, ByVal FirstColStr As String, ByVal LastColStr As String)
        Dim SetVal As Double = 0
        Dim FirstRow As Short
        Dim FirstCol As Short
        Dim LastCol As Short
        Dim cptr As Short

        If ValStr <> "" AndAlso IsNumeric(ValStr) Then
            SetVal = ValStr
        End If

        If RowStr <> "" Then
            If IsNumeric(RowStr) Then
                FirstRow = RowStr
            Else 'check whether a Consol List row name
                FirstRow = GetRowNum(hMatrixSales, RowStr)
            End If
        End If

        FirstCol = 1
        LastCol = GetMatrixMetrics(hMatrixSales, 2)
        If FirstColStr <> "" AndAlso IsNumeric(FirstColStr) Then
            FirstCol = FirstColStr
        End If
        If LastColStr <> "" AndAlso IsNumeric(LastColStr) Then
            LastCol = LastColStr
        End If

        ' Any row result of 0 or below, including a blank RowStr, skips the write.
        If FirstRow > 0 Then
            For cptr = FirstCol To LastCol
                PutCell(hMatrixSales, SetVal, FirstRow, cptr)
            Next
        End If

    End Sub

End Module
