Option Compare Text
Imports System.Drawing.Printing
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics.FileVersionInfo
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports EncoreFunctions

''' <summary>
''' The Main Common Windows Application Code Module for Trend Printing and other common global functions to GUI and non-GUI SurvivalWare Applications.
''' </summary>
Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Returns "Missing" if the matrix file is missing otherwise "Pass" if the row meets the criteria and "Row Test #n,Value,Operator,FirstCritVal,LastCritval" if it doesn't meet the criteria.
    ''' </summary>
    ''' <param name="MtxFileName">Matrix File Name</param>
    ''' <param name="RowName">Row Name</param>
    ''' <param name="TimePeriod">"User:Model Column Name", Current Month", "Year to Date", "Trailing 12 Months",  "Each of Last 12 Months", "Each of Last 24 Months"</param>
    ''' <param name="RowOperator">"EQ", "=", "NE","<>", "GT",">", "GE",">=",  "LT","<", "LE","<=", "Range (GE/LE)", "Range (>=/<=)"</param>
    ''' <param name="FirstCritvalue">Value must be "" for no first crit val or Numeric value for the first crit value</param>
    ''' <param name="LastCritvalue">Value must be "" for no last crit val or the Numeric value for last crit val</param>
    ''' <param name="RowTestNum">Row Test # for error information purposes when it fails row test condition</param>
    Public Function PassesRowFilter(MtxFileName As String, RowName As String, TimePeriod As String,
RowOperator As String, FirstCritvalue As String, LastCritvalue As String, RowTestNum As Integer) As String
        ' FirstCol and LastCol are never read; the scan uses FirstModelCol and LastModelCol.
        Dim FirstCol, LastCol As Integer
        Dim FirstModelCol As Integer
        Dim LastModelCol As Integer
        Dim ModelName As String = ""
        ' A missing file returns "Missing" before any matrix is created, so callers can tell an
        ' absent file apart from a failed test.
        If FileExists(MtxFileName) = False Then
            PassesRowFilter = "Missing"
            Exit Function
        End If
        ' A "User:" prefix carries a model column name, for example "User: Budget" gives ModelName
        ' "Budget" after trimming. TimePeriod is then reduced to "User:" so the Select Case below
        ' can match it.
        If InStr(TimePeriod, "User:", CompareMethod.Text) = 1 Then
            ModelName = Mid(TimePeriod, 6)
            TimePeriod = "User:"
            If ModelName <> "" Then
                ModelName = Trim(ModelName)
            End If
        End If
        ' Column numbers are resolved against the open sales matrix, not the file being tested, so
        ' the file's row is read at those same column positions. An unmatched period leaves both
        ' bounds at 0, so the loop reads only column 0. Option Compare Text makes these matches
        ' case-insensitive.
        Select Case TimePeriod
            Case "User:"
                FirstModelCol = LookupColName(Module2.hMatrixSales, ModelName)
                LastModelCol = FirstModelCol
            Case "Current Month"
                FirstModelCol = GetIntMatrixVar(Module2.hMatrixSales, "CYActMon")
                LastModelCol = FirstModelCol
            Case "Year to Date"
                FirstModelCol = GetIntMatrixVar(Module2.hMatrixSales, "CYActYTD")
                LastModelCol = FirstModelCol
            Case "Trailing 12 Months", "Each of Last 12 Months"
                LastModelCol = GetIntMatrixVar(Module2.hMatrixSales, "CYActMon")
                ' With CYActMon = 30 this scans columns 19 through 30, twelve columns ending at
                ' the current actual month.
                FirstModelCol = LastModelCol - 11
            Case "Each of Last 24 Months"
                LastModelCol = GetIntMatrixVar(Module2.hMatrixSales, "CYActMon")
                ' With CYActMon = 30 this scans columns 7 through 30, twenty-four columns.
                FirstModelCol = LastModelCol - 23
        End Select
        ' The temporary matrix is released by DestroyMatrix on both exits below, whether or not
        ' the row is found.
        Dim hMatrix As Long = CreateMatrix(1, 0, 0)
        GetMatrix(hMatrix, MtxFileName)
        ' GlobSaveDMF is set to -1 by InitGLobalVariables, so RestoreDMF normally runs on the
        ' loaded file.
        If GlobSaveDMF <> 0 Then RestoreDMF(hMatrix, MtxFileName)
        Dim RowNum As Integer = GetRowNum(hMatrix, RowName)
        Dim CV1 As Double = 0
        ' Implicit String to Double conversion throws if the criterion text is not numeric. An
        ' empty string leaves the criterion at 0.
        If FirstCritvalue <> "" Then CV1 = FirstCritvalue
        Dim CV2 As Double = 0
        If LastCritvalue <> "" Then CV2 = LastCritvalue
        ' GetRowNum returning 0 means the row name is absent, reported as "Fail: <row> not found."
        ' rather than as a row test result.
        If RowNum = 0 Then
            DestroyMatrix(hMatrix)
            PassesRowFilter = "Fail: " & RowName & " not found."
            Exit Function
        End If
        ' -1 is the VB True value and means every cell so far has passed. Any failing column sets
        ' it to 0 and nothing sets it back, so the row passes only if all scanned columns pass.
        Dim PassVar As Integer = -1
        Dim ThisCol As Integer
        Dim CellVal As Double
        Dim ThisOperator As String
        ' The loop always runs to the last column, even after a failure, so CellVal ends as the
        ' value of the last column read.
        For ThisCol = FirstModelCol To LastModelCol
            GetCell(hMatrix, CellVal, RowNum, ThisCol)
            ThisOperator = RowOperator
            ' Operators are compared as text without regard to case, so "ge" and "GE" behave
            ' alike. An unknown operator matches no case and leaves PassVar unchanged, so the row
            ' passes.
            Select Case ThisOperator
                Case "EQ", "="
                    If CellVal <> CV1 Then PassVar = 0
                Case "NE", "<>"
                    If CellVal = CV1 Then PassVar = 0
                Case "GT", ">"
                    If CellVal <= CV1 Then PassVar = 0
                Case "GE", ">="
                    If CellVal < CV1 Then PassVar = 0
                Case "LT", "<"
                    If CellVal >= CV1 Then PassVar = 0
                Case "LE", "<="
                    If CellVal > CV1 Then PassVar = 0
                ' Inclusive range: with CV1 = 10 and CV2 = 20, values 10 and 20 pass, 9.99 and
                ' 20.01 fail.
                Case "Range (GE/LE)", "Range (>=/<=)"
                    If (CellVal < CV1) Or (CellVal > CV2) Then PassVar = 0
            End Select
        Next
        DestroyMatrix(hMatrix)
        If PassVar = -1 Then
            PassesRowFilter = "Pass"
        Else
            ' For example RowTestNum 3, CellVal 12.5, operator "GT", CV1 20 and CV2 0 produce "Row
            ' Test #3, 12.5,GT,20,0". The value shown is the last column's, not necessarily the
            ' one that failed.
            PassesRowFilter = "Row Test #" & Format(RowTestNum, "") & ", " & Format(CellVal, "###0.##") & "," &
                RowOperator & "," & Format(CV1, "") & "," & Format(CV2, "")
        End If
    End Function
    ''' <summary>
    ''' Does the Construct Segments from File calculations for the focus column and returns the number of columns filled.
    ''' </summary>
    ''' <param name="hMatrixSales">Matrix Handle</param>
    ''' <param name="CSFileName">Construct Segments from File Name</param>
    ''' <param name="FocusCol">Focus Column Number</param>
    ''' <param name="FocusColName">Focus Column Name</param>
    ''' <param name="FocusRow">Row number or Zero</param>
    ''' <param name="FromRepSpecFile">True is being Called from the Report Spec File</param>
    ''' <param name="OverrideNumCols">Override Num Columns: 0 means ignore. Last Column is set to Number of Model Columns times Number of columns per file</param>
    Public Function CSFByColComparison(ByVal hMatrixSales As Long, ByVal CSFileName As String, ByVal FocusCol As Short,
                                       ByVal FocusColName As String, ByVal FocusRow As Short, ByVal FromRepSpecFile As Short, ByVal OverrideNumCols As Short) As Short
        Dim IniPath As String
        Dim I As Short
        Dim Pos As Short
        Dim IniString As String
        Dim IniKeyName As String
        Dim ModelName As String
        Dim TmpFileName As String
        Dim CFromCol, CToCol As Short
        Dim TmphMatrixFile As Long
        Dim Extract As lpExtract
        Dim SavFileName As String
        Dim CalcOperator As String
        Dim CalcFirstCol, CalcLastCol As String
        Dim ColStartNum As Short
        Dim TmpColName As String
        Dim NumModelCols As Short
        Dim ThisModelCol As Short
        Dim L As Long
        Dim CPF As Short
        Dim X As Short
        Dim ColString As String
        Dim ColumnsPerFile As Short
        Dim ColName(1) As String
        Dim ColNum As Short
        Dim K As Short
        Dim TotCols As Short
        Dim ColNameConsol As String = ""
        Dim ModelColTot As Short
        Dim IndModel As String
        Dim SaveColName As String
        Dim AppendColVal As Short
        Dim NumFiles As Short
        Dim File2Open As String
        Dim ColNameinFile As String
        Dim CurrNumCols As Short
        Dim PercentileSpecs As String
        Dim PercentileNum As Short
        Dim PercentileLoc As Short
        Dim PercentileEndLoc As Short
        Dim LastActMonth As Short
        Dim LastActMonthStr As String = ""
        Dim BenchMark As Short
        Dim BenchMarkStr As String
        Dim LogicFileName As String
        Dim ModelCompID As String

        ' The global last actual month is the default. A numeric value from the execution variable
        ' (report spec call) or from the matrix variable LastActMonth replaces it, and any other
        ' text keeps the default.
        LastActMonth = Module2.GlobLastActMonth
        If FromRepSpecFile <> 0 Then
            GetExecVariable("LastActMon", LastActMonthStr)
        Else
            LastActMonthStr = GetAPIString(GetMatrixVar(hMatrixSales, "LastActMonth", ""))
        End If
        If IsNumeric(LastActMonthStr) Then LastActMonth = LastActMonthStr
        CurrNumCols = 0
        ColumnsPerFile = 1
        Dim Entry As String = "ColumnsPerFile"
        Dim KeyName As String = "ColumnsPerFile"
        ' Section and key are both "ColumnsPerFile". A blank entry keeps 1, which selects the
        ' one-column-per-file layout used throughout the loop below.
        IniString = ReadINIString(Entry, KeyName, CSFileName, 0)
        If IniString <> "" Then ColumnsPerFile = IniString
        ' In the multi-column layout each per-file column's model column name is resolved once
        ' here from the saved sales matrix. An unresolved entry gets "" and cannot match a column
        ' later.
        If ColumnsPerFile > 1 Then
            ReDim ColName(ColumnsPerFile)
            For X = 1 To ColumnsPerFile
                IniString = ReadINIString(Entry, "Column" & Format(X, ""), CSFileName, 0)
                ColNum = LookupColumnVariable(Module2.GlobSavehMatrixSales, IniString, FromRepSpecFile)
                If ColNum > 0 Then
                    ColName(X) = GetAPIString(GetColName(Module2.GlobSavehMatrixSales, ColNum))
                Else
                    ColName(X) = ""
                End If
            Next
        End If
        ' One scratch matrix handle is reused for every source file in the loop; each GetMatrix
        ' call loads the next file into it.
        TmphMatrixFile = CreateMatrix(1, 0, 0)
        AppendColVal = 0
        ' The comparison file, focus column number and focus column name are recorded in
        ' module-level globals before any column is built.
        Module2.GlobCCFileName = CSFileName
        Module2.GlobCCColNum = FocusCol
        Module2.GlobCCColName = FocusColName
        IniPath = "Overall"
        ' One-column layout counts columns with NumColumns; the multi-column layout counts files
        ' with NumFiles. A blank count leaves NumFiles at 0, so nothing is built and the function
        ' returns 0.
        If ColumnsPerFile = 1 Then
            IniString = ReadINIString(IniPath, "NumColumns", CSFileName, 0)
        Else
            IniString = ReadINIString(IniPath, "NumFiles", CSFileName, 0)
        End If
        If IniString <> "" Then NumFiles = IniString
        IniString = ReadINIString(IniPath, "Description", CSFileName, 0)
        If IniString = "" Then IniString = FocusColName
        Module2.GlobCompName = IniString
        IniString = ReadINIString(IniPath, "GrMarkColumn", CSFileName, 0)
        ' A blank GrMarkColumn stores 999 in GlobCCMarkCol.
        If IniString = "" Then
            Module2.GlobCCMarkCol = 999
        Else
            Module2.GlobCCMarkCol = IniString
        End If
        TotCols = NumFiles
        ' When consolidating, a non-blank ColNameConsol adds one extra trailing column that the
        ' loop fills under that name.
        If Module2.GlobDoingConsol <> 0 Then

            IniString = ReadINIString(IniPath, "ColNameConsol", CSFileName, 0)
            If IniString <> "" Then
                TotCols = TotCols + 1
                ColNameConsol = IniString
            End If

        End If
        If TotCols > 0 Then
            Pos = InStrRev(CSFileName, "\",, CompareMethod.Text)
            ModelName = Module2.GlobDataPath
            LogicFileName = GetCSLogicFileName(Module2.GlobModelName, CSFileName)
            If LogicFileName <> "" Then
                If FileExists(LogicFileName) Then AssociateLogicWithMatrix(hMatrixSales, LogicFileName)
            End If
            ' The result width is OverrideNumCols when given, otherwise files times columns per
            ' file; for example 4 files with 3 columns each gives 12.
            If OverrideNumCols > 0 Then
                Dim FinalCol As Short = OverrideNumCols
                VLastCol = FinalCol
            Else
                VLastCol = TotCols * ColumnsPerFile
            End If
            VLastRow = GetMatrixMetrics(hMatrixSales, 1)
            ' The cell count is computed in Long so that large grids, such as 12 columns by 3000
            ' rows (36000), do not overflow Short arithmetic.
            Dim MatrixSize As Long = CLng(VLastCol) * CLng(VLastRow)
            ResizeMatrix(hMatrixSales, MatrixSize)
            SetMatrixMetrics(hMatrixSales, 2, VLastCol)
            ColStartNum = 0
            For I = 1 To TotCols
                If ColumnsPerFile = 1 Then
                    ' When consolidating, a blank name on the last column selects append mode
                    ' before that column's source is loaded.
                    If Module2.GlobDoingConsol <> 0 Then
                        If I = TotCols Then
                            If ReadINIString(IniPath, "ColName" & Format(I, ""), CSFileName, 0) = "" Then AppendColVal = -1
                        End If
                    End If
                    IniKeyName = "File" & Format(I, "")
                    IniString = ReadINIString(IniPath, IniKeyName, CSFileName, 0)
                    ' And binds tighter than Or, so this is true when the file entry is non-blank
                    ' and not "n/a", or whenever AppendColVal is nonzero.
                    If IniString <> "" And IniString <> "n/a" Or AppendColVal Then
                        PercentileLoc = InStr(IniString, "<PercentileCode:", CompareMethod.Text)
                        If PercentileLoc > 0 Then
                            ' <PercentileCode:xx> is embedded in the file name.
                            PercentileEndLoc = InStr(PercentileLoc + 1, IniString, ">", CompareMethod.Text)
                            If PercentileEndLoc > 0 Then
                                ' For "Peer<PercentileCode:75>.mtx" the digits between the
                                ' 16-character marker and ">" give 75, and the name becomes
                                ' "Peer<PercentileCode>.mtx" before expansion. CShort throws if
                                ' the code is not numeric.
                                PercentileNum = CShort(Mid(IniString, PercentileLoc + Len("<PercentileCode:"),
                                                       PercentileEndLoc - PercentileLoc - Len("<PercentileCode:")))
                                IniString = Mid(IniString, 1, PercentileLoc - 1) & "<PercentileCode" & Mid(IniString, PercentileEndLoc)
                                SavFileName = ExpandCSMatFileName(hMatrixSales, CSFileName, IniString, LastActMonth, GlobCurrFiscalYear, PercentileNum, 0, I)
                            Else
                                SavFileName = ExpandCSMatFileName(hMatrixSales, CSFileName, IniString, LastActMonth, GlobCurrFiscalYear, -1, 0, I)
                            End If
                        Else
                            ' Names without a percentile marker are expanded against the saved
                            ' sales matrix rather than the handle passed in.
                            SavFileName = ExpandCSMatFileName(Module2.GlobSavehMatrixSales, CSFileName, IniString, LastActMonth, GlobCurrFiscalYear, -1, 0, I)
                        End If
                        If FileExists(SavFileName) Or AppendColVal Then
                            ' In append mode the saved sales matrix itself becomes the source,
                            ' after the scratch handle is destroyed; the final DestroyMatrix is
                            ' skipped in that mode so this shared matrix survives.
                            If AppendColVal Then
                                DestroyMatrix(TmphMatrixFile)
                                TmphMatrixFile = Module2.GlobSavehMatrixSales
                            ElseIf SavFileName = Module2.FMFileName Then
                                GetMatrix(TmphMatrixFile, SavFileName)
                                Extract.FileFirstRow = 1
                                Extract.MtxFirstRow = 1
                                Extract.NumRows = Int(GetMatrixMetrics(GlobSavehMatrixSales, 1))
                                Extract.FileFirstCol = 1
                                Extract.MtxFirstCol = 1
                                Extract.NumCols = Int(GetMatrixMetrics(GlobSavehMatrixSales, 2))
                                Call ExtractActiveMatrix(TmphMatrixFile, 1, Module2.GlobSavehMatrixSales, Extract, 0)
                            Else
                                GetMatrix(TmphMatrixFile, SavFileName)
                            End If
                            ' IniString now holds the name of the loaded file's column at the
                            ' focus position, used below to decide whether the focus column can be
                            ' used directly.
                            IniString = GetAPIString(GetColName(TmphMatrixFile, FocusCol))
                            ModelName = GetAPIString(GetMatrixVar(TmphMatrixFile, "ModelName", ""))
                            BenchMarkStr = GetAPIString(GetMatrixVar(TmphMatrixFile, "BenchMark", ""))
                            If BenchMarkStr <> "" Then
                                BenchMark = BenchMarkStr
                            Else
                                BenchMark = 0
                            End If
                            ' The logic file is chosen from the loaded file's own model name and
                            ' benchmark flag. It is not attached in append mode, which would alter
                            ' the shared saved matrix.
                            LogicFileName = GetLogicFileName(ModelName, BenchMark)
                            If FileExists(LogicFileName) And AppendColVal = 0 Then
                                AssociateLogicWithMatrix(TmphMatrixFile, LogicFileName)
                            End If
                            ModelCompID = ""
                            ' The column is counted as filled once its file loads, even if no
                            ' matching source column is found below.
                            CurrNumCols = CurrNumCols + 1
                            ColNum = 0
                            TmpColName = ReadINIString(IniPath, "Column" & Format(I, ""), CSFileName, 0)
                            ' Source column order: an explicit ColumnI entry (only for
                            ' whole-column runs, FocusRow = 0), then the focus column if the file
                            ' names it the same, then a scan by name. Name tests ignore case
                            ' because of Option Compare Text.
                            If TmpColName <> "" And FocusRow = 0 Then
                                ColNum = LookupColumnVariable(Module2.GlobSavehMatrixSales, TmpColName, FromRepSpecFile)
                            ElseIf IniString = FocusColName Then
                                ColNum = FocusCol
                            Else
                                For L = 1 To GetMatrixMetrics(TmphMatrixFile, 2)
                                    IniString = GetAPIString(GetColName(TmphMatrixFile, L))
                                    If IniString = FocusColName Then
                                        ColNum = L
                                        Exit For
                                    End If
                                Next
                            End If
                            If ColNum > 0 Then
                                ' A FocusRow of 0 copies the whole column; otherwise only that one
                                ' row is copied, into the same row of the result.
                                If FocusRow = 0 Then
                                    Extract.FileFirstRow = 1
                                    Extract.MtxFirstRow = 1
                                    Extract.NumRows = GetMatrixMetrics(hMatrixSales, 1)
                                Else
                                    Extract.FileFirstRow = FocusRow
                                    Extract.MtxFirstRow = FocusRow
                                    Extract.NumRows = 1
                                End If
                                Extract.FileFirstCol = ColNum
                                ' The source column lands in result column I, so entry order in
                                ' the definition file sets column order.
                                Extract.MtxFirstCol = I
                                Extract.NumCols = 1
                                Call ExtractActiveMatrix(hMatrixSales, 1, TmphMatrixFile, Extract, 16)
                            End If
                        End If
                    Else
                        CalcOperator = ReadINIString(IniPath, "CalcOperator" & Format(I, ""), CSFileName, 0)
                        If CalcOperator <> "" Then
                            CurrNumCols = CurrNumCols + 1
                            CalcFirstCol = ReadINIString(IniPath, "CalcFirstCol" & Format(I, ""), CSFileName, 0)
                            CalcLastCol = ReadINIString(IniPath, "CalcLastCol" & Format(I, ""), CSFileName, 0)
                            If CalcFirstCol <> "" And CalcLastCol <> "" Then
                                If IsNumeric(CalcFirstCol) And IsNumeric(CalcLastCol) Then
                                    CFromCol = CalcFirstCol
                                    CToCol = CalcLastCol
                                    Call DoShortHandCol(hMatrixSales, I, CFromCol, CalcOperator, CToCol, 0, "")
                                End If
                            End If
                        End If
                    End If
                    IniString = ReadINIString(IniPath, "ColName" & Format(I, ""), CSFileName, 0)
                    ' "<CompID>" and "<CompName>" read matrix variables from whatever file the
                    ' scratch handle holds at this point.
                    If IniString = "<CompID>" Then
                        TmpColName = GetAPIString(GetMatrixVar(TmphMatrixFile, "CompID", ""))
                    ElseIf IniString = "<CompName>" Then
                        TmpColName = GetAPIString(GetMatrixVar(TmphMatrixFile, "CompName", ""))
                    Else
                        ' PercentileNum keeps the last value parsed in any earlier pass, since it
                        ' is not reset per entry.
                        TmpColName = ExpandCSMatFileName(hMatrixSales, CSFileName, IniString, LastActMonth, GlobCurrFiscalYear, PercentileNum, -1, I)
                    End If
                    TmpColName = ExpandExecVariable(TmpColName)
                    If Module2.GlobDoingConsol <> 0 Then
                        ' When consolidating, a blank name on the last column takes ColNameConsol
                        ' and sets AppendColVal to -1.
                        If I = TotCols Then
                            If TmpColName = "" Then
                                TmpColName = ColNameConsol
                                AppendColVal = -1
                            End If
                        End If
                    End If
                    SetColName(hMatrixSales, I, TmpColName)
                Else
                    ' Multi-column layout: SaveColName is the file's label, and each result column
                    ' is named label-dash-column, for example "Region A-Sales".
                    SaveColName = ReadINIString(IniPath, "ColName" & Format(I, ""), CSFileName, 0)
                    IndModel = ReadINIString(IniPath, "File" & Format(I, ""), CSFileName, 0)
                    If IndModel <> "" And IndModel <> "n/a" Then
                        SavFileName = ExpandCSMatFileName(hMatrixSales, CSFileName, IndModel, LastActMonth, GlobCurrFiscalYear, -1, 0, I)
                        If FileExists(SavFileName) Then
                            GetMatrix(TmphMatrixFile, SavFileName)
                            ModelName = GetAPIString(GetMatrixVar(TmphMatrixFile, "ModelName", ""))
                            BenchMarkStr = GetAPIString(GetMatrixVar(TmphMatrixFile, "BenchMark", ""))
                            If BenchMarkStr <> "" Then
                                BenchMark = BenchMarkStr
                            Else
                                BenchMark = 0
                            End If
                            LogicFileName = GetLogicFileName(ModelName, BenchMark)
                            If FileExists(LogicFileName) Then AssociateLogicWithMatrix(TmphMatrixFile, LogicFileName)
                            ' ModelColTot of -1 marks that a file was loaded, so data columns are
                            ' copied; with 0 only headers are written and nothing is counted.
                            ModelColTot = -1
                            CurrNumCols = CurrNumCols + ColumnsPerFile
                        Else
                            ModelColTot = 0
                        End If
                        For ThisModelCol = 1 To ColumnsPerFile
                            ColStartNum = ColStartNum + 1
                            TmpColName = ReadINIString(Entry, "ColName" & Format(ThisModelCol, ""), CSFileName, 0)
                            SetColName(hMatrixSales, ColStartNum, SaveColName & "-" & TmpColName)
                            IniString = ReadINIString(Entry, "Column" & Format(ThisModelCol, ""), CSFileName, 0)
                            ' A Column entry that is blank or "Calc" marks a computed column,
                            ' handled in the Else branch.
                            If IniString <> "" And IniString <> "Calc" Then
                                If ModelColTot = -1 Then
                                    ' The ByVal FocusColName is reused to hold the model column
                                    ' name resolved at the top for this position.
                                    FocusColName = ColName(ThisModelCol)
                                    ColNum = 0
                                    For L = 1 To GetMatrixMetrics(TmphMatrixFile, 2)
                                        IniString = GetAPIString(GetColName(TmphMatrixFile, L))
                                        If IniString = FocusColName Then
                                            ColNum = L
                                            Exit For
                                        End If
                                    Next
                                    If ColNum > 0 Then
                                        Extract.FileFirstRow = 1
                                        Extract.FileFirstCol = ColNum
                                        Extract.MtxFirstRow = 1
                                        Extract.MtxFirstCol = ColStartNum
                                        Extract.NumRows = GetMatrixMetrics(hMatrixSales, 1)
                                        Extract.NumCols = 1
                                        Call ExtractActiveMatrix(hMatrixSales, 1, TmphMatrixFile, Extract, 16)
                                    End If
                                End If
                            Else
                                ' Calc bounds in the ColumnsPerFile section are relative to one
                                ' file's block and are shifted by that block's offset.
                                CalcOperator = ReadINIString(Entry, "CalcOperator" & Format(ThisModelCol, ""), CSFileName, 0)
                                If CalcOperator <> "" Then
                                    CalcFirstCol = ReadINIString(Entry, "CalcFirstCol" & Format(ThisModelCol, ""), CSFileName, 0)
                                    CalcLastCol = ReadINIString(Entry, "CalcLastCol" & Format(ThisModelCol, ""), CSFileName, 0)
                                    If CalcFirstCol <> "" And CalcLastCol <> "" Then
                                        If IsNumeric(CalcFirstCol) And IsNumeric(CalcLastCol) Then
                                            ' The EncoreFunctions module's shared hMatrix is
                                            ' pointed at the result matrix before the calculation
                                            ' runs.
                                            EncoreFunctions.hMatrix = hMatrixSales
                                            ' With ColumnsPerFile 3 and I = 2, CalcFirstCol 1 and
                                            ' CalcLastCol 2 become columns 4 and 5, and the result
                                            ' goes to column 3 + 3 = 6.
                                            CFromCol = CShort(CalcFirstCol) + ((I - 1) * ColumnsPerFile)
                                            CToCol = CShort(CalcLastCol) + ((I - 1) * ColumnsPerFile)
                                            Call DoShortHandCol(hMatrixSales, ThisModelCol + ((I - 1) * ColumnsPerFile), CFromCol, CalcOperator, CToCol, 0, "")
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
            ' Override columns past the built ones get a single-space name rather than being left
            ' unnamed.
            If OverrideNumCols > TotCols Then
                For I = TotCols + 1 To OverrideNumCols
                    SetColName(hMatrixSales, I, " ")
                Next
            End If
        End If
        If TmphMatrixFile <> Module2.GlobSavehMatrixSales Then DestroyMatrix(TmphMatrixFile)
        ' Returns the count of columns filled or computed, which can be less than the width set on
        ' the matrix.
        CSFByColComparison = CurrNumCols
    End Function

    Public Function GetStoreTableFileName(ModelName As String, FieldName As String) As String
        ' Always returns the master store table name; both arguments are ignored.
        GetStoreTableFileName = GlobMasterStoreTable
    End Function
    Public Sub InitGLobalVariables()

        ' All start-up paths below derive from the executable's folder.
        AppPath = Application.StartupPath

        If AppPath = "c:\Users\Dev.User\Source\SurvivalWare-DotNet\bin\Release" Then
            'Just Temporary, until code is published.
            AppPath = "C:\SurvivalWareNET"
        End If
        LicenseFileName = AppPath & "\SurvivalWareNet.Lic"
        ' The shared INI path is only assigned when no special profile file is in use.
        If GlobDoingSpecialProfileFile = False Then
            GlobIniFileName_AllModels = AppPath & "\" & "SurvWare.INI"
        End If

        Call ReadUserPreferences("Admin")
        ReDim GlobHelpSearchStr(GlobMaxHelpSearches)
        ' -1 is True; GlobSaveDMF enables the RestoreDMF calls in PassesRowFilter and
        ' MigrateFromOldVersion.
        GlobSaveZip = -1
        GlobSaveDMF = -1
        globfontCreated(1, 1, 1) = 0
        globfontCreated(1, 1, 2) = 0
    End Sub
    Public Sub MigrateFromOldVersion(ByVal FromFileName As String, ByVal hMatrixSales As Long)
        Dim hFromMatrix As Long
        Dim FromRow, FromCol, ToCol, TotToRows As Short
        Dim ToRow As Short
        ' These locals hide the module-level VLastCol and VLastRow, so migration leaves the values
        ' set by CSFByColComparison unchanged.
        Dim VLastCol, VLastRow As Short
        Dim FromColName, FromRowName, ToRowName As String
        Dim Extract As lpExtract
        Dim ToFromCol As Short
        Dim CV As Double
        Dim FMLogicFileName As String
        Dim TotModelCols As Short
        Dim ParseString As String
        ' The target is cleared first so columns with no match in the old file end up zero rather
        ' than keeping earlier values.
        Call ZeroMatrix(hMatrixSales)
        TotModelCols = GetTotMatrixCols(Module2.GlobModelName)
        VLastCol = GetMatrixMetrics(hMatrixSales, 2)
        ' Columns are added or removed at position 1 so the count equals the model's total; for
        ' example 30 existing and 36 required inserts 6.
        If TotModelCols > VLastCol Then
            InsertCols(hMatrixSales, 1, TotModelCols - VLastCol)
        ElseIf TotModelCols < VLastCol Then
            Call DeleteCols(hMatrixSales, 1, VLastCol - TotModelCols)
        End If
        hFromMatrix = CreateMatrix(1, 0, 0)
        GetMatrix(hFromMatrix, FromFileName)
        If GlobDoingConsol <> 0 Then
            ' Consolidation models use the consolidation logic file; others use the standard one
            ' for the model and benchmark setting.
            FMLogicFileName = GetConsolLogicFileName(Module2.GlobModelName)
        Else
            FMLogicFileName = GetLogicFileName(Module2.GlobModelName, Module2.GlobBenchMarkOnly)
        End If
        AssociateLogicWithMatrix(hFromMatrix, FMLogicFileName)
        If GlobSaveDMF <> 0 Then RestoreDMF(hFromMatrix, FromFileName)
        ' The "Current Month" cell is read before names and variables are rebuilt and is written
        ' back after the copy, so the value survives.
        Dim HoldCMColNum As Short = GetRowNum(hFromMatrix, "Current Month")
        Dim HoldCMCV As Double
        If HoldCMColNum <> 0 Then
            GetCell(hFromMatrix, HoldCMCV, HoldCMColNum, 1)
        End If
        ' Variables are taken from the old file before SetFMColNames and SetUpNewMatrixVars
        ' rebuild column names and variables on the target.
        GetMatrixVarsForMigration(hFromMatrix)
        SetFMColNames(hMatrixSales, Module2.GlobCurrFiscalYear, Module2.GlobModelName, Module2.GlobFYEnd)
        Call SetUpNewMatrixVars(hMatrixSales)
        VLastCol = GetMatrixMetrics(hMatrixSales, 2)
        VLastRow = GetMatrixMetrics(hMatrixSales, 1)
        Extract.MtxFirstRow = 1
        Extract.FileFirstRow = 1
        Extract.NumRows = VLastRow
        Extract.NumCols = 1
        ToFromCol = 1
        ' Each target column is matched by name and receives all rows of the matching old column.
        For ToCol = 1 To VLastCol
            FromColName = GetAPIString(GetColName(hMatrixSales, ToCol))
            FromCol = FindMatchingCol(hFromMatrix, ToFromCol, FromColName)
            If FromCol > 0 Then
                Extract.MtxFirstCol = ToCol
                Extract.FileFirstCol = FromCol
                Call ExtractActiveMatrix(hMatrixSales, 1, hFromMatrix, Extract, 16)
                ' The column after the last match is passed as the start argument for the next
                ' lookup, so a target column matched to old column 8 passes 9 next.
                ToFromCol = FromCol + 1
            End If
        Next
        If HoldCMColNum <> 0 Then PutCell(hMatrixSales, HoldCMCV, HoldCMColNum, 1)
        TotToRows = GetMatrixMetrics(hMatrixSales, 1)
        ' Flex names are blanked on every row so that rows absent from the old file end with no
        ' flex name.
        For ToRow = 1 To TotToRows
            SetFlexName(hMatrixSales, ToRow, "")
        Next
        For FromRow = 1 To GetMatrixMetrics(hFromMatrix, 1)
            FromRowName = GetAPIString(GetRowName(hFromMatrix, FromRow, 0))
            ' Flex names move by row name, not position; old rows with no same-named target row
            ' are dropped.
            ToRow = GetRowNum(hMatrixSales, FromRowName)
            If ToRow > 0 Then
                ToRowName = GetAPIString(GetFlexName(hFromMatrix, FromRow))
                SetFlexName(hMatrixSales, ToRow, ToRowName)
            End If
        Next


        DestroyMatrix(hFromMatrix)
    End Sub
    ''' <summary>
    ''' Returns whether a path exists
    ''' </summary>
    ''' <param name="sFullPath">full directory path</param>
    ''' <returns>true if path exists false otherwise</returns>
    Public Function PathExists(ByVal sFullPath As String) As Boolean
        Dim oFS As Object
        ' Late-bound COM Scripting.FileSystemObject; FolderExists is true only for an existing
        ' folder, and a file at that path gives False.
        oFS = CreateObject("Scripting.FileSystemObject")
        PathExists = CBool(oFS.FolderExists(sFullPath))
    End Function

End Module
