Option Strict Off
Option Explicit On
Imports System.Globalization
Imports System.IO
''' <summary>
''' Every member of a Visual Basic module is shared and can be reached from anywhere in the
''' namespace without qualifying it. These fields are therefore application-wide state that any form
''' or routine can read or overwrite. The field initializers run once, before the module is first
''' used.
''' </summary>
Module Module2

    ''' <summary>
    ''' Three fields declared on one line, each with its own explicit starting value: two empty
    ''' names and a column number of zero.
    ''' </summary>
    Public GlobByRowName As String = "", GlobByColName As String = "", GlobLastByColNum As Short = 0
    Public GlobImagesFilename As String
    ''' <summary>
    ''' Upper bound for the first dimension of GlobRPKArray. Visual Basic bounds are inclusive, so a
    ''' value of 27 gives 28 slots, indexed 0 through 27.
    ''' </summary>
    Public Const GlobMaxRPKCols As Integer = 27
    ''' <summary>
    ''' Two-dimensional string table sized (GlobMaxRPKCols, 0), which is 28 by 1 to start. ReDim
    ''' Preserve can only change the last dimension, so the array can grow along its second index
    ''' while the 28 slots of the first index stay fixed.
    ''' </summary>
    Public GlobRPKArray(GlobMaxRPKCols, 0) As String
    Public GlobShowFootBall As String
    Public GlobUseTeamLogo As String
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until a ReDim sizes it. Indexing it before that
    ''' throws a NullReferenceException.
    ''' </summary>
    Public GlobSelectColArray() As Short
    Public hMatrixByRow As Integer
    ''' <summary>
    ''' hMatrixByRow above has no initializer and still starts at zero, the Integer default. The
    ''' explicit zero here changes nothing in behaviour.
    ''' </summary>
    Public hMatrixByCol As Integer = 0

    '     General variables for MTXOPEN form
    Public hInputByRow As Short, hInputByCol As Short
    ''' <summary>
    ''' The starting view name is the literal "CompanyView". Code that compares GlobViewState
    ''' against that literal takes the matching branch until the field is reassigned.
    ''' </summary>
    Public GlobViewState As String = "CompanyView"
    Public GlobReportQueueFilename As String
    ''' <summary>
    ''' No As clause, so under Option Strict Off the field is typed Object. Member calls on it are
    ''' late bound and resolved at run time. The same holds for every untyped field in this module.
    ''' </summary>
    Public XLSRepFile
    ''' <summary>
    ''' An unsized array of StreamWriter. After a ReDim, each element starts as Nothing until a
    ''' writer is assigned to it.
    ''' </summary>
    Public WriteInfo() As StreamWriter
    ''' <summary>
    ''' Untyped array, so an Object array whose elements may hold values of any type.
    ''' </summary>
    Public GlobXLSFile()
    Public DoingCommas As Short
    Public DoingBrackets As Short
    Public GlobLastRepInQueue As Short = 0
    Public GlobQueueRepNum As Short = 0
    Public OKtoResume As Short = 0
    ''' <summary>
    ''' Counts the entries in use in GlobXLSFile. The flag below is a Boolean, unlike most of this
    ''' module's flags, which are Short values holding numbers.
    ''' </summary>
    Public GlobNumXLSFiles As Short = 0
    Public GLobXLSFileIsOpen As Boolean = False
    Public PageNum As Short = 0
    ''' <summary>
    ''' Constant prefix for work-row names. It starts with a tilde, which sets these names apart
    ''' from ordinary row names built on the same root.
    ''' </summary>
    Public Const GlobByRowWorkRowRoot As String = "~WorkRow"
    Public GlobShowTopLevelForecast As Short = 0
    ''' <summary>
    ''' New Double(500) {} creates 501 elements, indexes 0 through 500, all zero before any code
    ''' writes to them.
    ''' </summary>
    Public GlobWorkRow() As Double = New Double(500) {}
    Public GlobWorkRowNum As Short = 0
    Public MatrixCreated As Short
    Public negposbetter As String = "Pos" ' column banks
    ''' <summary>
    ''' Starts at 999, far beyond the default GlobColumnsPerPage of 10.
    ''' </summary>
    Public GlobMarkCol As Short = 999
    ''' <summary>
    ''' Default number of decimals for values laid out by row, set to two.
    ''' </summary>
    Public GlobByRowDecimals As Short = 2
    Public ByRowAfterChar As String = ""
    ''' <summary>
    ''' Default page layout: 10 columns per page, each 13 characters wide, as set by this line and
    ''' the next.
    ''' </summary>
    Public GlobColumnsPerPage As Short = 10
    Public GlobByColWidth As Short = 13
    Public SWTier As String = "Free"
    Public GlobColorScheme As Short = 1
    ''' <summary>
    ''' Two pairs of fill and text colours: white text on DodgerBlue, and black text on DarkOrange.
    ''' Changing a fill colour may call for changing its matching text colour to keep the text
    ''' legible.
    ''' </summary>
    Public GoColor As System.Drawing.Color = System.Drawing.Color.DodgerBlue
    Public GoTextColor As System.Drawing.Color = System.Drawing.Color.White
    Public GoneColor As System.Drawing.Color = System.Drawing.Color.DarkOrange
    Public GoneTextColor As System.Drawing.Color = System.Drawing.Color.Black
    Public GlobBudColor As System.Drawing.Color = System.Drawing.Color.Red
    Public GlobLYColor As System.Drawing.Color = System.Drawing.Color.Goldenrod
    ''' <summary>
    ''' FromArgb with three arguments sets the alpha channel to 255, so this custom blue is fully
    ''' opaque like the named colours around it.
    ''' </summary>
    Public GlobActColor As System.Drawing.Color = System.Drawing.Color.FromArgb(6, 104, 165)
    Public GlobProjColor As System.Drawing.Color = System.Drawing.Color.Green
    ''' <summary>
    ''' Dimensioned 12, so each of these arrays has 13 elements, 0 through 12. Month numbers 1 to 12
    ''' can be used directly as indexes.
    ''' </summary>
    Public MONTHNAMES(12) As String
    Public LongMONTHNAMES(12) As String
    ''' <summary>
    ''' Starts True, so code that checks this flag sees it set until something clears it.
    ''' </summary>
    Public GlobDDNeedToCreateArrays As Boolean = True
    Public GlobDidCCInReport As Short = 0
    Public GlobDidByRowInReport As Short = 0
    Public GlobDidRankedRowsInReport As Short = 0
    Public GlobPrintRowIndex As Short = 0
    Public GlobNumPrintRows As Short = 0
    Public GlobDoingMovAvg As Short = 0
    Public GlobChartingMovAvg As Short = 0
    Public GlobNumCols As Short = 0
    ''' <summary>
    ''' Page dimensions are stored as Integer, while the margin LM and the saved box bounds further
    ''' down are Single.
    ''' </summary>
    Public GlobPageHeight As Integer
    Public GlobPageWidth As Integer
    ''' <summary>
    ''' PORTRAIT and LandScape share the values 1 and 2 with CAPTURESETTINGS and RESTORESETTINGS. A
    ''' bare 1 or 2 can't tell which pair it came from, so compare against the intended constant.
    ''' </summary>
    Public Const PORTRAIT As Integer = 1
    Public Const LandScape As Integer = 2
    Public Const CAPTURESETTINGS As Integer = 1
    Public Const RESTORESETTINGS As Integer = 2
    Public RowRanked() As Short
    Public LastRowRanked As Short
    Public ExecVar() As String
    Public ExecVarName() As String
    ''' <summary>
    ''' Several fields declared on one line. ColWidth is an unsized Short array, while the others
    ''' are single Short values.
    ''' </summary>
    Public VlastExecVar As Short, NameWidth As Short, ColWidth() As Short
    Public TwipsPerChar As Single, TotCols As Short, TotShadeCols As Short
    Public MaxColNum As Short, Sname As Short
    ''' <summary>
    ''' Per-column arrays: decimals, a Double scale factor and format strings. Each must be sized
    ''' before use, and they are indexed by column number alongside ColWidth.
    ''' </summary>
    Public ColDecimals() As Short, ScaleFactor() As Double, SkipChar As Short
    Public BaseFmtString() As String, FmtString() As String
    Public DoingRunLog As Short
    Public ColRanked() As Short, SaveColRanked() As Short, SaveTotCols As Short
    Public ColumnColor() As System.Drawing.Color, ColShade() As Short
    Public ColCriteria() As Short, DoingShadeCols As Short
    ''' <summary>
    ''' None of these four has an As clause, so each is an Object, not a Short like the other Doing
    ''' flags nearby.
    ''' </summary>
    Public DoingSuppress, DoingSuppressNA, DoingSuppressIfNoFlex, DoingSuppressHeadings
    Public GlobDoingField As Short, GlobDoingNote As Short, GlobDoingPercentile As Short
    ''' <summary>
    ''' Calculation descriptors spread over parallel arrays: an operator string, two Short operands
    ''' and a second operator string. GlobNumPCalcs holds the count.
    ''' </summary>
    Public GlobNumPCalcs As Short, PCalcOperator() As String, PCalcOp1() As Short
    Public PCalcOp2() As Short, PcalcOperStr2() As String, DoingRowNumbers As Short
    Public ZeroChar() As String, BeforeChar() As String, AfterChar() As String
    ''' <summary>
    ''' Two more untyped flags, both Object.
    ''' </summary>
    Public DoingZeroChar, DoingTS
    Public RepSpecFile As String
    Public PreviewInitRepSpecFile As Short
    Public PF As Short
    ''' <summary>
    ''' Output-target codes 0 to 4, meant to be stored in PF: printer, screen, HTML, comma-separated
    ''' and tab-delimited. PF is a Short, and every one of these codes fits in that range.
    ''' </summary>
    Public Const PFPRINTER As Integer = 0, PFSCREEN As Integer = 1, PFHTML As Integer = 2
    Public Const PFCSV As Integer = 3, PFTabDelimited As Integer = 4
    Public Const GlobRepSize As Integer = 1
    Public RepSpecFileNum As Short
    Public LM As Single
    ''' <summary>
    ''' A limit of 20. SaveX and SaveY below are unsized Integer arrays; LSaveX, LSaveY and the box
    ''' bounds are single Single values.
    ''' </summary>
    Public Const MaxSaveXY As Integer = 20
    Public SaveX() As Integer, SaveY() As Integer
    Public LSaveX As Single, LSaveY As Single, SaveBoxX As Single, SaveBoxY As Single
    Public SaveBoxWidth As Single, SaveBoxHeight As Single
    Public MColHead() As String
    Public DoingStripTrail As Short, StripTrailStr As String
    ''' <summary>
    ''' First, last and maximum column numbers as Short values, so the largest value they can hold
    ''' is 32767.
    ''' </summary>
    Public GlobFirstByCol As Short, GlobLastByCol As Short, GlobMaxByCol As Short
    Public GLobRepNum As Short, WhichRow As Short
    Public GrNumCols As Short, GrNumRows As Short
    Public GrWhichGraph As Short, GrWhichRow As Short, GrRowList() As Short
    Public GrColList() As Short, MonthName() As String
    Public GrTitle As String
    Public AllowPrintCancel As Short
    ''' <summary>
    ''' Typed as the base Control class, so any control can be assigned. Members specific to a
    ''' derived control need a cast or late binding.
    ''' </summary>
    Public PrintInfoBox As Control ' dim this way to avoid linking with form
    Public CSVSeparator As String = ","
    Public LicenseFileName As String ' contains path also
    Public AppPath As String, LastTempFile As String
    Public GlobImportingQBBudget As Short ' Flag
    ' Variables to pass data in from Reports Menu Focus
    Public GlobCFFocusRowname() As String, GlobCFFocusCellVal() As Double
    ''' <summary>
    ''' Values passed in from the reports menu focus: the focus arrays above are sized at run time,
    ''' and these Short fields select top rows, another row and a column.
    ''' </summary>
    Public GlobCFFocusTopRows As Short, GlobCFFocusOtherRownum As Short
    Public GlobCFFocusCol As Short
    Public GlobXLSRowNames() As String
    ''' <summary>
    ''' First and last budget, projection and actual months as Short values for the current and next
    ''' year.
    ''' </summary>
    Public FirstNYBudMon As Short, LastNYBudMon As Short
    Public FirstCYBudMon As Short, LastCYBudMon As Short
    Public FirstNYProjMon As Short, LastNYProjMon As Short
    Public FirstCYActMon As Short
    Public GlobCustDefFileName As String, GlobAlmaLogoFileName As String
    Public GlobUseOverrideLogic As Short, GlobDoingAutoSynch As Short
    Public GlobRecordingRPK As Short
    Public GlobUseByrowLongNames As Short, GlobByRowLongNamesPref As String
    Public GlobConsolListReportType As String, GlobConsolListByRowName As String
    Public GlobConsolListByColNum As Short
    ''' <summary>
    ''' Number of characters per indent level, set to 3. Two levels would take 6 characters.
    ''' </summary>
    Public Const GlobIndentChars As Integer = 3
    Public GlobConsolPref As String, GlobConsolCountPref As String, GlobByColPref As String
    Public GlobByRowPref As String, GlobStickyRowName As String
    Public GlobConsolCreateNodeNames As Short, GlobConsolReCalc As Short
    Public GlobConsolReConsol As Short, GlobConsolListFileName As String
    Public GlobSaveDMF As Short, GlobSaveZip As Short
    Public GlobFilterFileName As String, GlobBudgetItemNum As Short
    Public GlobModuleStr As String
    ''' <summary>
    ''' First and last adjustment indexes as Short pairs for each granularity: day, week,
    ''' month-to-date, month, quarter, year-to-date and year.
    ''' </summary>
    Public GlobAdjFirstDay As Short, GlobAdjLastDay As Short, GlobAdjFirstWeek As Short
    Public GlobAdjLastWeek As Short, GlobAdjFirstMTD As Short, GlobAdjLastMTD As Short
    Public GlobAdjFirstMon As Short, GlobAdjLastMon As Short, GlobAdjFirstQtr As Short
    Public GlobAdjLastQtr As Short, GlobAdjFirstYTD As Short, GlobAdjLastYTD As Short
    Public GlobAdjFirstYear As Short, GlobAdjLastYear As Short
    Public GlobNeedToSaveShoppingCart As Short, GlobDoingShoppingCart As Short
    Public GlobDoingRelativePaths As Short, GlobHistView As Short
    Public DoingDualScaleLine As Short, DoingSingleScaleLine As Short
    Public DoingCSF As Short
    Public DoingActualPlus As Short
    ''' <summary>
    ''' GlobEndBal starts a set of unsized Double arrays (ending balance, payment, interest,
    ''' principal) plus a Date array of payment dates. GlobNumPayments and GlobMaxPayments are
    ''' Short, so no count can go past 32767.
    ''' </summary>
    Public GlobDefaultColSet As String, GlobRepFileName As String, GlobEndBal() As Double
    Public GlobPayment() As Double, GlobInterest() As Double, GlobPrincipal() As Double
    Public GlobNumPayments As Short, GlobPaymentDate() As Date, GlobMaxPayments As Short
    Public GlobTermLoanNum As Short, GlobLastDrawDown As Short, GlobNumDeferralMonths As Short
    Public Const GlobLogFile As String = ""
    Public Const Nullstr As String = ""
    Public Const DQUOTE As String = """"
    Public GlobCustIconPath As String ' used for xtra mod button icons - set in Sub ModuleInit
    Public GlobChangeColorNum As Integer ' 1 - 3 to allow changing color in Sub SetColsWidth
    Public Const SWappname As String = "BrisaTra2023"
    Public Const VersionDate = "21-January-2023"
    Public Const GlobVersionStr As String = "2023.1.21"
    Public Const GlobTrialDays As Integer = 30
    '========= User Identifiers ========================
    Public Const lpApplicationName = "BrisaTra (c) 2023 Contoso Software, Inc."
    Public Const lpProjectSettings = "BrisaTra Project Settings"
    ''' <summary>
    ''' Declare with no Ansi, Unicode or Auto modifier marshals strings as ANSI, matching the
    ''' InternetOpenA entry point. WinINet returns zero when the session can't be opened.
    ''' </summary>
    Declare Function InternetOpen Lib "wininet" Alias "InternetOpenA" (ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, ByVal sProxyBypass As String, ByVal lFlags As Integer) As Integer
    ''' <summary>
    ''' Releases a WinINet handle. Each URL handle from InternetOpenUrl is closed before the session
    ''' handle from InternetOpen that it came from.
    ''' </summary>
    Declare Function InternetCloseHandle Lib "wininet" (ByVal hInet As Integer) As Integer

    ' Reads data from an open internet handle
    Declare Function InternetReadFile Lib "wininet" (ByVal hFile As Integer, _
    ByVal sbuffer As String, ByVal lNumBytesToRead As Integer, ByRef lNumberOfBytesRead As Integer) As Short

    ' Opens a URL
    Declare Function InternetOpenUrl Lib "wininet" Alias "InternetOpenUrlA" (ByVal hInternetSession As Integer, _
                                               ByVal lpszUrl As String, _
                                               ByVal lpszHeaders As String, _
                                               ByVal dwHeadersLength As Integer, _
                                               ByVal dwFlags As Integer, _
                                               ByVal dwContext As Integer) As Integer

    ''' <summary>
    ''' Access types for InternetOpen's lAccessType: 1 connects directly with no proxy, while 3
    ''' routes through the proxy named in sProxyName.
    ''' </summary>
    Public Const INTERNET_OPEN_TYPE_DIRECT = 1
    Public Const INTERNET_OPEN_TYPE_PROXY = 3

    ''' <summary>
    ''' The hex literal &amp;H80000000 is read as an Integer with its top bit set, -2147483648,
    ''' which matches the Integer dwFlags parameter bit for bit. Passed to InternetOpenUrl, it asks
    ''' WinINet to fetch from the server instead of the local cache.
    ''' </summary>
    Public Const INTERNET_FLAG_RELOAD = &H80000000
    Public Const MaxColorSchemes As Integer = 5
    Public Const GlobMaxPeriods As Integer = 366
    ''' <summary>
    ''' Unlike the limits around it, this maximum is a variable, so it is zero until code assigns
    ''' it.
    ''' </summary>
    Public MaxRevenueStreams As Short
    Public Const MaxCLs As Integer = 100
    ''' <summary>
    ''' 999999 is more than 32767, so only Integer or wider variables can count up to these limits.
    ''' </summary>
    Public Const GlobMaxInvoices As Integer = 999999
    Public Const GlobMaxPaylines As Integer = 999999
    Public Const GlobMaxExtrEvents As Integer = 999999
    Public Const VersionName = "BrisaTra.NET 2023"
    Public OpenWinX As Short, OpenWinY As Short
    Public ErrChar As Integer, ErrLength As Integer
    Public DefaultProjectPath As String, ProjectName As String
    Public ProjectPath As String
    ''' <summary>
    ''' 144 months is 12 years at PeriodsPerYear of 12 (144 / 12 = 12).
    ''' </summary>
    Public Const MaxMonths As Integer = 144
    ''' <summary>
    ''' ASCII codes for Enter (13), line feed (10), backspace (8) and Escape (27). They can be
    ''' compared against the numeric value of a typed character.
    ''' </summary>
    Public Const EnterKey As Integer = 13
    Public Const LineFeedKey As Integer = 10
    Public Const BackSpaceKey As Integer = 8
    Public Const EscapeKey As Integer = 27
    ''' <summary>
    ''' Inclusive year range, 1970 through 2025, held as Integer constants.
    ''' </summary>
    Public Const MINYEAR As Integer = 1970
    Public Const MAXYEAR As Integer = 2025

    '//////////// ADD/DELETE COLUMN CONSTANTS /////////////

    Public Const ADDCOLS As Integer = 0 ' set this flag if adding columns
    ''' <summary>
    ''' Paired with ADDCOLS, which is 0. ColumnOperation starts at 0, the Short default, so until it
    ''' is set it reads as ADDCOLS.
    ''' </summary>
    Public Const DELCOLS As Integer = 1 ' set this flag if deleting columns

    Public ColumnOperation As Short ' either ADDCOLS or DELCOLS

    ''' <summary>
    ''' Short values, so the column counts and positions for add and delete can't go past 32767.
    ''' </summary>
    Public MaxColAddDel As Short

    Public NumColumnsAddDel As Short ' number of columns to add or delete

    Public WhereToAddDelColumns As Short

    ''' <summary>
    ''' A Short, not a Boolean, so a test of it as a condition reads any non-zero value as true.
    ''' </summary>
    Public DidCancel As Short ' global flag to store if they cancelled add/delete col

    '//////// END OF ADD/DELETE COLUMN CONSTANTS /////////

    Public EditOption As Short
    ' public variables for delayed disbursements
    Public DelayLength As Short ' delayed payments
    ''' <summary>
    ''' Payment timing settings: a delay length and period, then a repeat count, number of periods
    ''' and period for repeating payments, plus how many parts to split into.
    ''' </summary>
    Public DelayPeriod As Short
    Public RepeatNumPayments As Short ' repeating deferral
    Public RepeatNumPeriods As Short
    Public RepeatPeriod As Short
    Public SplitParts As Short
    Public ParseError As String
    Public GlobIniFileName_AllModels As String
    Public GlobIniFileName_Model As String
    Public GlobIniFileName_User As String
    Public GlobIconIniFileName As String
    Public OKtoRenameRS As Short
    ''' <summary>
    ''' In Visual Basic, a name without an As clause takes the type of the next As clause in the
    ''' same list, so both of these are String arrays.
    ''' </summary>
    Public GlobRevStreamName(), GlobRevStreamAbbrev() As String
    Public GlobBillingPattern() As Short, GlobDayOfMonth1() As Short, GlobDayOfMonth2() As Short
    Public ChangedForSave As Short
    Public ChangedAsOfDate As Short
    Public GlobOKtoPrint As Short, GlobPrintSales As Short
    Public GlobPrintSettings As Short
    Public GlobPrintSalesHist As Short, GlobPrintKeyMetrics As Short
    Public GlobPLImportFile As String
    Public GlobDoingJobClass As Short, GlobClassHeaderLines As Short
    Public GlobBSImportFile As String, GlobBSWorkSheetName As String, GlobPLWorkSheetName As String
    Public GlobLastMonthLoadedStr As String
    Public GLobImportType As String
    Public GlobRowMapFileName As String, GlobForecastMapFileName As String
    Public GlobColMapFileName As String, GlobIDFFileName As String, GlobADLFileName As String
    Public GlobImportTimeStamp As String, GlobAdvancedImportType As String ' eg Last Year, Budget
    Public ProjRowMapFileName As String, ProjColMapFileName As String
    Public GlobMeLeft As Integer, GlobMeTop As Integer, GlobMeWidth As Integer
    Public GlobMeHeight As Integer
    Public GlobClickedFinish As Short, GlobKeepGoing As Short, GlobImportStep As Short
    Public GlobDoingIDF As Short, GlobDoingModelToModel As Short, GlobUseBenchMarkforMapping As Short
    ''' <summary>
    ''' Monthly is set to 1 and the members after it count up: Daily is 2, Annual 3 and FreeForm 4.
    ''' No member has the value 0.
    ''' </summary>
    Enum ModType
        Monthly = 1
        Daily
        Annual
        FreeForm
    End Enum
    ''' <summary>
    ''' Holds an orientation code and a padding string; the PORTRAIT and LandScape constants are the
    ''' Integer codes that fit its Orientation field.
    ''' </summary>
    Public Structure OrientStructure
        Public Orientation As Integer
        Public Pad As String
    End Structure
    ''' <summary>
    ''' Position and size held as Single values, in the same four-field shape as the SaveBox fields.
    ''' </summary>
    Public Structure SizeStruct
        Public Top As Single
        Public Left As Single
        Public Width As Single
        Public Height As Single
    End Structure
    ''' <summary>
    ''' An enum field starts at 0, and ModType has no 0 member. Until GlobModelType is assigned, a
    ''' Select Case on it matches none of Monthly, Daily, Annual or FreeForm.
    ''' </summary>
    Public GlobModelType As ModType
    Public hMatrixSales As Integer
    Public GlobCase As String
    ''' <summary>
    ''' Short option flags for forecast techniques. The Double rates and percentages declared after
    ''' them hold the values those techniques use.
    ''' </summary>
    Public GlobOptSimpleTrend As Short, GlobOptSeasonal As Short
    Public GlobOptAverage As Short, GlobOptGrowthRate As Short, GlobOptPctSales As Short
    Public GlobOptLYPlusXPct As Short, GlobOptInflate As Short
    Public GlobOptDelay As Short, GlobOptXMonthAvg As Short, GlobOptAnnualBudgetAmt As Short
    Public GlobOptBudgetFill As Short, GlobAnnualBudgetAmt As Double, GlobDoingDivideBy12 As Short
    Public GlobMonthsDelay As Short, GlobXMonths As Short, GlobZeroFill As Short
    Public GlobGrowthRate As Double, GlobSalesPct As Double, GlobXPCt As Double
    Public GlobYTDAvgXPct As Double, GlobBudXPct As Double, GlobInflatePct As Double
    ''' <summary>
    ''' Forecast and history start and end months and years are held as strings, not numbers, so
    ''' code must convert them before doing arithmetic.
    ''' </summary>
    Public GlobFirstFcstMonStr As String, GlobLastFcstMonStr As String
    Public GlobFirstFcstYearStr As String, GlobLastFcstYearStr As String, GlobDoingSelectedFcst As Short
    Public GlobFirstHistMonStr As String, GlobFirstHistYearStr As String, GlobSFAdjPct As Double
    Public GlobDoingSFAdj As Short

    Public NumColNames As Short
    ''' <summary>
    ''' Column mapping for the general ledger as parallel arrays: a name, the column it maps to, and
    ''' an omit flag for each entry. NumColNames holds the count.
    ''' </summary>
    Public GLColNames() As String, GLMappedToCol() As String, GLOmittedCol() As Short
    Public NumRowNames As Short
    Public GLRowNames() As String, CombinedGLRowNames() As String, GLRowDesc() As String
    ''' <summary>
    ''' Row mapping follows the same pattern: a name, a combined name, a description, a target and
    ''' an omit flag for each row, counted by NumRowNames.
    ''' </summary>
    Public GLMappedTo() As String, GLOmitted() As Short
    Public GlobDateFormat As String, GlobFirstMonth As Short, GlobLastMonth As Short
    Public GlobNumRevenueStreams As Short, DoingMonths As Short, DoingPreview As Short
    Public GlobRepStyleSubDir As String, GlobRepStyleName As String, GlobModelName As String
    Public GlobBenchMarkOnly As Short, GlobModelLogic As String
    Public GlobFYEnd As Short
    ''' <summary>
    ''' 12 periods per year and 4 quarters per year give 3 periods per quarter (12 / 4 = 3).
    ''' </summary>
    Public Const PeriodsPerYear As Integer = 12
    Public Const QtrsPerYear As Integer = 4
    Public GlobLastActMonth As Short, GlobLastActWeek As Short
    Public GlobLastActDay As Short, GlobLastActMonth2 As Short
    Public GlobCurrFiscalYear As Short, GlobCompName As String, GlobCompID As String
    Public GlobAsOfDate As String, GlobDidClose As Short, GlobDidOK As Short
    Public GlobLastColImported As Short ' flag set when actual data brought in and given a label
    ''' <summary>
    ''' GlobDDLevel1 is a single Short. The arrays declared with it (row, tab, focus row, focus
    ''' column and type) are unsized until a ReDim.
    ''' </summary>
    Public GlobDDLevel1 As Short, GlobDDRowNum1() As Short, GlobDDTabNum1() As Short
    Public GlobDDFocusRow1() As Short, GlobDDFocusCol1() As Short, GlobDDType() As String
    Public FMFileName As String, FMChangedForSave As Short
    Public GlobRowIndex As Short, GlobLastRowIndex As Short
    Public GlobDoingRepNext As Short, GlobDoingActBud As Short, GlobDoingBench As Short
    Public GlobJustDoingReport As Short
    Public GlobRowList() As Short
    Public GlobLastPLRowNum As Short ' used for base row num in Summary formula - ie, the last P/L item
    Public GlobFirstMatrixCol As Short, GlobLastMatrixCol As Short
    Public GlobFirstHistCol As Short
    Public GlobDoingFM As Short
    Public GlobNumCartItems As Short
    ''' <summary>
    ''' Cart limit of 500, set as a constant. GlobCartRowNum and GlobCartInpLine below are unsized,
    ''' and GlobNumCartItems counts their entries.
    ''' </summary>
    Public Const GlobMaxCartItems As Integer = 500
    Public GlobCartRowNum() As Short, GlobCartInpLine() As String
    Public GlobFMFileName As String
    Public GlobFMStartup As String ' is the name of the preferred startup file
    Public GlobCFFileName As String
    Public GlobCFStartup As String
    Public GlobFirstCol As Short, GlobLastCol As Short, DataSeparator As String
    Public GlobDoingFMLink As Short, GlobFMLinkFile As String
    Public GlobOverrideFMLink As Short, GlobShowingDiff As Short ' set this flag to indicate that we are showing difference report
    Public hMatrixBack As Integer
    Public GlobOldCaseName As String
    Public GlobSelection As Short, GlobPortrait As Short
    ''' <summary>
    ''' Default decimals, column width and row-name width, all Short.
    ''' </summary>
    Public GlobDecimals As Short, GlobColWidth As Short, GlobRowNameWidth As Short
    Public GlobDoingMTXOpen As Short, GlobDoingStickyCols As Short
    Public GlobNeedToCalcAR As Short
    Public GlobSavehMatrixSales As Integer
    Public GlobDoingCC As Short, GlobDoingByrow As Short
    Public GlobDoingRankRep As Short ' set this flag if user is creating ranked rows report
    Public GlobDoingConsol As Short, GlobConsolSpecFile As String
    Public GlobSaveCompName As String, GlobCCMarkCol As Short
    ''' <summary>
    ''' Paired arrays of print row numbers and row names, unsized until code sizes them.
    ''' </summary>
    Public GlobPrintRows() As Short, GlobPrintRowNames() As String
    Public GlobCCFileName As String, GlobCCColNum As Short, GlobCCColName As String
    Public GlobDefineImport As String, GlobImportmonth As Short, GlobImportYear As Short
    ' Account balances
    Public GlobImportDefFile As String, GlobMappingAfterErrors As Short, GlobCreateView As Short
    Public GlobConvSignClassNum As Short, GlobConvSignValue As String
    ' GLobConvSignValue can be "DEBITS" or "CREDITS"
    Public GlobDefImportType As String, GlobGLAcct As String, GlobGLDesc As String
    Public GlobTempDDTableFileName As String
    Public GlobFirstDataColPL As Short, GlobLastDataColPL As Short
    Public GlobFirstDataColBS As Short, GlobLastDataColBS As Short
    Public GlobSynchHistAlways As Short
    Public GlobDoingDefine As Short
    Public GlobElapsedSeconds As Short, GLobOrigClockSeconds As Short
    Public GlobDoing2MinuteDrill As Short, GlobDoing2MinuteDrillDisable As Short
    Public GlobGrCycle As Short, GlobMaxGrCycles As Short, GlobClickCount As Short
    ''' <summary>
    ''' Per-item column bounds and left and right offsets, all as Short arrays, unsized until code
    ''' sizes them.
    ''' </summary>
    Public GlobFirstCol2MD() As Short, GlobLastCol2MD() As Short, GlobFirstProjCol2MD() As Short
    Public GlobLeftOffset2MD() As Short, GlobRightOffset2MD() As Short
    Public GlobSMDFileName As String ' File name used to save two minute drill
    Public GlobDoingDashBoard As Short ' flag to say we are gap analysis on dashboard
    ' GlobDashBoardDDLevel can be -1 if doing Key Metrics
    Public GlobDashBoardDDLevel As Short, GlobDashBoardGoToSection() As String
    Public GlobDashBoardTabNum As Short
    Public GlobDashBoardIndex As Short, GlobDashBoardGraphNum As Short
    Public GlobFindText As String, GlobOKtoFind As Short, GlobFindType As String
    Public GlobFindNumber As String, GlobWhichFind As String, GlobFindingNext As Short
    Public GlobOK As Short, GlobMapRowsType As String, GlobMapRowsNumChars As Short
    Public GlobMapRowsOmit As Short
    ''' <summary>
    ''' Two footnote sets of the same shape, one prefixed Glob and one prefixed Rep: a count, an
    ''' array of text and a style string.
    ''' </summary>
    Public GlobNumFootNotes As Short, GlobFootNote() As String, GlobFootnoteStyle As String
    Public RepNumFootNotes As Short, RepFootNote() As String, RepFootnoteStyle As String
    Public GlobQBRun As Short ' set flag if we are using the quickbooks version of the program
    Public GlobUseAlias As Short ' flag used in COMPANY INFO screen

    Public GlobDoingComparisonChart As Short
    ''' <summary>
    ''' A module-level field with no As clause is an Object even when local type inference is on, so
    ''' this holds a boxed Integer 2. Comparisons with the Short state below are late bound.
    ''' </summary>
    Public MaxDailyRollState = 2 ' max state for when loading historical data in "DailyRollot"
    Public GlobDailyRollState As Short = 0 ' state for when loading historical data in "DailyRollot"
    Public Glob2MinuteIconCtr As Short ' used to display variable iconpath for 2 minute drill
    Public GlobMax2MinuteIconCtr As Short
    Public GlobUserName As String
    Public GlobRCLOutputStr As String = ""
    Public GlobRCLOutputLineNum As Short = 0
    ''' <summary>
    ''' Starts at -1, not 0 like the other flags near it.
    ''' </summary>
    Public GlobShowingNotes As Short = -1
    Public GlobLockScale As Short = 0
    ''' <summary>
    ''' Locked axis settings: minimum, maximum and number of intervals, with the calculated interval
    ''' held alongside. All start at zero, with GlobLockScale at 0.
    ''' </summary>
    Public GlobLockScaleMin As Double = 0
    Public GlobLockScaleMax As Double = 0
    Public GlobLockScaleNumIntervals As Short = 0
    Public GlobLockScaleCalculatedInterval As Double = 0
    Public GlobDoingColorSuppress As Short = 0
    Public GLobWantToViewRowMapFirst As Short
    '   Global variables for Tabbed Interface project
    Public Const TestVersion As Boolean = False
    Public TestStartTime
    Public GlobTabChosen As Short
    Public GlobDoingQBDirectConnect As Short

    '   new global vsr for SWComparator
    Public GlobSCFileName As String
    Public GlobComparisonGroup As String,
           GlobCSFFile As String,
           GlobBenchMarkFile As String

    Public GlobScaleType As String
    Public GlobComparisonRow As String
    Public GlobGradingSchemeFile As String ' Used to keep track of the grading scheme file
    Public GlobComparisonGroupPath As String
    '   List of percentile codes used in letter grading
    Public Const GlobMaxPercentiles = 21 ' max of 20 percentiles and 1 more for 'Na' - keep in proportional order
    Public GlobPercentileCode() As String

    ''' <summary>
    ''' Gauge range plus unsized arrays of low values, high values and colour strings, declared side
    ''' by side. GlobNumGaugeColors counts the sections, up to the limit of 10 set two lines below.
    ''' </summary>
    Public GlobCircleGaugeMin As Double, GlobCircleGaugeMax As Double
    Public GlobCircleGaugeLowVal() As Double, GlobCircleGaugeHighVal() As Double
    Public GlobCircleGaugeColor() As String, GlobCircleGaugeTitle As String
    Public GlobNumGaugeColors As Short ' number of color sections in graph
    Public Const GlobMaxGaugeColors As Integer = 10 ' max colors in chart if overridden
    ' Circle gauge chart returns these to the Dashboard display object
    ' and to the two minute drill
    Public GlobPictCtrl, GlobPictCtrl2
    Public GlobGaugeCtrl
    ''' <summary>
    ''' Short settings for the gauge: the direction flag, the needle type, and a unit name string
    ''' used on the axis labels.
    ''' </summary>
    Public GlobCircleGaugeInverseDirection As Short ' If ON then less is better
    Public GlobCircleGaugeNeedleType As Short ' default is one-sided
    Public GlobCircleGaugeUnitName As String ' Used to label x and y axes and define units
    Public GlobShowTheMofoDashboard As Short
    Public GlobProjRowNum() As Short
    Public GlobMonthFcstTechnique() As String
    Public GlobYearFcstTechnique() As String
    ''' <summary>
    ''' Three Double growth rates, next to the unsized per-item technique name arrays above them.
    ''' </summary>
    Public GlobGrowthRate1 As Double, GlobGrowthRate2 As Double, GlobGrowthRate3 As Double
    Public GlobNumProjVars As Short, GlobDoingYears As Short, GlobDoingForecast As Short
    Public GlobDoingPortrait As Short
    Public GlobDoingShowMenu As Short, GlobScenarioName As String, GlobScenarioNum As Short
    Public GlobSmallIconFile As String, GlobScenDefFirst As Short, GlobYellowSticky As Short
    Public GlobDoingAddNew As Short, GlobBigLogoFileName As String, GlobSmallLogoFileName As String
    Public GlobColLogoFile() As String, GlobDataPath As String, GlobImportPath As String
    Public GlobArchivePath As String, GlobUserPath As String, GlobLogoPath As String, GlobUserReportsList As String
    Public GlobKeyLinesFileName As String, GlobAutoSave As String, GlobSoundPref As String, GlobRollOverPref As String, GlobMasterStoreTable As String
    Public GlobColorToVary As String, GlobGreenVal As Short, GlobBlueVal As Short, GlobRedVal As Short
    Public GlobDoingBudget As Short, GlobDoingProjections As Short, GlobDoingNYBudget As Short, GlobDoingCOGReport As Short
    Public GlobFileMenu As String, GlobDVInpFileName As String, GlobBudInpFileName As String
    Public GlobBudgetNotesStr As String, GlobInsertStr As String
    Public GlobNumBatchVars As Short
    Public Const GlobKeyStr As String = "YOUR_KEY_HERE"
    ''' <summary>
    ''' Batch variables as parallel arrays: a name, a text value, a Double cell value, a Date value
    ''' and a dominant-type string. GlobNumBatchVars counts them, and this constant sets the cap at
    ''' 1000.
    ''' </summary>
    Public Const GlobMaxBatchVars As Integer = 1000
    Public BatchVarName() As String, BatchTxtVal() As String, BatchCellVal() As Double
    Public BatchDateVal() As Date, BatchDominantType() As String, GlobBatchDecimals As Short
    ''' <summary>
    ''' While and If nesting, each tracked by an array of Short start codes paired with a level
    ''' counter. IfEndCtr, ElseStartCtr and ElseEndCtr are further per-level Short arrays.
    ''' </summary>
    Public GlobWhileStartCode() As Short, GlobWhileLevel As Short
    Public GlobIfStartCode() As Short, GlobIfLevel As Short, IfEndCtr() As Short
    Public ElseStartCtr() As Short, ElseEndCtr() As Short, GlobFromBatchFileName As String
    Public GlobToBatchFileName As String, GlobBatchJumpBackFileName As String
    Public GlobCurrBatchFileName As String, GlobFromBatchIconFile As String
    Public GlobAutomatorFromMainMenu As Short, GlobAutomatorFile As String
    Public GlobComparanatorControlFile As String
    Public GlobOneLiner As String
    Public GlobAddNewStr As String, GlobBatchCtr As Short, GlobMenuTitle As String
    ''' <summary>
    ''' Menu items as parallel arrays of short text, long text and start index. GlobNumMenuItems
    ''' counts them, and GlobEndMenuCtr is a separate Short counter.
    ''' </summary>
    Public GlobNumMenuItems As Short, GlobMenuItemShortText() As String, GlobMenuItemLongText() As String
    Public GlobMenuItemStart() As Short, GlobEndMenuCtr As Short, GlobDDFileName As String
    Public GlobFileList() As String, GlobDirectoryList() As String
    Public GlobNeedPrinterEnddoc As Short, GlobBigMofoString As String, GlobReadingTextFile As Short
    Public GlobDefReportPackage As String, GlobDefRPKDescription As String, GlobDefGroupFile As String
    Public GlobNumFindStr As Short, GlobFindStr() As String, GlobStopAlready As Short
    Public GlobNeedToCancel As Short
    Public GlobFileType As String, GlobLegacyQBImport As Short, GlobNeedToDoReload As Short
    ''' <summary>
    ''' Prompts as five parallel String arrays: variable name, label, value, type and prompt number.
    ''' GlobNumPrompts counts them.
    ''' </summary>
    Public GlobPromptVarName() As String, GlobPromptLabel() As String, GlobPromptValue() As String
    Public GlobPromptType() As String, GlobPromptPromptNum() As String, GlobRowName As String
    Public GlobAnchorRowName As String, GlobColSelection As String, GlobGraphType As String
    Public GlobExitIfCancel As Short, GlobDoingIconStyle As Short, GlobShowRCLSource As Short
    Public AlreadyInitExecVars As Short
    ''' <summary>
    ''' 999999999 is below the Integer maximum of 2147483647, so it fits this Integer constant. It
    ''' doesn't fit in a Short field.
    ''' </summary>
    Public Const GlobNewNAConst As Integer = 999999999
    Public GlobProjectionsGroupNum As Short, GlobProjectionsControlFile As String
    Public GlobCheckMarkRownum() As Short, GlobCheckMarkColnum() As Short, GlobEndDateWeek1 As String
    Public GlobLastActDate As String, GlobLastActWeekNum As Short
    Public ModuleIconIniFileName As String
    Public GlobNumPrompts As Short, GlobTotalDebits As Double, GlobTotalCredits As Double
    Public GlobDidTermLoanOK As Short, GlobCurrFontSizePct As Double, GlobDidHome As Short
    ''' <summary>
    ''' Recent files as paired arrays of file and model names, counted by FMNumRecentFiles and
    ''' capped at 30 by the next constant.
    ''' </summary>
    Public FMNumRecentFiles As Short, FMRecentFile() As String, FMRecentModel() As String
    Public Const FMMaxRecentFiles As Integer = 30
    Public GlobBudgetStr As String
    '****************************************************************
    ' New variables for processing RCL reports (Report Command Lists)
    '****************************************************************
    Public GlobDailyRollName() As String
    ''' <summary>
    ''' The event arrays below are parallel, one entry per event across date, description, type,
    ''' field value and two row names. GlobNumEvents counts the events.
    ''' </summary>
    Public GlobDefEventsFileName As String ' file name of calendar of events table
    Public GlobEventDate() As Date ' array with list of events dates
    Public GlobEventDesc() As String ' array with list of event descriptions
    Public GLobEventType() As String ' array with list of event types - eg rowvalue, rcl, etc
    Public GLobEventFieldVal() As String ' variable to cross reference project name or FORMATTED DATE
    Public GlobEventRowName1() As String ' parameter 1 if event is Seg MTX Change, ROW change, etc
    Public GlobEventRowName2() As String ' parameter 2 if event is MTX change, ROW change, etc
    Public GlobTargetEventFieldVal As String ' event field value of event we want to use for highlight display
    Public GlobNumEvents As Short ' Total num events found for current project
    Public GlobPushRPKFileName() As String, GLobPushRPKNextCtr() As Short ' index pointer to next available row
    Public GlobPushRPKNumReports() As Short
    Public GlobTitle1 As String, GlobTitle2 As String
    ''' <summary>
    ''' These counters start at 0 and 1 as their initializers set, before any report package or
    ''' graph page is processed.
    ''' </summary>
    Public GlobPushNumRPKs As Short = 0 ' keeps track of number of RPKs to push to gengraph
    Public GlobGraphOnPage As Short = 1 ' number of graph currently being displayed
    Public GlobMaxGraphsOnPage As Short = 1  ' max allowed per page - this is extra, 1 per rpk
    Public GlobTitleMarginPCT As Double = 10.0 ' % for right side of title
    Public GlobIncludeLogoOnGraphs As Boolean = True ' flag if company logo (if there is one) is on the top R of grf
    Public GlobNumDisplayItems As Integer = 0 ' count num items in listview
    Public GlobRpkCtr As Short = 1 ' Report Package Counter
    Public GlobTocPageCtr As Short = 1 ' number of table of contents pages in RPK
    Public GlobRPKTitle As String = "" ' rpk title is different from report title - used for printing toc's
    Public GlobUsingDualScale As Short = 0 ' AutoCalc and QuickGraph set this flag if 2 lines not 1
    Public GlobGraphLevelNoteStr As String = "" ' display at bottom of graphs to define
    ' whether we are in household, industry, etc.
    Public GLobGraphLevelQuadrant As Short = 2
    Public GLobGraphNoteColorStr As String = "Neutral"
    ''' <summary>
    ''' Starts False; like GLobXLSFileIsOpen, it is typed Boolean, unlike the Short flags in most of
    ''' this module.
    ''' </summary>
    Public GlobIsLiked As Boolean = False
End Module
