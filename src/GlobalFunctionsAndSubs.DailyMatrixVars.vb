Option Compare Text


Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Data.OleDb
Imports System.IO.Compression
Imports System.Net.Mail

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Writes named column markers and settings into the sales matrix `hMatrixSales` through
    ''' `SetMatrixVar`, so the matrix can find each period block by name instead of by fixed
    ''' position. It reads block sizes from the model (history, projection, budget, YTD, average,
    ''' quarter, year and input counts) and adds them up in a fixed order to get each block's start
    ''' column. It then places the current, last and next year markers inside each block, using
    ''' `GlobLastActMonth` as the fiscal month of the last actual. The current-year label comes from
    ''' the matrix's own column names. When `SaveStr` is empty it also stores model, company, import
    ''' and consolidation settings. It ends by reading two rows of the matrix to set the day-level
    ''' markers.
    ''' </summary>
    Public Sub SetMatrixVarsInFileDaily(hMatrixSales As Long, GlobLastActWeek As Short, SaveStr As String)
        Dim APIReturnStr As String
        Dim x As Short
        Dim NumHistMonths As Short
        Dim CalLastActMonth As Short
        Dim LastActMonth2 As Short
        Dim LYMonthName As Short
        Dim NYActScratchYear As Short
        Dim CurrMonth As Short
        Dim CYActYTD As Short
        Dim LYActYTD As Short
        Dim LYActYTD1 As Short
        Dim NumMonths As Short
        Dim NumQtrs As Short
        Dim NumYears As Short
        Dim PrevYearHistStartMon As Short
        Dim APIStr As String
        Dim LastColStr As String
        Dim SaveResultStr2 As String
        Dim SaveResultStr1 As String = ""
        Dim YearNum As Short
        Dim MonthNum As Short
        Dim NumHistQtrs As Short
        Dim Temp2 As Short
        Dim TotMatrixCols As Short
        Dim Col As Short
        Dim NumBudMonths As Short
        Dim NumYTDMonths As Short
        Dim NumAvgMonths As Short
        Dim NumBudYTDMonths As Short
        Dim NumBudAvgMonths As Short
        Dim NumAddlYears As Short
        Dim FirstAddlYear As Short
        Dim LastAddlYear As Short
        Dim NumYearsInp As Short
        Dim NumBudYTD As Short
        Dim NumBudYears As Short
        Dim NumBudQtrs As Short
        Dim CYBudYTD As Short
        Dim CYActFirstYTD As Short
        Dim NYActYTD As Short
        Dim CYActAvg As Short
        Dim LYActAvg As Short
        Dim NYActAvg As Short
        Dim CYBudAvg As Short
        Dim CYActQtr As Short
        Dim LYActQtr As Short
        Dim NYActQtr As Short
        Dim CYBudQtr As Short
        Dim CYActYear As Short
        Dim LYActYear As Short
        Dim NYActYear As Short
        Dim CYBudYear As Short
        Dim NumYTD As Short
        Dim CYActYearInp As Short
        Dim LYActYearInp As Short
        Dim NYActYearInp As Short
        Dim CYBudYearInp As Short
        Dim FirstHistMon As Short
        Dim LastHistMon As Short
        Dim LastHistMon2 As Short
        Dim FirstProjMon As Short
        Dim LastProjMon As Short
        Dim FirstBudMon As Short
        Dim LastBudMon As Short
        Dim FirstHistYTD As Short
        Dim LastHistYTD As Short
        Dim LastHistYTD2 As Short
        Dim FirstProjYTD As Short
        Dim LastProjYTD As Short
        Dim FirstBudYTD As Short
        Dim LastBudYTD As Short
        Dim FirstHistAvg As Short
        Dim FirstHistAvgGR As Short
        Dim NumMovAvgCols As Short
        Dim LastHistAvg As Short
        Dim FirstProjAvg As Short
        Dim LastProjAvg As Short
        Dim FirstBudAvg As Short
        Dim LastBudAvg As Short
        Dim FirstHistYear As Short
        Dim LastHistYear As Short
        Dim FirstProjYear As Short
        Dim LastProjYear As Short
        Dim FirstBudYear As Short
        Dim LastBudYear As Short
        Dim FirstHistQtr As Short
        Dim LastHistQtr As Short
        Dim LastHistQtr2 As Short
        Dim FirstProjQtr As Short
        Dim LastProjQtr As Short
        Dim FirstBudQtr As Short
        Dim LastBudQtr As Short
        Dim NumProjMonths As Short
        Dim FirstFcstDisplayMon As Short
        Dim LastFcstProtectedMon As Short
        Dim NumSpecials As Short
        Dim LastHistDayCol As Short
        Dim x1 As Short
        Dim CellValue As Double
        Dim CurrMTDDay As Short
        Dim CurrMTDCol As Short
        Dim APIReturnInt As Integer

        ' AutoCalc is passed through unchanged from the global, before any layout marker is
        ' written.
        SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)

        ' we want to set spares
        Temp2 = GetNumSpares(GlobModelName)
        ' Spares are the last columns of the matrix. For example, with 100 total columns and 2
        ' spares, Spare1 is 99 and Spare2 is 100.
        TotMatrixCols = GetTotMatrixCols(GlobModelName)
        For Col = 1 To Temp2
            SetMatrixVar(hMatrixSales, "Spare" & Format(Col, ""), Format(TotMatrixCols - Temp2 + Col, ""))
        Next

        ' we want to set specials...  
        NumSpecials = GetNumSpecials(GlobModelName)
        ' Specials sit just before the spares. With 100 columns, 2 spares and 3 specials, the
        ' three names map to 96, 97 and 98. Any special beyond the third matches no Case, so it
        ' gets no marker.
        If NumSpecials > 0 Then
            For Col = 1 To NumSpecials
                Select Case Col
                    Case 1
                        SetMatrixVar(hMatrixSales, "Rolling12Total", Format(TotMatrixCols - Temp2 - NumSpecials + Col, ""))
                    Case 2
                        SetMatrixVar(hMatrixSales, "ActVsBudVar", Format(TotMatrixCols - Temp2 - NumSpecials + Col, ""))
                    Case 3
                        SetMatrixVar(hMatrixSales, "ActVsBudPct", Format(TotMatrixCols - Temp2 - NumSpecials + Col, ""))
                End Select
            Next
        End If

        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumHistQtrs = GetHistOpenBalCols(GlobModelName)
        NumProjMonths = GetNumProjMonths(GlobModelName)
        NumMonths = GetNumMonths(GlobModelName)
        NumQtrs = GetNumQtrs(GlobModelName)
        NumYears = GetNumYears(GlobModelName)
        ' In VB, `/` gives a Double, and storing it in a Short rounds it. With 24 history months
        ' this gives 2, which later code uses as a count of whole history years.
        PrevYearHistStartMon = NumHistMonths / 12
        ' Adds the history years, one current year and the projection years. For example, 24
        ' history months and 12 projection months give 2 + 1 + 1 = 4.
        SetMatrixVar(hMatrixSales, "ProtectedYears", Format(PrevYearHistStartMon + 1 + NumProjMonths / 12, ""))
        SetMatrixVar(hMatrixSales, "NumYears", Format(NumYears, ""))
        SetMatrixVar(hMatrixSales, "NumMonths", Format(NumMonths, ""))
        SetMatrixVar(hMatrixSales, "NumQtrs", Format(NumQtrs, ""))
        ' The current year's months start right after the history months and history quarter
        ' columns. With 24 history months and no quarter columns, CY runs from 25 to 36 and LY
        ' starts at 13.
        SetMatrixVar(hMatrixSales, "CYActFirstMon", Format(NumHistMonths + NumHistQtrs + 1, ""))
        SetMatrixVar(hMatrixSales, "LYActFirstMon", Format(NumHistMonths + NumHistQtrs + 1 - 12, ""))
        SetMatrixVar(hMatrixSales, "CYActLastMon", Format(NumHistMonths + NumHistQtrs + 12, ""))

        ' Turns the fiscal month of the last actual into an absolute month column. For example,
        ' month 5 with 24 history columns gives 29. From this, LYActMon is 17 and NYActMon is 41.
        CalLastActMonth = GlobLastActMonth + NumHistMonths + NumHistQtrs
        ' LastActMonth2 is read back from the matrix itself. If it is empty, it falls back to
        ' `GlobLastActMonth`. The result is written to the shared global `GlobLastActMonth2`,
        ' which the quarter and YTD markers below also use.
        APIReturnInt = GetMatrixVar(hMatrixSales, "LastActMonth2", "")
        APIReturnStr = GetAPIString(APIReturnInt)
        If APIReturnStr = "" Then
            GlobLastActMonth2 = GlobLastActMonth
        Else
            GlobLastActMonth2 = CInt(APIReturnStr)
        End If
        LastActMonth2 = GlobLastActMonth2 + NumHistMonths + NumHistQtrs
        LYMonthName = CalLastActMonth - 12
        NYActScratchYear = CalLastActMonth + 12
        ' Early in the year (month 1 or 2), the forecast display starts two months before the last
        ' actual and reaches into the prior year, with the protected month fixed at 3. For
        ' example, month 1 with 24 history months gives 25 - 2 = 23.
        If GlobLastActMonth > 2 Then
            FirstFcstDisplayMon = NumHistMonths + NumHistQtrs + 1
            LastFcstProtectedMon = GlobLastActMonth
        Else
            FirstFcstDisplayMon = CalLastActMonth - 2
            LastFcstProtectedMon = 3
        End If
        SetMatrixVar(hMatrixSales, "FirstFcstDisplayMon", Format(FirstFcstDisplayMon, ""))
        SetMatrixVar(hMatrixSales, "LastFcstProtectedMon", Format(LastFcstProtectedMon, ""))
        FirstHistMon = 1
        LastHistMon = CalLastActMonth
        LastHistMon2 = LastActMonth2
        SetMatrixVar(hMatrixSales, "FirstHistMon", Format(FirstHistMon, ""))
        SetMatrixVar(hMatrixSales, "LastHistMon", Format(LastHistMon, ""))
        SetMatrixVar(hMatrixSales, "LastHistMon2", Format(LastHistMon2, ""))
        LastProjMon = NumMonths
        FirstProjMon = LastHistMon + 1
        SetMatrixVar(hMatrixSales, "FirstProjMon", Format(FirstProjMon, ""))
        SetMatrixVar(hMatrixSales, "LastProjMon", Format(LastProjMon, ""))
        ' `CurrMonth` is set only when budget months exist. Otherwise it stays 0 and is written as
        ' CYBudMon further down.
        NumBudMonths = GetBudMonths(GlobModelName)
        If NumBudMonths > 0 Then
            ' The budget block starts at `NumMonths` + 1, so this is the budget column for the
            ' same fiscal month. For example, with 48 months and month 5, FirstBudMon is 49 and
            ' CYBudMon is 53.
            CurrMonth = NumMonths + GlobLastActMonth
        End If
        FirstBudMon = NumMonths + 1
        LastBudMon = FirstBudMon + NumBudMonths - 1
        SetMatrixVar(hMatrixSales, "FirstBudMon", Format(FirstBudMon, ""))
        SetMatrixVar(hMatrixSales, "LastBudMon", Format(LastBudMon, ""))
        SetMatrixVar(hMatrixSales, "CYFirstBudMon", Format(FirstBudMon, ""))
        SetMatrixVar(hMatrixSales, "CYLastBudMon", Format(FirstBudMon + 12 - 1, ""))
        ' The NY budget range is written only when the budget covers more than one year. Otherwise
        ' those keys are not touched by this method.
        If NumBudMonths > 12 Then
            SetMatrixVar(hMatrixSales, "NYFirstBudMon", Format(FirstBudMon + 12, ""))
            SetMatrixVar(hMatrixSales, "NYLastBudMon", Format(FirstBudMon + 24 - 1, ""))
        End If
        NumYTDMonths = GetYTDMonths(GlobModelName)
        NumBudYTDMonths = GetBudYTDMonths(GlobModelName)
        ' The CYBudYTD key is recomputed and written again in the budget-YTD step further down, so
        ' the final stored value comes from there.
        If NumBudYTDMonths > 0 Then
            CYBudYTD = NumMonths + NumBudMonths + NumYTDMonths + GlobLastActMonth
        Else
            CYBudYTD = 0
        End If
        SetMatrixVar(hMatrixSales, "CYBudYTD", Format(CYBudYTD, ""))
        NumAvgMonths = GetAvgMonths(GlobModelName)
        ' Average columns follow the months, budget months, YTD months and budget-YTD months
        ' blocks. The CY marker skips the whole history years and then counts to the last actual
        ' month. For example, with a base of 48+12+48+0 = 108, 2 history years and month 5:
        ' FirstHistAvg is 109 and CYActAvg is 108+24+5 = 137, with LY at 125 and NY at 149.
        If NumAvgMonths > 0 Then
            CYActAvg = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + PrevYearHistStartMon * 12 + GlobLastActMonth
            LYActAvg = CYActAvg - 12
            NYActAvg = CYActAvg + 12
            FirstHistAvg = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + 1
            NumMovAvgCols = GetMovAvgCols(GlobModelName)
            ' The growth-rate history range starts after the moving-average columns at the front
            ' of the average block.
            FirstHistAvgGR = FirstHistAvg + NumMovAvgCols
            LastHistAvg = CYActAvg
            FirstProjAvg = LastHistAvg + 1
            LastProjAvg = FirstHistAvg + NumAvgMonths - 1
        Else
            CYActAvg = 0
            LYActAvg = 0
            NYActAvg = 0
            FirstHistAvg = 0
            LastHistAvg = 0
            FirstProjAvg = 0
            LastProjAvg = 0
        End If
        SetMatrixVar(hMatrixSales, "CYActAvg", Format(CYActAvg, ""))
        SetMatrixVar(hMatrixSales, "LYActAvg", Format(LYActAvg, ""))
        SetMatrixVar(hMatrixSales, "NYActAvg", Format(NYActAvg, ""))
        SetMatrixVar(hMatrixSales, "FirstHistAvg", Format(FirstHistAvg, ""))
        SetMatrixVar(hMatrixSales, "FirstHistAvgGR", Format(FirstHistAvgGR, ""))
        SetMatrixVar(hMatrixSales, "LastHistAvg", Format(LastHistAvg, ""))
        SetMatrixVar(hMatrixSales, "FirstProjAvg", Format(FirstProjAvg, ""))
        SetMatrixVar(hMatrixSales, "LastProjAvg", Format(LastProjAvg, ""))
        ' The budget average block follows directly after the last projected average column, so it
        ' depends on `LastProjAvg` computed above. That value is 0 when there are no average
        ' months.
        NumBudAvgMonths = GetBudAvgMonths(GlobModelName)
        If NumBudAvgMonths > 0 Then
            CYBudAvg = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + GlobLastActMonth
            FirstBudAvg = LastProjAvg + 1
            LastBudAvg = FirstBudAvg + NumBudAvgMonths - 1
        Else
            CYBudAvg = 0
            FirstBudAvg = 0
            LastBudAvg = 0
        End If
        SetMatrixVar(hMatrixSales, "CYBudAvg", Format(CYBudAvg, ""))
        SetMatrixVar(hMatrixSales, "FirstBudAvg", Format(FirstBudAvg, ""))
        SetMatrixVar(hMatrixSales, "LastBudAvg", Format(LastBudAvg, ""))
        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumQtrs = GetNumQtrs(GlobModelName)
        ' Quarters follow the average blocks. `Int(month/3)` counts only completed quarters of the
        ' current year. For example, with a base of 156, 24 history months (8 quarters) and month
        ' 5, CYActQtr is 156+8+1 = 165 and FirstHistQtr is 157. With month 2 it would be 164, the
        ' prior year's last quarter.
        If NumQtrs > 0 Then
            CYActQtr = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumHistMonths / 3 + Int(GlobLastActMonth / 3)
            LYActQtr = CYActQtr - 4
            NYActQtr = CYActQtr + 4
            FirstHistQtr = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + 1
            LastHistQtr = CYActQtr
            ' Same as LastHistQtr, but based on the month read from the LastActMonth2 matrix
            ' variable.
            LastHistQtr2 = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumHistMonths / 3 + Int(GlobLastActMonth2 / 3)
            FirstProjQtr = LastHistQtr + 1
            LastProjQtr = FirstHistQtr + NumQtrs - 1
        Else
            CYActQtr = 0
            LYActQtr = 0
            NYActQtr = 0
            FirstHistQtr = 0
            LastHistQtr = 0
            LastHistQtr2 = 0
            FirstProjQtr = 0
            LastProjQtr = 0
        End If
        SetMatrixVar(hMatrixSales, "CYActQtr", Format(CYActQtr, ""))
        SetMatrixVar(hMatrixSales, "LYActQtr", Format(LYActQtr, ""))
        SetMatrixVar(hMatrixSales, "NYActQtr", Format(NYActQtr, ""))
        SetMatrixVar(hMatrixSales, "FirstHistQtr", Format(FirstHistQtr, ""))
        SetMatrixVar(hMatrixSales, "LastHistQtr", Format(LastHistQtr, ""))
        SetMatrixVar(hMatrixSales, "LastHistQtr2", Format(LastHistQtr2, ""))
        SetMatrixVar(hMatrixSales, "FirstProjQtr", Format(FirstProjQtr, ""))
        SetMatrixVar(hMatrixSales, "LastProjQtr", Format(LastProjQtr, ""))
        NumBudQtrs = GetBudQtrs(GlobModelName)
        ' Budget quarters come right after the NumQtrs quarter columns.
        If NumBudQtrs > 0 Then
            FirstBudQtr = FirstHistQtr + NumQtrs
            LastBudQtr = FirstBudQtr + NumBudQtrs - 1
        Else
            FirstBudQtr = 0
            LastBudQtr = 0
        End If
        If NumBudQtrs > 0 Then
            ' This marks the completed quarter inside the budget block. Before the first quarter
            ' completes (month 1 or 2), `Int` gives 0, which would point at the column before the
            ' budget block. The +1 moves it onto the first budget quarter. For example, a base of
            ' 156 with 16 quarters and month 2 gives 172 + 1 = 173, which equals FirstBudQtr.
            CYBudQtr = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + Int(GlobLastActMonth / 3)
            If GlobLastActMonth < 3 Then
                CYBudQtr = CYBudQtr + 1
            End If
        Else
            CYBudQtr = 0
        End If
        SetMatrixVar(hMatrixSales, "CYBudQtr", Format(CYBudQtr, ""))
        SetMatrixVar(hMatrixSales, "FirstBudQtr", Format(FirstBudQtr, ""))
        SetMatrixVar(hMatrixSales, "LastBudQtr", Format(LastBudQtr, ""))
        NumYears = GetNumYears(GlobModelName)
        ' Year columns follow the budget quarters. CY is the year after the whole history years.
        ' For example, with a base of 176 and 2 history years, FirstHistYear is 177 and CYActYear
        ' is 179.
        If NumYears > 0 Then
            CYActYear = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + PrevYearHistStartMon + 1
            LYActYear = CYActYear - 1
            NYActYear = CYActYear + 1
            FirstHistYear = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + 1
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
        SetMatrixVar(hMatrixSales, "FirstHistYear", Format(FirstHistYear, ""))
        SetMatrixVar(hMatrixSales, "LastHistYear", Format(LastHistYear, ""))
        SetMatrixVar(hMatrixSales, "FirstProjYear", Format(FirstProjYear, ""))
        SetMatrixVar(hMatrixSales, "LastProjYear", Format(LastProjYear, ""))
        NumAddlYears = GetNumAddlYears(GlobModelName)
        ' Additional years sit after the NumYears year columns and before the budget years.
        If NumAddlYears > 0 Then
            FirstAddlYear = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + 1
            LastAddlYear = FirstAddlYear + NumAddlYears - 1
        Else
            FirstAddlYear = 0
            LastAddlYear = 0
        End If
        SetMatrixVar(hMatrixSales, "FirstAddlYear", Format(FirstAddlYear, ""))
        SetMatrixVar(hMatrixSales, "LastAddlYear", Format(LastAddlYear, ""))
        NumBudYears = GetBudYears(GlobModelName)
        ' Budget years follow the additional years. CY budget is always the first budget year
        ' column.
        If NumBudYears > 0 Then
            CYBudYear = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + 1
            FirstBudYear = CYBudYear
            LastBudYear = FirstBudYear + NumBudYears - 1
        Else
            CYBudYear = 0
            FirstBudYear = 0
            LastBudYear = 0
        End If
        SetMatrixVar(hMatrixSales, "CYActYear", Format(CYActYear, ""))
        SetMatrixVar(hMatrixSales, "LYActYear", Format(LYActYear, ""))
        SetMatrixVar(hMatrixSales, "NYActYear", Format(NYActYear, ""))
        SetMatrixVar(hMatrixSales, "CYBudYear", Format(CYBudYear, ""))
        ' NYBudYear is written only when there are at least two budget years.
        If NumBudYears > 1 Then
            SetMatrixVar(hMatrixSales, "NYBudYear", Format(CYBudYear + 1, ""))
        End If
        SetMatrixVar(hMatrixSales, "FirstBudYear", Format(FirstBudYear, ""))
        SetMatrixVar(hMatrixSales, "LastBudYear", Format(LastBudYear, ""))
        NumYTD = GetNumYtd(GlobModelName)
        ' With YTD months, YTD is a monthly block right after the budget months. For example, 48
        ' months, 12 budget months, 2 history years and month 5 give CYActYTD = 48+12+24+5 = 89,
        ' CYActFirstYTD = 85 (the current year's month 1), FirstHistYTD = 61 and LastProjYTD =
        ' 48+12+NumYTDMonths.
        If NumYTDMonths > 0 Then
            CYActYTD = NumMonths + NumBudMonths + PrevYearHistStartMon * 12 + GlobLastActMonth
            LYActYTD = CYActYTD - 12
            LYActYTD1 = LYActYTD - 12
            NYActYTD = CYActYTD + 12
            FirstHistYTD = NumMonths + NumBudMonths + 1
            LastHistYTD = CYActYTD
            LastHistYTD2 = NumMonths + NumBudMonths + PrevYearHistStartMon * 12 + GlobLastActMonth2
            CYActFirstYTD = LastHistYTD - GlobLastActMonth + 1
            FirstProjYTD = LastHistYTD + 1
            LastProjYTD = NumMonths + NumBudMonths + NumYTDMonths
        Else
            ' Without YTD months, YTD is one column per year placed after the budget years. LY and
            ' NY are therefore one column away rather than twelve, and the projected range spans
            ' `NumProjMonths`/12 columns past CY.
            CYActYTD = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + NumBudYears + PrevYearHistStartMon + 1
            LYActYTD = CYActYTD - 1
            LYActYTD1 = LYActYTD - 1
            NYActYTD = CYActYTD + 1
            FirstHistYTD = CYActYTD - PrevYearHistStartMon
            LastHistYTD = CYActYTD
            LastHistYTD2 = CYActYTD
            CYActFirstYTD = LastHistYTD
            FirstProjYTD = LastHistYTD + 1
            LastProjYTD = LastHistYTD + NumProjMonths / 12
        End If
        SetMatrixVar(hMatrixSales, "NumYTDs", Format(NumYTD, ""))
        SetMatrixVar(hMatrixSales, "CYActYTD", Format(CYActYTD, ""))
        SetMatrixVar(hMatrixSales, "CYActFirstYTD", Format(CYActFirstYTD, ""))
        SetMatrixVar(hMatrixSales, "LYActYTD", Format(LYActYTD, ""))
        SetMatrixVar(hMatrixSales, "LYActYTD-1", Format(LYActYTD1, ""))
        SetMatrixVar(hMatrixSales, "NYActYTD", Format(NYActYTD, ""))
        SetMatrixVar(hMatrixSales, "FirstHistYTD", Format(FirstHistYTD, ""))
        SetMatrixVar(hMatrixSales, "LastHistYTD", Format(LastHistYTD, ""))
        SetMatrixVar(hMatrixSales, "LastHistYTD2", Format(LastHistYTD2, ""))
        SetMatrixVar(hMatrixSales, "FirstProjYTD", Format(FirstProjYTD, ""))
        SetMatrixVar(hMatrixSales, "LastProjYTD", Format(LastProjYTD, ""))
        NumBudYTD = GetBudYTD(GlobModelName)
        ' Budget YTD either follows the YTD month block (offset by the last actual month), or
        ' takes a single yearly column after the yearly YTD block. In the second case first, last
        ' and CY are the same column.
        If NumBudYTDMonths > 0 Then
            CYBudYTD = NumMonths + NumBudMonths + NumYTDMonths + GlobLastActMonth
            FirstBudYTD = NumMonths + NumBudMonths + NumYTDMonths + 1
            LastBudYTD = FirstBudYTD + NumBudYTDMonths - 1
        Else
            CYBudYTD = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + NumBudYears + PrevYearHistStartMon + NumYTD + 1
            FirstBudYTD = CYBudYTD
            LastBudYTD = CYBudYTD
        End If
        SetMatrixVar(hMatrixSales, "CYBudYTD", Format(CYBudYTD, ""))
        SetMatrixVar(hMatrixSales, "FirstBudYTD", Format(FirstBudYTD, ""))
        SetMatrixVar(hMatrixSales, "LastBudYTD", Format(LastBudYTD, ""))
        NumYearsInp = GetNumYearsInp(GlobModelName)
        ' Yearly input columns come after the YTD and budget-YTD blocks. CY again skips the whole
        ' history years.
        If NumYearsInp > 0 Then
            CYActYearInp = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + NumBudYears + NumYTD + NumBudYTD + PrevYearHistStartMon + 1
            LYActYearInp = CYActYearInp - 1
            NYActYearInp = CYActYearInp + 1
        Else
            CYActYearInp = 0
            LYActYearInp = 0
            NYActYearInp = 0
        End If
        SetMatrixVar(hMatrixSales, "CYActYearINP", Format(CYActYearInp, ""))
        SetMatrixVar(hMatrixSales, "LYActYearINP", Format(LYActYearInp, ""))
        SetMatrixVar(hMatrixSales, "NYActYearINP", Format(NYActYearInp, ""))
        ' Budget input years sit after all `NumYearsInp` input year columns. There is no LY or NY
        ' for them.
        If GetBudYearsInp(GlobModelName) > 0 Then
            CYBudYearInp = NumMonths + NumBudMonths + NumYTDMonths + NumBudYTDMonths + NumAvgMonths + NumBudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + NumBudYears + NumYTD + NumBudYTD + NumYearsInp + 1
        Else
            CYBudYearInp = 0
        End If
        SetMatrixVar(hMatrixSales, "CYBudYearINP", Format(CYBudYearInp, ""))

        ' The column name of the last actual month supplies the labels. The first three characters
        ' become "Mon". The last four characters are parsed as an integer: CY is that number, LY
        ' is one less and NY is one more.
        APIReturnInt = GetColName(hMatrixSales, CalLastActMonth)
        APIStr = GetAPIString(APIReturnInt)

        LastColStr = Mid(APIStr, 1, 3)
        SaveResultStr2 = Right(APIStr, 4)
        ' LY is left as an empty string when the name has no trailing characters.
        If SaveResultStr2 <> "" Then
            SaveResultStr1 = Format(CInt(SaveResultStr2) - 1, "")
        End If
        SetMatrixVar(hMatrixSales, "LastCol", Format(VLastCol, ""))
        SetMatrixVar(hMatrixSales, "CYActMon", Format(CalLastActMonth, ""))
        SetMatrixVar(hMatrixSales, "CYActMon2", Format(LastActMonth2, ""))
        SetMatrixVar(hMatrixSales, "CYActMon-11", Format(CalLastActMonth - 11, ""))
        SetMatrixVar(hMatrixSales, "LYActMon", Format(LYMonthName, ""))
        SetMatrixVar(hMatrixSales, "NYActMon", Format(NYActScratchYear, ""))
        SetMatrixVar(hMatrixSales, "CYBudMon", Format(CurrMonth, ""))
        SetMatrixVar(hMatrixSales, "CY", SaveResultStr2)
        SetMatrixVar(hMatrixSales, "LY", SaveResultStr1)
        SetMatrixVar(hMatrixSales, "NY", If(SaveResultStr2 <> "", Format(CInt(SaveResultStr2) + 1, ""), ""))
        SetMatrixVar(hMatrixSales, "Mon", LastColStr)
        ' `GlobLastActMonth` is a fiscal month, so it is converted to a calendar month before
        ' looking up the long month name.
        SetMatrixVar(hMatrixSales, "MonthName", LongMONTHNAMES(GetCalMonthFromFiscalMonth(GlobLastActMonth)))
        SetMatrixVar(hMatrixSales, "CurrColName", APIStr)
        MonthNum = GlobLastActMonth
        ' Marks the column after the last actual month, and the same position one and two years
        ' back. For example, 24 history months and month 5 give 30, 18 and 6.
        YearNum = NumHistQtrs + NumHistMonths + MonthNum + 1
        SetMatrixVar(hMatrixSales, "MonthMarkCol", Format(YearNum, ""))
        YearNum = NumHistQtrs + NumHistMonths + MonthNum + 1 - 12
        SetMatrixVar(hMatrixSales, "MonthMarkCol1", Format(YearNum, ""))
        YearNum = NumHistQtrs + NumHistMonths + MonthNum + 1 - 24
        SetMatrixVar(hMatrixSales, "MonthMarkCol2", Format(YearNum, ""))
        ' This quarter position has no block offset added. For example, 24 history months and
        ' month 5 give 8 + 1 + 1 = 10, then 6 and 2 for the earlier years.
        YearNum = (NumHistMonths / 3) + Int((MonthNum / 3)) + 1
        SetMatrixVar(hMatrixSales, "QtrMarkCol", Format(YearNum, ""))
        YearNum = YearNum - 4
        SetMatrixVar(hMatrixSales, "QtrMarkCol1", Format(YearNum, ""))
        YearNum = YearNum - 4
        SetMatrixVar(hMatrixSales, "QtrMarkCol2", Format(YearNum, ""))
        SetMatrixVar(hMatrixSales, "LastActMonth", Format(GlobLastActMonth, ""))
        SetMatrixVar(hMatrixSales, "LastActMonth+12", Format(GlobLastActMonth + 12, ""))
        ' Only an empty `SaveStr` triggers writing the model, company and import settings. With
        ' any other value, only the layout markers are refreshed.
        If SaveStr = "" Then
            SetMatrixVar(hMatrixSales, "FYEnd", Format(GlobFYEnd, ""))
            SetMatrixVar(hMatrixSales, "CurrFiscalYear", Format(GlobCurrFiscalYear, ""))
            SetMatrixVar(hMatrixSales, "ModelName", GlobModelName)
            SetMatrixVar(hMatrixSales, "BenchMark", Format(GlobBenchMarkOnly, ""))
            SetMatrixVar(hMatrixSales, "CompName", GlobCompName)
            SetMatrixVar(hMatrixSales, "CompID", GlobCompID)
            SetMatrixVar(hMatrixSales, "CaseName", GlobCase)
            ' Writes one key per revenue stream slot, ProdLineName1 through
            ' ProdLineName`MaxRevenueStreams`, taking names from `GlobRevStreamName` by the same
            ' index.
            For x = 1 To MaxRevenueStreams
                SetMatrixVar(hMatrixSales, "ProdLineName" & Format(x, ""), GlobRevStreamName(x))
            Next

            SetMatrixVar(hMatrixSales, "PLImportFile", GlobPLImportFile)
            ' Boolean settings are stored as the text "Yes" or "No", not as numbers.
            If GlobDoingJobClass = True Then
                SetMatrixVar(hMatrixSales, "PLDoingJobClass", "Yes")
            Else
                SetMatrixVar(hMatrixSales, "PLDoingJobClass", "No")
            End If
            SetMatrixVar(hMatrixSales, "QBClassHeaderLines", Format(GlobClassHeaderLines, ""))
            If GlobMapRowsOmit = True Then
                SetMatrixVar(hMatrixSales, "MapRowsOmit", "Yes")
            Else
                SetMatrixVar(hMatrixSales, "MapRowsOmit", "No")
            End If
            SetMatrixVar(hMatrixSales, "MapRowsType", GlobMapRowsType)
            SetMatrixVar(hMatrixSales, "MapRowsNumChars", Format(GlobMapRowsNumChars, ""))
            SetMatrixVar(hMatrixSales, "BSImportFile", GlobBSImportFile)
            SetMatrixVar(hMatrixSales, "PLWorkSheetName", GlobPLWorkSheetName)
            SetMatrixVar(hMatrixSales, "BSWorkSheetName", GlobBSWorkSheetName)
            SetMatrixVar(hMatrixSales, "LastMonthLoaded", GlobLastMonthLoadedStr)
            SetMatrixVar(hMatrixSales, "ImportType", GLobImportType)
            SetMatrixVar(hMatrixSales, "RowMapFileName", GlobRowMapFileName)
            SetMatrixVar(hMatrixSales, "ForecastMapFileName", GlobForecastMapFileName)
            SetMatrixVar(hMatrixSales, "ColMapFileName", GlobColMapFileName)
            ' This overwrites the shared global `GlobIDFFileName` with the import definition file
            ' before storing it, so other code reading the global sees the new value.
            GlobIDFFileName = GlobImportDefFile
            SetMatrixVar(hMatrixSales, "IDFFileName", GlobIDFFileName)
            SetMatrixVar(hMatrixSales, "ADLFileName", GlobADLFileName)
            SetMatrixVar(hMatrixSales, "ImportTimeStamp", GlobImportTimeStamp)
            ' When consolidation is off, ConsolSpecFile is written as empty so it stays in step
            ' with Consol = "No".
            If GlobDoingConsol Then
                SetMatrixVar(hMatrixSales, "Consol", "Yes")
                SetMatrixVar(hMatrixSales, "ConsolSpecFile", GlobConsolSpecFile)
            Else
                SetMatrixVar(hMatrixSales, "Consol", "No")
                SetMatrixVar(hMatrixSales, "ConsolSpecFile", "")
            End If

        End If

        ' The current day of the month is read from column 1 of the "Last Hist Month" row. If that
        ' row is not found, `CurrMTDDay` stays 0.
        x1 = GetRowNum(hMatrixSales, "Last Hist Month")
        If x1 > 0 Then
            GetCell(hMatrixSales, CellValue, x1, 1)
            CurrMTDDay = CellValue
        End If
        ' The first `NumDays` + `NumWeeks` + `NumMonths` columns sit ahead of the day position.
        ' For example, 31 days, 5 weeks, 48 months and day 12 give 1 + 36 + 48 + 11 = 96. With day
        ' 0 the result is 84.
        CurrMTDCol = 1 + (GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName)) + GetNumMonths(GlobModelName) + CurrMTDDay - 1
        SetMatrixVar(hMatrixSales, "CurrMTDCol", Format(CurrMTDCol, ""))
        ' Read the same way from the "Last Hist Col" row. A missing row or a stored 0 both end up
        ' as 31.
        x1 = GetRowNum(hMatrixSales, "Last Hist Col")
        If x1 > 0 Then
            GetCell(hMatrixSales, CellValue, x1, 1)
            LastHistDayCol = CellValue
        End If
        If LastHistDayCol = 0 Then
            LastHistDayCol = 31
        End If
        SetMatrixVar(hMatrixSales, "LastHistDayCol", Format(LastHistDayCol, ""))

    End Sub
End Module
