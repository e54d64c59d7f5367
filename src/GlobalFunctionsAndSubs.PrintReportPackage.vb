Option Compare Text
Option Explicit On
Imports WindowsApplication1.InputBoxInStr
Imports WindowsApplication1.FPReportViewer
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.IO
Imports System.Drawing.Printing
Imports System.ComponentModel

Partial Module GlobalFunctionsAndSubs

#Region "Reporting Related Type Stuff"


    ''' <summary>
    ''' Walks the numbered entries of a report package INI file and turns each one into a queued
    ''' page or graph. Entry N's settings are read from keys ending in N, such as ReportType3 or
    ''' RepFile3, under the section named by the package's Overall/RepPack1 key. Report-like entries
    ''' go to AddReportToQueue and graph entries to AddGraphToQueue. An Include entry switches
    ''' RepPackFile to another package and carries on there. LastActMonth is passed straight through
    ''' to every AddReportToQueue call.
    ''' </summary>
    Sub DoPrintReportPackage(XLSRepFile As Object, pd As PrintDocument, RepPackFile As String, LastActMonth As Short)

        Dim RPKType, RPKNumText, RefRPKFile2, RepFileName, ByRowName, GraphType, RowName, ViewState As String
        Dim RefRPKFile As String = ""
        Dim ColSetName As String = ""
        Dim ColSetFileName As String = ""
        Dim ColSetTitle As String = ""
        Dim PeriodType As String = ""
        Dim SmallMidFull As String = ""
        Dim GraphVariety As String = ""
        Dim NumColSets As String
        Dim TotalItems, RPNum, RowNum, DecSpot As Short
        Dim ScaleType As String = ""
        Dim FirstColNum, LastColNum As Short
        Dim SpreadColumnSetName As String = ""
        Dim FocusCol As Short
        Dim NewAppPath As String
        Dim ByColFileName As String
        Dim LastByColRowNum As Short = 0
        Dim FocusColName As String
        Dim UseSameScaleAcrossRows As String
        Dim GraphMovingAvgPctType As Short
        Dim FirstConsolLevel, LastConsolLevel As Short
        Dim ConsolFirstString As String = ""
        Dim ConsolItemFileName As String
        Dim GraphVolatilitySpread, GraphVolatilityAvg As String
        Dim UseDualScale As String
        Dim FirstColName, SecondColName As String
        Dim GraphText As String = ""
        Dim NoteColor As String = ""
        Dim AnchorRowName, TargetIsFirst, OldForecast, LockScale As String
        Dim FirstArgument As String
        Dim RPKHOLD As Short
        Dim ColLevel As Short
        Dim DateString, SubDir As String
        Dim ByRowAnyColRepFile, RankedRowAnyColRepFile As String
        Dim ByColMastFname, ByRowMastFname As String
        Dim MatrixFileName, ModelFileName As String
        Dim SubjectValue As Short
        Dim FileDescrip As String = ""
        Dim KeyLines(0) As String
        Dim xRtn As Short

        ' The caller's recording state is kept here and put back just before the routine returns,
        ' whatever the entries changed.
        RPKHOLD = GlobRecordingRPK

        ' Only the -1 state is switched off for the run; any other value is left as it is until
        ' the restore at the end.
        If GlobRecordingRPK = -1 Then GlobRecordingRPK = FALSE

        ModelFileName = AppPath & "\models.ini"
        SubDir = ReadINIString(GlobModelName, "SubDir", ModelFileName, xRtn)
        ' A model with no SubDir entry uses its own model name as the subdirectory, so the
        ' empty-SubDir branches below are reached only when GlobModelName is empty as well.
        If SubDir = "" Then SubDir = GlobModelName

        ByColFileName = GetControlFileName(GlobModelName)

        DateString = ByColFileName

        ' A SubDir containing a drive colon is used as a full path; any other SubDir is placed
        ' under AppPath. For example, with SubDir "Retail" this gives AppPath\Retail\FMMaster.Rep.
        ' Unlike the master names below, a "\\" prefix is not tested here.
        If SubDir = "" Then
            ByRowAnyColRepFile = AppPath & "\FMMaster.Rep"
            RankedRowAnyColRepFile = AppPath & "\RankedRows-Generic.Rep"
        Else
            If InStr(SubDir, ":") > 0 Then
                ByRowAnyColRepFile = SubDir & "\FMMaster.Rep"
                RankedRowAnyColRepFile = SubDir & "\RankedRows-Generic.Rep"
            Else
                ByRowAnyColRepFile = AppPath & "\" & SubDir & "\FMMaster.Rep"
                RankedRowAnyColRepFile = AppPath & "\" & SubDir & "\RankedRows-Generic.Rep"
            End If
        End If

        ' The by-column master report name comes from the model's control file and defaults to
        ' FMMaster.Rep. It is then resolved like the generic files, except that a "\\" share path
        ' also counts as absolute. With SubDir "D:\Models" and ByColMaster=ByCol.Rep the result is
        ' D:\Models\ByCol.Rep.
        ByColMastFname = ReadINIString("Reports", "ByColMaster", ByColFileName, xRtn)
        If ByColMastFname = "" Then ByColMastFname = "FMMaster.Rep"
        If SubDir = "" Then
            ByColMastFname = AppPath & "\" & ByColMastFname
        ElseIf InStr(SubDir, ":") > 0 Or InStr(SubDir, "\\") > 0 Then
            ByColMastFname = SubDir & "\" & ByColMastFname
        Else
            ByColMastFname = AppPath & "\" & SubDir & "\" & ByColMastFname
        End If

        ' The by-row master is resolved with the same rules and the same FMMaster.Rep default.
        ByRowMastFname = ReadINIString("Reports", "ByRowMaster", ByColFileName, xRtn)
        If ByRowMastFname = "" Then ByRowMastFname = "FMMaster.Rep"
        If SubDir = "" Then
            ByRowMastFname = AppPath & "\" & ByRowMastFname
        ElseIf InStr(SubDir, ":") > 0 Or InStr(SubDir, "\\") > 0 Then
            ByRowMastFname = SubDir & "\" & ByRowMastFname
        Else
            ByRowMastFname = AppPath & "\" & SubDir & "\" & ByRowMastFname
        End If

        GlobJustDoingReport = TRUE

        ' The first queued entry gets -1 here, and every later entry gets the 0 that ColLevel =
        ' False stores at the bottom of the loop.
        ColLevel = -1
        ' NewAppPath is joined directly to relative template and column-set names below, with no
        ' separator added between them.
        NewAppPath = GetModelPath(GlobModelName)
        ModelFileName = AppPath & "\models.ini"
        SubDir = ReadINIString(GlobModelName, "SubDir", ModelFileName, xRtn)
        If SubDir = "" Then SubDir = GlobModelName

        ' All package keys are read from the section named here. This also holds after an Include
        ' switches to another file, so an included package must use the same section name.
        RefRPKFile2 = ReadINIString("Overall", "RepPack1", RepPackFile, xRtn)

        RPKNumText = ReadINIString(RefRPKFile2, "NumReports", RepPackFile, xRtn)

        ' The count is converted from its text form implicitly. A missing or zero count still
        ' makes the loop read entry 1, so a package with no NumReports key queues its first entry.
        TotalItems = 0
        If RPKNumText <> "" Then TotalItems = RPKNumText
        If TotalItems = 0 Then TotalItems = 1

        GlobDefRPKDescription = ReadINIString(RefRPKFile2, "Description", RepPackFile, xRtn)

        ' The sales matrix handle is saved and made the working hMatrix before InitExecVars runs,
        ' so the exec variables set later act on that matrix.
        GlobSavehMatrixSales = hMatrixSales

        hMatrix = hMatrixSales              'From the Encore Wrapper
        InitExecVars()

        ' These defaults of one graph per page and graph number 1 stay in force until a "Graph
        ' Control" entry replaces the page layout.
        GlobMaxGraphsOnPage = 1
        RPKGraphNum = 1

        GlobRPKTitle = ""

        RowNum = 1
        Do While RowNum <= TotalItems
            ' Option Compare Text makes every string test in this routine case-insensitive, so
            ' "include", "Yes"/"yes" and "ByRow"/"byrow" match alike.
            RPKType = ReadINIString(RefRPKFile2, "ReportType" & Format(RowNum), RepPackFile, xRtn)

            ' For an Include entry, the entry after it is handed to PushDownRPK together with the
            ' current file and count. The loop then restarts at entry 1 of the expanded included
            ' file, and the type read here is dispatched below in this same pass, so the Include
            ' line is never queued itself.
            If RPKType = "Include" Then
                RepFileName = ReadINIString(RefRPKFile2, "RepFile" & Format(RowNum), RepPackFile, xRtn)

                PushDownRPK(RepPackFile, RowNum + 1, TotalItems)
                RowNum = 1

                'Need to expand it
                RepPackFile = ExpandArgument(RepFileName, GlobLastActMonth, GlobCurrFiscalYear)
                RPKType = ReadINIString(RefRPKFile2, "ReportType" & Format(RowNum), RepPackFile, xRtn)
                RPKNumText = ReadINIString(RefRPKFile2, "NumReports", RepPackFile, xRtn)
                ' Unlike the outer package, an included package with no NumReports key gets a
                ' count of 0, not 1.
                TotalItems = 0

                If RPKNumText <> "" Then TotalItems = RPKNumText
                ' A second level of inclusion is followed the same way, but its file name is read
                ' from the FileName key instead of RepFile. No deeper nesting is handled inside
                ' this iteration.
                If RPKType = "Include" Then
                    'This is also an RPK that includes another
                    'And we need to do all indented reports too
                    RepFileName = ReadINIString(RefRPKFile2, "FileName" & Format(RowNum), RepPackFile, xRtn)

                    PushDownRPK(RepPackFile, RowNum + 1, TotalItems)
                    RowNum = 1

                    'Need to expand it
                    RepPackFile = ExpandArgument(RepFileName, GlobLastActMonth, GlobCurrFiscalYear)
                    RPKType = ReadINIString(RefRPKFile2, "ReportType" & Format(RowNum), RepPackFile, xRtn)
                    RPKNumText = ReadINIString(RefRPKFile2, "NumReports", RepPackFile, xRtn)
                    TotalItems = 0
                    If RPKNumText <> "" Then TotalItems = RPKNumText
                End If
            End If

            ' A TOC entry queues the current package file itself. Its type text is also passed in
            ' the template slot, and the other arguments hold whatever the most recent report
            ' entry left in them.
            If RPKType = "TOC" Then
                ScaleType = RPKType
                RepFileName = RepPackFile
                AddReportToQueue(RepFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, GraphVariety, GlobColumnsPerPage, GlobByColWidth, ScaleType, RefRPKFile, ColSetFileName, ColSetName, LastActMonth, ColSetTitle,
                                ColLevel, PeriodType, GraphMovingAvgPctType, ConsolFirstString, FirstConsolLevel, LastConsolLevel, SubjectValue, RPKType, SpreadColumnSetName)

            ElseIf RPKType = "Graph Control" Then
                ' A "Graph Control" entry queues nothing printable. It sets the titles,
                ' graphs-per-page, title margin, logo, note and four-quadrant globals that the
                ' graphs after it pick up. GraphsPerPage and GraphTitlePct are converted
                ' implicitly from their text.
                GlobTitle1 = ReadINIString(RefRPKFile2, "TitleOne" & Format(RowNum), RepPackFile, xRtn)
                GlobTitle2 = ReadINIString(RefRPKFile2, "TitleTwo" & Format(RowNum), RepPackFile, xRtn)

                GlobMaxGraphsOnPage = ReadINIString(RefRPKFile2, "GraphsPerPage" & Format(RowNum), RepPackFile, xRtn)

                GlobTitleMarginPCT = ReadINIString(RefRPKFile2, "GraphTitlePct" & Format(RowNum), RepPackFile, xRtn)

                ' Each flag is cleared first and set only for "Yes", so a missing key turns an
                ' option off rather than keeping the previous control entry's value.
                GlobIncludeLogoOnGraphs = False
                RepFileName = ReadINIString(RefRPKFile2, "IncludeLogo" & Format(RowNum), RepPackFile, xRtn)
                If RepFileName = "Yes" Then GlobIncludeLogoOnGraphs = True

                GlobShowingNotes = 0
                RepFileName = ReadINIString(RefRPKFile2, "ShowNotes" & Format(RowNum), RepPackFile, xRtn)
                If RepFileName = "Yes" Then GlobShowingNotes = TRUE

                GlobDoing4QuadSpecial = False
                RepFileName = ReadINIString(RefRPKFile2, "4QuadSpecial" & Format(RowNum), RepPackFile, xRtn)
                If RepFileName = "Yes" Then GlobDoing4QuadSpecial = True

                AddGraphControlToQueue()

            ElseIf RPKType = "TITLE PAGE" Then
                'Name of File
                RepFileName = ReadINIString(RefRPKFile2, "TitleOne" & Format(RowNum), RepPackFile, xRtn)
                ' For a title page the two title lines travel in the file-name and template slots
                ' of AddReportToQueue.
                ScaleType = ReadINIString(RefRPKFile2, "TitleTwo" & Format(RowNum), RepPackFile, xRtn)

                AddReportToQueue(RepFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, GraphVariety, GlobColumnsPerPage, GlobByColWidth, ScaleType, RefRPKFile, ColSetFileName, ColSetName, LastActMonth, ColSetTitle,
                                    ColLevel, PeriodType, GraphMovingAvgPctType, ConsolFirstString, FirstConsolLevel, LastConsolLevel, SubjectValue, RPKType, SpreadColumnSetName)

            ElseIf RPKType = "Divider" Then
                'Name of File
                RepFileName = ReadINIString(RefRPKFile2, "RepFile" & Format(RowNum), RepPackFile, xRtn)

                AddReportToQueue(RepFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, GraphVariety, GlobColumnsPerPage, GlobByColWidth, ScaleType, RefRPKFile, ColSetFileName, ColSetName, LastActMonth, ColSetTitle,
                                    ColLevel, PeriodType, GraphMovingAvgPctType, ConsolFirstString, FirstConsolLevel, LastConsolLevel, SubjectValue, RPKType, SpreadColumnSetName)

            ElseIf RPKType = "Standalone" Then
                'Name of File
                RepFileName = ReadINIString(RefRPKFile2, "RepFile" & Format(RowNum), RepPackFile, xRtn)

                AddReportToQueue(RepFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, GraphVariety, GlobColumnsPerPage, GlobByColWidth, ScaleType, RefRPKFile, ColSetFileName, ColSetName, LastActMonth, ColSetTitle,
                                    ColLevel, PeriodType, GraphMovingAvgPctType, ConsolFirstString, FirstConsolLevel, LastConsolLevel, SubjectValue, RPKType, SpreadColumnSetName)

            ElseIf RPKType = "Matrix" Or RPKType = "Automator" Then
                'Name of File
                RepFileName = ReadINIString(RefRPKFile2, RPKType & "File" & Format(RowNum), RepPackFile, xRtn)

                AddReportToQueue(RepFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, GraphVariety, GlobColumnsPerPage, GlobByColWidth, ScaleType, RefRPKFile, ColSetFileName, ColSetName, LastActMonth, ColSetTitle,
                                    ColLevel, PeriodType, GraphMovingAvgPctType, ConsolFirstString, FirstConsolLevel, LastConsolLevel, SubjectValue, RPKType, SpreadColumnSetName)

            ElseIf RPKType <> "Graph" And RPKType <> "KeyLineGraphs" Then
                ' These three are reset for every report entry so that values from an earlier
                ' entry do not reach this one. Settings such as ColumnsPerPage, ByColWidth and the
                ' consolidation levels instead keep their previous value when their key is empty.
                FocusCol = 0
                SpreadColumnSetName = ""
                GraphVariety = ""

                'TOC, Standalone, ByRow, ByCol, Include, TITLE PAGE, Ranked-By Dollar, Ranked-By PCT
                RefRPKFile = ReadINIString(RefRPKFile2, "RepName" & Format(RowNum), RepPackFile, xRtn)
                ColSetName = ReadINIString(RefRPKFile2, "ColSetName" & Format(RowNum), RepPackFile, xRtn)
                ColSetTitle = ReadINIString(RefRPKFile2, "ColSetTitle" & Format(RowNum), RepPackFile, xRtn)
                ' The RepFile key holds the spreadsheet template name. It is kept in ScaleType and
                ' resolved to a path further down.
                ScaleType = ReadINIString(RefRPKFile2, "RepFile" & Format(RowNum), RepPackFile, xRtn)
                ColSetFileName = ReadINIString(RefRPKFile2, "ColSetFile" & Format(RowNum), RepPackFile, xRtn)
                MatrixFileName = ReadINIString(RefRPKFile2, "MatrixFile" & Format(RowNum), RepPackFile, xRtn)
                PeriodType = ReadINIString(RefRPKFile2, "PeriodType" & Format(RowNum), RepPackFile, xRtn)
                ViewState = ReadINIString(RefRPKFile2, "HistView" & Format(RowNum), RepPackFile, xRtn)
                GlobComparisonRow = ReadINIString(RefRPKFile2, "ComparisonRow" & Format(RowNum), RepPackFile, xRtn)
                GlobComparisonGroup = ReadINIString(RefRPKFile2, "ComparisonGroup" & Format(RowNum), RepPackFile, xRtn)
                GlobCSFFile = ReadINIString(RefRPKFile2, "CSFFile" & Format(RowNum), RepPackFile, xRtn)
                GlobBenchMarkFile = ReadINIString(RefRPKFile2, "BenchMarkFile" & Format(RowNum), RepPackFile, xRtn)
                GlobScaleType = ReadINIString(RefRPKFile2, "ScaleType" & Format(RowNum), RepPackFile, xRtn)
                RepFileName = ReadINIString(RefRPKFile2, "ColumnsPerPage" & Format(RowNum), RepPackFile, xRtn)
                ' An empty key leaves the global as it was, so one entry's column layout carries
                ' on to later entries that give none.
                If RepFileName <> "" Then GlobColumnsPerPage = RepFileName
                RepFileName = ReadINIString(RefRPKFile2, "ByColWidth" & Format(RowNum), RepPackFile, xRtn)
                If RepFileName <> "" Then GlobByColWidth = RepFileName
                RepFileName = ReadINIString(RefRPKFile2, "ConsolNodesFirst" & Format(RowNum), RepPackFile, xRtn)
                ' Only "Yes" places consolidation nodes first; a missing or other value gives
                ' ConsolNodesLast.
                If RepFileName = "Yes" Then
                    ConsolFirstString = "ConsolNodesFirst"
                Else
                    ConsolFirstString = "ConsolNodesLast"
                End If

                RepFileName = ReadINIString(RefRPKFile2, "FirstLevel" & Format(RowNum), RepPackFile, xRtn)
                If RepFileName <> "" Then FirstConsolLevel = RepFileName
                RepFileName = ReadINIString(RefRPKFile2, "LastLevel" & Format(RowNum), RepPackFile, xRtn)
                If RepFileName <> "" Then LastConsolLevel = RepFileName
                ByRowName = ReadINIString(RefRPKFile2, "ByRowName" & Format(RowNum), RepPackFile, xRtn)
                RepFileName = ReadINIString(RefRPKFile2, "ByColNum" & Format(RowNum), RepPackFile, xRtn)
                If RepFileName <> "" Then LastByColRowNum = RepFileName
                ConsolItemFileName = ReadINIString(RefRPKFile2, "ConsolListFileName" & Format(RowNum), RepPackFile, xRtn)


                ' The column-set file is trimmed, skipped when it is "N/A", and expanded for the
                ' last actual month and fiscal year. It is prefixed with NewAppPath unless it
                ' holds a drive colon or "//". For example, "Budget.col" becomes NewAppPath &
                ' "Budget.col".
                If ColSetFileName <> "" Then ColSetFileName = Trim(ColSetFileName)

                If ColSetFileName <> "" And ColSetFileName <> "N/A" Then
                    FirstArgument = ExpandArgument(ColSetFileName, GlobLastActMonth, GlobCurrFiscalYear)
                    If InStr(FirstArgument, ":") = 0 And InStr(FirstArgument, "//") = 0 Then
                        ColSetFileName = NewAppPath & FirstArgument
                    Else
                        ColSetFileName = FirstArgument
                    End If
                End If

                ' ByRow reports get subject value -1 and all others 0; Ranked is raised to -1
                ' further down.
                If RPKType = "ByRow" Then
                    SubjectValue = -1
                Else
                    SubjectValue = 0
                End If

                ' HistView is used as the moving-average view only when it is numeric. "3" gives
                ' 3, while an empty or text value keeps the default of 1.
                GraphMovingAvgPctType = 1
                If ViewState <> "" Then
                    If IsNumeric(ViewState) Then
                        GraphMovingAvgPctType = ViewState
                    End If
                End If

                ' Only templates of non-ByRow and non-Ranked reports are expanded and made into
                ' paths here, using the same colon and "//" test as the column-set file. Ranked
                ' gets its own prefix further down.
                If RPKType <> "ByRow" And RPKType <> "Ranked" Then
                    'The spreadsheet template file
                    FirstArgument = ExpandArgument(ScaleType, GlobLastActMonth, GlobCurrFiscalYear)

                    If InStr(FirstArgument, ":") = 0 And InStr(FirstArgument, "//") = 0 Then
                        ScaleType = NewAppPath & FirstArgument
                    Else
                        ScaleType = FirstArgument
                    End If

                End If

                If MatrixFileName <> "" Then MatrixFileName = Trim(MatrixFileName)

                ' The extension is taken from the last dot onward, dot included, so "Region.csf"
                ' gives ".csf". With text comparison that matches ".CSF". A name without a dot
                ' gives an empty extension.
                FileDescrip = ""
                If MatrixFileName <> "" Then
                    DecSpot = InStrRev(MatrixFileName, ".")
                    If DecSpot > 0 Then
                        FileDescrip = Mid(MatrixFileName, DecSpot)
                    End If
                End If
                ' A consolidation spec (.CSF or .SCL) given as the matrix file becomes the global
                ' CSF file and is published to both the exec variables and the matrix. The matrix
                ' file name is then cleared.
                If FileDescrip = ".CSF" Or FileDescrip = ".SCL" Then
                    GlobCSFFile = ExpandArgument(MatrixFileName, GlobLastActMonth, GlobCurrFiscalYear)
                    MatrixFileName = ""
                    SetExecVariable("ConsolSpecFile", GlobCSFFile)

                    ' With period type "Any", HistView is read as a column name and looked up in
                    ' the sales matrix. Otherwise the focus column already stored on the matrix is
                    ' reused.
                    If PeriodType = "Any" Then
                        FocusColName = ViewState
                        FocusCol = LookupColName(hMatrixSales, FocusColName)
                    Else
                        FocusCol = GetAPIString(GetMatrixVar(hMatrixSales, "FocusCol", ""))
                        FocusColName = GetAPIString(GetMatrixVar(hMatrixSales, "FocusColName", ""))
                    End If
                    SetExecVariable("FocusCol", FocusCol)
                    SetExecVariable("FocusColName", FocusColName)
                    SetMatrixVar(hMatrixSales, "ConsolSpecFile", GlobCSFFile)
                    ' The company name shown is the spec file's Overall/Title when present, and
                    ' the spec file's bare name otherwise.
                    RepFileName = ReadINIString("Overall", "Title", GlobCSFFile, xRtn)
                    If RepFileName <> "" Then
                        SetExecVariable("CompName", RepFileName)
                    Else
                        SetExecVariable("CompName", GetFileOnly(GlobCSFFile))
                    End If
                End If

                ' The report file is chosen in this order. The generic by-row master is the
                ' default, or the template itself when there is no column-set file. ByRow and
                ' ByCol then switch to their configured masters, and Ranked switches to the
                ' generic ranked file.
                RepFileName = ByRowAnyColRepFile
                If ColSetFileName = "" Then RepFileName = ScaleType

                If RPKType = "ByRow" Then
                    RepFileName = ByRowMastFname
                    SubjectValue = -1
                ElseIf RPKType = "ByCol" Then
                    RepFileName = ByColMastFname
                End If

                If RPKType = "Ranked" Then
                    RepFileName = RankedRowAnyColRepFile
                    ' The Ranked template was not expanded above; it is simply prefixed with the
                    ' user path here.
                    ScaleType = GlobUserPath & ScaleType
                    SubjectValue = -1
                End If

                AddReportToQueue(RepFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, GraphVariety, GlobColumnsPerPage, GlobByColWidth, ScaleType, RefRPKFile, ColSetFileName, ColSetName, LastActMonth, ColSetTitle,
                                ColLevel, PeriodType, GraphMovingAvgPctType, ConsolFirstString, FirstConsolLevel, LastConsolLevel, SubjectValue, RPKType, SpreadColumnSetName)

            ElseIf RPKType = "Graph" Then
                ' A single graph entry reads all of its display options as text and passes them to
                ' AddGraphToQueue. BudType travels in RPKNumText and ByColNum in ByColFileName,
                ' because those variables are reused here.
                GraphType = ReadINIString(RefRPKFile2, "GraphType" & Format(RowNum), RepPackFile, xRtn)
                RowName = ReadINIString(RefRPKFile2, "RowName" & Format(RowNum), RepPackFile, xRtn)
                AnchorRowName = ReadINIString(RefRPKFile2, "AnchorRowName" & Format(RowNum), RepPackFile, xRtn)
                ViewState = ReadINIString(RefRPKFile2, "ViewState" & Format(RowNum), RepPackFile, xRtn)
                PeriodType = ReadINIString(RefRPKFile2, "PeriodType" & Format(RowNum), RepPackFile, xRtn)
                SmallMidFull = ReadINIString(RefRPKFile2, "SmallMediumLarge" & Format(RowNum), RepPackFile, xRtn)
                NumColSets = ReadINIString(RefRPKFile2, "ActProjBud" & Format(RowNum), RepPackFile, xRtn)
                RPKNumText = ReadINIString(RefRPKFile2, "BudType" & Format(RowNum), RepPackFile, xRtn)
                FirstColName = ReadINIString(RefRPKFile2, "FirstColName" & Format(RowNum), RepPackFile, xRtn)
                ' The column bounds are expanded first. A purely numeric result from 1 to VLastCol
                ' is then replaced by that column's name in the sales matrix. With VLastCol 24,
                ' "12" becomes column 12's name, while "0" or "30" stays as the digits.
                FirstArgument = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                FirstColName = FirstArgument
                If IsNumeric(FirstColName) Then
                    FirstColNum = FirstColName
                    If FirstColNum > 0 And FirstColNum <= VLastCol Then
                        FirstColName = GetAPIString(GetColName(hMatrixSales, FirstColNum))
                    End If
                End If
                ' The last column follows the same rule as the first.
                SecondColName = ReadINIString(RefRPKFile2, "LastColName" & Format(RowNum), RepPackFile, xRtn)
                FirstArgument = ExpandArgument(SecondColName, GlobLastActMonth, GlobCurrFiscalYear)
                SecondColName = FirstArgument
                If IsNumeric(SecondColName) Then
                    LastColNum = SecondColName
                    If LastColNum > 0 And LastColNum <= VLastCol Then
                        SecondColName = GetAPIString(GetColName(hMatrixSales, LastColNum))
                    End If
                End If
                ByColFileName = ReadINIString(RefRPKFile2, "ByColNum" & Format(RowNum), RepPackFile, xRtn)
                ByRowName = ReadINIString(RefRPKFile2, "ByRowName" & Format(RowNum), RepPackFile, xRtn)
                ConsolItemFileName = ReadINIString(RefRPKFile2, "ConsolListFileName" & Format(RowNum), RepPackFile, xRtn)
                'also get the moving average status
                GraphVolatilitySpread = ReadINIString(RefRPKFile2, "ChartingMovAvg" & Format(RowNum), RepPackFile, xRtn)
                GraphVolatilityAvg = ReadINIString(RefRPKFile2, "LagNum" & Format(RowNum), RepPackFile, xRtn)
                UseSameScaleAcrossRows = ReadINIString(RefRPKFile2, "DailyRollState" & Format(RowNum), RepPackFile, xRtn)
                UseDualScale = ReadINIString(RefRPKFile2, "UsingDualScale" & Format(RowNum), RepPackFile, xRtn)
                LockScale = ReadINIString(RefRPKFile2, "LockScale" & Format(RowNum), RepPackFile, xRtn)
                OldForecast = ReadINIString(RefRPKFile2, "OldForecast" & Format(RowNum), RepPackFile, xRtn)
                TargetIsFirst = ReadINIString(RefRPKFile2, "TargetFirst" & Format(RowNum), RepPackFile, xRtn)
                GraphText = ReadINIString(RefRPKFile2, "GraphLevelNote" & Format(RowNum), RepPackFile, xRtn)
                NoteColor = ReadINIString(RefRPKFile2, "GraphNoteColor" & Format(RowNum), RepPackFile, xRtn)

                AddGraphToQueue(GraphText, NoteColor, UseDualScale, UseSameScaleAcrossRows, GraphVolatilityAvg, GraphVolatilitySpread, GraphType, ViewState, RowName, AnchorRowName, PeriodType, SmallMidFull, NumColSets, RPKNumText,
                                FirstColName, SecondColName, ByColFileName, ByRowName, ConsolItemFileName, LockScale, OldForecast, TargetIsFirst)

            Else

                ' A KeyLineGraphs entry reads the same options as a single graph and then queues
                ' one graph for each key line row.
                GraphType = ReadINIString(RefRPKFile2, "GraphType" & Format(RowNum), RepPackFile, xRtn)
                RowName = ReadINIString(RefRPKFile2, "RowName" & Format(RowNum), RepPackFile, xRtn)
                AnchorRowName = ReadINIString(RefRPKFile2, "AnchorRowName" & Format(RowNum), RepPackFile, xRtn)
                ViewState = ReadINIString(RefRPKFile2, "ViewState" & Format(RowNum), RepPackFile, xRtn)
                PeriodType = ReadINIString(RefRPKFile2, "PeriodType" & Format(RowNum), RepPackFile, xRtn)
                SmallMidFull = ReadINIString(RefRPKFile2, "SmallMediumLarge" & Format(RowNum), RepPackFile, xRtn)
                NumColSets = ReadINIString(RefRPKFile2, "ActProjBud" & Format(RowNum), RepPackFile, xRtn)
                RPKNumText = ReadINIString(RefRPKFile2, "BudType" & Format(RowNum), RepPackFile, xRtn)
                FirstColName = ReadINIString(RefRPKFile2, "FirstColName" & Format(RowNum), RepPackFile, xRtn)
                FirstArgument = ExpandArgument(FirstColName, GlobLastActMonth, GlobCurrFiscalYear)
                FirstColName = FirstArgument
                If IsNumeric(FirstColName) Then
                    FirstColNum = FirstColName
                    If FirstColNum > 0 And FirstColNum <= VLastCol Then
                        FirstColName = GetAPIString(GetColName(hMatrixSales, FirstColNum))
                    End If
                End If
                SecondColName = ReadINIString(RefRPKFile2, "LastColName" & Format(RowNum), RepPackFile, xRtn)
                FirstArgument = ExpandArgument(SecondColName, GlobLastActMonth, GlobCurrFiscalYear)
                SecondColName = FirstArgument
                If IsNumeric(SecondColName) Then
                    LastColNum = SecondColName
                    If LastColNum > 0 And LastColNum <= VLastCol Then
                        SecondColName = GetAPIString(GetColName(hMatrixSales, LastColNum))
                    End If
                End If
                ByColFileName = ReadINIString(RefRPKFile2, "ByColNum" & Format(RowNum), RepPackFile, xRtn)
                ByRowName = ReadINIString(RefRPKFile2, "ByRowName" & Format(RowNum), RepPackFile, xRtn)
                ConsolItemFileName = ReadINIString(RefRPKFile2, "ConsolListFileName" & Format(RowNum), RepPackFile, xRtn)

                'also get the moving average status
                GraphVolatilitySpread = ReadINIString(RefRPKFile2, "ChartingMovAvg" & Format(RowNum), RepPackFile, xRtn)
                GraphVolatilityAvg = ReadINIString(RefRPKFile2, "LagNum" & Format(RowNum), RepPackFile, xRtn)
                UseSameScaleAcrossRows = ReadINIString(RefRPKFile2, "DailyRollState" & Format(RowNum), RepPackFile, xRtn)
                UseDualScale = ReadINIString(RefRPKFile2, "UsingDualScale" & Format(RowNum), RepPackFile, xRtn)

                LockScale = ReadINIString(RefRPKFile2, "LockScale" & Format(RowNum), RepPackFile, xRtn)
                OldForecast = ReadINIString(RefRPKFile2, "OldForecast" & Format(RowNum), RepPackFile, xRtn)
                TargetIsFirst = ReadINIString(RefRPKFile2, "TargetFirst" & Format(RowNum), RepPackFile, xRtn)

                GraphText = ReadINIString(RefRPKFile2, "GraphLevelNote" & Format(RowNum), RepPackFile, xRtn)
                NoteColor = ReadINIString(RefRPKFile2, "GraphNoteColor" & Format(RowNum), RepPackFile, xRtn)
                'Do an entry for each keyline row
                For RPNum = 1 To LoadKeyLines(KeyLines, "")
                    ' A FocusRowGraph gets a graph for every key line. Other graph types skip the
                    ' key line that matches the anchor row, compared without regard to case, so
                    ' the anchor is never graphed against itself.
                    If GraphType = "FocusRowGraph" Then
                        'Add it to the Paint Report Queue
                        AddGraphToQueue(GraphText, NoteColor, UseDualScale, UseSameScaleAcrossRows, GraphVolatilityAvg, GraphVolatilitySpread, GraphType, ViewState, KeyLines(RPNum), AnchorRowName, PeriodType, SmallMidFull, NumColSets, RPKNumText,
                                        FirstColName, SecondColName, ByColFileName, ByRowName, ConsolItemFileName, LockScale, OldForecast, TargetIsFirst)
                    ElseIf KeyLines(RPNum) <> AnchorRowName Then
                        AddGraphToQueue(GraphText, NoteColor, UseDualScale, UseSameScaleAcrossRows, GraphVolatilityAvg, GraphVolatilitySpread, GraphType, ViewState, KeyLines(RPNum), AnchorRowName, PeriodType, SmallMidFull, NumColSets, RPKNumText,
                                        FirstColName, SecondColName, ByColFileName, ByRowName, ConsolItemFileName, LockScale, OldForecast, TargetIsFirst)
                    End If
                Next
            End If

            ColLevel = False

            RowNum += 1
            ' When the loop passes the last entry of an included package and something has been
            ' pushed, PopUpRPK hands back the including file, the entry after the Include and its
            ' count.
            Do While RowNum > TotalItems AndAlso GlobPushNumRPKs > 0
                PopUpRPK(RepPackFile, RowNum, TotalItems)
            Loop
        Loop

        ' The four-quadrant flag is cleared so that later graphs drawn outside a package run do
        ' not inherit it.
        GlobDoing4QuadSpecial = False

        GlobRecordingRPK = RPKHOLD

    End Sub

#End Region

End Module
