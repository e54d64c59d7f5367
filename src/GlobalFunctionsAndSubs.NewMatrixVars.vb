Imports System.Runtime.InteropServices
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Math
Imports System.Security

Partial Module GlobalFunctionsAndSubs


#Region "Market Matrix Procedures"

    ''' <summary>
    ''' Each column group in the sales matrix sits directly after the one before it, in this order:
    ''' months, budget months, YTD months, budget YTD months, averages, budget averages, quarters,
    ''' budget quarters, years, additional years, budget years, YTD years, budget YTD years and
    ''' input years. Each block's start is therefore the sum of the earlier block sizes plus one, so
    ''' changing any count here moves every later position.
    ''' </summary>
    Public Sub SetUpNewMatrixVars(hMatrixSales As Long)

        ' All positions are Short. Results of the floating "/" operator, used below, are converted
        ' to Short on assignment with round-half-to-even, which only compiles with Option Strict
        ' off.
        Dim CurrOBCol As Short
        Dim CYChar As String
        Dim LYChar As String
        Dim NumHistMonths As Short
        Dim LYOpenBalCol As Short
        Dim NumQtrs As Short
        Dim NumYears As Short
        Dim NumMons As Short
        Dim CYFirstMon As Short
        Dim BudFirstMon As Short
        Dim BudLastMon As Short
        Dim CYOpenBalCol As Short
        Dim NumAddlMons As Short
        Dim NumSpares As Short
        Dim CYBudYTD As Short
        Dim CYBudAvg As Short
        Dim CYBudQtr As Short
        Dim CYBudYear As Short
        Dim NumAddlYears As Short
        Dim FirstHistMon As Short
        Dim LastHistMon As Short
        Dim LYActYear As Short
        Dim CYActYear As Short
        Dim NYActYear As Short
        Dim NYActMon As Short
        Dim Mon As String
        Dim CurrColName As String
        Dim FiscalMonths As Short
        Dim CYActFirstYTD As Short
        Dim CYActYTD As Short
        Dim LYActYTD As Short
        Dim LY1ActYTD As Short
        Dim NYActYTD As Short
        Dim NumYTDs As Short
        Dim CYActQtr As Short
        Dim NYActQtr As Short
        Dim LYActQtr As Short
        Dim CYActAvg As Short
        Dim NYActAvg As Short
        Dim LYActAvg As Short
        Dim CYActYearINP As Short
        Dim LYActYearINP As Short
        Dim NYActYearINP As Short
        Dim CYBudYearINP As Short

        Dim FirstHistAvg As Short
        Dim LastHistAvg As Short
        Dim FirstProjAvg As Short
        Dim LastProjAvg As Short
        Dim FirstBudAvg As Short
        Dim LastBudAvg As Short

        Dim FirstHistQtr As Short
        Dim LastHistQtr As Short
        Dim FirstProjQtr As Short
        Dim LastProjQtr As Short

        Dim FirstHistYear As Short
        Dim LastHistYear As Short
        Dim FirstProjYear As Short
        Dim LastProjYear As Short

        Dim FirstHistYTD As Short
        Dim LastHistYTD As Short
        Dim FirstProjYTD As Short
        Dim LastProjYTD As Short
        Dim FirstBudYTD As Short
        Dim LastBudYTD As Short
        ' A single As clause types every name in this list, so all of them are Short.
        Dim i, NumOfSpecials, NumAddlYTD, FirstProjMon, LastProjMon, NumAvgMonths As Short
        Dim NumHistYears As Short
        Dim NumProjYearsAsMonths As Short
        Dim FirstFcstDisplayMon, LastFcstProtectedMon As Short
        Dim NumBudMons, NumAddlBudYTD, NumBudMonths, NumBudQtrs As Short
        Dim CYFirstBudQtr, CYLastBudQtr As Short
        Dim FirstAddlYear, LastAddlYear As Short
        Dim NumBudYears, CYFirstBudYear, CYLastBudYear As Short
        Dim NumOfInpYears, NumBudYTD As Short
        Dim CurrMon, MonthMarkerCol As Short

        '  First the matrix menu Status items.

        Call SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)


        ' Then the column header and formula column variables.

        NumHistMonths = GetNumHistMonths(GlobModelName)
        ' CYOpenBalCol is added to NumHistMonths below to skip the opening-balance columns before
        ' the current year's first month.
        CYOpenBalCol = GetHistOpenBalCols(GlobModelName)
        NumAddlMons = GetNumProjMonths(GlobModelName)
        NumMons = GetNumMonths(GlobModelName)
        NumQtrs = GetNumQtrs(GlobModelName)
        NumYears = GetNumYears(GlobModelName)
        ' This is a count of history years, for example 24 history months / 12 = 2. A count that
        ' is not a multiple of 12 is rounded, not truncated.
        NumHistYears = NumHistMonths / 12
        NumSpares = GetNumSpares(GlobModelName)
        FiscalMonths = GetTotMatrixCols(GlobModelName)

        ' This value is read from the matrix handle rather than the model name, unlike the other
        ' counts. It widens ProtectedYears, LastProjMon and LastProjQtr below.
        NumProjYearsAsMonths = GetMatrixVarInt(hMatrixSales, "NumProjYearsAsMonths", 0)

        ' For example, 2 history years, plus 1, plus 0 projection years as months gives 3.
        Call SetMatrixVar(hMatrixSales, "ProtectedYears", Format(NumHistYears + 1 + NumProjYearsAsMonths, ""))

        ' Spare columns fill the very end of the matrix. With FiscalMonths = 100 and NumSpares =
        ' 3, Spare1 to Spare3 are columns 98, 99 and 100.
        For i = 1 To NumSpares

            Call SetMatrixVar(hMatrixSales, "Spare" & Format(i, ""), Format(FiscalMonths - NumSpares + i, ""))
        Next i

        ' Special columns sit just before the spares. With 2 specials, Rolling12Total is 100 - 3 -
        ' 2 + 1 = 96 and ActVsBudVar is 97.
        NumOfSpecials = GetNumSpecials(GlobModelName)

        ' Not all the special "column varying types of titles" may be in use in each model,
        ' and some of the types only apply to inputs.

        If NumOfSpecials > 0 Then

            For i = 1 To NumOfSpecials

                ' Only the first three specials have a variable name. Any extra special is counted
                ' in the offset but no variable is set for it.
                Select Case i

                    Case 1
                        ' Rolling 12 total

                        Call SetMatrixVar(hMatrixSales, "Rolling12Total", Format(FiscalMonths - NumSpares - NumOfSpecials + i, ""))

                    Case 2
                        ' ActVsBud variance

                        Call SetMatrixVar(hMatrixSales, "ActVsBudVar", Format(FiscalMonths - NumSpares - NumOfSpecials + i, ""))

                    Case 3
                        ' Actual vs. Budget %

                        Call SetMatrixVar(hMatrixSales, "ActVsBudPct", Format(FiscalMonths - NumSpares - NumOfSpecials + i, ""))

                End Select

            Next i

        End If

        Call SetMatrixVar(hMatrixSales, "NumYears", Format(NumYears, ""))
        Call SetMatrixVar(hMatrixSales, "NumMonths", Format(NumMons, ""))
        Call SetMatrixVar(hMatrixSales, "NumQtrs", Format(NumQtrs, ""))

        ' Now the actual column variables
        ' First the obvious ones.

        Call SetMatrixVar(hMatrixSales, "CYActFirstMon", Format(NumHistMonths + CYOpenBalCol + 1, ""))
        ' For example, with 24 history months and 1 opening-balance column, CYActFirstMon is 26,
        ' LYActFirstMon is 14 and CYActLastMon is 37.
        Call SetMatrixVar(hMatrixSales, "LYActFirstMon", Format(NumHistMonths + CYOpenBalCol + 1 - 12, ""))
        Call SetMatrixVar(hMatrixSales, "CYActLastMon", Format(NumHistMonths + CYOpenBalCol + 12, ""))

        ' This is the absolute column of the last actual month. With GlobLastActMonth = 5 it is 5
        ' + 24 + 1 = 30, so the same month last year is 18 and next year is 42.
        CurrOBCol = GlobLastActMonth + NumHistMonths + CYOpenBalCol
        LYOpenBalCol = CurrOBCol - 12
        NYActMon = CurrOBCol + 12

        ' The first month shown depends on how many are protected. It will be the
        ' last actual month less 2, or the first actual month belonging to the current
        ' fiscal year if the number to be protected carries over to last FY.

        If GlobLastActMonth > 2 Then
            ' From month 3 onward, display starts at the current year's first month, and every
            ' actual month so far is protected.
            FirstFcstDisplayMon = NumHistMonths + CYOpenBalCol + 1
            LastFcstProtectedMon = GlobLastActMonth
        Else
            ' In months 1 and 2, display reaches back two columns into last year. With CurrOBCol =
            ' 26 it starts at 24, and the protected count is fixed at 3.
            FirstFcstDisplayMon = CurrOBCol - 2
            LastFcstProtectedMon = 3
        End If

        Call SetMatrixVar(hMatrixSales, "FirstFcstDisplayMon", Format(FirstFcstDisplayMon, ""))
        Call SetMatrixVar(hMatrixSales, "LastFcstProtectedMon", Format(LastFcstProtectedMon, ""))

        ' Here's where we get trickey, because they will differ as to whether
        ' actual months for the last fiscal year exist in first space here or come
        ' after the forecast assumption months.

        FirstHistMon = 1
        ' History covers every column up to and including the last actual month, opening-balance
        ' columns included.
        LastHistMon = CurrOBCol

        Call SetMatrixVar(hMatrixSales, "FirstHistMon", Format(FirstHistMon, ""))
        Call SetMatrixVar(hMatrixSales, "LastHistMon", Format(LastHistMon, ""))

        FirstProjMon = LastHistMon + 1
        ' The projection end is counted back from the month block's end by NumAddlMons, then
        ' extended by 12 per projection year held as months. For example, 60 - 24 + 1 * 12 gives
        ' 48.
        LastProjMon = NumMons - NumAddlMons + NumProjYearsAsMonths * 12

        Call SetMatrixVar(hMatrixSales, "FirstProjMon", Format(FirstProjMon, ""))
        Call SetMatrixVar(hMatrixSales, "LastProjMon", Format(LastProjMon, ""))

        NumBudMons = GetBudMonths(GlobModelName)

        ' CYFirstMon stays 0 when the model has no budget months, and it is published as CYBudMon
        ' near the end.
        If NumBudMons > 0 Then
            CYFirstMon = NumMons + GlobLastActMonth
        End If
        ' The budget months always start right after the month block. With zero budget months,
        ' BudLastMon ends up one less than BudFirstMon.
        BudFirstMon = NumMons + 1
        BudLastMon = BudFirstMon + NumBudMons - 1

        Call SetMatrixVar(hMatrixSales, "FirstBudMon", Format(BudFirstMon, ""))
        Call SetMatrixVar(hMatrixSales, "LastBudMon", Format(BudLastMon, ""))
        Call SetMatrixVar(hMatrixSales, "CYFirstBudMon", Format(BudFirstMon, ""))

        ' This is always eleven columns past CYFirstBudMon, whatever NumBudMons is.
        Call SetMatrixVar(hMatrixSales, "CYLastBudMon", Format(BudFirstMon + 12 - 1, ""))

        ' The next-year budget variables are only written when there are more than 12 budget
        ' months. Otherwise they are not set here at all.
        If NumBudMons > 12 Then

            Call SetMatrixVar(hMatrixSales, "NYFirstBudMon", Format(BudFirstMon + 12, ""))
            Call SetMatrixVar(hMatrixSales, "NYLastBudMon", Format(BudFirstMon + 24 - 1, ""))

        End If

        ' now the cumulative variables: YTD's, averages, quarters and
        ' the full years.

        NumAddlYTD = GetYTDMonths(GlobModelName)
        ' These two counts size the YTD blocks that sit between the budget months and the
        ' averages. Every later offset includes them.
        NumAddlBudYTD = GetBudYTDMonths(GlobModelName)

        ' This value is published now and then recalculated and published again after the YTD
        ' section.
        If NumAddlBudYTD > 0 Then
            CYBudYTD = NumMons + NumBudMons + NumAddlYTD + GlobLastActMonth
        Else
            CYBudYTD = 0 'added as cannot assign a value to a null length string which occurd in some models.
        End If

        Call SetMatrixVar(hMatrixSales, "CYBudYTD", Format(CYBudYTD, ""))

        NumAvgMonths = GetAvgMonths(GlobModelName)

        If NumAvgMonths > 0 Then

            ' The averages are indexed like the months: the offset to the block, plus 12 per
            ' history year, plus the last actual month. For example, 60 + 12 + 0 + 0 + 24 + 5 =
            ' 101, so LYActAvg is 89 and NYActAvg is 113.
            CYActAvg = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD + NumHistYears * 12 + GlobLastActMonth
            LYActAvg = CYActAvg - 12
            NYActAvg = CYActAvg + 12
            ' With the same numbers the average block starts at 73. LastProjAvg is then the
            ' block's last column, 73 + NumAvgMonths - 1.
            FirstHistAvg = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD + 1
            LastHistAvg = CYActAvg
            FirstProjAvg = LastHistAvg + 1
            LastProjAvg = FirstHistAvg + NumAvgMonths - 1
        Else
            ' With no average months every average position is 0, which is also what later blocks
            ' rely on when NumAvgMonths adds nothing to their offsets.
            CYActAvg = 0
            LYActAvg = 0
            NYActAvg = 0
            FirstHistAvg = 0
            LastHistAvg = 0
            FirstProjAvg = 0
            LastProjAvg = 0
            'added as these remain the default values they were defined as in dimfunctions if avg months are set to 0. Until now there were not
            'set to anything and defaulted to 0, but the dimfunction values were then assigned.
        End If

        Call SetMatrixVar(hMatrixSales, "CYActAvg", Format(CYActAvg, ""))
        Call SetMatrixVar(hMatrixSales, "LYActAvg", Format(LYActAvg, ""))
        Call SetMatrixVar(hMatrixSales, "NYActAvg", Format(NYActAvg, ""))

        Call SetMatrixVar(hMatrixSales, "FirstHistAvg", Format(FirstHistAvg, ""))
        Call SetMatrixVar(hMatrixSales, "LastHistAvg", Format(LastHistAvg, ""))
        Call SetMatrixVar(hMatrixSales, "FirstProjAvg", Format(FirstProjAvg, ""))
        Call SetMatrixVar(hMatrixSales, "LastProjAvg", Format(LastProjAvg, ""))

        NumBudMonths = GetBudAvgMonths(GlobModelName)

        ' now the Bud months that might exist in the calculated header that follow the forecast active forecast assumptions

        If NumBudMonths > 0 Then
            ' The budget averages follow straight after the average block. CYBudAvg picks the
            ' current month within them by adding GlobLastActMonth.
            CYBudAvg = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD + NumAvgMonths + GlobLastActMonth
            FirstBudAvg = LastProjAvg + 1
            LastBudAvg = FirstBudAvg + NumBudMonths - 1
        Else
            CYBudAvg = 0
            FirstBudAvg = 0
            LastBudAvg = 0
        End If

        Call SetMatrixVar(hMatrixSales, "CYBudAvg", Format(CYBudAvg, ""))
        Call SetMatrixVar(hMatrixSales, "FirstBudAvg", Format(FirstBudAvg, ""))
        Call SetMatrixVar(hMatrixSales, "LastBudAvg", Format(LastBudAvg, ""))
        ' These counts are read again from the model before the quarter section, overwriting the
        ' values read earlier.
        NumHistMonths = GetNumHistMonths(GlobModelName)

        NumQtrs = GetNumQtrs(GlobModelName)

        If NumQtrs > 0 Then
            ' Quarters are indexed as the offset, plus 3 months per quarter of history, plus whole
            ' quarters elapsed. Int floors, so with an offset of 100, 24 history months and
            ' GlobLastActMonth = 5, the result is 100 + 8 + 1 = 109. In months 1 and 2 it points
            ' at the last history quarter.
            CYActQtr = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths _
            + (NumHistMonths / 3) + Int(GlobLastActMonth / 3)
            LYActQtr = CYActQtr - 4
            NYActQtr = CYActQtr + 4
            FirstHistQtr = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD + NumAvgMonths + NumBudMonths + 1
            LastHistQtr = CYActQtr
            FirstProjQtr = LastHistQtr + 1
            ' The projection quarters end at the quarter block's end, less NumAddlMons / 3 and
            ' plus NumProjYearsAsMonths / 3. Both divisions are floating, and the total is rounded
            ' to Short.
            LastProjQtr = FirstHistQtr + NumQtrs - 1 - (NumAddlMons / 3) + NumProjYearsAsMonths / 3

        Else
            CYActQtr = 0
            LYActQtr = 0
            NYActQtr = 0
            FirstHistQtr = 0
            LastHistQtr = 0
            FirstProjQtr = 0
            LastProjQtr = 0
        End If

        Call SetMatrixVar(hMatrixSales, "CYActQtr", Format(CYActQtr, ""))
        Call SetMatrixVar(hMatrixSales, "LYActQtr", Format(LYActQtr, ""))
        Call SetMatrixVar(hMatrixSales, "NYActQtr", Format(NYActQtr, ""))

        Call SetMatrixVar(hMatrixSales, "FirstHistQtr", Format(FirstHistQtr, ""))
        Call SetMatrixVar(hMatrixSales, "LastHistQtr", Format(LastHistQtr, ""))
        Call SetMatrixVar(hMatrixSales, "FirstProjQtr", Format(FirstProjQtr, ""))
        Call SetMatrixVar(hMatrixSales, "LastProjQtr", Format(LastProjQtr, ""))

        ' now the Bud quarters that might be directly after the forecast assumption quarters.

        NumBudQtrs = GetBudQtrs(GlobModelName)

        If NumBudQtrs > 0 Then
            ' The budget quarters begin immediately after the quarter block. If NumQtrs is 0,
            ' FirstHistQtr is 0, so this is just NumQtrs added to 0.
            CYFirstBudQtr = FirstHistQtr + NumQtrs
            CYLastBudQtr = CYFirstBudQtr + NumBudQtrs - 1
        Else
            CYFirstBudQtr = 0
            CYLastBudQtr = 0
        End If

        If NumBudQtrs > 0 Then
            CYBudQtr = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD + NumAvgMonths + NumBudMonths + NumQtrs + Int(GlobLastActMonth / 3)
            ' Int(GlobLastActMonth / 3) is 0 in months 1 and 2, so 1 is added to land on the first
            ' budget quarter. Months 3 to 5 also give the first one, and month 6 gives the second.
            If GlobLastActMonth < 3 Then
                CYBudQtr = CYBudQtr + 1
            End If
        Else
            CYBudQtr = 0
        End If

        Call SetMatrixVar(hMatrixSales, "CYBudQtr", Format(CYBudQtr, ""))
        Call SetMatrixVar(hMatrixSales, "FirstBudQtr", Format(CYFirstBudQtr, ""))
        Call SetMatrixVar(hMatrixSales, "LastBudQtr", Format(CYLastBudQtr, ""))

        NumYears = GetNumYears(GlobModelName)

        If NumYears > 0 Then

            ' Years are one column each, so the current year is the offset plus the number of
            ' history years plus one. For example, with an offset of 140 and 2 history years this
            ' gives 143, with LYActYear 142 and NYActYear 144.
            CYActYear = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs _
            + NumHistYears + 1

            LYActYear = CYActYear - 1
            NYActYear = CYActYear + 1
            ' LastProjYear is the last column of the year block, so the projected years are
            ' whatever follows the current year inside it.
            FirstHistYear = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs + 1
            LastHistYear = CYActYear
            FirstProjYear = LastHistYear + 1
            LastProjYear = FirstHistYear + NumYears - 1

        Else
            CYActYear = 0
            LYActYear = 0
            NYActYear = 0
            FirstHistYear = 0
            LastHistYear = 0
            FirstProjYear = 0
            LastProjYear = 0
        End If

        Call SetMatrixVar(hMatrixSales, "FirstHistYear", Format(FirstHistYear, ""))
        Call SetMatrixVar(hMatrixSales, "LastHistYear", Format(LastHistYear, ""))
        Call SetMatrixVar(hMatrixSales, "FirstProjYear", Format(FirstProjYear, ""))
        Call SetMatrixVar(hMatrixSales, "LastProjYear", Format(LastProjYear, ""))


        ' now the quals and years that are directly after the forecast assumption quals and years.


        NumAddlYears = GetNumAddlYears(GlobModelName)

        If NumAddlYears > 0 Then
            ' The additional years start right after the year block.
            FirstAddlYear = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs + NumYears _
            + 1
            LastAddlYear = FirstAddlYear + NumAddlYears - 1
        Else
            FirstAddlYear = 0
            LastAddlYear = 0
        End If

        Call SetMatrixVar(hMatrixSales, "FirstAddlYear", Format(FirstAddlYear, ""))
        Call SetMatrixVar(hMatrixSales, "LastAddlYear", Format(LastAddlYear, ""))

        ' and the bud year(s) that might follow the forecast assumption columns

        NumBudYears = GetBudYears(GlobModelName)

        If NumBudYears > 0 Then
            ' The budget years follow the additional years. The first budget year is the current
            ' one.
            CYBudYear = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs + NumYears _
            + NumAddlYears _
            + 1
            CYFirstBudYear = CYBudYear
            CYLastBudYear = CYFirstBudYear + NumBudYears - 1
        Else
            CYBudYear = 0
            CYFirstBudYear = 0
            CYLastBudYear = 0
        End If

        Call SetMatrixVar(hMatrixSales, "CYActYear", Format(CYActYear, ""))
        Call SetMatrixVar(hMatrixSales, "LYActYear", Format(LYActYear, ""))
        Call SetMatrixVar(hMatrixSales, "NYActYear", Format(NYActYear, ""))

        Call SetMatrixVar(hMatrixSales, "CYBudYear", Format(CYBudYear, ""))
        ' NYBudYear is only written when there are at least two budget years.
        If NumBudYears > 1 Then
            Call SetMatrixVar(hMatrixSales, "NYBudYear", Format(CYBudYear + 1, ""))
        End If
        Call SetMatrixVar(hMatrixSales, "FirstBudYear", Format(CYFirstBudYear, ""))
        Call SetMatrixVar(hMatrixSales, "LastBudYear", Format(CYLastBudYear, ""))

        ' now the YTD columns

        NumYTDs = GetNumYtd(GlobModelName)

        ' When YTD months exist, the YTD block is laid out month by month right after the budget
        ' months. Current, last and next year are therefore 12 columns apart, just as in the month
        ' block.
        If NumAddlYTD > 0 Then
            CYActYTD = NumMons + NumBudMons + NumHistYears * 12 + GlobLastActMonth
            LYActYTD = CYActYTD - 12
            LY1ActYTD = LYActYTD - 12
            NYActYTD = CYActYTD + 12
            FirstHistYTD = NumMons + NumBudMons + 1
            LastHistYTD = CYActYTD
            CYActFirstYTD = LastHistYTD - GlobLastActMonth + 1
            FirstProjYTD = LastHistYTD + 1
            LastProjYTD = NumMons + NumBudMons + NumAddlYTD
        Else
            ' Without YTD months, YTD is taken as one column per year after the budget years.
            ' Neighbouring years are therefore 1 apart, and the current one is found by adding the
            ' history years plus one.
            CYActYTD = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs + NumYears _
            + NumAddlYears + NumBudYears + NumHistYears + 1
            LYActYTD = CYActYTD - 1
            LY1ActYTD = LYActYTD - 1
            NYActYTD = CYActYTD + 1
            ' In the per-year layout, the first history YTD column is the one holding the first
            ' history year.
            FirstHistYTD = CYActYTD - NumHistYears
            LastHistYTD = CYActYTD
            CYActFirstYTD = LastHistYTD
            FirstProjYTD = LastHistYTD + 1
            ' NumAddlMons / 12 is a floating division, rounded to Short, giving the number of
            ' projected YTD years.
            LastProjYTD = LastHistYTD + NumAddlMons / 12
        End If

        Call SetMatrixVar(hMatrixSales, "NumYTDs", Format(NumYTDs, ""))
        Call SetMatrixVar(hMatrixSales, "CYActYTD", Format(CYActYTD, ""))
        Call SetMatrixVar(hMatrixSales, "CYActFirstYTD", Format(CYActFirstYTD, ""))
        Call SetMatrixVar(hMatrixSales, "LYActYTD", Format(LYActYTD, ""))
        Call SetMatrixVar(hMatrixSales, "LYActYTD-1", Format(LY1ActYTD, ""))
        Call SetMatrixVar(hMatrixSales, "NYActYTD", Format(NYActYTD, ""))
        Call SetMatrixVar(hMatrixSales, "FirstHistYTD", Format(FirstHistYTD, ""))
        Call SetMatrixVar(hMatrixSales, "LastHistYTD", Format(LastHistYTD, ""))
        Call SetMatrixVar(hMatrixSales, "FirstProjYTD", Format(FirstProjYTD, ""))
        Call SetMatrixVar(hMatrixSales, "LastProjYTD", Format(LastProjYTD, ""))

        ' and the bud YTD columns

        NumBudYTD = GetBudYTD(GlobModelName)

        ' This overwrites the CYBudYTD set earlier. Its month-by-month layout omits NumAddlBudYTD
        ' from the offset and adds GlobLastActMonth instead.
        If NumAddlBudYTD > 0 Then
            CYBudYTD = NumMons + NumBudMons + NumAddlYTD + GlobLastActMonth
            FirstBudYTD = NumMons + NumBudMons + NumAddlYTD + 1
            LastBudYTD = FirstBudYTD + NumAddlBudYTD - 1
        Else
            ' In the per-year layout, the budget YTD is one column after the YTD years block, and
            ' the first and last budget YTD columns are that same column.
            CYBudYTD = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs + NumYears _
            + NumAddlYears + NumBudYears + NumHistYears + NumYTDs + 1
            FirstBudYTD = CYBudYTD
            LastBudYTD = CYBudYTD
        End If

        Call SetMatrixVar(hMatrixSales, "CYBudYTD", Format(CYBudYTD, ""))
        Call SetMatrixVar(hMatrixSales, "FirstBudYTD", Format(FirstBudYTD, ""))
        Call SetMatrixVar(hMatrixSales, "LastBudYTD", Format(LastBudYTD, ""))

        ' and some things related to the input forecast years

        NumOfInpYears = GetNumYearsInp(GlobModelName)

        If NumOfInpYears > 0 Then
            ' The input years come after every other block, with the current input year found by
            ' adding the history years plus one, the same way as for years and YTD.
            CYActYearINP = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs + NumYears _
            + NumAddlYears + NumBudYears + NumYTDs + NumBudYTD + NumHistYears + 1
            LYActYearINP = CYActYearINP - 1
            NYActYearINP = CYActYearINP + 1
        Else
            CYActYearINP = 0
            LYActYearINP = 0
            NYActYearINP = 0
        End If

        Call SetMatrixVar(hMatrixSales, "CYActYearINP", Format(CYActYearINP, ""))
        Call SetMatrixVar(hMatrixSales, "LYActYearINP", Format(LYActYearINP, ""))
        Call SetMatrixVar(hMatrixSales, "NYActYearINP", Format(NYActYearINP, ""))

        If GetBudYearsInp(GlobModelName) > 0 Then
            ' This offset adds NumOfInpYears plus one but not the history years, so it points just
            ' past the input years block.
            CYBudYearINP = NumMons + NumBudMons + NumAddlYTD + NumAddlBudYTD _
            + NumAvgMonths + NumBudMonths + NumQtrs + NumBudQtrs + NumYears _
            + NumAddlYears + NumBudYears + NumYTDs + NumBudYTD + NumOfInpYears _
            + 1
        Else
            CYBudYearINP = 0
        End If

        Call SetMatrixVar(hMatrixSales, "CYBudYearINP", Format(CYBudYearINP, ""))

        ' The title of the last actual month's column supplies the month and year labels that are
        ' used in column titles.
        CurrColName = GetAPIString(GetColName(hMatrixSales, CurrOBCol))

        Mon = Mid(CurrColName, 1, 3)
        CYChar = Right(CurrColName, 4)
        ' The last four characters of the title must parse as an integer, or CInt throws and the
        ' rest of the variables are never set.
        LYChar = Format(CInt(CYChar) - 1, "")

        Call SetMatrixVar(hMatrixSales, "LastCol", Format(VLastCol, ""))

        Call SetMatrixVar(hMatrixSales, "CYActMon", Format(CurrOBCol, ""))
        Call SetMatrixVar(hMatrixSales, "CYActMon-11", Format(CurrOBCol - 11, ""))
        Call SetMatrixVar(hMatrixSales, "LYActMon", Format(LYOpenBalCol, ""))
        Call SetMatrixVar(hMatrixSales, "NYActMon", Format(NYActMon, ""))
        ' This is 0 unless the model has budget months.
        Call SetMatrixVar(hMatrixSales, "CYBudMon", Format(CYFirstMon, ""))
        Call SetMatrixVar(hMatrixSales, "CY", CYChar)
        Call SetMatrixVar(hMatrixSales, "LY", LYChar)
        Call SetMatrixVar(hMatrixSales, "NY", Format(CInt(CYChar) + 1, ""))
        Call SetMatrixVar(hMatrixSales, "Mon", Mon)
        ' GlobLastActMonth is a fiscal month, so it is converted to a calendar month before
        ' LongMONTHNAMES is indexed.
        Call SetMatrixVar(hMatrixSales, "MonthName", LongMONTHNAMES(GetCalMonthFromFiscalMonth(GlobLastActMonth)))
        Call SetMatrixVar(hMatrixSales, "CurrColName", CurrColName)
        CurrMon = GlobLastActMonth

        ' The month markers sit one column past the last actual month in this year, last year and
        ' the year before. With CurrOBCol = 30 they are 31, 19 and 7.
        MonthMarkerCol = CYOpenBalCol + NumHistMonths + CurrMon + 1
        Call SetMatrixVar(hMatrixSales, "MonthMarkCol", Format(MonthMarkerCol, ""))
        MonthMarkerCol = CYOpenBalCol + NumHistMonths + CurrMon + 1 - 12
        Call SetMatrixVar(hMatrixSales, "MonthMarkCol1", Format(MonthMarkerCol, ""))
        MonthMarkerCol = CYOpenBalCol + NumHistMonths + CurrMon + 1 - 24
        Call SetMatrixVar(hMatrixSales, "MonthMarkCol2", Format(MonthMarkerCol, ""))
        ' The quarter marker adds no block offset, unlike CYActQtr, so it counts quarters from
        ' one. With 24 history months and month 5 it is 8 + 1 + 1 = 10.
        MonthMarkerCol = NumHistMonths / 3 + Int(CurrMon / 3) + 1
        Call SetMatrixVar(hMatrixSales, "QtrMarkCol", Format(MonthMarkerCol, ""))
        ' Each earlier year is 4 quarters back, so from 10 the next markers are 6 and then 2.
        MonthMarkerCol = MonthMarkerCol - 4
        Call SetMatrixVar(hMatrixSales, "QtrMarkCol1", Format(MonthMarkerCol, ""))
        MonthMarkerCol = MonthMarkerCol - 4
        Call SetMatrixVar(hMatrixSales, "QtrMarkCol2", Format(MonthMarkerCol, ""))


        Call SetMatrixVar(hMatrixSales, "FYEnd", Format(GlobFYEnd, ""))
        Call SetMatrixVar(hMatrixSales, "LastActMonth", Format(GlobLastActMonth, ""))

        ' This is the last actual month expressed as a month number in the following year, for
        ' example 5 becomes 17.
        Call SetMatrixVar(hMatrixSales, "LastActMonth+12", Format(GlobLastActMonth + 12, ""))
        Call SetMatrixVar(hMatrixSales, "CurrFiscalYear", Format(GlobCurrFiscalYear, ""))

        Call SetMatrixVar(hMatrixSales, "ModelName", GlobModelName)

        Call SetMatrixVar(hMatrixSales, "BenchMark", Format(GlobBenchMarkOnly, ""))

    End Sub

#End Region

End Module
