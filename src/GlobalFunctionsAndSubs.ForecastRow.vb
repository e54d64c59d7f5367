Option Compare Text

Imports System.Math
Imports System.IO

Partial Module GlobalFunctionsAndSubs

    '***********************************************************************************************
    '                                    ForecastRow
    '***********************************************************************************************
    Public Sub ForecastRow(ByVal RowName As String, ByVal FirstHistCol As Int16, ByVal LastHistCol As Int16,
                           ByVal FirstFcstCol As Int16, ByVal LastFcstCol As Int16, ByVal Fcst_Technique As String,
                           ByVal MonthOrYearStr As String, ByVal BudgetOrProjectionStr As String, Arg1 As String, Arg2 As String)

        ' RegInfo and WinInfo are parameter blocks handed to the regression and Winters routines.
        ' Only the history and forecast column bounds, the rows and the cycle length are set on
        ' them here.
        Dim RegInfo As lpFR
        Dim WinInfo As lpFW
        Dim CellVal, YTDTot As Double
        Dim ColNum As Short
        Dim FirstProjCol, LastProjCol As Short

        Dim NumMonths As Short, NumBudMonths As Short

        Dim XPct As Double
        Dim XMonths As Short
        Dim RowNum As Short

        Dim VarName, VarVal As String
        Dim LastBudMon, CYBudMon, ProjMon As Short
        Dim NumHistMonths As Short, HistOpenBalCols As Short
        Dim YTDTotCellVal, YTDAvgXPct As Double

        Dim BudRowNum, ActRowNum As Short
        Dim bYear As Boolean

        Dim DummyName = Space(20)

        ' The column layout comes from model settings. With NumMonths 36 and NumBudMonths 24, the
        ' current-year budget spans columns 37-48 and the next-year budget spans columns 49-60.
        NumMonths = GetNumMonths(GlobModelName)
        NumBudMonths = GetBudMonths(GlobModelName)

        If MonthOrYearStr = "Years" Then
            bYear = True
        Else
            bYear = False
        End If
        NumHistMonths = GetNumHistMonths(GlobModelName)
        HistOpenBalCols = GetHistOpenBalCols(GlobModelName)

        ' These budget bounds are not declared in this routine, so their values last beyond this
        ' call and reflect the most recent ForecastRow.
        FirstCYBudMon = NumMonths + 1
        LastCYBudMon = NumMonths + 12
        FirstNYBudMon = NumMonths + 12 + 1
        LastNYBudMon = NumMonths + NumBudMonths

        ' Projection and actual columns count from the history and opening-balance block instead.
        ' With 24 history months and 1 opening column, the first current-year actual month is
        ' column 26 and next-year projections run from 38 to 49.
        FirstNYProjMon = NumHistMonths + HistOpenBalCols + 12 + 1
        LastNYProjMon = FirstNYProjMon + 12 - 1

        FirstCYActMon = NumHistMonths + HistOpenBalCols + 1

        Dim NumCols2 As Int16 = GetNumMonths(GlobModelName)
        ' The projected years expressed as months are read from the matrix and are used only in
        ' yearly mode.
        Dim NumProjYearsAsMonths As Int16 = GetIntMatrixVar(hMatrixSales, "NumProjYearsAsMonths")

        ' In yearly mode the caller's LastHistCol is replaced by LastHistYear plus
        ' NumProjYearsAsMonths. The fill loops then stop at the caller's last forecast column.
        If bYear Then
            Dim LastHistYear As Int16 = GetIntMatrixVar(hMatrixSales, "LastHistYear")
            LastHistCol = LastHistYear + NumProjYearsAsMonths
            GlobLastMatrixCol = LastFcstCol
        Else
            ' In monthly mode history is stretched to cover every posted actual month, and the
            ' forecast window starts just after it. For example, LastActMonth 5 with a 25-column
            ' offset makes LastHistCol at least 30, so FirstFcstCol becomes at least 31.
            If LastHistCol < GlobLastActMonth + NumHistMonths + HistOpenBalCols Then
                LastHistCol = GlobLastActMonth + NumHistMonths + HistOpenBalCols
            End If
            ' The monthly fill loops of the X%, YTD and X-months budget paths run to the model's
            ' total month count.
            GlobLastMatrixCol = NumCols2
            If FirstFcstCol <= LastHistCol Then FirstFcstCol = LastHistCol + 1
            If LastFcstCol < FirstHistCol Then LastFcstCol = FirstHistCol
        End If
        Dim NumRows As Int16 = GetMatrixMetrics(hMatrixSales, 1)
        Dim NumCols As Int16 = GetMatrixMetrics(hMatrixSales, 2)
        ' The Budget and Actual rows serve as working rows for the forecasts below. If GetRowNum
        ' returns 0 for either one, the last row or the next-to-last row is used instead.
        BudRowNum = GetRowNum(hMatrixSales, "Budget")
        ActRowNum = GetRowNum(hMatrixSales, "Actual")
        If BudRowNum = 0 Then BudRowNum = NumRows
        If ActRowNum = 0 Then ActRowNum = NumRows - 1

        ' These are global mode flags. An unmatched string leaves them as an earlier call set
        ' them, and "Projections" leaves GlobDoingNYBudget unchanged.
        If BudgetOrProjectionStr = "NY Budget" Then
            GlobDoingBudget = True
            GlobDoingNYBudget = True
        ElseIf BudgetOrProjectionStr = "CY Budget" Then
            GlobDoingBudget = True
            GlobDoingNYBudget = False
        ElseIf BudgetOrProjectionStr = "Projections" Then
            GlobDoingBudget = False
        End If

        ' The target row's values are copied into a working row, worked on there, and copied back
        ' over a chosen column range. The projection-mode averages are the exception: they read
        ' and write the target row directly.
        RowNum = GetRowNum(hMatrixSales, RowName)
        If Fcst_Technique = "Seasonal" Then
            ' Two-point history with a positive start column is required. Otherwise this technique
            ' leaves the row unchanged.
            If FirstHistCol > 0 And LastHistCol > FirstHistCol Then
                WinInfo.HistFirstCol = FirstHistCol
                WinInfo.HistLastCol = LastHistCol
                WinInfo.FcstFirstCol = FirstFcstCol
                WinInfo.FcstLastCol = LastFcstCol
                ' Every twelve columns are treated as one seasonal cycle.
                WinInfo.PointsPerCycle = 12
                ' In budget mode the Winters result in the Budget row is rearranged into the
                ' Actual row by the CY or NY loader. Then only the CY or NY budget column range is
                ' copied back into the target row.
                If GlobDoingBudget Then
                    LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                    ' While this is active, an error in the forecast or copy calls moves on to the
                    ' next statement instead of aborting. On Error GoTo 0 restores normal error
                    ' handling before the branch ends.
                    On Error Resume Next
                    WinInfo.HistRow = BudRowNum
                    WinInfo.FcstRow = BudRowNum
                    ForecastWinters(hMatrixSales, WinInfo)
                    If GlobDoingNYBudget Then
                        LoadUpNYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstNYBudMon, LastNYBudMon)
                    Else
                        LoadupCYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstCYBudMon, LastCYBudMon)
                    End If
                    On Error GoTo 0
                Else
                    ' In projection mode the forecast columns FirstFcstCol through LastFcstCol are
                    ' copied straight back from the Budget row.
                    On Error Resume Next
                    LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                    WinInfo.HistRow = BudRowNum
                    WinInfo.FcstRow = BudRowNum
                    ForecastWinters(hMatrixSales, WinInfo)
                    LoadUp(RowNum, BudRowNum, FirstFcstCol, LastFcstCol)
                    On Error GoTo 0
                End If
            End If

        ElseIf Fcst_Technique = "Simple Trend" Then

            ' This flag is set before the history check, so it stays True even when the row is
            ' skipped.
            GlobOptSimpleTrend = True
            If FirstHistCol > 0 And LastHistCol > FirstHistCol Then

                RegInfo.HistFirstCol = FirstHistCol
                RegInfo.HistLastCol = LastHistCol
                RegInfo.FcstFirstCol = FirstFcstCol
                RegInfo.FcstLastCol = LastFcstCol

                If GlobDoingBudget Then
                    LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                    RegInfo.HistRow = BudRowNum
                    RegInfo.FcstRow = BudRowNum
                    ' The trend is fitted over the Budget row's history columns and written into
                    ' its forecast columns. The results are then routed the same way as in the
                    ' seasonal branch, but without error suppression.
                    ForecastRegression(hMatrixSales, RegInfo)
                    If GlobDoingNYBudget Then
                        LoadUpNYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstNYBudMon, LastNYBudMon)
                    Else
                        LoadupCYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstCYBudMon, LastCYBudMon)
                    End If
                Else
                    LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                    RegInfo.HistRow = BudRowNum
                    RegInfo.FcstRow = BudRowNum
                    ForecastRegression(hMatrixSales, RegInfo)
                    LoadUp(RowNum, BudRowNum, FirstFcstCol, LastFcstCol)
                End If
            End If

        ElseIf Fcst_Technique = "Last Year Plus X%" Then
            VarVal = Arg1
            ' Arg1 holds the percentage. An input of 5 gives a multiplier of 1.05, and an input of
            ' -10 gives 0.9.
            XPct = CDblNonBlank(VarVal)
            Dim XPctAsMult As Double = 1 + XPct / 100
            If GlobDoingBudget Then
                LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                ' Each column after history becomes the value twelve columns earlier times the
                ' multiplier, with NA cells counted as 0. Later columns therefore build on values
                ' this loop wrote: with history ending at 30 and 5%, column 31 is column 19 times
                ' 1.05, and column 43 is column 19 times 1.1025.
                For ColNum = LastHistCol + 1 To GlobLastMatrixCol
                    If ColNum > 1 Then
                        GetCell(hMatrixSales, CellVal, BudRowNum, ColNum - 12)
                        If CellVal = NAConst() Then CellVal = 0
                        CellVal = CellVal * XPctAsMult

                        PutCell(hMatrixSales, CellVal, BudRowNum, ColNum)
                    End If
                Next

                If GlobDoingNYBudget Then
                    LoadUpNYBudget(ActRowNum, BudRowNum)
                    LoadUp(RowNum, ActRowNum, FirstNYBudMon, LastNYBudMon)
                Else
                    LoadupCYBudget(ActRowNum, BudRowNum)
                    LoadUp(RowNum, ActRowNum, FirstCYBudMon, LastCYBudMon)
                End If
            Else
                LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                For ColNum = LastHistCol + 1 To GlobLastMatrixCol
                    If ColNum > 1 Then
                        ' In yearly mode one column is a year, so last year is the previous column
                        ' rather than twelve columns back.
                        If bYear Then
                            GetCell(hMatrixSales, CellVal, BudRowNum, ColNum - 1)
                        Else
                            GetCell(hMatrixSales, CellVal, BudRowNum, ColNum - 12)
                        End If
                        If CellVal = NAConst() Then CellVal = 0
                        CellVal = CellVal * XPctAsMult
                        PutCell(hMatrixSales, CellVal, BudRowNum, ColNum)
                    End If
                Next

                LoadUp(RowNum, BudRowNum, FirstFcstCol, LastFcstCol)
            End If

        ElseIf Fcst_Technique = "YTD Average" Then
            ' At least one actual month is needed, which also keeps the divisor above zero.
            ' Otherwise the row is left unchanged.
            If GlobLastActMonth >= 1 Then
                If GlobDoingBudget Then
                    VarVal = Arg1
                    YTDAvgXPct = CDblNonBlank(VarVal)
                    ' The chosen percentage is kept in a global so it remains available after this
                    ' call.
                    GlobYTDAvgXPct = YTDAvgXPct
                    Dim XPctAsMult As Double = 1 + YTDAvgXPct / 100
                    LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                    YTDTotCellVal = 0
                    ' Only the current year's actual months are summed. With a 25-column offset
                    ' and LastActMonth 4, columns 26-29 are added and divided by 4, and Arg1 of 10
                    ' then scales that average by 1.1 for every column after history.
                    For ColNum = NumHistMonths + HistOpenBalCols + 1 To NumHistMonths + HistOpenBalCols + GlobLastActMonth
                        GetCell(hMatrixSales, CellVal, BudRowNum, ColNum)
                        If CellVal = NAConst() Then CellVal = 0
                        YTDTotCellVal = YTDTotCellVal + CellVal
                    Next ColNum
                    CellVal = YTDTotCellVal / GlobLastActMonth
                    CellVal = CellVal * XPctAsMult
                    For ColNum = LastHistCol + 1 To GlobLastMatrixCol
                        PutCell(hMatrixSales, CellVal, BudRowNum, ColNum)
                    Next ColNum

                    If GlobDoingNYBudget Then
                        LoadUpNYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstNYBudMon, LastNYBudMon)
                    Else
                        LoadupCYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstCYBudMon, LastCYBudMon)
                    End If
                Else
                    ' The projection path uses no percentage and no working row. The plain average
                    ' of the target row's actual months is written into every forecast column.
                    YTDTot = 0
                    For ColNum = NumHistMonths + HistOpenBalCols + 1 To NumHistMonths + HistOpenBalCols + GlobLastActMonth
                        GetCell(hMatrixSales, CellVal, RowNum, ColNum)
                        If CellVal = NAConst() Then CellVal = 0
                        YTDTot = YTDTot + CellVal
                    Next ColNum

                    FirstProjCol = FirstFcstCol
                    LastProjCol = LastFcstCol
                    For ColNum = FirstProjCol To LastProjCol
                        PutCell(hMatrixSales, YTDTot / GlobLastActMonth, RowNum, ColNum)
                    Next ColNum
                End If
            End If
        ElseIf Fcst_Technique = "X Months Average" Then
            VarVal = Arg1
            ' The month count is kept globally, and values below 1 leave the row unchanged.
            XMonths = CIntNonBlank(VarVal)
            GlobXMonths = XMonths
            If XMonths >= 1 Then
                If GlobDoingBudget Then
                    LoadUp(BudRowNum, RowNum, FirstHistCol, LastHistCol)
                    YTDTotCellVal = 0
                    ' The window is the last XMonths columns ending at the last actual month. With
                    ' offset 25, LastActMonth 6 and XMonths 3, it reads columns 29-31. If XMonths
                    ' exceeds LastActMonth, the window reaches back into earlier columns.
                    For ColNum = NumHistMonths + HistOpenBalCols + GlobLastActMonth - XMonths + 1 To NumHistMonths + HistOpenBalCols + GlobLastActMonth
                        GetCell(hMatrixSales, CellVal, BudRowNum, ColNum)
                        If CellVal = NAConst() Then CellVal = 0
                        YTDTotCellVal = YTDTotCellVal + CellVal
                    Next ColNum
                    ' Unlike the YTD average, no percentage is applied here; the plain mean fills
                    ' every column after history.
                    CellVal = YTDTotCellVal / XMonths
                    For ColNum = LastHistCol + 1 To GlobLastMatrixCol
                        PutCell(hMatrixSales, CellVal, BudRowNum, ColNum)
                    Next ColNum

                    If GlobDoingNYBudget Then
                        LoadUpNYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstNYBudMon, LastNYBudMon)
                    Else
                        LoadupCYBudget(ActRowNum, BudRowNum)
                        LoadUp(RowNum, ActRowNum, FirstCYBudMon, LastCYBudMon)
                    End If
                Else
                    YTDTot = 0
                    For ColNum = NumHistMonths + HistOpenBalCols + GlobLastActMonth - XMonths + 1 To NumHistMonths + HistOpenBalCols + GlobLastActMonth
                        GetCell(hMatrixSales, CellVal, RowNum, ColNum)
                        If CellVal = NAConst() Then CellVal = 0
                        YTDTot = YTDTot + CellVal
                    Next ColNum
                    FirstProjCol = FirstFcstCol
                    LastProjCol = LastFcstCol
                    For ColNum = FirstProjCol To LastProjCol
                        PutCell(hMatrixSales, YTDTot / XMonths, RowNum, ColNum)
                    Next ColNum
                End If
            End If

        ElseIf Fcst_Technique = "Fill with Budget" Then
            ' In budget mode the target row's budget months are laid into the Budget row by the CY
            ' or NY loader. Then the forecast range is copied back.
            If GlobDoingBudget Then
                If GlobDoingNYBudget Then
                    LoadUpNYBudget(BudRowNum, RowNum)
                Else
                    LoadupCYBudget(BudRowNum, RowNum)
                End If
                LoadUp(RowNum, BudRowNum, FirstFcstCol, LastFcstCol)

            Else
                ' The whole row is copied into the Budget row so its stored budget columns can be
                ' read by position below.
                LoadUp(BudRowNum, RowNum, 1, NumCols) 'load ind all the way to keep VB track of it
                VarName = "CYBudMon"
                'Set default CY = 0?  We don't really want to DO anything if we don't find it
                VarVal = GetAPIString(GetMatrixVar(hMatrixSales, VarName, ""))
                If VarVal <> "" Then
                    ' LastBudMon keeps its initial 0 when that variable is absent, so no column
                    ' with a positive mapped position is copied.
                    CYBudMon = CIntNonBlank(VarVal)
                    VarName = "LastBudMon"
                    VarVal = GetAPIString(GetMatrixVar(hMatrixSales, VarName, ""))
                    If VarVal <> "" Then
                        LastBudMon = CIntNonBlank(VarVal)
                    End If

                    'If we get orig projected budget for CY (old install) with this code, it messes up our NY
                    'projections which are based on last year's budget.  Don't want that.
                    For ColNum = FirstFcstCol To LastFcstCol
                        ' Each forecast column is read from the column shifted by CYBudMon minus
                        ' LastHistCol. With CYBudMon 36 and LastHistCol 30, column 31 reads column
                        ' 37. Columns whose source would pass LastBudMon keep their current value.
                        ProjMon = (CYBudMon + ColNum) - LastHistCol
                        If ProjMon <= LastBudMon Then
                            GetCell(hMatrixSales, CellVal, BudRowNum, (CYBudMon + ColNum) - LastHistCol)
                            PutCell(hMatrixSales, CellVal, BudRowNum, ColNum)
                        End If
                    Next

                    LoadUp(RowNum, BudRowNum, FirstFcstCol, LastFcstCol)
                End If
            End If
        ElseIf Fcst_Technique = "Fill with Projection" Then
            ' This technique ignores GlobDoingBudget and uses only the NY flag, which may still be
            ' set by an earlier call. It routes the target row through the Actual row and copies
            ' back the CY or NY budget range.
            If GlobDoingNYBudget Then
                LoadUpNYBudget(ActRowNum, RowNum)
                LoadUp(RowNum, ActRowNum, FirstNYBudMon, LastNYBudMon)
            Else
                LoadupCYBudget(ActRowNum, RowNum)
                LoadUp(RowNum, ActRowNum, FirstCYBudMon, LastCYBudMon)
            End If
        ElseIf Fcst_Technique = "Clear" Then
            ' Clearing takes yearly mode from GlobDoingYears, not from the MonthOrYearStr
            ' argument.
            DoClearProjections(hMatrixSales, GlobDoingYears, GlobDoingBudget, GlobDoingNYBudget)

        End If
    End Sub

    ''' <summary>
    ''' The value is read from the ColumnSpecs section of the model's control file. An empty or
    ''' missing entry yields "AVG", and the Dummy output of ReadINIString is not used.
    ''' </summary>
    Public Function GetAvgAbbrev(ByVal GlobModelName As String) As String
        Dim FullName As String
        Dim ValStr As String
        Dim Dummy As Int16

        FullName = GetControlFileName(GlobModelName)
        ValStr = ReadINIString("ColumnSpecs", "AvgAbbrev", FullName, Dummy)
        If ValStr = "" Then
            GetAvgAbbrev = "AVG"
        Else
            GetAvgAbbrev = ValStr
        End If
    End Function
    ''' <summary>
    ''' This works the same way for the InpAbbrev key, defaulting to "INP".
    ''' </summary>
    Public Function GetInpAbbrev(ByVal GlobModelName As String) As String
        Dim FullName As String
        Dim ValStr As String
        Dim Dummy As Int16

        FullName = GetControlFileName(GlobModelName)
        ValStr = ReadINIString("ColumnSpecs", "InpAbbrev", FullName, Dummy)
        If ValStr = "" Then
            GetInpAbbrev = "INP"
        Else
            GetInpAbbrev = ValStr
        End If
    End Function
    ''' <summary>
    ''' Three average-column counts from the control file are added together, and each missing key
    ''' adds 0. For example, NumHistAVG 2, NumCurrAVG 1 and no NumProjAVG give 3. A blank model name
    ''' returns 0 without reading, and non-numeric text makes CShort throw.
    ''' </summary>
    Public Function GetAvgMonths(ByVal ModelName As String) As Int16
        Dim NumAvg1 As Int16
        Dim NumAvg2 As Int16
        Dim NumAvg3 As Int16

        Dim retval3 As Int16
        Dim Dummy As Int16
        Dim ValStr As String
        Dim ModelControlFileName As String

        If ModelName <> "" Then
            ModelControlFileName = GetControlFileName(ModelName)
            retval3 = 0
            ValStr = ReadINIString("ColumnSpecs", "NumHistAVG", ModelControlFileName, Dummy)
            If ValStr <> "" Then
                NumAvg1 = CShort(ValStr)
                retval3 = NumAvg1
            End If
            ValStr = ReadINIString("ColumnSpecs", "NumCurrAVG", ModelControlFileName, Dummy)
            If ValStr <> "" Then
                NumAvg2 = CShort(ValStr)
                retval3 = retval3 + NumAvg2
            End If
            ValStr = ReadINIString("ColumnSpecs", "NumProjAVG", ModelControlFileName, Dummy)
            If ValStr <> "" Then
                NumAvg3 = CShort(ValStr)
                retval3 = retval3 + NumAvg3
            End If
            GetAvgMonths = retval3
        Else
            GetAvgMonths = 0
        End If
    End Function

    ''' <summary>
    ''' Model settings stored as matrix variables are copied into globals. Each GetMatrixVar result
    ''' is turned into text with GetAPIString. ForecastRow and the control-file lookups read
    ''' GlobModelName and GlobLastActMonth, so this has to run before them.
    ''' </summary>
    Public Sub GetMatrixVarsForMigration(ByVal hMatrixSales As Int64)
        Dim MatrixVarName As String
        Dim MatrixValStr As String
        Dim TestVal As Int32

        'Get the FY End month
        MatrixVarName = "FYEnd"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        MatrixValStr = GetAPIString(TestVal)
        ' A missing FYEnd falls back to 12. CInt throws if the stored text is not numeric.
        If MatrixValStr <> "" Then
            GlobFYEnd = CInt(MatrixValStr)
        Else
            GlobFYEnd = 12
        End If

        'Get the last actual month
        MatrixVarName = "LastActMonth"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        MatrixValStr = GetAPIString(TestVal)
        ' A missing last actual month falls back to 1, so the YTD average path always has a
        ' nonzero divisor from this source.
        If MatrixValStr <> "" Then
            GlobLastActMonth = CInt(MatrixValStr)
        Else
            GlobLastActMonth = 1
        End If

        'Get the current fiscal year
        MatrixVarName = "CurrFiscalYear"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        MatrixValStr = GetAPIString(TestVal)
        ' A missing fiscal year falls back to the current calendar year.
        If MatrixValStr <> "" Then
            GlobCurrFiscalYear = CInt(MatrixValStr)
        Else
            GlobCurrFiscalYear = Year(Now)
        End If

        'Get the model name - returned from GetMatrixVar
        MatrixVarName = "ModelName"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        ' There is no default here, so an absent name leaves GlobModelName empty. GetAvgMonths
        ' then returns 0 for an empty name.
        GlobModelName = GetAPIString(TestVal)

        'Get the BenchMark flag  (just value stays here, age path for .DPF files is in dbinit()
        MatrixVarName = "BenchMark"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        MatrixValStr = GetAPIString(TestVal)
        ' A missing flag means 0.
        If MatrixValStr <> "" Then
            GlobBenchMarkOnly = CInt(MatrixValStr)
        Else
            GlobBenchMarkOnly = 0
        End If

        'Get the CompName (younameit register) For..export/print
        MatrixVarName = "CompName"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        GlobCompName = GetAPIString(TestVal)

        'Get the CompID (20 char hom register) For..export/print
        MatrixVarName = "CompID"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        GlobCompID = GetAPIString(TestVal)

        'Get the CaseName (case register) to use in reports.
        MatrixVarName = "CaseName"
        MatrixValStr = ""
        TestVal = GetMatrixVar(hMatrixSales, MatrixVarName, MatrixValStr)
        GlobCase = GetAPIString(TestVal)
    End Sub

    ''' <summary>
    ''' The text before the first Delim is returned, and FromStr keeps what follows one character
    ''' past it. "a,b,c" returns "a" and leaves "b,c"; ",b" returns "" and leaves "b"; "a," returns
    ''' "a" and leaves ""; text without Delim is returned whole and FromStr is emptied. Under Option
    ''' Compare Text the match ignores case, and with no As clause the result is an Object.
    ''' </summary>
    Public Function GetNextItem(ByRef FromStr As String, ByVal Delim As String)
        Dim InStrVal As Int16

        InStrVal = InStr(FromStr, Delim)
        If InStrVal = 0 Then
            GetNextItem = FromStr
            FromStr = ""
        ElseIf InStrVal > 1 Then
            GetNextItem = Mid(FromStr, 1, InStrVal - 1)
            If Len(FromStr) > InStrVal Then
                FromStr = Mid(FromStr, InStrVal + 1)
            Else
                FromStr = ""
            End If
        Else
            GetNextItem = ""
            If Len(FromStr) > InStrVal Then
                FromStr = Mid(FromStr, InStrVal + 1)
            Else
                FromStr = ""
            End If
        End If
    End Function

    'change to overall for benchmarking fix
    '(from census only)
    'For SL01 need to figure out good/bad class for overall stats also
    'since we already have 45 classes -  make good 41-45, bad 46 for overall
    'It assumes two classes - in census change in SLCENS.EXE too to change these
    'to constants
    'Only census has an overall
    Public Function GetBWClassNum(ByVal GlobModelName As String) As Int16

        Dim FullName As String
        Dim ValStr As String
        Dim VarVal As Int16
        Dim Dummy As Int16

        ' The class number comes from the Overall section of the control file. Missing or
        ' non-numeric text gives 0, which makes the Auto case in GetValFromPercentileFile skip the
        ' class lookup.
        FullName = GetControlFileName(GlobModelName)
        ValStr = ReadINIString("Overall", "BWClassNum", FullName, Dummy)

        VarVal = 0
        If ValStr <> "" Then
            If IsNumeric(ValStr) Then
                VarVal = CShort(ValStr)
            End If
        End If
        GetBWClassNum = VarVal
    End Function


    'You can always call this function no matter if neg pos better or auto
    'If its value doesn't make sense for this model type (neg or auto) just put 'NA'

    Public Function GetValFromPercentileFile(ByVal hMatrixSales As Int64, ByVal PercentileInt As Int16, ByVal ComparisonGroup As String,
                                             ByVal RowNum As Short, ByVal hMatrixSalesColNum As Short) As Double

        'Opens the appropriate display matrix file and returns the cell value
        Dim AgeDPFFileName, Percentile As String
        Dim WhatSheet As Short
        Dim hDPFMatrix As Long
        Dim CellVal As Double

        Dim ClfFileName As String

        Dim ClassNum, ClassRowNum As Short
        Dim ClassName As String
        ClassName = Space(20)

        Dim NegPercentile As Short

        ' The requested percentile is mirrored for "Neg" models, or for Auto rows whose class name
        ' starts with "Neg". For example, 75 becomes 25, so the lookup always reads the side that
        ' counts as better.
        NegPercentile = PercentileInt

        If negposbetter = "Neg" Then
            NegPercentile = 100 - PercentileInt
        ElseIf negposbetter = "Auto" Then
            ' In Auto mode the row's class in the BWClassNum classification decides the direction.
            ' Only the first three characters of the class name are compared, and case is ignored
            ' under Option Compare Text.
            ClassNum = GetBWClassNum(GlobModelName)
            If ClassNum > 0 Then
                ClassRowNum = RCGetRowClass(hMatrixSales, CShort(RowNum), CShort(ClassNum))
                If ClassRowNum > 0 Then
                    RCGetClassName(hMatrixSales, ClassNum, ClassRowNum, ClassName, 8)
                    If Mid(ClassName, 1, 3) = "Neg" Then
                        NegPercentile = 100 - PercentileInt
                    End If
                End If
            End If
        End If

        'Gets percentile registers's code 1,2,3,4,5
        WhatSheet = CInt((NegPercentile + 5) / 5)
        ' The sheet index is (percentile + 5) / 5 rounded by CInt. This gives 25 → 6, 50 → 11, 75
        ' → 16 and 12 → 3. The index picks a code from GlobPercentileCode, which forms part of the
        ' file name.
        Percentile = GlobPercentileCode(WhatSheet)

        'NOTE>>>>>>>>>      If GetValFromPercentileFile() changes, also look at GetPercentiles() change too!
        AgeDPFFileName = GlobComparisonGroupPath & ComparisonGroup & "-" & Percentile & ".DPF"

        ' The model's logic file is attached to the loaded benchmark matrix before the cell is
        ' read with the caller's row and column numbers.
        ClfFileName = GetLogicFileName(GlobModelName, -1)

        ' A missing file yields NA rather than an error. When the file exists, the matrix created
        ' for the read is destroyed right after the single GetCell, so nothing is held between
        ' calls.
        If FileExists(AgeDPFFileName) Then 'Make sure percentile register exists in this comparison group
            hDPFMatrix = CreateMatrix(1, 0, 0)
            GetMatrix(hDPFMatrix, AgeDPFFileName)
            AssociateLogicWithMatrix(hDPFMatrix, ClfFileName)
            GetCell(hDPFMatrix, CellVal, RowNum, hMatrixSalesColNum)
            DestroyMatrix(hDPFMatrix)
        Else
            CellVal = NAConst()
        End If
        GetValFromPercentileFile = CellVal
    End Function

    Public Sub MoveRPKItems(ByVal FromLine As Int16, ByVal ToLine As Int16)
    End Sub

End Module
