Option Compare Text

Imports System.IO
Imports System.Drawing.Printing
Imports System.IO.Compression
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Publishes report variables by name through SetExecVariable, always as strings. It reads each
    ''' block's size for GlobModelName from the Get* helpers and turns those sizes into matrix
    ''' column positions. Most positions are the sum of the sizes of the blocks counted before them,
    ''' plus an offset inside the block. When a block is absent, its positions stay 0.
    ''' </summary>
    Public Sub SetReportVariables(ByVal hMatrixSales As Long, ByVal GlobLastActMonth As Short)

        Dim lngStatus As Integer
        Dim strTempReturnVar As String
        ' Sets values for variables that can be used in reports

        Dim ColName As String = ""
        Dim CY As String = ""
        Dim LY As String = ""
        Dim NY As String = ""
        SetExecVariable("ModelName", GlobModelName)
        Dim NumHistMons As Short = GetNumHistMonths(GlobModelName)
        Dim TotNumHistCols As Short = GetHistOpenBalCols(GlobModelName)
        Dim NumMonths As Short = GetNumMonths(GlobModelName)
        Dim NumQtrs As Short = GetNumQtrs(GlobModelName)
        Dim NumYears As Short = GetNumYears(GlobModelName)
        ' The division gives a Double, and CShort rounds it to the nearest whole number, with
        ' halves going to even: 24 history months give 2, and 18 give 2 as well.
        Dim LastHistYear As Short = CShort(NumHistMons / 12)
        Dim NumSpares As Short = GetNumSpares(GlobModelName)
        Dim TotMatrixCols As Short = GetTotMatrixCols(GlobModelName)
        Dim i As Short
        ' Spare columns fill the last NumSpares columns of the matrix: with 200 columns and 3
        ' spares, Spare1 to Spare3 are 198, 199 and 200.
        For i = 1 To NumSpares
            SetExecVariable("Spare" & Format(i), Format(TotMatrixCols - NumSpares + i))
        Next i
        Dim NumSpecials As Short = GetNumSpecials(GlobModelName) ' Rolling12Total, ActVsBudVar, ActVsBudPct
        If NumSpecials > 0 Then
            ' Special columns sit just before the spares: with 200 columns, 3 spares and 3
            ' specials, they are 195, 196 and 197. Only the first three specials get a name, and
            ' Select Case skips any beyond that.
            For i = 1 To NumSpecials
                Select Case i
                    Case 1
                        SetExecVariable("Rolling12Total", Format(TotMatrixCols - NumSpares - NumSpecials + i))
                    Case 2
                        SetExecVariable("ActVsBudVar", Format(TotMatrixCols - NumSpares - NumSpecials + i))
                    Case 3
                        SetExecVariable("ActVsBudPct", Format(TotMatrixCols - NumSpares - NumSpecials + i))
                End Select
            Next i
        End If

        SetExecVariable("LastActMon", Format(GlobLastActMonth))
        ' No wrap is applied, so a last actual month of 12 gives a FirstProjMon of 13.
        SetExecVariable("FirstProjMon", Format(GlobLastActMonth + 1))

        ' Historical Base Data
        Dim CYActMon As Short = GlobLastActMonth + NumHistMons + TotNumHistCols
        Dim LYActMon As Short = CYActMon - 12
        Dim NYActMon As Short = CYActMon + 12
        ' The first current-year month follows the history columns, so with the same numbers the
        ' current year spans columns 27 to 38.
        Dim FirstCYActMon As Short = NumHistMons + TotNumHistCols + 1
        Dim LastCYActMon As Short = FirstCYActMon + 11

        ' CY Budget Yr
        Dim NumBudMons As Short = GetBudMonths(GlobModelName)

        Dim CYBudMon As Short
        Dim FirstCYBudMon As Short
        Dim LastCYBudMon As Short
        ' Budget months come after all NumMonths month columns. When there are none, all three
        ' values stay 0 and are still published that way below.
        If NumBudMons > 0 Then
            CYBudMon = NumMonths + GlobLastActMonth
            FirstCYBudMon = NumMonths + 1
            LastCYBudMon = FirstCYBudMon + 11
        End If

        Dim NumYTDMonths As Short
        Dim NumBudYTDMonths As Short
        Dim NumAvgMonths As Short
        Dim NumBudAvgMonths As Short
        Dim NumPrevYtdMonths As Short
        Dim NumNextYtdMonths As Short
        Dim CYBudYTD As Short

        Dim CYActYTD As Short
        Dim LYActYTD As Short
        Dim NYActYTD As Short

        Dim CYActAvg As Short
        Dim LYActAvg As Short
        Dim NYActAvg As Short
        Dim CYBudAvg As Short
        Dim BegMonths As Short

        Dim NumYTD As Short
        Dim NumBudYTD As Short
        Dim BegMonths_prevYTD As Short
        Dim BegMonths_nextYTD As Short

        Dim CYActQtr As Short
        Dim LYActQtr As Short
        Dim NYActQtr As Short
        Dim CYActFirstQtr As Short
        Dim CYActLastQtr As Short

        Dim CYBudQtr As Short
        Dim CYBudFirstQtr As Short
        Dim CYBudLastQtr As Short

        Dim CYActYear As Short
        Dim LYActYear As Short
        Dim NYActYear As Short
        Dim FirstAddlYear As Short
        Dim LastAddlYear As Short
        Dim LastProjYear As Short
        Dim CYBudYear As Short
        Dim NumYearsInp As Short
        Dim NumBudYearsInp As Short
        Dim CYActYearINP As Short
        Dim LYActYearINP As Short
        Dim NYActYearINP As Short
        Dim CYBudYTD_Yr As Short

        Dim CYActFirstYear As Short
        Dim CYActLastYear As Short
        Dim NumBudYears As Short
        Dim CYBudYearINP As Short

        Dim i_FirstYearCol As Short
        Dim i_LastYearRow As Short
        Dim i_LastYearCol As Short
        NumYTDMonths = GetYTDMonths(GlobModelName)
        NumBudYTDMonths = GetBudYTDMonths(GlobModelName)
        ' CY Budget YTD
        If NumBudYTDMonths > 0 Then
            ' This value is published at once, and it is published again after the yearly budget
            ' YTD value may replace it. The later call is the one that stays in effect.
            CYBudYTD = NumMonths + NumBudMons + NumYTDMonths + GlobLastActMonth
        Else
            CYBudYTD = 0
        End If
        SetExecVariable("CYBudYTD", Format(CYBudYTD))

        ' CY Average
        NumAvgMonths = GetAvgMonths(GlobModelName)
        If NumAvgMonths > 0 Then
            ' The average block follows the month, budget, YTD and budget YTD blocks and is laid
            ' out monthly. Inside it, the position is the completed history years times 12 plus
            ' the last actual month, and LY and NY step 12 from there.
            CYActAvg = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + LastHistYear * 12 + GlobLastActMonth
            LYActAvg = CYActAvg - 12
            NYActAvg = CYActAvg + 12
        Else
            CYActAvg = 0
            LYActAvg = 0
            NYActAvg = 0
        End If
        SetExecVariable("CYActAvg", Format(CYActAvg))
        SetExecVariable("LYActAvg", Format(LYActAvg))
        SetExecVariable("NYActAvg", Format(NYActAvg))

        ' CY Bud Average
        NumBudAvgMonths = GetBudAvgMonths(GlobModelName)
        If NumBudAvgMonths > 0 Then
            ' The budget average comes after the actual average block and is indexed by the last
            ' actual month alone.
            CYBudAvg = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + GlobLastActMonth
        Else
            CYBudAvg = 0
        End If
        SetExecVariable("CYBudAvg", Format(CYBudAvg))

        ' CY Actual Qtr, CY Act FirstQtr, CY Act LastQtr
        NumHistMons = GetNumHistMonths(GlobModelName)
        NumQtrs = GetNumQtrs(GlobModelName)
        If NumQtrs > 0 Then
            ' The quarter index inside the block is the history quarters plus the completed
            ' quarters of the current year. With 24 history months and month 5, that is 8 +
            ' Int(5/3) = 9. LY and NY step 4 quarters.
            CYActQtr = CShort(NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumHistMons / 3 + Int(GlobLastActMonth / 3))
            LYActQtr = CYActQtr - 4
            NYActQtr = CYActQtr + 4
            CYActFirstQtr = CShort(NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumHistMons / 3 + 1)
            CYActLastQtr = CYActFirstQtr + 3
        Else
            CYActQtr = 0
            LYActQtr = 0
            NYActQtr = 0
            CYActFirstQtr = 0
            CYActLastQtr = 0
        End If
        ' These three values are indexes inside the quarter block, not absolute columns.
        ' CurrQtrNum counts completed quarters, so month 2 gives 0 and month 6 gives 2.
        SetExecVariable("LastActQtr", Format(NumHistMons / 3 + Int(GlobLastActMonth / 3)))
        SetExecVariable("FirstProjQtr", Format(NumHistMons / 3 + Int(GlobLastActMonth / 3) + 1))
        SetExecVariable("CurrQtrNum", Format(Int(GlobLastActMonth / 3)))
        SetExecVariable("CYActQtr", Format(CYActQtr))
        SetExecVariable("LYActQtr", Format(LYActQtr))
        SetExecVariable("NYActQtr", Format(NYActQtr))
        SetExecVariable("CYActFirstQtr", Format(CYActFirstQtr))
        SetExecVariable("CYActLastQtr", Format(CYActLastQtr))

        ' CY Bud Qtr, CY Bud FirstQtr, CY Bud LastQtr
        Dim NumBudQtrs As Short = GetBudQtrs(GlobModelName)

        If NumBudQtrs > 0 Then
            ' Budget quarters follow the NumQtrs actual-quarter columns and are offset by the
            ' completed quarters.
            CYBudQtr = CShort(NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + Int(GlobLastActMonth / 3))
            ' Before month 3 no quarter is complete and Int gives 0, so the index is raised to
            ' point at the first budget quarter rather than the column before the block.
            If GlobLastActMonth < 3 Then CYBudQtr = CYBudQtr + 1
            CYBudFirstQtr = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + 1
            CYBudLastQtr = CYBudFirstQtr + 3
        Else
            CYBudQtr = 0
            CYBudFirstQtr = 0
            CYBudLastQtr = 0
        End If
        SetExecVariable("CYBudQtr", Format(CYBudQtr))
        SetExecVariable("CYBudFirstQtr", Format(CYBudFirstQtr))
        SetExecVariable("CYBudLastQtr", Format(CYBudLastQtr))

        ' CY Act Year, LY, and NY
        Dim NumPrevYtdYrs As Short
        Dim NumAddlYrs As Short
        NumYears = GetNumYears(GlobModelName)
        Dim CY_prevYTD_Yr As Short

        If NumYears > 0 Then
            CY_prevYTD_Yr = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + 1 + NumYears - 1
            ' The year block follows both quarter blocks. The current year is the year after the
            ' completed history years: with 2 history years it is the third year column. When
            ' there are no year columns, all three values stay 0.
            CYActYear = CShort(NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + LastHistYear + 1)
            LYActYear = CYActYear - 1
            NYActYear = CYActYear + 1
        End If

        ' At month 12 the current year is complete, so it counts as actual. With LastHistYear 2,
        ' LastActYear becomes 3 and FirstProjYear 4; otherwise they are 2 and 3.
        If GlobLastActMonth = 12 Then
            SetExecVariable("LastActYear", Format(LastHistYear + 1))
            SetExecVariable("FirstProjYear", Format(LastHistYear + 2))
        Else
            SetExecVariable("LastActYear", Format(LastHistYear))
            SetExecVariable("FirstProjYear", Format(LastHistYear + 1))
        End If
        SetExecVariable("CYActYear", Format(CYActYear))
        SetExecVariable("LYActYear", Format(LYActYear))
        SetExecVariable("NYActYear", Format(NYActYear))

        ' First and last addl yr
        NumAddlYrs = GetNumAddlYears(GlobModelName)
        If NumAddlYrs > 0 Then
            ' Additional years come directly after the NumYears year columns, so 3 additional
            ' years span FirstAddlYear to FirstAddlYear + 2.
            FirstAddlYear = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + 1
            LastAddlYear = FirstAddlYear + NumAddlYrs - 1
        Else
            FirstAddlYear = 0
            LastAddlYear = 0
        End If
        SetExecVariable("FirstAddlYear", Format(FirstAddlYear))
        SetExecVariable("LastAddlYear", Format(LastAddlYear))

        ' LastProjYear is a count of years, not a column position.
        SetExecVariable("LastProjYear", Format(NumYears + NumAddlYrs))

        NumBudYears = GetBudYears(GlobModelName)
        If NumBudYears > 0 Then
            ' The budget year column comes right after the additional years. NYBudYear is always
            ' one more, so it is published as 1 when there are no budget years.
            CYBudYear = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYrs + 1
        Else
            CYBudYear = 0
        End If
        SetExecVariable("CYBudYear", Format(CYBudYear))
        SetExecVariable("NYBudYear", Format(CYBudYear + 1))

        ' Get YTD values. First, the "Prev YTD" Year colName
        NumYTD = GetNumYtd(GlobModelName)
        ' When monthly YTD columns exist, CYActYTD is indexed like a month and LY and NY step 12.
        ' Otherwise it is one column per year inside the yearly YTD block, which follows the
        ' budget years, and LY and NY step 1.
        If NumYTDMonths > 0 Then

            ' With 48 months, 12 budget months, LastHistYear 2 and month 5, this gives 48 + 12 +
            ' 24 + 5 = 89, with LY at 77 and NY at 101.
            CYActYTD = NumMonths + NumBudMons + LastHistYear * 12 + GlobLastActMonth
            LYActYTD = CYActYTD - 12
            NYActYTD = CYActYTD + 12

        Else
            CYActYTD = NumMonths + NumBudMons + NumYTDMonths + _
                                   NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + _
                                   NumQtrs + NumBudQtrs + NumYears + NumAddlYrs + NumBudYears + LastHistYear + 1
            LYActYTD = CYActYTD - 1
            NYActYTD = CYActYTD + 1
        End If
        SetExecVariable("CYActYTD", Format(CYActYTD))
        SetExecVariable("LYActYTD", Format(LYActYTD))
        SetExecVariable("NYActYTD", Format(NYActYTD))

        ' get CY Bud YTD
        NumBudYTD = GetBudYTD(GlobModelName)
        If NumBudYTD > 0 Then
            ' This points at the yearly budget YTD column, after the yearly YTD block. When there
            ' is none, the monthly value from above is published unchanged.
            CYBudYTD = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYrs + NumBudYears + NumYTD + 1
        End If
        SetExecVariable("CYBudYTD", Format(CYBudYTD))

        ' get CY Actual Year for INP
        NumYearsInp = GetNumYearsInp(GlobModelName) ' Prior YEAR(s)
        If NumYearsInp > 0 Then
            ' Input years follow the yearly budget YTD block. The current input year is the one
            ' after the completed history years, and LY and NY step 1.
            CYActYearINP = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYrs + NumBudYears + NumYTD + NumBudYTD + LastHistYear + 1
            LYActYearINP = CYActYearINP - 1
            NYActYearINP = CYActYearINP + 1
        Else
            CYActYearINP = 0
            LYActYearINP = 0
            NYActYearINP = 0
        End If
        SetExecVariable("CYActYearINP", Format(CYActYearINP))
        SetExecVariable("LYActYearINP", Format(LYActYearINP))
        SetExecVariable("NYActYearINP", Format(NYActYearINP))

        ' Get the budget Year for INP
        NumBudYearsInp = GetBudYearsInp(GlobModelName)
        If NumBudYearsInp > 0 Then
            ' The budget input year is the first column after all NumYearsInp input-year columns.
            CYBudYearINP = NumMonths + NumBudMons + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYrs + NumBudYears + NumYTD + NumBudYTD + NumYearsInp + 1
        Else
            CYBudYearINP = 0
        End If
        SetExecVariable("CYBudYearINP", Format(CYBudYearINP))

        ' CY Actual is always LastHistYear + 1

        lngStatus = GetColName(hMatrix, CYActMon)
        ' The header of the current-year actual column is expected to start with a three-letter
        ' month and end with a four-digit year. CY is taken from those four digits, and CInt
        ' raises an error if they are not numeric.
        ColName = GetAPIString(lngStatus)
        Dim MonthString As String = Mid(ColName, 1, 3)
        CY = Right(ColName, 4)
        LY = Format(CInt(CY) - 1)

        ' When the last actual month is the fiscal year end, the whole current year is labelled
        ' Actual; otherwise it is labelled as a forecast or projection.
        If GlobLastActMonth = GlobFYEnd Then
            SetExecVariable("CYActFcst", "Actual")
            SetExecVariable("CYActProj", "Actual")
        Else
            SetExecVariable("CYActFcst", "Fcst")
            SetExecVariable("CYActProj", "Proj")
        End If

        ' Each fiscal month gets its own label. With a last actual month of 5, months 1 to 5 are
        ' Actual and months 6 to 12 are Proj or Fcst.
        For i = 1 To 12
            If i <= GlobLastActMonth Then
                SetExecVariable("ActProj" & Format(i), "Actual")
                SetExecVariable("ActFcst" & Format(i), "Actual")
            Else
                SetExecVariable("ActProj" & Format(i), "Proj")
                SetExecVariable("ActFcst" & Format(i), "Fcst")
            End If
        Next i

        ' Add column name to column comparison
        If GlobDoingCC Then
            ' Every comparison variable is set in both branches, so a report can refer to any of
            ' them whether or not a column comparison is running.
            SetExecVariable("DoingColumnComparison", "1")
            SetExecVariable("CCFileName", GlobCCFileName)
            SetExecVariable("CCColNum", Format(GlobCCColNum))
            SetExecVariable("CCColName", GlobCCColName)
        Else
            SetExecVariable("DoingColumnComparison", "0")
            SetExecVariable("CCFileName", "")
            SetExecVariable("CCColNum", "")
            SetExecVariable("CCColName", "")
        End If

        ' Add LastCol variable
        SetExecVariable("LastCol", Format(VLastCol))

        ' These month positions were worked out above but are published only here. Budget months
        ' publish 0 when the model has no budget months.
        SetExecVariable("CYActMon", Format(CYActMon))
        SetExecVariable("LYActMon", Format(LYActMon))
        SetExecVariable("NYActMon", Format(NYActMon))
        SetExecVariable("CYBudMon", Format(CYBudMon))
        SetExecVariable("CYActFirstMon", Format(FirstCYActMon))
        SetExecVariable("CYActLastMon", Format(LastCYActMon))
        SetExecVariable("CYBudFirstMon", Format(FirstCYBudMon))
        SetExecVariable("CYBudLastMon", Format(LastCYBudMon))

        SetExecVariable("CY", CY)
        SetExecVariable("LY", LY)
        ' NY is set only when CY is not blank, one year after CY.
        If CY <> "" Then SetExecVariable("NY", Format(CInt(CY) + 1))
        SetExecVariable("CurrMonthNum", Format(GetCalMonthFromFiscalMonth(GlobLastActMonth)))

        Dim PriorMonthNum As Short
        ' The prior calendar month wraps January, and a converted month of 0, to 12.
        If (GetCalMonthFromFiscalMonth(GlobLastActMonth) = 1 Or GetCalMonthFromFiscalMonth(GlobLastActMonth) = 0) Then
            PriorMonthNum = 12
        Else
            PriorMonthNum = GetCalMonthFromFiscalMonth(GlobLastActMonth) - 1
        End If
        SetExecVariable("PriorMonthNum", Format(PriorMonthNum))
        ' The month names are indexed by calendar month, so the fiscal last actual month is
        ' converted before the lookup.
        SetExecVariable("Mon", MONTHNAMES(GetCalMonthFromFiscalMonth(GlobLastActMonth)))
        SetExecVariable("MonthName", LongMONTHNAMES(GetCalMonthFromFiscalMonth(GlobLastActMonth)))
        SetExecVariable("PriorMon", MONTHNAMES(PriorMonthNum))
        SetExecVariable("PriorMonthName", LongMONTHNAMES(PriorMonthNum))
        SetExecVariable("CurrColName", ColName)

        SetExecVariable("FYEnd", Format(GlobFYEnd))
        SetExecVariable("FYEndMonthName", MONTHNAMES(GetCalMonthFromFiscalMonth(GlobFYEnd)))
        ' FYEndMon keeps only the first three characters of the fiscal year-end month name.
        SetExecVariable("FYEndMon", Mid(MONTHNAMES(GetCalMonthFromFiscalMonth(GlobFYEnd)), 1, 3))

        Dim LastActMonth As Short
        ' This last actual month is read from the sales matrix, not taken from the parameter. It
        ' stays 0 when the variable is blank, and CInt raises an error when it is not numeric.
        lngStatus = GetMatrixVar(hMatrixSales, "LastActMonth", "")
        strTempReturnVar = GetAPIString(lngStatus)
        If strTempReturnVar <> "" Then
            LastActMonth = CInt(strTempReturnVar)
        End If

        Dim strCompID As String
        lngStatus = GetMatrixVar(hMatrixSales, "CompID", "")
        strTempReturnVar = GetAPIString(lngStatus)
        SetExecVariable("CompID", strTempReturnVar)

        Dim strCompName As String
        lngStatus = GetMatrixVar(hMatrixSales, "CompName", "")
        strTempReturnVar = GetAPIString(lngStatus)
        SetExecVariable("CompName", strTempReturnVar)

        Dim strCurrCase As String
        lngStatus = GetMatrixVar(hMatrixSales, "CaseName", "")
        strTempReturnVar = GetAPIString(lngStatus)
        SetExecVariable("Case", strTempReturnVar)

        Dim strAsOfDate As String
        lngStatus = GetMatrixVar(hMatrixSales, "AsOfDate", "")
        strTempReturnVar = GetAPIString(lngStatus)
        SetExecVariable("AsOfDate", strTempReturnVar)

        Dim MonthMarkCol As Short
        ' The mark column is one past the last actual month, and the 1 and 2 variants move back 12
        ' and 24 columns. With 2 opening-balance columns, 24 history months and month 5, they are
        ' 32, 20 and 8.
        MonthMarkCol = CShort(TotNumHistCols + NumHistMons + LastActMonth + 1)
        SetExecVariable("MonthMarkCol", Format(MonthMarkCol))
        MonthMarkCol = CShort(TotNumHistCols + NumHistMons + LastActMonth + 1 - 12)
        SetExecVariable("MonthMarkCol1", Format(MonthMarkCol))
        MonthMarkCol = CShort(TotNumHistCols + NumHistMons + LastActMonth + 1 - 24)
        SetExecVariable("MonthMarkCol2", Format(MonthMarkCol))

        Dim QtrMarkCol As Short
        ' With 24 history months and month 5, the quarter marks are 8 + 1 + 1 = 10, then 6, then
        ' 2.
        QtrMarkCol = CShort(NumHistMons / 3 + Int(LastActMonth / 3) + 1)
        SetExecVariable("QtrMarkCol", Format(QtrMarkCol))
        QtrMarkCol = QtrMarkCol - 4
        SetExecVariable("QtrMarkCol1", Format(QtrMarkCol))
        QtrMarkCol = QtrMarkCol - 4
        SetExecVariable("QtrMarkCol2", Format(QtrMarkCol))

        ' Add FocusCol (Specifies column to use in Focus Column tables.)
        Dim strFocusColName As String
        lngStatus = GetMatrixVar(hMatrixSales, "FocusColName", "")

        strTempReturnVar = GetAPIString(lngStatus)
        SetExecVariable("FocusColName", strTempReturnVar)

        Dim strFocusCol As String
        lngStatus = GetMatrixVar(hMatrixSales, "FocusCol", "")
        strTempReturnVar = GetAPIString(lngStatus)
        SetExecVariable("FocusCol", strTempReturnVar)
        ' Add Comparison Group
        strTempReturnVar = CheckForRMALongName(GlobComparisonGroup)
        SetExecVariable("ComparisonGroupName", strTempReturnVar)

    End Sub

    ''' <summary>
    ''' Looks up a row by name, first exactly and then with 3, 6, 9, 12 or 15 leading spaces. For
    ''' example, " Sales" is tried with three leading spaces once "Sales" fails. It returns the
    ''' first row found, or 0 when no indentation level matches.
    ''' </summary>
    Public Function GetSCLRowNum(ByVal hMatrix As Long, ByVal RowName As String) As Short
        Dim i As Short
        Dim RowNameToTest As String
        Dim LineNum As Short
        Dim TempRowName(5) As String

        LineNum = GetRowNum(hMatrix, RowName)
        If LineNum = 0 Then
            TempRowName(0) = ""

            ' Each entry is the previous entry plus three spaces, so the prefix grows by one
            ' indent level per pass. The loop stops at the first hit.
            For i = 1 To 5
                TempRowName(i) = TempRowName(i - 1) & Space(3)
                RowNameToTest = TempRowName(i) & RowName
                LineNum = GetRowNum(hMatrix, RowNameToTest)
                If LineNum <> 0 Then
                    Exit For
                End If

            Next i
        End If

        GetSCLRowNum = LineNum

    End Function

    ''' <summary>
    ''' Reads the report count from the Overall section of the queue file. When the count is
    ''' positive, printing starts from the first queued report. PrintDocument.Print runs the
    ''' document's page events before it returns, so the flags are cleared only after printing has
    ''' finished.
    ''' </summary>
    Public Sub DoPrintEndDoc(ByVal pd As System.Drawing.Printing.PrintDocument)

        ' Must have separate EndDoc sub here to prevent problems with printing previews, when a tmp (actually named .ma1)
        ' file was being removed before the Print Preview file was viewable in a browser.
        Dim strTemp As String = ""
        Dim TempNumReports As Short
        ' When NumReports is blank, the queue state and flags are left as they were. CShort raises
        ' an error when the value is not numeric.
        strTemp = ReadINIString("Overall", "NumReports", GlobReportQueueFilename, TempNumReports)
        If strTemp <> "" Then
            GlobLastRepInQueue = CShort(strTemp)
            If GlobLastRepInQueue > 0 Then
                GlobQueueRepNum = 1
                ' A print preview of the same document leaves its preview controller on it (Mono), so the
                ' job is sent to the printer through a standard controller.
                pd.PrintController = New System.Drawing.Printing.StandardPrintController
                pd.Print()
                GlobDoingEndDoc = False
                GlobNeedPrinterEnddoc = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the page number and the queue count. The queue filename is built in the folder of the
    ''' all-models INI file, which is the same path DoPrintEndDoc later reads its report count from.
    ''' </summary>
    Public Sub InitQueue()
        Dim strTempPath As String
        strTempPath = GetPathOnly(GlobIniFileName_AllModels)
        PageNum = 1
        GlobLastRepInQueue = 0
        ' Delete any previous temporary queue files
        GlobReportQueueFilename = strTempPath & "TempReportQueue.txt"
        ' Any queue file left from an earlier run is deleted, so the next queue starts empty.
        If FileExists(GlobReportQueueFilename) Then Kill(GlobReportQueueFilename)

    End Sub

End Module
