Option Compare Text

Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Encore.EncoreFunctions
Imports System.IO
Imports System.Data.Common
Imports System.Security.Cryptography

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Appends one report definition to the active report package in the RPK settings file and
    ''' returns its slot number. The slot is one past the section's current NumReports value, and
    ''' every setting is written under its key name with that number appended. For example, a
    ''' section whose NumReports reads 3 gets RepFile4, RepName4, ColSetFile4 and so on, then
    ''' NumReports=4, and 4 is returned. NumReports is rewritten last, so the count only grows after
    ''' the new slot's keys have been written.
    ''' </summary>
    Public Function AddToReportPackage(RPKFileName As String, RepSetFileName As String, RepSetName As String, DoingByPass As Short,
                                       ColSetFileName As String, ColSetName As String, ColSetTitle As String, CSFFile As String, PeriodType As String,
                                       HistViewStr As String, ComparisonRow As String, ComparisonGroup As String, BenchMarkFile As String, ScaleType As String,
                                       ColumnsPerPage As Short, ByColWidth As Short, ConsolNodesFirst As String, FirstLevel As Short, LastLevel As Short, ReportType As String,
                                       ByRowName As String, ByColNum As Short, ConsolListFileName As String) As Short
        Dim RepPack As String = ""
        Dim NumReports As String
        Dim RepPackIndx As Short
        Dim RepPackSection As String = ""
        Dim RepPackType As String = ""
        Dim NumReportsNum As Short
        Dim Icnt As Short
        '
        'This function is called from AddCurrentToReportPackage in the C Report Writer
        'and as such should not reference anything in the class module for the Report
        'Writer because that class module is the class module for the C Report Writer.
        'If the C Report Writer is called with an argument to add a report definition (CSF
        'file) to an RPK file, then that new report definition has already been created by
        'the "wizard framework" and NOT by the C Report Writer itself.
        '
        Dim TempVar As String
        '
        RepPack = ""
        RepPackSection = ""
        '
        'Find out what the name of the current report package in the .RPK file is (RepPack1
        'must be the standard installed default value).  If the user loads another RPK file
        'then this RepPack value could be the one from that (user-specified) RPK file.
        '
        RepPackSection = ReadINIString("Overall", "RepPack1", CStr(RPKFileName), RepPackIndx)
        ' An empty or missing RepPack1 entry under Overall falls back to the section name
        ' RepPack1. That default is written back so later calls find the same section.
        If RepPackSection = "" Then
            RepPackSection = "RepPack1"
            Call WriteINIString(RPKFileName, "Overall", "RepPack1", "RepPack1")
        End If
        NumReports = ReadINIString(RepPackSection, "NumReports", CStr(RPKFileName), RepPackIndx)
        ' An empty NumReports, as in a section with no reports yet, starts numbering at 1. A
        ' non-numeric value makes CShort throw before any report entry is written.
        If NumReports <> "" Then
            NumReportsNum = CShort(NumReports) + 1S
        Else
            NumReportsNum = 1
        End If
        '
        If ColSetName <> "@Graph" Then
            'Find out if the ColSet is a .CSF file
            Dim CSFDotPos As Short
            ' The extension is taken from the last dot in CSFFile, dot included, so
            ' "Budget.Q1.CSF" gives ".CSF". A name with no dot leaves RepPackType empty. Option
            ' Compare Text is on, so the later comparisons with ".CSF" and ".SCL" ignore case. For
            ' "@Graph" column sets this block does not run and RepPackType stays empty.
            CSFDotPos = InStrRev(CSFFile, ".", -1, CompareMethod.Text)
            If CSFDotPos > 0 Then
                RepPackType = Mid$(CSFFile, CSFDotPos)
            End If
            If RepPackType = ".CSF" Then
                TempVar = GetFileOnly(CStr(CSFFile))
            End If
        End If
        ' RepFile holds the report set's file name with its extension. For Ranked reports that
        ' name is first passed through GetShortFileName with the "UserPath" setting.
        TempVar = GetFileAndExtension(CStr(RepSetFileName))
        If ReportType = "Ranked" Then
            TempVar = GetShortFileName(CStr(TempVar), "UserPath")
        End If
        ' Format with an empty format string renders the slot number as plain integer text. The
        ' keys therefore come out as RepFile4, RepName4 and so on.
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "RepFile" & Format(NumReportsNum, ""), TempVar)
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "RepName" & Format(NumReportsNum, ""), CStr(RepSetName))
        ' A DoingByPass of 0 stores the column set's file name, name and title. Any nonzero value
        ' writes all three keys as empty strings.
        If DoingByPass = 0 Then
            TempVar = GetFileAndExtension(CStr(ColSetFileName))
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ColSetFile" & Format(NumReportsNum, ""), CStr(TempVar))
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ColSetName" & Format(NumReportsNum, ""), CStr(ColSetName))
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ColSetTitle" & Format(NumReportsNum, ""), CStr(ColSetTitle))
        Else
            'Doing a bypass, so the RPK file itself contains the ColSet, so these MUST be blank
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ColSetFile" & Format(NumReportsNum, ""), "")
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ColSetName" & Format(NumReportsNum, ""), "")
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ColSetTitle" & Format(NumReportsNum, ""), "")
        End If
        ' MatrixFile points at CSFFile for graphs and for .CSF or .SCL column-set files. Every
        ' other report stores the literal text "<Current File>".
        If ColSetName = "@Graph" Or RepPackType = ".CSF" Or RepPackType = ".SCL" Then
            'If adding a graph or CSF columnset, then put ths name of the CSF file
            'This will automatically put the CVS file as the Matrix File so that it opens faster
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "MatrixFile" & Format(NumReportsNum, ""), CStr(CSFFile))
        Else
            Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "MatrixFile" & Format(NumReportsNum, ""), "<Current File>")
        End If
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "PeriodType" & Format(NumReportsNum, ""), CStr(PeriodType))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "HistView" & Format(NumReportsNum, ""), CStr(HistViewStr))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ComparisonRow" & Format(NumReportsNum, ""), CStr(ComparisonRow))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ComparisonGroup" & Format(NumReportsNum, ""), CStr(ComparisonGroup))
        ' CSFFile and ConsolListFileName are stored through GetShortFileName with the "DataPath"
        ' setting. BenchMarkFile is written exactly as passed.
        TempVar = GetShortFileName(CStr(CSFFile), "DataPath")
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "CSFFile" & Format(NumReportsNum, ""), CStr(TempVar))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "BenchMarkFile" & Format(NumReportsNum, ""), CStr(BenchMarkFile))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ScaleType" & Format(NumReportsNum, ""), CStr(ScaleType))
        ' The Short settings are written with Format$ and an empty format, giving plain integer
        ' text such as "80".
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ColumnsPerPage" & Format(NumReportsNum, ""), Format$(ColumnsPerPage, ""))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ByColWidth" & Format(NumReportsNum, ""), Format$(ByColWidth, ""))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ConsolNodesFirst" & Format(NumReportsNum, ""), CStr(ConsolNodesFirst))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "FirstLevel" & Format(NumReportsNum, ""), Format$(FirstLevel, ""))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "LastLevel" & Format(NumReportsNum, ""), Format$(LastLevel, ""))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ReportType" & Format(NumReportsNum, ""), CStr(ReportType))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ByRowName" & Format(NumReportsNum, ""), CStr(ByRowName))
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ByColNum" & Format(NumReportsNum, ""), Format$(ByColNum, ""))
        TempVar = GetShortFileName(CStr(ConsolListFileName), "DataPath")
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "ConsolListFileName" & Format(NumReportsNum, ""), CStr(TempVar))
        'Update the total number of reports in the report package
        Call WriteINIString(CStr(RPKFileName), CStr(RepPackSection), "NumReports", Format$(NumReportsNum, ""))
        ' The result is the new slot number, the same value just written as NumReports.
        AddToReportPackage = NumReportsNum
    End Function
    '
    Public Function GetWord(FromStr As String, WordNum As Short, Delim As String) As String
        ' Returns the item from the last of WordNum successive GetNextItem calls on FromStr and
        ' Delim. A WordNum of 0 or less skips the loop, so the result is an empty string. FromStr
        ' is passed ByVal, so anything GetNextItem does to it touches only this local copy and
        ' never the caller's string.
        Dim ItemStr As String
        Dim Icnt As Short
        ItemStr = ""
        For Icnt = 1 To WordNum
            ItemStr = GetNextItem(FromStr, Delim)
        Next Icnt
        GetWord = ItemStr
    End Function
    '
    Public Sub SetGlobSCLFileName(ModelName As String)
        Dim TempVar As String
        Dim RepPack As String = ""
        '
        'This is called from the C Report Writer and as such can NOT refer to the Query
        'class module!  The C Report Writer directly sets a query variable to
        'SetColValues, meaning that it calls the compiled code of the public function
        'within that class.
        '
        'Save these settings in the user's preferences so they will be the same upon
        'return to the Report Writer next time.
        '
        TempVar = GetUserProfileFile(ModelName, GlobUserName)
        ' The profile path is resolved from ModelName and GlobUserName before this check, but
        ' nothing is written when ModelName is empty. Every value goes into the ConsolWizard
        ' section as text. GlobByRowDecimals goes through Format$ with an empty format, so 2 is
        ' stored as "2".
        If ModelName <> "" Then
            'Save the current consol list used
            Call WriteINIString(TempVar, "ConsolWizard", "LastConsolListUsed", GlobConsolListFileName)
            Call WriteINIString(TempVar, "ConsolWizard", "LastByRowDecimals", Format$(GlobByRowDecimals, ""))
            Call WriteINIString(TempVar, "ConsolWizard", "LastConsolPref", CStr(GlobConsolPref))
            Call WriteINIString(TempVar, "ConsolWizard", "LastConsolCountPref", CStr(GlobConsolCountPref))
            Call WriteINIString(TempVar, "ConsolWizard", "LastByColPref", CStr(GlobByColPref))
            Call WriteINIString(TempVar, "ConsolWizard", "LastByRowPref", CStr(GlobByRowPref))
            'Save the last ByRowName as the sticky ByRowName
            Call WriteINIString(TempVar, "ConsolWizard", "LastByRowName", CStr(GlobStickyRowName))
            ' Each of these three flags is stored as "Yes" only when it equals -1, the Visual
            ' Basic value of True. Any other value, including 1, is saved as "No".
            If GlobUseByrowLongNames = -1 Then
                Call WriteINIString(TempVar, "ConsolWizard", "LastUseByrowLongNames", "Yes")
            Else
                Call WriteINIString(TempVar, "ConsolWizard", "LastUseByrowLongNames", "No")
            End If
            If GlobShowTopLevelForecast = -1 Then
                Call WriteINIString(TempVar, "ConsolWizard", "LastShowTopLevelForecast", "Yes")
            Else
                Call WriteINIString(TempVar, "ConsolWizard", "LastShowTopLevelForecast", "No")
            End If
            If GlobConsolCreateNodeNames = -1 Then
                Call WriteINIString(TempVar, "ConsolWizard", "LastCreateNodeNames", "Yes")
            Else
                Call WriteINIString(TempVar, "ConsolWizard", "LastCreateNodeNames", "No")
            End If
            Call WriteINIString(TempVar, "ConsolWizard", "LastByRowLongNamesPref", CStr(GlobByRowLongNamesPref))
        End If
    End Sub
    '
    Public Sub DoSetColValues(ValStr As String, ColStr As String, FirstRowStr As String, LastRowStr As String)
        ' Writes one value into a single column of the hMatrixSales matrix across a range of rows.
        ' All four arguments arrive as text. Numeric text is used as a number, other text is
        ' looked up by name, and empty text keeps the default.
        Dim MyVal As Double
        Dim ColNum As Short
        Dim RowNum As Short
        Dim FirstRowNum As Short
        Dim LastRowNum As Short
        Dim Icnt As Short
        '
        'This is called from the C Report Writer and as such can NOT refer to the Query
        'class module!  The C Report Writer directly sets a query variable to
        'SetColValues, meaning that it calls the compiled code of the public function
        'within that class.
        '
        'Get the correct value
        MyVal = 0
        ' An empty or non-numeric ValStr leaves the value at 0, so the call then zeroes the range
        ' instead of failing.
        If ValStr <> "" Then
            If IsNumeric(ValStr) Then
                MyVal = CDbl(ValStr)
            End If
        End If
        ' When ColStr is empty ColNum stays 0, and the ColNum > 0 test below skips the write.
        ' Numeric text goes through CShort, which rounds ("3.6" becomes 4) and throws
        ' OverflowException above 32767. Row numbers given as text are converted the same way.
        If ColStr <> "" Then
            If IsNumeric(ColStr) Then
                'ColNum was specified
                ColNum = CShort(ColStr)
            Else
                ColNum = LookupColName(hMatrixSales, ColStr)
            End If
        End If
        ' By default the range runs from row 1 to the value GetMatrixMetrics returns for selector
        ' 1. Either end can be replaced by a row number or by a row name resolved through
        ' GetRowNum.
        FirstRowNum = 1
        LastRowNum = GetMatrixMetrics(hMatrixSales, 1)
        If FirstRowStr <> "" Then
            If IsNumeric(FirstRowStr) Then
                'First Row Num was specified
                FirstRowNum = CShort(FirstRowStr)
            Else
                'First Row String was specified
                FirstRowNum = GetRowNum(hMatrixSales, FirstRowStr)
            End If
        End If
        If LastRowStr <> "" Then
            If IsNumeric(LastRowStr) Then
                'Last Row Num was specified
                LastRowNum = CShort(LastRowStr)
            Else
                'Last Row String was specified
                LastRowNum = GetRowNum(hMatrixSales, LastRowStr)
            End If
        End If
        ' A column that resolves to 0 or less leaves the matrix untouched. A FirstRowNum above
        ' LastRowNum makes the loop run zero times. Example: ValStr "12.5", ColStr "3",
        ' FirstRowStr "" and LastRowStr "10" put 12.5 into column 3 of rows 1 through 10.
        If ColNum > 0 Then
            For RowNum = FirstRowNum To LastRowNum
                PutCell(hMatrixSales, MyVal, RowNum, ColNum)
            Next RowNum
        End If
        '
    End Sub
    ''' <summary>
    ''' Stores a new last-actual date and refreshes the column dates. The global keeps the caller's
    ''' string as given. Empty text, or text that IsDate rejects, leaves GlobLastActDate unchanged,
    ''' and UpdateColumnDate is then not called.
    ''' </summary>
    Public Sub DoSetLastActDate(LastActDate As String)
        'This is called from the C Report Writer and as such can NOT refer to the Query
        'class module!  The C Report Writer directly sets a query variable to
        'SetLastActDate, meaning that it calls the compiled code of the public function
        'within that class.
        '
        If LastActDate <> "" Then
            If IsDate(LastActDate) Then
                GlobLastActDate = LastActDate
                ' The global is assigned first, so anything in UpdateColumnDate that reads it sees
                ' the new date.
                Call UpdateColumnDate()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Records YesNoStr, written exactly as passed, under Overall/SaveDMF in the control file for
    ''' ModelName. An empty ModelName writes nothing.
    ''' </summary>
    Public Sub SetSaveDMF(ModelName As String, YesNoStr As String)
        'This is called from the C Report Writer and as such can NOT refer to the Query
        'class module!
        Dim ControlFileName As String
        Dim INISection As String
        Dim INIKey As String
        Dim INIValue As String
        '
        If ModelName <> "" Then
            ControlFileName = GetControlFileName(ModelName)
            '
            INISection = "Overall"
            INIKey = "SaveDMF"
            INIValue = YesNoStr
            Call WriteINIString(ControlFileName, INISection, INIKey, INIValue)
        End If
    End Sub
    '
    Public Function SetupMatrices(ByRef hMatrixSales As Long, FileName As String, AsOfDate As String, UseOverrideLogic As Short) As Short
        'This is called from the C Report Writer and as such can NOT refer to the Query
        'class module!  The C Report Writer directly sets a query variable to
        'MatrixInit, meaning that it calls the compiled code of the public function
        'within that class.
        Dim LogicFileName As String
        ' Replaces the caller's working matrix with a fresh one and fills it either from scratch
        ' (empty FileName) or from a saved file. hMatrixSales is ByRef, so the caller's handle
        ' ends up pointing at the new matrix. Inside this function the parameter hides the
        ' module-level variable of the same name used by DoSetColValues.
        Dim TotColsInMatrix As Short
        Dim ModelName As String
        Dim ColCnt As Short
        Dim ColaIndx As Short
        Dim iErrorStatus As Short
        '
        'Remember that this function is in the G_ module for the Report Writer
        'This is redundant of Matrix Init, but is needed for the Report Writer
        'because MatrixInit itself is not in the G_ module for the Report Writer, so
        'the Report Writer (when run from a report set definition's Loader in SEC.OPT)
        'does not know how to call the MatrixInit function within the Query module.
        '
        'When MatrixInit is called with a FileName specifier, it is the FIRST time into
        'that function.  There should be no problem with having MatrixInit called
        'without a FileName and then still trying to continue.
        '
        Dim MatrixExisted As Boolean
        Dim ErrCode As Short
        Dim MyVal As Double
        Dim YoYPct As Double
        Dim MonthNum As Short
        Dim LocalPeriodType As String
        Dim LocalCheckPeriodType As String
        Dim ReturnVar As Integer
        Dim LogicFile As String
        Dim FirstYrForPYCol As Short
        Dim TmpBaseYear As Integer
        Dim PYColAssumption As String
        Dim TmpPYColAssumption As String
        Dim ExplodeMnthly As Short
        Dim PYExplodeMnthly As Short
        Dim MonthCnt As Short
        Dim OverrideLogicFileID As String = ""
        Dim OverrideToolboxInpFileID As String = ""
        Dim OverrideDataViewerInpFileID As String = ""
        Dim OverrideBudgetInpFileID As String = ""
        Dim OverrideProjectionsInpFileID As String = ""
        Dim OverrideBenchMarkInpFileID As String = ""
        Dim tempVar As Integer
        Dim hMatrix As Long
        Dim As_of_date As String
        Dim InpFile As String
        Dim LogicFileID As String
        Dim ColRowNum As Integer
        Dim ColNum As Integer
        Dim ColCodeID As String
        Dim RevisionNum As Integer
        Dim MaxMonth As Integer
        Dim FYEnd As Integer
        Dim TotMonths As Integer
        Dim FirstYear As Integer
        Dim LastYear As Integer
        Dim DisplayType As Short
        Dim MatrixCols As Integer
        Dim LastTestNum As Short
        Dim Icnt As Integer
        Dim ColAssumption As String
        Dim PYColsInSeq As String
        Dim FirstFYYearNum As Short
        Dim FirstFYMthNum As Short
        Dim MonthStartPos As Short
        Dim YearStartPos As Short
        Dim BaseYearObj As Integer
        Dim MatrixID As Integer
        Dim MyVar As Integer
        Dim NumMatrixCols As Short
        Dim FM As String
        Dim ColMonth As Short
        Dim iRow As Short
        Dim ColTotal As Double
        Dim NumFV As Short

        '
        '(Re)initialize the current matrix HERE!!!  Do not create the matrix on a MATRIX
        'ADD command at the end of the last report set command line!
        '
        TotColsInMatrix = 0
        ' When UseOverrideLogic is 0 the old matrix's override names are never read or carried
        ' over, and the new matrix starts without them.
        OverrideLogicFileID = ""
        OverrideToolboxInpFileID = ""
        OverrideDataViewerInpFileID = ""
        OverrideBudgetInpFileID = ""
        OverrideProjectionsInpFileID = ""
        OverrideBenchMarkInpFileID = ""
        '
        If UseOverrideLogic <> 0 Then
            'First, save the matrix variables of interest for when we create a new matrix later
            'Save the Override Logic File Name
            OverrideLogicFileID = CStr(GetAPIString(GetMatrixVar(CInt(hMatrixSales), "OverrideLogicFile", "")))
            'Save the Override Toolbox Inp File Name
            OverrideToolboxInpFileID = CStr(GetAPIString(GetMatrixVar(CInt(hMatrixSales), "OverrideToolboxInpFile", "")))
            'Save the Override DataViewer Inp File Name
            OverrideDataViewerInpFileID = CStr(GetAPIString(GetMatrixVar(CInt(hMatrixSales), "OverrideDataViewerInpFile", "")))
            'Save the Override Budget Inp File Name
            OverrideBudgetInpFileID = CStr(GetAPIString(GetMatrixVar(CInt(hMatrixSales), "OverrideBudgetInpFile", "")))
            'Save the Override Projections Inp File Name
            OverrideProjectionsInpFileID = CStr(GetAPIString(GetMatrixVar(CInt(hMatrixSales), "OverrideProjectionsInpFile", "")))
            'Save the Override Benchmark Inp File Name
            OverrideBenchMarkInpFileID = CStr(GetAPIString(GetMatrixVar(CInt(hMatrixSales), "OverrideBenchMarkInpFile", "")))
        End If
        ' The override names must be read before this line because DestroyMatrix releases the old
        ' matrix. The old handle is destroyed only when MatrixCreated is -1, so a first call,
        ' before any matrix exists, skips it. The flag is set back to -1 once the new matrix
        ' exists.
        If MatrixCreated = -1 Then DestroyMatrix(CInt(hMatrixSales))
        hMatrixSales = CreateMatrix(1, 0, 0)
        'Set the logic override file name in this new matrix
        If UseOverrideLogic <> 0 Then
            ' Each saved override name is copied onto the new matrix with SetMatrixVar. Each
            ' call's result goes into ReturnVar and is replaced by the next one.
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "OverrideLogicFile", OverrideLogicFileID)
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "OverrideToolboxInpFile", OverrideToolboxInpFileID)
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "OverrideDataViewerInpFile", OverrideDataViewerInpFileID)
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "OverrideBudgetInpFile", OverrideBudgetInpFileID)
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "OverrideProjectionsInpFile", OverrideProjectionsInpFileID)
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "OverrideBenchMarkInpFile", OverrideBenchMarkInpFileID)
        End If
        'Get the zoom level calculated for this instance.
        DoTheZoomCalc(100)
        'Set global variable indicating that the new matrix is created.
        MatrixCreated = -1
        '
        If FileName = "" Then
            'FileName is "" meaning INITIALIZE the current data in CDS (no inp file)
            TotColsInMatrix = GetTotMatrixCols(GlobModelName)
            ' With no file, the matrix is built from the model settings. The logic file chosen for
            ' GlobModelName and GlobBenchMarkOnly is attached. The Consol matrix variable is set
            ' to "No" and GlobDoingConsol to 0, so both say that no consolidation is loaded.
            LogicFileName = GetLogicFileName(GlobModelName, GlobBenchMarkOnly)
            ReturnVar = AssociateLogicWithMatrix(CInt(hMatrixSales), LogicFileName)
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "Consol", "No")
            GlobDoingConsol = 0
            ' The loop runs TotColsInMatrix - 1 times, calling InsertCols with 1, 1 each time. A
            ' total of 12 gives 11 calls, while a total of 0 or 1 skips the loop.
            If TotColsInMatrix > 1 Then
                'Create the MINIMUM number of columns necessary
                For ColCnt = 1 To TotColsInMatrix - 1
                    ReturnVar = InsertCols(CInt(hMatrixSales), 1, 1)
                Next ColCnt
            End If
            'ZERO out ALL columns to clear out any old data.
            ReturnVar = ZeroMatrix(CInt(hMatrixSales))
            'Fill in the column names and turn off fmcalc on appropriate columns
            FirstFYYearNum = GlobCurrFiscalYear
            Call SetFMColNames(hMatrixSales, FirstFYYearNum, GlobModelName, GlobFYEnd)
        ElseIf FileName <> "" Then
            'A FileName was provided.  This is NOT just a matrix initialization,
            'it's the very first time into this function with an FMW file being loaded.
            hMatrix = CreateMatrix(1, 0, 0)
            ReturnVar = GetMatrix(CInt(hMatrix), FileName)
            ModelName = CStr(GetAPIString(GetMatrixVar(CInt(hMatrix), "ModelName", "")))
            DestroyMatrix(CInt(hMatrix))
            'This will indicate to GetMatrix that this is an update because the
            'Version is not equal to DatabaseDate.DatabaseVersion
            ReturnVar = SetMatrixVar(CInt(hMatrixSales), "Version", "")
            ReturnVar = GetMatrix(CInt(hMatrixSales), FileName)
            GlobModelType = GetModelType(GlobModelName)
            ' After loading, the as-of text comes from GetMatrixMetrics selector 6 and the Version
            ' variable is read back into InpFile. GetAPIString turns both into strings.
            MyVar = GetMatrixMetrics(CInt(hMatrixSales), 6)
            As_of_date = CStr(GetAPIString(MyVar))
            MyVar = GetMatrixVar(CInt(hMatrixSales), "Version", "")
            InpFile = CStr(GetAPIString(MyVar))
            LogicFileName = GetLogicFileName(ModelName, GlobBenchMarkOnly)
            ' RnFileOpen marks that a file is loaded. VLastCol takes GetMatrixMetrics selector 2,
            ' truncated by Int before CShort, so 24.9 becomes 24.
            RnFileOpen = True
            VLastCol = CShort(Int(GetMatrixMetrics(CInt(hMatrixSales), 2)))
            ' UpdateColumnDate runs last, after the file's data and VLastCol are in place.
            Call UpdateColumnDate()
        End If
        SetupMatrices = iErrorStatus
    End Function
End Module
