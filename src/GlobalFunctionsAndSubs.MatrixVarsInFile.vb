Option Compare Text

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Works out each block's column position from the model's counts and the last actual fiscal
    ''' month, and writes each position as a named string variable on hMatrixSales. Blocks run in a
    ''' fixed order: months, budget months, YTD months, budget YTD months, averages, budget
    ''' averages, quarters, budget quarters, years, additional years, budget years, yearly YTDs,
    ''' budget YTDs, input years, budget input years. Each block's first column is the sum of every
    ''' earlier block's count plus one.
    ''' </summary>
    Public Sub SetMatrixVarsInFile(hMatrixSales As Long, GlobLastActMonth As Short, SaveStr As String)
        Dim APIStrLocal As String
        Dim pos, col As Short
        Dim NumDataCols, NumHistMonths As Short
        Dim LastActYTDMon, LastActYTDMon2 As Short
        Dim ProjLastMonActLine, ProjLastMonNYLine As Short
        Dim ProjLastMonBudLine As Short
        Dim ProjYTDMon, ProjYTDMonActLine, ProjYTDMonActLine2, ProjYTDMonBudLine As Short
        Dim NumMonths, NumQtrs, NumYears As Short
        Dim ProtectedYears As Short
        Dim ColName As String
        Dim MonName As String
        Dim Yr As String
        Dim LY As String = ""
        Dim MarkCol As Short
        Dim Dum As Object
        Dim NumSpares As Short
        Dim SpareNum As Short
        Dim TotMatrixCols As Short
        Dim NumSpecials As Short
        Dim NumProjMonths As Short
        Dim NumProjYearsAsMonths As Short
        Dim FirstRealYear As Short
        Dim LastRealYear As Short
        Dim FirstMon, HistLastMon, LastMon2 As Short
        Dim FirstProjMon, LastProjMon As Short
        Dim NumBudMon As Short
        Dim FirstBudMon, LastBudMon As Short
        Dim YTDMonths As Short
        Dim BudYTDMonths As Short
        Dim BudYTD As Short
        Dim AvgMonths As Short
        Dim AvgMon As Short
        Dim ProjAvgMonActLine As Short
        Dim ProjAvgMonBudLine As Short
        Dim ProjAvgMonGR As Short
        Dim NumAvgMovCols As Short
        Dim HistAvgMon As Short
        Dim LastHistAvg, FirstProjAvg As Short
        Dim ProjAvgMon As Short
        Dim BudAvgMonths As Short
        Dim BudAvgMon As Short
        Dim FirstBudAvg, LastBudAvg As Short
        Dim QtrMon As Short
        Dim Last4HistMon As Short
        Dim ProjQtrActLine As Short
        Dim ProjQtr2ActLine As Short
        Dim FirstHistQtr, LastHistQtr, LastHistQtr2, FirstProjQtr, LastProjQtr As Short
        Dim NumBudQtrs As Short
        Dim FirstBudQtr, LastBudQtr As Short
        Dim BudQtr As Short
        Dim YearLineFixedAct As Short
        Dim ProjYearActLine As Short
        Dim ProjYearBudLine As Short
        Dim FirstYear, LastHistYear, FirstProjYear, LastProjYear As Short
        Dim NumAddlYears As Short
        Dim AddlFirstYear, AddlLastYear As Short
        Dim BudYears As Short
        Dim LineBudYearInpProj As Short
        Dim FirstBudYear, LastBudYear As Short
        Dim NumYtd As Short
        Dim FirstHistYTD, LastHistYTD, LastHistYTD2, CYActFirstYTD, FirstProjYTD, LastProjYTD As Short
        Dim NumBudYTD As Short
        Dim FirstBudYTD, LastBudYTD As Short
        Dim NumYearsInp As Short
        Dim CYActYearINP, LYActYearINP, NYActYearINP As Short
        Dim CYBudYearInp As Short

        ' Daily models go entirely through SetMatrixVarsInFileDaily, which gets the global last
        ' actual week and an empty save string. On that path the caller's GlobLastActMonth and
        ' SaveStr are not used, and nothing below runs.
        If GlobModelType = ModType.Daily Then
            Call SetMatrixVarsInFileDaily(hMatrixSales, GlobLastActWeek, "")
            Exit Sub
        End If

        ' This is read back from the matrix rather than the model, so the value must already be
        ' stored there. A missing value gives 0, meaning no projection years are shown as months.
        NumProjYearsAsMonths = GetMatrixVarInt(hMatrixSales, "NumProjYearsAsMonths", 0)

        Dum = SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)
        'Spares (now at top)
        NumSpares = GetNumSpares(GlobModelName)
        ' Spares fill the last columns of the matrix: with 100 total columns and 2 spares, Spare1
        ' is column 99 and Spare2 is column 100.
        TotMatrixCols = GetTotMatrixCols(GlobModelName)
        For SpareNum = 1 To NumSpares
            Dum = SetMatrixVar(hMatrixSales, "Spare" + Format(SpareNum, ""), Format(TotMatrixCols - NumSpares + SpareNum))
        Next
        'Specials (now at top)
        NumSpecials = GetNumSpecials(GlobModelName)
        ' Specials sit just before the spares: with 100 columns, 2 spares and 3 specials they land
        ' on 96, 97 and 98. Only the first three specials get a name; any beyond that fall through
        ' the Select without a variable.
        If NumSpecials > 0 Then
            For SpareNum = 1 To NumSpecials
                Select Case SpareNum
                    Case 1
                        Dum = SetMatrixVar(hMatrixSales, "Rolling12Total", Format(TotMatrixCols - NumSpares - NumSpecials + SpareNum))
                    Case 2
                        Dum = SetMatrixVar(hMatrixSales, "ActVsBudVar", Format(TotMatrixCols - NumSpares - NumSpecials + SpareNum))
                    Case 3
                        Dum = SetMatrixVar(hMatrixSales, "ActVsBudPct", Format(TotMatrixCols - NumSpares - NumSpecials + SpareNum))
                End Select
            Next
        End If

        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumDataCols = GetHistOpenBalCols(GlobModelName)
        NumProjMonths = GetNumProjMonths(GlobModelName)
        NumMonths = GetNumMonths(GlobModelName)
        NumQtrs = GetNumQtrs(GlobModelName)
        NumYears = GetNumYears(GlobModelName)
        ' Counts whole years of history. CInt rounds the quotient, so 24 months gives 2, and 30
        ' months (2.5) rounds to even and also gives 2. The stored value adds one for the current
        ' year and one per projection year shown as months.
        ProtectedYears = CInt(NumHistMonths / 12)
        Dum = SetMatrixVar(hMatrixSales, "ProtectedYears", Format(ProtectedYears + 1 + NumProjYearsAsMonths))
        Dum = SetMatrixVar(hMatrixSales, "NumYears", Format(NumYears))
        Dum = SetMatrixVar(hMatrixSales, "NumMonths", Format(NumMonths))
        Dum = SetMatrixVar(hMatrixSales, "NumQtrs", Format(NumQtrs))

        'figure out stuff based on GlobLastActMonth
        ' Column number for last actual month
        LastActYTDMon = NumHistMonths + NumDataCols + GlobLastActMonth
        ' Month columns follow the opening-balance data columns and the history months. With 1
        ' data column, 24 history months and last actual month 5, the current year runs 26 to 37,
        ' last year starts at 14 and the last actual month is column 30.
        Dum = SetMatrixVar(hMatrixSales, "CYActFirstMon", Format(NumHistMonths + NumDataCols + 1))
        Dum = SetMatrixVar(hMatrixSales, "LYActFirstMon", Format(NumHistMonths + NumDataCols + 1 - 12))
        Dum = SetMatrixVar(hMatrixSales, "CYActLastMon", Format(NumHistMonths + NumDataCols + 12))
        ' Column number for the second last actual month
        APIStrLocal = GetAPIString(GetMatrixVar(hMatrixSales, "LastActMonth2", ""))
        If APIStrLocal = "" Then
            GlobLastActMonth2 = GlobLastActMonth
        Else
            GlobLastActMonth2 = CInt(APIStrLocal)
        End If
        LastActYTDMon2 = NumHistMonths + NumDataCols + GlobLastActMonth2
        ' column numbers for the same month last year and next year
        ProjLastMonActLine = LastActYTDMon - 12
        ' The same month last year and next year sit 12 columns either side of the last actual
        ' month: 18 and 42 in the example above.
        ProjLastMonNYLine = LastActYTDMon + 12

        ' From month 3 on, the displayed forecast starts at the first column of the current year
        ' and the protected value is the month number itself. For months 1 and 2, display starts
        ' two columns before the last actual month (column 25 for month 2 in the example) and the
        ' protected value is fixed at 3.
        If GlobLastActMonth > 2 Then
            FirstRealYear = NumHistMonths + NumDataCols + 1
            LastRealYear = GlobLastActMonth
        Else
            FirstRealYear = LastActYTDMon - 2
            LastRealYear = 3
        End If
        Dum = SetMatrixVar(hMatrixSales, "FirstFcstDisplayMon", Format(FirstRealYear))
        Dum = SetMatrixVar(hMatrixSales, "LastFcstProtectedMon", Format(LastRealYear))

        FirstMon = 1
        LastMon2 = LastActYTDMon2
        ' column number for last month of history
        HistLastMon = LastActYTDMon
        ' FirstHistMon is always 1, LastHistMon is the last actual month column, and the
        ' projection starts in the column after it.
        Dum = SetMatrixVar(hMatrixSales, "FirstHistMon", Format((FirstMon)))
        Dum = SetMatrixVar(hMatrixSales, "LastHistMon", Format((HistLastMon)))
        Dum = SetMatrixVar(hMatrixSales, "LastHistMon2", Format((LastMon2)))
        ' column number for first month of projection
        FirstProjMon = HistLastMon + 1
        ' With 60 months, 12 projection months and no projection years as months, LastProjMon is
        ' 48. Each projection year shown as months pushes it out by 12.
        LastProjMon = NumMonths - NumProjMonths + NumProjYearsAsMonths * 12
        Dum = SetMatrixVar(hMatrixSales, "FirstProjMon", Format(FirstProjMon))
        Dum = SetMatrixVar(hMatrixSales, "LastProjMon", Format(LastProjMon))

        ' first column number for the budget
        NumBudMon = GetBudMonths(GlobModelName)
        ' Gives the current month's column inside the first budget year: with 60 month columns and
        ' month 5 it is 65, the fifth budget column. With no budget months the variable keeps its
        ' default 0, so CYBudMon is written as 0.
        If NumBudMon > 0 Then
            ProjLastMonBudLine = NumMonths + GlobLastActMonth
        End If
        ' Budget months start right after all month columns, so 24 budget months run from 61 to
        ' 84. With none, LastBudMon becomes 60, one less than FirstBudMon, which is an empty
        ' range.
        FirstBudMon = NumMonths + 1
        LastBudMon = FirstBudMon + NumBudMon - 1
        Dum = SetMatrixVar(hMatrixSales, "FirstBudMon", Format(FirstBudMon))
        Dum = SetMatrixVar(hMatrixSales, "LastBudMon", Format(LastBudMon))

        'these are needed in both cases
        Dum = SetMatrixVar(hMatrixSales, "CYFirstBudMon", Format(FirstBudMon))
        Dum = SetMatrixVar(hMatrixSales, "CYLastBudMon", Format((FirstBudMon + 12) - 1))
        ' first column number for added years bud
        If NumBudMon > 12 Then
            ' The current-year budget bounds are always written as a 12-month span, but next
            ' year's bounds are written only when budget months reach into a second year.
            Dum = SetMatrixVar(hMatrixSales, "NYFirstBudMon", Format((FirstBudMon + 12)))
            Dum = SetMatrixVar(hMatrixSales, "NYLastBudMon", Format((FirstBudMon + 24) - 1))
        End If

        YTDMonths = GetYTDMonths(GlobModelName)

        BudYTDMonths = GetBudYTDMonths(GlobModelName)
        ' This position is written as CYBudYTD here, then computed again and written again further
        ' down.
        If BudYTDMonths > 0 Then
            BudYTD = NumMonths + NumBudMon + YTDMonths + GlobLastActMonth
        Else
            BudYTD = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "CYBudYTD", Format(BudYTD))

        ' these variables only count if we have average months
        AvgMonths = GetAvgMonths(GlobModelName)
        ' The average block follows the months, budget months and both YTD month blocks, and the
        ' current-year column skips ProtectedYears times 12 columns. With 84 columns before it, 2
        ' protected years and month 5, CYActAvg is 84 + 24 + 5 = 113, last year is 101, next year
        ' is 125 and FirstHistAvg is 85.
        If AvgMonths > 0 Then
            AvgMon = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + (ProtectedYears * 12) + GlobLastActMonth
            ProjAvgMonActLine = AvgMon - 12
            ProjAvgMonBudLine = AvgMon + 12
            ProjAvgMonGR = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + 1
            NumAvgMovCols = GetMovAvgCols(GlobModelName)
            ' HistAvgMon is only set here, so with no average months it keeps its default 0 and
            ' FirstHistAvgGR is written as 0 like the other average variables.
            HistAvgMon = ProjAvgMonGR + NumAvgMovCols
            LastHistAvg = AvgMon
            FirstProjAvg = LastHistAvg + 1
            ProjAvgMon = (ProjAvgMonGR) + AvgMonths - 1
        Else
            AvgMon = 0
            ProjAvgMonActLine = 0
            ProjAvgMonBudLine = 0
            ProjAvgMonGR = 0
            LastHistAvg = 0
            FirstProjAvg = 0
            ProjAvgMon = 0
        End If

        Dum = SetMatrixVar(hMatrixSales, "CYActAvg", Format(AvgMon))
        Dum = SetMatrixVar(hMatrixSales, "LYActAvg", Format(ProjAvgMonActLine))
        Dum = SetMatrixVar(hMatrixSales, "NYActAvg", Format(ProjAvgMonBudLine))
        Dum = SetMatrixVar(hMatrixSales, "FirstHistAvg", Format(ProjAvgMonGR))
        Dum = SetMatrixVar(hMatrixSales, "FirstHistAvgGR", Format(HistAvgMon))
        Dum = SetMatrixVar(hMatrixSales, "LastHistAvg", Format(LastHistAvg))
        Dum = SetMatrixVar(hMatrixSales, "FirstProjAvg", Format(FirstProjAvg))
        Dum = SetMatrixVar(hMatrixSales, "LastProjAvg", Format(ProjAvgMon))

        BudAvgMonths = GetBudAvgMonths(GlobModelName)
        ' Budget averages follow the average block: FirstBudAvg is one past LastProjAvg, and
        ' CYBudAvg is offset by the full AvgMonths count plus the month. With no budget averages,
        ' all three variables are 0.
        If BudAvgMonths > 0 Then
            BudAvgMon = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + GlobLastActMonth
            FirstBudAvg = ProjAvgMon + 1
            LastBudAvg = FirstBudAvg + BudAvgMonths - 1
        Else
            BudAvgMon = 0
            FirstBudAvg = 0
            LastBudAvg = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "CYBudAvg", Format(BudAvgMon))
        Dum = SetMatrixVar(hMatrixSales, "FirstBudAvg", Format(FirstBudAvg))
        Dum = SetMatrixVar(hMatrixSales, "LastBudAvg", Format(LastBudAvg))

        ' start the quarters as even quarters and round down if odd months or up if even
        NumHistMonths = GetNumHistMonths(GlobModelName)
        NumQtrs = GetNumQtrs(GlobModelName)
        If NumQtrs > 0 Then
            ' Quarter columns follow the budget averages. NumHistMonths / 3 counts history
            ' quarters and Int(month / 3) counts the quarters completed this year. With 84 columns
            ' before the block, 24 history months and month 5 this gives 84 + 8 + 1 = 93, while
            ' month 2 gives 92, the last quarter of the prior year. The sum is floating point and
            ' any fraction is rounded when it is stored into a Short.
            QtrMon = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumHistMonths / 3 + Int((GlobLastActMonth) / 3)
            'Adjusted calendar year end
            Last4HistMon = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumHistMonths / 3 + 4
            ' Last4HistMon, stored as CYActLastQtr, is always the fourth quarter of the current
            ' year whatever the month: 96 in the example. Last year's and next year's quarter
            ' columns sit four away, at 89 and 97.
            ProjQtrActLine = QtrMon - 4
            ProjQtr2ActLine = QtrMon + 4
            ' FirstHistQtr is the first column of the quarter block, and LastHistQtr2 applies the
            ' second cutoff month in the same way as QtrMon.
            FirstHistQtr = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + 1
            LastHistQtr = QtrMon
            LastHistQtr2 = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumHistMonths / 3 + Int((GlobLastActMonth2 / 3))
            FirstProjQtr = LastHistQtr + 1
            ' Projection quarters stop NumProjMonths / 3 columns before the end of the block, plus
            ' four per projection year shown as months. With 20 quarters starting at 85 and 12
            ' projection months this gives 85 + 20 - 1 - 4 = 100.
            LastProjQtr = FirstHistQtr + NumQtrs - 1 - NumProjMonths / 3 + NumProjYearsAsMonths * 4
        Else
            QtrMon = 0
            ProjQtrActLine = 0
            ProjQtr2ActLine = 0
            FirstHistQtr = 0
            LastHistQtr = 0
            LastHistQtr2 = 0
            FirstProjQtr = 0
            LastProjQtr = 0
        End If

        Dum = SetMatrixVar(hMatrixSales, "CYActQtr", Format(QtrMon))
        Dum = SetMatrixVar(hMatrixSales, "CYActLastQtr", Format(Last4HistMon))

        Dum = SetMatrixVar(hMatrixSales, "LYActQtr", Format(ProjQtrActLine))
        Dum = SetMatrixVar(hMatrixSales, "NYActQtr", Format(ProjQtr2ActLine))
        Dum = SetMatrixVar(hMatrixSales, "FirstHistQtr", Format(FirstHistQtr))
        Dum = SetMatrixVar(hMatrixSales, "LastHistQtr", Format(LastHistQtr))
        Dum = SetMatrixVar(hMatrixSales, "LastHistQtr2", Format(LastHistQtr2))
        Dum = SetMatrixVar(hMatrixSales, "FirstProjQtr", Format(FirstProjQtr))
        Dum = SetMatrixVar(hMatrixSales, "LastProjQtr", Format(LastProjQtr))

        NumBudQtrs = GetBudQtrs(GlobModelName)
        If NumBudQtrs > 0 Then
            ' Budget quarters start right after the NumQtrs quarter columns.
            FirstBudQtr = FirstHistQtr + NumQtrs
            LastBudQtr = FirstBudQtr + NumBudQtrs - 1
        Else
            FirstBudQtr = 0
            LastBudQtr = 0
        End If
        If NumBudQtrs > 0 Then
            ' For months 1 and 2 Int gives 0, which would land on the last actual quarter column.
            ' Adding one puts it on FirstBudQtr; month 3 reaches FirstBudQtr through Int alone,
            ' and month 6 reaches the second budget quarter.
            BudQtr = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + Int(((GlobLastActMonth) / 3))
            If GlobLastActMonth < 3 Then BudQtr = BudQtr + 1
        Else
            BudQtr = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "CYBudQtr", Format(BudQtr))
        Dum = SetMatrixVar(hMatrixSales, "FirstBudQtr", Format(FirstBudQtr))
        Dum = SetMatrixVar(hMatrixSales, "LastBudQtr", Format(LastBudQtr))

        NumYears = GetNumYears(GlobModelName)
        If NumYears > 0 Then
            ' Year columns follow the budget quarters, and the current year is the column after
            ' the protected history years. With 120 columns before the block and 2 protected
            ' years, years start at 121, the current year is 123, last year is 122 and next year
            ' is 124.
            YearLineFixedAct = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + ProtectedYears + 1
            ProjYearActLine = YearLineFixedAct - 1
            ProjYearBudLine = YearLineFixedAct + 1
            FirstYear = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + 1
            LastHistYear = YearLineFixedAct
            ' Projection years shown as months are skipped, so with one such year FirstProjYear is
            ' 125 rather than 124.
            FirstProjYear = YearLineFixedAct + NumProjYearsAsMonths + 1
            LastProjYear = (FirstYear + NumYears) - 1
        Else
            YearLineFixedAct = 0
            ProjYearActLine = 0
            ProjYearBudLine = 0
            FirstYear = 0
            LastHistYear = 0
            FirstProjYear = 0
            LastProjYear = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "FirstHistYear", Format((FirstYear)))
        Dum = SetMatrixVar(hMatrixSales, "LastHistYear", Format((LastHistYear)))
        Dum = SetMatrixVar(hMatrixSales, "FirstProjYear", Format(FirstProjYear))
        Dum = SetMatrixVar(hMatrixSales, "LastProjYear", Format(LastProjYear))

        NumAddlYears = GetNumAddlYears(GlobModelName)
        If NumAddlYears > 0 Then
            ' Additional years follow all NumYears year columns, and budget years in turn follow
            ' the additional years.
            AddlFirstYear = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + NumYears + 1
            AddlLastYear = AddlFirstYear + NumAddlYears - 1
        Else
            AddlFirstYear = 0
            AddlLastYear = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "FirstAddlYear", Format(AddlFirstYear))
        Dum = SetMatrixVar(hMatrixSales, "LastAddlYear", Format(AddlLastYear))

        BudYears = GetBudYears(GlobModelName)
        If BudYears > 0 Then
            LineBudYearInpProj = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + 1
            FirstBudYear = LineBudYearInpProj
            LastBudYear = FirstBudYear + BudYears - 1
        Else
            LineBudYearInpProj = 0
            FirstBudYear = 0
            LastBudYear = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "CYActYear", Format(YearLineFixedAct))
        Dum = SetMatrixVar(hMatrixSales, "LYActYear", Format(ProjYearActLine))
        Dum = SetMatrixVar(hMatrixSales, "NYActYear", Format(ProjYearBudLine))
        Dum = SetMatrixVar(hMatrixSales, "CYBudYear", Format(LineBudYearInpProj))

        'added 9-6-18
        If BudYears > 1 Then
            ' NYBudYear is written only when a second budget year exists.
            Dum = SetMatrixVar(hMatrixSales, "NYBudYear", Format(LineBudYearInpProj + 1))
        End If

        Dum = SetMatrixVar(hMatrixSales, "FirstBudYear", Format(FirstBudYear))
        Dum = SetMatrixVar(hMatrixSales, "LastBudYear", Format(LastBudYear))

        NumYtd = GetNumYtd(GlobModelName)
        ' With YTD months, the YTD block holds one column per month right after the budget months,
        ' so neighbouring years are 12 columns apart. The current-year column uses ProtectedYears
        ' times 12 rather than the history month count. For 60 months, 24 budget months, 2
        ' protected years and month 5 it is 113, with last year at 101, the year before at 89 and
        ' next year at 125.
        If YTDMonths > 0 Then
            ProjYTDMon = NumMonths + NumBudMon + (ProtectedYears * 12) + GlobLastActMonth
            ProjYTDMonActLine = ProjYTDMon - 12
            ProjYTDMonActLine2 = ProjYTDMonActLine - 12
            ProjYTDMonBudLine = ProjYTDMon + 12
            FirstHistYTD = NumMonths + NumBudMon + 1
            LastHistYTD = ProjYTDMon
            LastHistYTD2 = NumMonths + NumBudMon + (ProtectedYears * 12) + GlobLastActMonth2
            ' This is the first YTD column of the current year: 113 - 5 + 1 = 109 in the example.
            CYActFirstYTD = ProjYTDMon - GlobLastActMonth + 1
            FirstProjYTD = LastHistYTD + 1
            LastProjYTD = NumMonths + NumBudMon + YTDMonths - NumProjMonths + NumProjYearsAsMonths * 12
        Else
            ' Without YTD months there is one YTD column per year, placed after the budget years,
            ' so neighbouring years are one column apart. The current year sits ProtectedYears + 1
            ' into that block, history starts ProtectedYears columns back, and the projection adds
            ' one column per 12 projection months.
            ProjYTDMon = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + BudYears + ProtectedYears + 1
            ProjYTDMonActLine = ProjYTDMon - 1
            ProjYTDMonActLine2 = ProjYTDMonActLine - 1
            ProjYTDMonBudLine = ProjYTDMon + 1
            FirstHistYTD = ProjYTDMon - ProtectedYears
            LastHistYTD = ProjYTDMon
            LastHistYTD2 = ProjYTDMon
            CYActFirstYTD = LastHistYTD
            FirstProjYTD = LastHistYTD + 1
            LastProjYTD = LastHistYTD + NumProjMonths / 12
        End If
        Dum = SetMatrixVar(hMatrixSales, "NumYTDs", Format((NumYtd)))

        Dum = SetMatrixVar(hMatrixSales, "CYActYTD", Format(ProjYTDMon)) 'last line before proj
        Dum = SetMatrixVar(hMatrixSales, "CYActFirstYTD", Format(CYActFirstYTD))
        Dum = SetMatrixVar(hMatrixSales, "LYActYTD", Format(ProjYTDMonActLine))
        Dum = SetMatrixVar(hMatrixSales, "LYActYTD-1", Format((ProjYTDMonActLine2)))
        Dum = SetMatrixVar(hMatrixSales, "NYActYTD", Format(ProjYTDMonBudLine))
        Dum = SetMatrixVar(hMatrixSales, "FirstHistYTD", Format((FirstHistYTD)))
        Dum = SetMatrixVar(hMatrixSales, "LastHistYTD", Format(LastHistYTD))
        Dum = SetMatrixVar(hMatrixSales, "LastHistYTD2", Format(LastHistYTD2))
        Dum = SetMatrixVar(hMatrixSales, "FirstProjYTD", Format(FirstProjYTD))
        Dum = SetMatrixVar(hMatrixSales, "LastProjYTD", Format(LastProjYTD))

        'these all depend on budget year locations
        ' first column number for the current year YTD bud if budget is input
        NumBudYTD = GetBudYTD(GlobModelName)
        ' The value written as CYBudYTD earlier is recomputed here with the same formula.
        ' FirstBudYTD and LastBudYTD bound the budget YTD month block that follows the YTD months.
        If BudYTDMonths > 0 Then
            BudYTD = NumMonths + NumBudMon + YTDMonths + GlobLastActMonth
            FirstBudYTD = NumMonths + NumBudMon + YTDMonths + 1
            LastBudYTD = FirstBudYTD + BudYTDMonths - 1
        Else
            'These next two are attempting to make BudYTD Line work when There is no bud YTD
            BudYTD = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + BudYears + ProtectedYears + NumYtd + 1
            ' All three land on one column, found by counting ProtectedYears plus the NumYtd
            ' yearly YTD columns past the budget years, so the range is a single column.
            FirstBudYTD = BudYTD
            LastBudYTD = BudYTD
        End If
        Dum = SetMatrixVar(hMatrixSales, "CYBudYTD", Format(BudYTD))
        Dum = SetMatrixVar(hMatrixSales, "FirstBudYTD", Format(FirstBudYTD))
        Dum = SetMatrixVar(hMatrixSales, "LastBudYTD", Format(LastBudYTD))

        NumYearsInp = GetNumYearsInp(GlobModelName)
        If NumYearsInp > 0 Then
            ' first column number for the current year actuals (columns before this month are gray)
            CYActYearINP = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + BudYears + NumYtd + NumBudYTD + ProtectedYears + 1
            LYActYearINP = CYActYearINP - 1
            NYActYearINP = CYActYearINP + 1
        Else
            CYActYearINP = 0
            LYActYearINP = 0
            NYActYearINP = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "CYActYearINP", Format(CYActYearINP))
        Dum = SetMatrixVar(hMatrixSales, "LYActYearINP", Format(LYActYearINP))
        Dum = SetMatrixVar(hMatrixSales, "NYActYearINP", Format(NYActYearINP))

        If GetBudYearsInp(GlobModelName) > 0 Then
            ' Budget input years follow the input years, and the first one is taken as the current
            ' year with no protected-year offset.
            CYBudYearInp = NumMonths + NumBudMon + YTDMonths + BudYTDMonths + AvgMonths + BudAvgMonths + NumQtrs + NumBudQtrs + NumYears + NumAddlYears + BudYears + NumYtd + NumBudYTD + NumYearsInp + 1
        Else
            CYBudYearInp = 0
        End If
        Dum = SetMatrixVar(hMatrixSales, "CYBudYearINP", Format(CYBudYearInp))

        ' The column name of the last actual month supplies the labels: its first three characters
        ' become Mon and its last four become CY. LY stays empty when that gives no year.
        ColName = GetAPIString(GetColName(hMatrixSales, LastActYTDMon))
        MonName = Mid(ColName, 1, 3)
        Yr = Right(ColName, 4)
        'look for yrs to back and forward as variables
        If Yr <> "" Then
            LY = Format(CInt(Yr) - 1)
        End If
        Dum = SetMatrixVar(hMatrixSales, "LastCol", Format(VLastCol))
        Dum = SetMatrixVar(hMatrixSales, "CYActMon", Format(LastActYTDMon))
        Dum = SetMatrixVar(hMatrixSales, "CYActMon2", Format(LastActYTDMon2))
        Dum = SetMatrixVar(hMatrixSales, "CYActMon-11", Format(LastActYTDMon - 11))
        Dum = SetMatrixVar(hMatrixSales, "LYActMon", Format(ProjLastMonActLine))
        Dum = SetMatrixVar(hMatrixSales, "NYActMon", Format(ProjLastMonNYLine))
        Dum = SetMatrixVar(hMatrixSales, "CYBudMon", Format(ProjLastMonBudLine))
        Dum = SetMatrixVar(hMatrixSales, "CY", Yr)
        Dum = SetMatrixVar(hMatrixSales, "LY", LY)
        Dum = SetMatrixVar(hMatrixSales, "NY", If(Yr <> "", Format(CInt(Yr) + 1), ""))
        Dum = SetMatrixVar(hMatrixSales, "Mon", MonName)
        ' The fiscal month is turned into a calendar month before the long name is looked up, so
        ' the name can differ from month GlobLastActMonth of the calendar when the fiscal year
        ' starts in another month.
        Dum = SetMatrixVar(hMatrixSales, "MonthName", LongMONTHNAMES(GetCalMonthFromFiscalMonth(GlobLastActMonth)))
        Dum = SetMatrixVar(hMatrixSales, "CurrColName", ColName)
        'mark columns for defaults in actuals and mark column next year in budget, be sure to change first month as well
        col = GlobLastActMonth
        ' MonthMarkCol is the column after the last actual month, the same column as FirstProjMon:
        ' 1 + 24 + 5 + 1 = 31 in the example. MonthMarkCol1 and MonthMarkCol2 are one and two
        ' years back, at 19 and 7.
        MarkCol = NumDataCols + NumHistMonths + col + 1
        Dum = SetMatrixVar(hMatrixSales, "MonthMarkCol", Format(MarkCol))
        'MonthMarkCol1 is the column for last year actual for same month
        MarkCol = NumDataCols + NumHistMonths + col + 1 - 12
        Dum = SetMatrixVar(hMatrixSales, "MonthMarkCol1", Format(MarkCol))
        MarkCol = NumDataCols + NumHistMonths + col + 1 - 24
        Dum = SetMatrixVar(hMatrixSales, "MonthMarkCol2", Format(MarkCol))
        ' Quarter marks count only within the quarter block, without the columns before it. Eight
        ' history quarters plus 1 completed quarter plus 1 gives 10, then 6 and 2 for one and two
        ' years back.
        MarkCol = NumHistMonths / 3 + Int(col / 3) + 1
        Dum = SetMatrixVar(hMatrixSales, "QtrMarkCol", Format(MarkCol))
        MarkCol = MarkCol - 4
        Dum = SetMatrixVar(hMatrixSales, "QtrMarkCol1", Format(MarkCol))
        MarkCol = MarkCol - 4
        Dum = SetMatrixVar(hMatrixSales, "QtrMarkCol2", Format(MarkCol))
        Dum = SetMatrixVar(hMatrixSales, "LastActMonth", Format(GlobLastActMonth))
        Dum = SetMatrixVar(hMatrixSales, "LastActMonth+12", Format((GlobLastActMonth + 12)))
        ' Model and import settings are written only when SaveStr is empty; any other value writes
        ' just the column positions and period labels.
        If SaveStr = "" Then
            'these set in general db pull
            Dum = SetMatrixVar(hMatrixSales, "FYEnd", Format(GlobFYEnd))
            Dum = SetMatrixVar(hMatrixSales, "CurrFiscalYear", Format(GlobCurrFiscalYear))
            Dum = SetMatrixVar(hMatrixSales, "ModelName", GlobModelName)
            Dum = SetMatrixVar(hMatrixSales, "BenchMark", Format(GlobBenchMarkOnly))
            Dum = SetMatrixVar(hMatrixSales, "CompName", GlobCompName)
            Dum = SetMatrixVar(hMatrixSales, "CompID", GlobCompID)
            Dum = SetMatrixVar(hMatrixSales, "CaseName", GlobCase)
            ' Writes one ProdLineName variable per revenue stream slot, numbered from 1 up to
            ' MaxRevenueStreams.
            For pos = 1 To MaxRevenueStreams
                Dum = SetMatrixVar(hMatrixSales, "ProdLineName" + Format(pos, ""), GlobRevStreamName(pos))
            Next
            Dum = SetMatrixVar(hMatrixSales, "PLImportFile", GlobPLImportFile)
            If GlobDoingJobClass = True Then
                Dum = SetMatrixVar(hMatrixSales, "PLDoingJobClass", "Yes")
            Else
                Dum = SetMatrixVar(hMatrixSales, "PLDoingJobClass", "No")
            End If
            Dum = SetMatrixVar(hMatrixSales, "QBClassHeaderLines", Format(GlobClassHeaderLines))
            If GlobMapRowsOmit = True Then
                Dum = SetMatrixVar(hMatrixSales, "MapRowsOmit", "Yes")
            Else
                Dum = SetMatrixVar(hMatrixSales, "MapRowsOmit", "No")
            End If
            Dum = SetMatrixVar(hMatrixSales, "MapRowsType", GlobMapRowsType)
            Dum = SetMatrixVar(hMatrixSales, "MapRowsNumChars", Format(GlobMapRowsNumChars))
            Dum = SetMatrixVar(hMatrixSales, "BSImportFile", GlobBSImportFile)
            Dum = SetMatrixVar(hMatrixSales, "PLWorkSheetName", GlobPLWorkSheetName)
            Dum = SetMatrixVar(hMatrixSales, "BSWorkSheetName", GlobBSWorkSheetName)
            Dum = SetMatrixVar(hMatrixSales, "LastMonthLoaded", GlobLastMonthLoadedStr)
            Dum = SetMatrixVar(hMatrixSales, "ImportType", GLobImportType)
            Dum = SetMatrixVar(hMatrixSales, "RowMapFileName", GlobRowMapFileName)
            Dum = SetMatrixVar(hMatrixSales, "ForecastMapFileName", GlobForecastMapFileName)
            Dum = SetMatrixVar(hMatrixSales, "ColMapFileName", GlobColMapFileName)
            ' GlobImportDefFile is copied into the global GlobIDFFileName before it is stored, so
            ' that global changes as a side effect of this call.
            GlobIDFFileName = GlobImportDefFile
            Dum = SetMatrixVar(hMatrixSales, "IDFFileName", GlobIDFFileName)
            Dum = SetMatrixVar(hMatrixSales, "ADLFileName", GlobADLFileName)
            Dum = SetMatrixVar(hMatrixSales, "ImportTimeStamp", GlobImportTimeStamp)
            ' ConsolSpecFile is always written, and it is empty when not consolidating.
            If GlobDoingConsol Then
                Dum = SetMatrixVar(hMatrixSales, "Consol", "Yes")
                Dum = SetMatrixVar(hMatrixSales, "ConsolSpecFile", GlobConsolSpecFile)
            Else
                Dum = SetMatrixVar(hMatrixSales, "Consol", "No")
                Dum = SetMatrixVar(hMatrixSales, "ConsolSpecFile", "")
            End If
        End If

    End Sub

End Module
