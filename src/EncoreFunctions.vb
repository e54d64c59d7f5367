Option Compare Text
''' <summary>
''' Being a Module, every declaration, constant and field here is reachable from anywhere in the
''' namespace without qualification. The Public fields further down hold a single copy shared by
''' every caller, so a value set by one form is seen by all others.
''' </summary>
Public Module EncoreFunctions
    ''' <summary>
    ''' Passed by address to RunLogic, VBRunLogic and VBConsolidateMatrices, so field order and
    ''' widths must stay exactly as listed. With sequential layout the offsets run hMatrix 0,
    ''' TaxTablePath 4, DefTaxYear 8, ErrorLc 12, NextLc 16, CalcFlags 28, DrillDownTablePtr 36,
    ''' LPCode 40, LPNumBytes 44, LPStrings 48 and CPStrings 52.
    ''' </summary>
    Structure CalcStruct
        Dim hMatrix As Integer
        Dim TaxTablePath As Integer
        Dim DefTaxYear As Short
        Dim DefAcrsYear As Short
        Dim ErrorLc As Integer
        Dim NextLc As Integer
        Dim FirstAssignCol As Short
        Dim FirstAssignRow As Short
        Dim LastAssignCol As Short
        Dim LastAssignRow As Short
        ''' <summary>
        ''' A signed Short, so setting a bit such as CDF_ContextSaved (&amp;H8000) makes the whole
        ''' value negative; test bits with And rather than comparing magnitudes.
        ''' </summary>
        Dim CalcFlags As Short
        Dim TraceUntilRow As Short
        Dim DrillDownRow As Short
        Dim DrillDownCount As Short
        Dim DrillDownTablePtr As Integer
        Dim LPCode As Integer
        Dim LPNumBytes As Short
        ''' <summary>
        ''' Pads the two bytes after LPNumBytes so LPStrings starts on a 4-byte boundary at offset
        ''' 48. Removing it would shift LPStrings and CPStrings two bytes away from where the engine
        ''' reads them.
        ''' </summary>
        Dim alignup1 As Short
        Dim LPStrings As Integer
        Dim CPStrings As Short
    End Structure

    ''' <summary>
    ''' Four 24-byte ColTypeInfo blocks come first, so UserDefPointsPerCycle sits at offset 96.
    ''' </summary>
    Structure ColDefs
        Dim MonthCols As ColTypeInfo
        Dim QtrCols As ColTypeInfo
        Dim YearCols As ColTypeInfo
        Dim UserDefCols As ColTypeInfo
        Dim UserDefPointsPerCycle As Short
    End Structure

    ''' <summary>
    ''' Six from/to point pairs of 4 bytes each, 24 bytes per block, embedded four times in ColDefs.
    ''' </summary>
    Structure ColTypeInfo
        Dim BudFrom As MtxPoint
        Dim BudTo As MtxPoint
        Dim HistFrom As MtxPoint
        Dim HistTo As MtxPoint
        Dim FcstFrom As MtxPoint
        Dim FcstTo As MtxPoint
    End Structure

    ''' <summary>
    ''' Passed by address to the consolidation calls. alignup1 fills offsets 6 and 7 after flags, so
    ''' HierarchyFile begins at 8 and the Integer fields after it stay 4-byte aligned.
    ''' </summary>
    Structure ConsolStruct
        Dim hWnd As Integer
        Dim flags As Short
        Dim alignup1 As Short
        Dim HierarchyFile As Integer
        Dim CalcLogicFile As Integer
        Dim NameConstructor As Integer
        Dim AltPath As Integer
        Dim LastMatrix As Integer
        Dim LogFile As Integer
        Dim CalcInfo As Integer
    End Structure

    ''' <summary>
    ''' The eight Short fields fill exactly 16 bytes, so Slope lands at offset 16 on an 8-byte
    ''' boundary without an explicit pad. Adding or removing one Short above it would misalign every
    ''' Double that follows.
    ''' </summary>
    Structure CrStruct
        Dim bRowMajor As Short
        Dim nValues As Short
        Dim DependStartRow As Short
        Dim DependStartCol As Short
        Dim IndepStartRow As Short
        Dim IndepStartCol As Short
        Dim SDRow As Short
        Dim nFcstPeriods As Short
        Dim Slope As Double
        Dim Intercept As Double
        Dim RSqr As Double
        Dim StdErr As Double
        Dim stddev As Double
    End Structure

    ''' <summary>
    ''' Column comes before row, the reverse of the row-then-column order of GetCell and PutCell.
    ''' Swapping the fields would swap coordinates in every structure that embeds MtxPoint.
    ''' </summary>
    Structure MtxPoint
        Dim ColNum As Short
        Dim RowNum As Short
    End Structure

    Structure IlStruct
        Dim hMatrix As Integer
        ''' <summary>
        ''' Integer fields are 32 bits wide, so any of them that carry native addresses line up with
        ''' the engine only in a 32-bit process.
        ''' </summary>
        Dim lpszLogicSource As Integer
        Dim lpCodeBuff As Integer
        Dim cbCodeBuff As Short
        Dim lpStringBuff As Integer
        Dim cbStringBuff As Short
        Dim ErrorLine As Short
    End Structure

#If ENGINE_DLL Then
    Public Declare Function RunLogic Lib "E32CALC.DLL" (ByRef CalcDef As CalcStruct) As Short
    ''' <summary>
    ''' Takes the same CalcStruct as RunLogic plus the table path as a String. DDTable is ByRef, so
    ''' the engine can write back into the caller's Short.
    ''' </summary>
    Public Declare Function VBRunLogic Lib "E32CALC.DLL" (ByRef CalcDef As CalcStruct, ByVal TablePath As String, ByRef DDTable As Short) As Short
    Public Declare Function ConsolidateMatrices Lib "E32CALC.DLL" (ByRef ConsolDef As ConsolStruct) As Short
    Public Declare Function VBConsolidateMatrices Lib "E32CALC.DLL" (ByRef ConsolDef As ConsolStruct, ByRef CalcDef As CalcStruct) As Short

    Public Declare Function AssociateLogicWithMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszLogFile As String) As Short
    Public Declare Function UseCompiledLogic Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszLogFile As String, ByVal fResize As Short) As Short

    ''' <summary>
    ''' Searches from StartRow and returns a Short row number. The flags parameter takes the FRN_
    ''' bits declared below, combined with Or.
    ''' </summary>
    Public Declare Function FindRowName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal StartRow As Short, ByVal RowName As String, ByVal flags As Short) As Short
    ''' <summary>
    ''' Names come back as an Integer rather than a String here and in GetColName, GetFlexName and
    ''' GetMatrixVarName. GetAPIString turns such a value into text, and it maps a result of 0 to an
    ''' empty string.
    ''' </summary>
    Public Declare Function GetRowName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal flags As Short) As Integer
    Public Declare Function GetColName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal ColNum As Short) As Integer
    Public Declare Function LookupColName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal ColName As String) As Short
    Public Declare Function GetRowNum Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowName As String) As Short
    Public Declare Function GetFlexName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short) As Integer
    Public Declare Sub SetFlexName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal FlexName As String)
    Public Declare Sub SetColName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal ColNum As Short, ByVal ColName As String)
#End If


    ''' <summary>
    ''' Four Shorts, 8 bytes, in left, top, right, bottom order. It is embedded in WKSOUTinfo at
    ''' offset 8 and passed by address to CopyMtxToClipBoard.
    ''' </summary>
    Structure MtxRect
        Dim LeftCols As Short
        Dim Top As Short
        Dim RightCols As Short
        Dim Bottom As Short
    End Structure

#If ENGINE_DLL Then
    Public Declare Function CopyMtxToClipBoard Lib "E32SVC.DLL" (ByVal hWnd As Integer, ByVal hMatrix As Integer, ByRef rcSel As MtxRect, ByVal flags As Short) As Short
#End If
    Public Const WM_RBUTTONDOWN As Short = 516
    Public Const WM_RBUTTONUP As Short = 517

    ''' <summary>
    ''' CF_ values are single bits that can be combined with Or. CF_BYNAME, CF_LOG and CF_NEWLOG
    ''' reuse 1, 2 and 4, the values of CF_ShowText, CF_No_Debug_Info and CF_ErrorAbort. A flags
    ''' word holding 1 therefore reads as either name, depending only on which call receives it.
    ''' </summary>
    Public Const CF_ErrorAbort As Short = 4S
    ''' <summary>
    ''' &amp;H8000S is the Short sign bit, value -32768; Or-ing it into a flags Short makes the
    ''' result negative.
    ''' </summary>
    Public Const CF_Logic As Short = &H8000S
    Public Const CF_No_Debug_Info As Short = 2S
    Public Const CF_NoDisplay As Short = 8S
    Public Const CF_ShowText As Short = 1S
    Public Const CF_FlexNames As Short = 32S
    Public Const CF_NoCancel As Short = 64S
    Public Const CF_BYNAME As Short = 1S
    Public Const CF_LOG As Short = 2S
    Public Const CF_NEWLOG As Short = 4S

    ''' <summary>
    ''' CDF_ values are distinct bits; for example, CDF_SingleStep Or CDF_TraceUntil gives 3.
    ''' CDF_Zero_Zero and CDF_Zero_ERR use 64 and 128, the same values as EMFF_Zero_Zero and
    ''' EMFF_Zero_Err.
    ''' </summary>
    Public Const CDF_SingleStep As Short = 1S

    Public Const CDF_Break As Short = 16384S
    Public Const CDF_CodeInMemory As Short = 8S
    ''' <summary>
    ''' Same value as CF_Logic, -32768 as a Short.
    ''' </summary>
    Public Const CDF_ContextSaved As Short = &H8000S
    Public Const CDF_DrillDown As Short = 4S
    Public Const CDF_NoStop As Short = 16S

    Public Const CDF_TraceUntil As Short = 2S
    Public Const CDF_Zero_Zero As Short = 64S
    Public Const CDF_Zero_ERR As Short = 128S


    ''' <summary>
    ''' The period bits CR_Months to CR_UserDef use 1 to 8, and the kind bits CR_Budget to
    ''' CR_Evaluate use 256 to 4096. One of each combines without overlap: CR_Quarters Or CR_History
    ''' is 514. The names mirror the ColDefs and ColTypeInfo groupings.
    ''' </summary>
    Public Const CR_Budget As Short = 256S
    Public Const CR_Evaluate As Short = 4096S
    Public Const CR_Forecast As Short = 1024S
    Public Const CR_History As Short = 512S
    Public Const CR_Months As Short = 1S
    Public Const CR_Quarters As Short = 2S
    Public Const CR_UserDef As Short = 8S
    Public Const CR_Years As Short = 4S

    ''' <summary>
    ''' EMF_ operation codes are consecutive values from 1 to 6, not bits, so exactly one is passed
    ''' at a time. The EMF_C codes below reuse 1 to 8, so 4 means EMF_Multiply or EMF_CMul depending
    ''' only on which set the call expects.
    ''' </summary>
    Public Const EMF_Add As Short = 2S
    Public Const EMF_Divide As Short = 5S
    Public Const EMF_Extract As Short = 1S
    Public Const EMF_Multiply As Short = 4S
    Public Const EMF_Percent As Short = 6S
    Public Const EMF_Subtract As Short = 3S

    ''' <summary>
    ''' Together with EMFF_GrowRows through EMFF_ByRowName, these cover bits 1 through 128 with no
    ''' overlap, so any EMFF_ options can be Or-ed into one flags Short.
    ''' </summary>
    Public Const EMFF_Zero_Zero As Short = 64S
    Public Const EMFF_Zero_Err As Short = 128S
    Public Const EMFF_Zero_NoPropogate As Short = 32S

    Public Const EMF_CAdd As Short = 1S
    Public Const EMF_CDiv As Short = 5S
    Public Const EMF_CDivr As Short = 6S
    Public Const EMF_CMul As Short = 4S
    Public Const EMF_CPct As Short = 7S
    Public Const EMF_CPctr As Short = 8S
    Public Const EMF_CSub As Short = 2S
    Public Const EMF_CSubr As Short = 3S

    Public Const EMFF_GrowRows As Short = 1S
    Public Const EMFF_GrowCols As Short = 2S
    Public Const EMFF_MaxRows As Short = 4S
    Public Const EMFF_MaxCols As Short = 8S
    Public Const EMFF_ByRowName As Short = 16S


    ''' <summary>
    ''' Single bits from 1 to 32 that combine with Or; FRN_FlexNames shares the value 32 with
    ''' CF_FlexNames.
    ''' </summary>
    Public Const FRN_Backward As Short = 2S
    Public Const FRN_FlexNames As Short = 32S
    Public Const FRN_Fuzzy As Short = 1S
    Public Const FRN_InString As Short = 16S
    Public Const FRN_MatchCase As Short = 8S
    Public Const FRN_Wrap As Short = 4S

    ''' <summary>
    ''' These are values rather than bits, and the logic-row-name choice is 0, so passing no option
    ''' at all selects it.
    ''' </summary>
    Public Const GRN_LogicRowNames As Short = 0S
    Public Const GRN_FlexNames As Short = 1S

    Public Const ISRF_Descending As Short = 1S
    Public Const ISRF_Section_Only As Short = 2S


    ''' <summary>
    ''' 0 and 1 are selectors, not combinable bits.
    ''' </summary>
    Public Const MFCM_None As Short = 0S
    Public Const MFCM_ZComp As Short = 1S

    ''' <summary>
    ''' MM_ values are consecutive selectors from 1 to 16, not bits. Or-ing two selects a different
    ''' metric: MM_LastRow Or MM_LastCol is 3, which is MM_Sideways.
    ''' </summary>
    Public Const MM_Brackets As Short = 16S
    Public Const MM_Changed As Short = 4S
    Public Const MM_Commas As Short = 15S
    Public Const MM_ContextSaveArea As Short = 9S
    Public Const MM_DefColWidth As Short = 13S
    Public Const MM_DefColDecimals As Short = 12S
    Public Const MM_DefNameWidth As Short = 14S
    Public Const MM_HLogFile As Short = 8S
    Public Const MM_LastCol As Short = 2S
    Public Const MM_LastObjRow As Short = 11S
    Public Const MM_LastRow As Short = 1S
    Public Const MM_LogFileName As Short = 6S
    Public Const MM_LogHdr As Short = 7S
    Public Const MM_NumWorkRows As Short = 10S
    Public Const MM_Sideways As Short = 3S
    Public Const MM_UserCells As Short = 5S

    ''' <summary>
    ''' Matrix error codes lie in the 300s and SysErr_ codes are small numbers. Compare returned
    ''' statuses for equality with these values rather than testing bits.
    ''' </summary>
    Public Const MtxErr_No_Handles As Short = 301S
    Public Const MtxErr_No_Memory As Short = 302S
    Public Const MtxErr_No_Logic As Short = 303S

    Public Const MtxErr_No_Such_Rowname As Short = 304S
    Public Const MtxErr_Bad_RowCol As Short = 305S
    Public Const MtxErr_Open_Fail As Short = 307S
    Public Const MtxErr_Reopen_Fail As Short = 308S
    Public Const MtxErr_Not_Mtx_File As Short = 309S

    Public Const SysErr_Bad_Open As Short = 1S
    Public Const SysErr_Fread As Short = 2S
    Public Const SysErr_Fwrite As Short = 7S

    Public Const GMDF_TOSS_BAD_ROWS As Short = 1S

    ''' <summary>
    ''' Consecutive Short message numbers. SendMessage takes Msg as Integer, so these widen
    ''' implicitly when passed.
    ''' </summary>
    Public Const WM_Cut As Short = 768S
    Public Const WM_Copy As Short = 769S
    Public Const WM_Paste As Short = 770S
    Public Const WM_Clear As Short = 771S

    ''' <summary>
    ''' Distinct bits 1 to 8 that can be combined with Or.
    ''' </summary>
    Public Const CMTC_Text As Short = 1S
    Public Const CMTC_WK1 As Short = 2S
    Public Const CMTC_RowNames As Short = 4S
    Public Const CMTC_ColNames As Short = 8S

    ''' <summary>
    ''' Plain status values in sequence, not bits.
    ''' </summary>
    Public Const CBCut_NoMem1 As Short = 2020S
    Public Const CBCut_NoMem2 As Short = 2021S
    Public Const CBCut_NoData As Short = 2022S

    Public Const WO_RowNames As Short = 1S
    Public Const WO_ColNames As Short = 2S

    ''' <summary>
    ''' Passed by address to ExportWK1. Offsets are hMatrix 0, LotusFileName 4, rcExtract 8 to 15,
    ''' lpBuffer 16, cdBuffer 20 and flags 24. flags takes the WO_ bits above.
    ''' </summary>
    Structure WKSOUTinfo
        Dim hMatrix As Integer
        Dim LotusFileName As Integer
        Dim rcExtract As MtxRect
        Dim lpBuffer As Integer
        Dim cdBuffer As Integer
        Dim flags As Short
    End Structure
#If ENGINE_DLL Then
    Public Declare Function ExportWK1 Lib "E32SVC.DLL" (ByRef woi As WKSOUTinfo) As Short

    ''' <summary>
    ''' Returns an Integer handle, the same type as the hMatrix parameter of every e32KRNL matrix
    ''' call and the module-level hMatrix and hMatrix2 fields.
    ''' </summary>
    Public Declare Function CreateMatrix Lib "e32KRNL.DLL" (ByVal TempULong As Integer, ByVal flags As Short, ByVal hWndNotify As Integer) As Integer
    Public Declare Function UseMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal fReadOnly As Short, ByVal hWndNotify As Integer) As Short
    Public Declare Sub ReleaseMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal hWndNotify As Integer)
    Public Declare Function LockMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short
    Public Declare Function UnlockMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short
#End If
    ''' <summary>
    ''' The sequential layout totals 12 bytes: cbStruct 0, alignup1 2, hMatrix 4, FocusRow 8 and
    ''' FocusCol 10.
    ''' </summary>
    Structure ShareInfo
        Dim cbStruct As Short
        Dim alignup1 As Short
        Dim hMatrix As Integer
        Dim FocusRow As Short
        Dim FocusCol As Short
    End Structure
#If ENGINE_DLL Then
    Public Declare Function GetShareInfo Lib "e32KRNL.DLL" (ByRef ShareInfo As ShareInfo) As Short
    ''' <summary>
    ''' GetCell and PutCell take row and column as Integer, while the vector, insert and delete
    ''' calls take Short. A row of 40000 fits here but throws OverflowException when converted for
    ''' the Short-based calls. CellVal is ByRef, so the value is written into the caller's Double.
    ''' </summary>
    Public Declare Function GetCell Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByRef CellVal As Double, ByVal RowNum As Integer, ByVal ColNum As Integer) As Short
    Public Declare Function PutCell Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal CellVal As Double, ByVal RowNum As Integer, ByVal ColNum As Integer) As Short
    ''' <summary>
    ''' FirstCell is passed by address along with NumCols, so the native side works from that
    ''' address onward. Pass the first element of an array holding at least NumCols Doubles.
    ''' </summary>
    Public Declare Function GetCellVector Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByRef FirstCell As Double, ByVal RowNum As Short, ByVal FirstCol As Short, ByVal NumCols As Short) As Short
    Public Declare Function PutCellVector Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByRef FirstCell As Double, ByVal RowNum As Short, ByVal FirstCol As Short, ByVal NumCols As Short) As Short
    ''' <summary>
    ''' The selector is a Short MM_ value while MMVal and the result of GetMatrixMetrics are
    ''' Integer.
    ''' </summary>
    Public Declare Sub SetMatrixMetrics Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal WhichMM As Short, ByVal MMVal As Integer)
    Public Declare Function GetMatrixMetrics Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal WhichMM As Short) As Integer
    Public Declare Function ResizeMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal TempULong As Integer) As Short
#End If


    ''' <summary>
    ''' An Integer constant, while column parameters above are Short; 500 converts to Short without
    ''' overflow.
    ''' </summary>
    Public Const MaxColsInMatrix As Integer = 500

    ''' <summary>
    ''' Six Shorts fill offsets 0 to 11 and FloatOp sits at 12. alignup1 pads offset 14 so
    ''' FloatConst starts at 16 on an 8-byte boundary.
    ''' </summary>
    Structure lpExtract
        Dim MtxFirstRow As Short
        Dim MtxFirstCol As Short
        Dim FileFirstRow As Short
        Dim FileFirstCol As Short
        Dim NumRows As Short
        Dim NumCols As Short
        Dim FloatOp As Short
        Dim alignup1 As Short
        Dim FloatConst As Double
    End Structure

#If ENGINE_DLL Then
    ''' <summary>
    ''' ExtractMatrixFile reads from a named file and ExtractActiveMatrix from a second open handle.
    ''' Both take an OpCode, the window and constant in lpExtract by address, and a flags Short.
    ''' </summary>
    Public Declare Function ExtractMatrixFile Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal OpCode As Short, ByVal lpszMatrixFile As String, ByRef lpExtract As lpExtract, ByVal flags As Short) As Short
    Public Declare Function ExtractActiveMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal OpCode As Short, ByVal hMatrix2 As Integer, ByRef lpExtract As lpExtract, ByVal flags As Short) As Short
    Public Declare Function DeleteCols Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal StartCol As Short, ByVal NumCols As Short) As Short
    Public Declare Function DeleteRows Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal StartRow As Short, ByVal NumRows As Short) As Short
    Public Declare Function InsertCols Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal InsertionPoint As Short, ByVal NumCols As Short) As Short
    Public Declare Function InsertRows Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal InsertionPoint As Short, ByVal NumCols As Short) As Short

    Public Declare Function GetMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszMatrixFile As String) As Short
    Public Declare Function SaveMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszMatrixFile As String, ByVal CompressFlag As Short) As Short
    Public Declare Function ImportWK1 Lib "E32SVC.DLL" (ByRef wii As WKSINinfo) As Short
    Public Declare Sub SetLogicOverrideDir Lib "e32KRNL.DLL" (ByVal lpszMatrixFile As String)
    Public Declare Function GetMatrixError Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short

    ''' <summary>
    ''' Here the source file String is ByRef, while VBGetSourceInfoFromLC takes it ByVal. LineNum is
    ''' ByRef in both, so the line number is written into the caller's Short.
    ''' </summary>
    Public Declare Function VBGetSourceInfoFromRow Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByRef lpszSourceFile As String, ByRef LineNum As Short) As Short
    Public Declare Function VBGetSourceInfoFromLC Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal LC As Integer, ByVal lpszSourceFile As String, ByRef LineNum As Short) As Short
    Public Declare Function GetMatrixTitle Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal TitleIndex As Short, ByVal lpszTitle As String) As Short
    Public Declare Function SetMatrixTitle Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal TitleIndex As Short, ByVal lpszTitle As String) As Short
#End If

    ''' <summary>
    ''' Offsets are LineNum 0, alignup1 2, FilePos 4 and SourceFile from 8.
    ''' </summary>
    Structure SourceInfo
        Dim LineNum As Short
        Dim alignup1 As Short
        Dim FilePos As Integer

        ''' <summary>
        ''' ByValTStr with SizeConst 128 embeds a fixed 128-character buffer in the structure. A
        ''' longer value is cut, keeping the last position for the terminating null. With the
        ''' default Ansi character set, SourceIndex follows at offset 136.
        ''' </summary>
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)> Public SourceFile As String

        Dim SourceIndex As Short
    End Structure

#If ENGINE_DLL Then
    Public Declare Function GetSourceInfoFromRow Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByRef SourceStruct As SourceInfo) As Short
    Public Declare Function ZeroMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short
    Public Declare Sub DestroyMatrix Lib "e32KRNL.DLL" (ByVal hMatrix As Integer)
    Public Declare Function DestroyMatrixVars Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short
    Public Declare Function GetMatrixVar Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszVarName As String, ByVal lpszDefault As String) As Integer
    Public Declare Function GetMatrixVarCount Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short
    Public Declare Function GetMatrixVarInt Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszVarName As String, ByVal i As Short) As Short
    Public Declare Function GetMatrixVarName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal N As Short) As Integer
    Public Declare Function SetMatrixVar Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszVarName As String, ByVal lpszVarValue As String) As Short
    Public Declare Function SetMatrixVarInt Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszVarName As String, ByVal i As Short) As Short

    ''' <summary>
    ''' Copies cbCopy bytes from the address in hpvSource into the buffer passed for hpvDest.
    ''' GetAPIString relies on this String-typed destination.
    ''' </summary>
    Public Declare Sub CopyMemory Lib "KERNEL32" Alias "RtlMoveMemory" (ByVal hpvDest As String, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    ''' <summary>
    ''' Returns an Integer address for a String. VBStrFree takes an Integer address of that kind.
    ''' </summary>
    Public Declare Function VBStrAddr Lib "E32WIN.DLL" (ByVal S As String) As Integer
    Public Declare Sub VBStrFree Lib "E32WIN.DLL" (ByVal Addr As Integer)
#End If

    ''' <summary>
    ''' Five Integers fill offsets 0 to 19, ptOrigin occupies 20 to 23 and flags sits at 24. The
    ''' structure is read by address by ImportWK1.
    ''' </summary>
    Structure WKSINinfo
        Dim hMatrix As Integer
        Dim LotusFileName As Integer
        Dim LogName As Integer
        Dim buffer As Integer
        Dim cbBuffer As Integer
        Dim ptOrigin As MtxPoint
        Dim flags As Short
    End Structure

    ''' <summary>
    ''' Like every String field here, this starts as Nothing rather than an empty string until a
    ''' caller assigns it.
    ''' </summary>
    Public MatrixFileName As String

#If ENGINE_DLL Then
    Public Declare Function CompileLogic Lib "E32LC.DLL" (ByVal lpszSourceFile As String, ByVal lpszDefExt As String, ByVal lpszMsgFile As String, ByVal hWnd As Integer, ByVal LCFlags As Short) As Short

    ''' <summary>
    ''' Declared as Subs, so the caller gets no status code back; each reads its parameter structure
    ''' by address.
    ''' </summary>
    Public Declare Sub ForecastRegression Lib "E32SVC.DLL" (ByVal hMatrix As Integer, ByRef lpFR As lpFR)
    Public Declare Sub ForecastDoubleMovAvg Lib "E32SVC.DLL" (ByVal hMatrix As Integer, ByRef lpFDMA As lpFDMA)
    Public Declare Sub ForecastWinters Lib "E32SVC.DLL" (ByVal hMatrix As Integer, ByRef lpFW As lpFW)
#End If
    ''' <summary>
    ''' Nine Shorts, 18 bytes, with no padding needed because every field is the same width.
    ''' </summary>
    Structure lpFR
        Dim HistRow As Short
        Dim HistFirstCol As Short
        Dim HistLastCol As Short
        Dim FcstRow As Short
        Dim FcstFirstCol As Short
        Dim FcstLastCol As Short
        Dim SDRow As Short
        Dim Top95Row As Short
        Dim Bot95Row As Short
    End Structure
    Structure lpFDMA
        Dim HistRow As Short
        Dim HistFirstCol As Short
        Dim HistLastCol As Short
        Dim FcstRow As Short
        Dim FcstFirstCol As Short
        Dim FcstLastCol As Short
        Dim MovAvgRow As Short
        Dim DblMovAvgRow As Short
        Dim NumPoints As Short
    End Structure
    Structure lpFW
        Dim HistRow As Short
        Dim HistFirstCol As Short
        Dim HistLastCol As Short
        Dim FcstRow As Short
        Dim FcstFirstCol As Short
        Dim FcstLastCol As Short
        Dim FactorRow As Short
        Dim PointsPerCycle As Short
    End Structure

#If ENGINE_DLL Then
    Public Declare Function SaveMatrixDevFormat Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszMatrixFile As String, ByVal DevFlag As Short) As Short
    Public Declare Function GetMatrixDevFormat Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal lpszMatrixFile As String, ByVal DevFlag As Short) As Short
#End If

    ''' <summary>
    ''' Offsets are flags 0, alignup1 2, FileName 4, hMatrix 8, the three window handles 12 to 23,
    ''' TableDir 24, the two year Shorts 28 and 30, CalcFlags 32, alignup2 34, hWndInputForm 36,
    ''' ErrMsg 40 and nErrLine 44. The two pads keep each following Integer 4-byte aligned.
    ''' </summary>
    Structure InputFormStruct
        Dim flags As Short
        Dim alignup1 As Short
        Dim FileName As Integer
        Dim hMatrix As Integer
        Dim hWndOwner As Integer
        Dim hWndHelp As Integer
        Dim hWndDlgTitle As Integer
        Dim TableDir As Integer
        Dim DefaultTaxYear As Short
        Dim DefaultACRSYear As Short
        Dim CalcFlags As Short
        Dim alignup2 As Short
        Dim hWndInputForm As Integer
        Dim ErrMsg As Integer
        Dim nErrLine As Short
    End Structure

#If ENGINE_DLL Then
    ''' <summary>
    ''' Takes the whole InputFormStruct by address, so the engine can write back into it. The other
    ''' form calls identify the form by a Short, while matrices use Integer handles.
    ''' </summary>
    Public Declare Function IFMCreateForm Lib "E32IFM.DLL" (ByRef InputForm As InputFormStruct) As Short
    Public Declare Function IFMDestroyForm Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal fSave As Integer) As Short
    Public Declare Function IFMSaveMatrices Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    Public Declare Function IFMCalcMatrices Lib "E32IFM.DLL" (ByVal hInput As Short) As Short

    ''' <summary>
    ''' RowNum and ColNum are ByRef and receive the focus cell; the function result is an Integer.
    ''' </summary>
    Public Declare Function IFMGetFocusCell Lib "E32IFM.DLL" (ByVal hInput As Short, ByRef RowNum As Short, ByRef ColNum As Short) As Integer
    Public Declare Function IFMSetFocusCell Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal ColNum As Short) As Short
    Public Declare Function IFMEnableAutoCalc Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal fEnable As Integer) As Short
    Public Declare Function IFMAreAutoMatricesDirty Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    Public Declare Function IFMRefreshDisplay Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    Public Declare Function IFMGetNumTabs Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    ''' <summary>
    ''' TabIndex is passed by address here but by value to IFMSetActiveTab. The Integer result is
    ''' read as text through GetAPIString, like IFMGetActiveTabName.
    ''' </summary>
    Public Declare Function IFMGetTabName Lib "E32IFM.DLL" (ByVal hInput As Short, ByRef TabIndex As Short) As Integer
    Public Declare Function IFMGetTabIndex Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal TabName As String) As Short
    Public Declare Function IFMGetActiveTab Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    Public Declare Function IFMGetActiveTabName Lib "E32IFM.DLL" (ByVal hInput As Short) As Integer
    Public Declare Function IFMSetActiveTab Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal TabIndex As Short) As Short
    Public Declare Function IFMSetActiveTabByName Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal TabName As String) As Short
    Public Declare Function IFMSortRows Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal FirstRow As Short, ByVal LastRow As Short, ByVal SortColA As Short, ByVal SortColB As Short, ByVal SortColC As Short, ByVal flags As Short) As Short
    Public Declare Function IFMSetFocus Lib "E32IFM.DLL" (ByVal hInput As Short) As Integer
    Public Declare Function IFMPaste Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    Public Declare Function IFMCopy Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal flags As Short) As Short
    Public Declare Function IFMGetNumRows Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    Public Declare Function IFMGetNumCols Lib "E32IFM.DLL" (ByVal hInput As Short, ByVal RowNum As Short) As Short
    Public Declare Function IFMGetMaxCols Lib "E32IFM.DLL" (ByVal hInput As Short) As Short
    ''' <summary>
    ''' Takes a form row and column by value and writes the matching matrix row and column into the
    ''' two ByRef Shorts.
    ''' </summary>
    Public Declare Function IFMGetCellAddress Lib "E32IFM.DLL" (ByVal hForm As Short, ByVal FormRow As Short, ByVal FormCol As Short, ByRef MtxRow As Short, ByRef MtxCol As Short) As Integer
    Public Declare Function IFMGetCurSel Lib "E32IFM.DLL" (ByVal hInput As Short, ByRef TopRow As Short, ByRef LeftCol As Short, ByRef BottomRow As Short, ByRef RightCol As Short) As Short

    ''' <summary>
    ''' Takes a caller-supplied String buffer together with NameLen. RCGetMaxClassDimensions needs
    ''' no matrix handle, unlike the per-matrix class queries.
    ''' </summary>
    Public Declare Function RCGetClassName Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal iDimension As Short, ByVal iClass As Short, ByVal lpszName As String, ByVal NameLen As Short) As Short
    Public Declare Function RCGetMaxClassDimensions Lib "e32KRNL.DLL" () As Short
    Public Declare Function RCGetNumClassDimensions Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short
    Public Declare Function RCGetNumClasses Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal iDimension As Short) As Short
    Public Declare Function RCGetRowClass Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal iDimension As Short) As Short
    Public Declare Function RCGetRowClassList Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal ClassList As Integer, ByVal iDimension As Short) As Short
    Public Declare Function RCGetRowClassString Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal ClassName As String, ByVal NameLen As Short) As Short
    Public Declare Function RCIsRowClassMember Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal iDimension As Short, ByVal iClass As Short) As Short
    Public Declare Function RCMatrixHasClassInfo Lib "e32KRNL.DLL" (ByVal hMatrix As Integer) As Short
    Public Declare Function RCRowMatchesClassList Lib "e32KRNL.DLL" (ByVal hMatrix As Integer, ByVal RowNum As Short, ByVal ClassList As Integer, ByVal iDimension As Short) As Short

    ''' <summary>
    ''' Cell values are plain Doubles, so special markers come from NAConst and ErrConst and are
    ''' tested through these Short-returning checks.
    ''' </summary>
    Public Declare Function IsNA Lib "E32SVC.DLL" (ByVal CellVal As Double) As Short
    Public Declare Function IsERR Lib "E32SVC.DLL" (ByVal CellVal As Double) As Short
    Public Declare Function IsSpecialValue Lib "E32SVC.DLL" (ByVal CellVal As Double) As Short

    Public Declare Function NAConst Lib "E32SVC.DLL" () As Double
    Public Declare Function ErrConst Lib "E32SVC.DLL" () As Double
#End If

    ''' <summary>
    ''' Coordinates and sizes are declared as Short, so values above 32767 overflow on conversion
    ''' before the call.
    ''' </summary>
    Public Declare Function MoveWindow Lib "USER32" (ByVal hWnd As Integer, ByVal X As Short, ByVal Y As Short, ByVal cxWidth As Short, ByVal cyHeight As Short, ByVal fRepaint As Short) As Short
    ''' <summary>
    ''' The A suffix selects the ANSI entry point; wParam and lParam are 32-bit Integers.
    ''' </summary>
    Public Declare Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Shares its name with the hMatrix parameters and structure fields above; inside those
    ''' declarations the name means the parameter or field, not this module field. It starts at 0
    ''' until assigned.
    ''' </summary>
    Public hMatrix As Integer
    Public hMatrix2 As Integer
    ''' <summary>
    ''' Same names and Short type as the ShareInfo fields.
    ''' </summary>
    Public FocusRow As Short, FocusCol As Short
    Public VLastRow As Short, VLastCol As Short

    Public LogicFileName As String
    Public MatrixFileName2 As String
    ''' <summary>
    ''' Declared without As, so it is typed Object.
    ''' </summary>
    Public RnFileOpen
    Public XlLogicFileName As String
    Public LogOverPath As String
    Public Const EncDefPath As String = "\"
    Public TaxTablePath As String
    Public Const LogExtension As String = ".LOG"
    ''' <summary>
    ''' Same names and types as the CalcStruct fields, and both start at 0 until set.
    ''' </summary>
    Public DefTaxYear As Short
    Public DefAcrsYear As Short

    ''' <summary>
    ''' Reads null-terminated text from a native address held as an Integer. lpString is declared
    ''' ByRef but only read.
    ''' </summary>
    Public Function GetAPIString(ByRef lpString As Integer) As String
        Dim sTmp As String
        Dim tmpStr As String

        ' A buffer of 256 spaces; only 250 bytes are copied in, so the last six characters always
        ' stay spaces.
        tmpStr = Space(256)

        ' A zero address yields an empty string without reading memory.
        If (lpString = 0) Then
            sTmp = ""
        Else
            ' Copies 250 bytes starting at lpString into tmpStr.
            CopyMemory(tmpStr, lpString, 250)
            ' Keeps only the text before the first null. For native text "Sales" followed by a
            ' null, InStr returns 6 and Left keeps 5 characters. If no null lies in the copied
            ' bytes, InStr returns 0, Left receives -1 and throws ArgumentException.
            sTmp = Left(tmpStr, InStr(tmpStr, vbNullChar) - 1)
        End If

        GetAPIString = sTmp

    End Function
End Module
