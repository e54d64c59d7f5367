Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Writes the script sections in a fixed order: YTD, rolling averages, quarters, years,
    ''' then budget years. Every column number comes only from the month counts, so changing any
    ''' count shifts all later blocks. The running example below uses one opening-balance column, 24
    ''' history months, 12 projection months, 12 budget months and a 3-month moving average.
    ''' </summary>
    Public Sub CloneGenerateColCalcs(WriteInfo As System.IO.StreamWriter, HistOpenBalCOls As Short, NumHistMonths As Short, NumProjMonths As Short, NumBudMonths As Short, MovAvgCols As Short, NumAddlYears As Short, NumSpares As Short, TotMatrixcols As Short)

        Dim TestYr As Short
        Dim NumYrs As Short
        Dim ColList(12) As Short
        Dim MonthCtr As Short
        Dim MonthCol(12) As Short

        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//*************************************************************************")
        WriteInfo.WriteLine("// ")
        WriteInfo.WriteLine("//         YTD Calcs")
        WriteInfo.WriteLine("// ")

        TestYr = 1

        Dim NumHistYrs As Short
        Dim NumBudYrs As Short
        Dim ProjCol1 As Short
        Dim HistCol1 As Short
        Dim TotMnthsThru As Short
        Dim NumQtrs As Short
        Dim YRColCtr As Short
        Dim QtrCol1 As Short
        Dim YrCol1 As Short

        Dim NumBudQtrs As Short
        Dim MovAvgCtr As Short
        Dim Ctr As Short
        Dim StartColCtr As Short
        Dim Endcolctr As Short
        Dim QtrColCtr As Short
        Dim Qtr2Col As Short
        Dim Qtr3Col As Short
        Dim Qtr4Col As Short
        Dim BYrColStartCtr As Short
        Dim MovAvgCol1 As Short

        Dim BUDYearFirstColCtr As Short
        Dim ProjFirstColCtr As Short

        NumHistYrs = NumHistMonths / 12         ' Number of Hist Years assumes hist months divisible by 12
        NumBudYrs = NumBudMonths / 12           ' Number of Bud Years assumes bud months divisible by 12
        ' ProjCol1 is the last history/projection month column: 1 + 24 + 12 + 12 = 49. Budget
        ' months follow it at columns 50 to 61.
        ProjCol1 = HistOpenBalCOls + NumHistMonths + 12 + NumProjMonths

        ' These are the months before the budget, including the extra 12 counted in ProjCol1. In
        ' the example that is 48 months, giving 16 quarters and 4 years.
        TotMnthsThru = ProjCol1 - HistOpenBalCOls
        NumQtrs = TotMnthsThru / 3              ' Number Hist/Proj Qtrs
        NumBudQtrs = NumBudMonths / 3           ' Number of Bud Qtrs
        ' The moving-average block reserves one column per history/projection month, or none when
        ' no average is asked for. This moves the quarter and year blocks.
        If MovAvgCols > 0 Then                  ' Moving Avg Cols
            MovAvgCtr = TotMnthsThru
        Else
            MovAvgCtr = 0
        End If
        ' After the month columns come YTD (60 columns, 62–121), moving averages (48 columns,
        ' 122–169) and quarters (20 columns). So QtrCol1 = 49 + 12 + 48 + 12 + 48 + 1 = 170.
        QtrCol1 = ProjCol1 + NumBudMonths + TotMnthsThru + NumBudMonths + MovAvgCtr + 1 ' First quarter column
        ' The YTD block starts right after the last budget month: 49 + 12 + 1 = 62.
        BUDYearFirstColCtr = ProjCol1 + NumBudMonths + 1
        ' Years start after all history/projection and budget quarters: 170 + 16 + 4 = 190.
        YrCol1 = ProjCol1 + NumBudMonths + TotMnthsThru + NumBudMonths + MovAvgCtr + NumQtrs + NumBudQtrs + 1

        ' HistCol1 holds the count of history/projection years (48 / 12 = 4). The YTD and quarter
        ' loops add the budget years to it, while the annual loop uses it alone.
        HistCol1 = TotMnthsThru / 12
        NumYrs = (HistCol1 + NumBudYrs)
        ' The first moving-average column, 122, comes directly after the YTD block.
        MovAvgCol1 = ProjCol1 + NumBudMonths + TotMnthsThru + NumBudMonths + 1   ' First moving average column
        ProjFirstColCtr = ProjCol1 + 1


        '*****************************************  YTD Monthly Column Calcs ******************************
        '***************************************************************************************************

        ColList(1) = BUDYearFirstColCtr
        ' Month columns begin after the opening-balance columns. Each year's 12 YTD columns map
        ' one-to-one onto that year's 12 month columns.
        MonthCol(1) = HistOpenBalCOls + 1
        For TestYr = 1 To NumYrs
            ' Elements 2–12 are rebuilt from element 1, which advances by 12 each year. Year 1
            ' gives YTD columns 62–73 over months 2–13. Year 5 gives 110–121 over 50–61, because
            ' budget months directly follow the projection months.
            For MonthCtr = 2 To 12
                ColList(MonthCtr) = ColList(MonthCtr - 1) + 1
                MonthCol(MonthCtr) = MonthCol(MonthCtr - 1) + 1
            Next
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//     Year " & Format(TestYr) & " of " & Format(NumYrs))
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    P&L Items")
            WriteInfo.WriteLine(" ")
            ' This is a running sum: the first YTD column copies month 1, and each later one adds
            ' its month to the previous YTD column, e.g. Column 63 = 62 + 3.
            WriteInfo.WriteLine("Column " & Format(ColList(1)) & " = " & Format(MonthCol(1)))
            For MonthCtr = 2 To 12
                WriteInfo.WriteLine("Column " & Format(ColList(MonthCtr)) & " =  " & Format(ColList(MonthCtr - 1)) & "  + " & Format(MonthCol(MonthCtr)))
            Next

            ' Balance columns
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    Balance Sheet Items")
            WriteInfo.WriteLine(" ")
            ' For balance items, months 2–12 are overwritten with the closing month value. Month 1
            ' is left as the P&L line wrote it, since it already equals that month's value.
            For MonthCtr = 2 To 12
                WriteInfo.WriteLine("Column " & Format(ColList(MonthCtr)) & " =  " & Format(MonthCol(MonthCtr)) & " When Class == [,,Bal]")
            Next

            ' Average columns
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    Averages")
            WriteInfo.WriteLine(" ")
            ' Each line divides the column's own YTD sum by the months elapsed (Column 63 = 63 /
            ' 2.0), so it relies on the earlier P&L line for that column. Month 1 would be divided
            ' by 1 and is skipped.
            For MonthCtr = 2 To 12
                WriteInfo.WriteLine("Column " & Format(ColList(MonthCtr)) & " =  " & Format(ColList(MonthCtr)) & " /" & Format(MonthCtr) & ".0 When Class == [,,Avg]")
            Next
            ' Only element 1 moves here; the loop head derives elements 2–12 from it.
            ColList(1) = ColList(1) + 12
            MonthCol(1) = MonthCol(1) + 12
        Next


        '*****************************************    Moving Averages    ***********************************
        '***************************************************************************************************

        If MovAvgCols > 0 Then  ' do only if a moving average is requested
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//*****************************************************************")
            WriteInfo.WriteLine("//                Rolling Averages (<MovAvgCols> month moving avg)")
            WriteInfo.WriteLine("//*****************************************************************")
            WriteInfo.WriteLine(" ")

            ' Fill all the blank columns with NAs

            Ctr = MovAvgCol1                    ' first column to fill with NAs
            ' The first MovAvgCols − 1 columns have no full window and get NA; in the example
            ' these are columns 122 and 123.
            For MonthCtr = 1 To MovAvgCols - 1
                WriteInfo.WriteLine("Column " & Format(Ctr) & " = NA")
                Ctr = Ctr + 1
            Next

            ' The first window spans MovAvgCols months from the first month column, giving 2 SUM
            ' 4.
            StartColCtr = HistOpenBalCOls + 1
            Endcolctr = StartColCtr + MovAvgCols - 1        ' set to first number of MovAvgCols
            ' The window slides one month per column until its end reaches ProjCol1. This gives 46
            ' formulas, from 124 = (2 SUM 4)/3.0 to 169 = (47 SUM 49)/3.0, which fill the 48
            ' reserved columns. Budget months are never read.
            For MonthCtr = MovAvgCols To ProjCol1 - 1
                WriteInfo.WriteLine("Column " & Format(Ctr) & " = (" & Format(StartColCtr) & " SUM " & Format(Endcolctr) & ") / " & Format(MovAvgCols) & ".0")
                StartColCtr = StartColCtr + 1
                Endcolctr = Endcolctr + 1
                Ctr = Ctr + 1
            Next
        End If


            '**********************************       Quarters    *************************************************
            '******************************************************************************************************

            Dim NumHistQtrsCtr As Short

            NumHistQtrsCtr = NumHistMonths / 3              ' Number Hist Qtrs

            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//*****************************************************************")
            WriteInfo.WriteLine("//                Quarters")
            WriteInfo.WriteLine("//*****************************************************************")
            WriteInfo.WriteLine(" ")

            ' Quarters are written whether or not a moving average is asked for, as their columns
            ' are always reserved. Their year count includes budget years (4 + 1 = 5).
            NumYrs = HistCol1 + NumBudYrs
            QtrColCtr = QtrCol1
            MonthCol(1) = HistOpenBalCOls + 1          ' initialize 1st month column
            For TestYr = 1 To NumYrs
                Qtr2Col = QtrColCtr + 1
                Qtr3Col = QtrColCtr + 2
                Qtr4Col = QtrColCtr + 3

                For MonthCtr = 2 To 12
                    MonthCol(MonthCtr) = MonthCol(MonthCtr - 1) + 1
                Next
                WriteInfo.WriteLine(" ")
                WriteInfo.WriteLine("//     Year " & Format(TestYr) & " of " & Format(NumYrs))
                WriteInfo.WriteLine(" ")
                WriteInfo.WriteLine(" ")
                WriteInfo.WriteLine("//    P&L Items")
                WriteInfo.WriteLine(" ")

                ' Each quarter sums three consecutive months. Year 1 gives 170 = 2 SUM 4 through
                ' 173 = 11 SUM 13, and year 5 covers budget months 50–61 in columns 186–189.
                WriteInfo.WriteLine("Column " & Format(QtrColCtr) & " = " & Format(MonthCol(1)) & " SUM " & Format(MonthCol(3)))
                WriteInfo.WriteLine("Column " & Format(Qtr2Col) & " = " & Format(MonthCol(4)) & " SUM " & Format(MonthCol(6)))
                WriteInfo.WriteLine("Column " & Format(Qtr3Col) & " = " & Format(MonthCol(7)) & " SUM " & Format(MonthCol(9)))
                WriteInfo.WriteLine("Column " & Format(Qtr4Col) & " = " & Format(MonthCol(10)) & " SUM " & Format(MonthCol(12)))

                ' BAL Columns
                WriteInfo.WriteLine(" ")
                WriteInfo.WriteLine("//    Balance Sheet Items")
                WriteInfo.WriteLine(" ")

                WriteInfo.WriteLine("Column " & Format(QtrColCtr) & " = " & Format(MonthCol(3)) & " When Class == [,,Bal]")
                WriteInfo.WriteLine("Column " & Format(Qtr2Col) & " = " & Format(MonthCol(6)) & " When Class == [,,Bal]")
                WriteInfo.WriteLine("Column " & Format(Qtr3Col) & " = " & Format(MonthCol(9)) & " When Class == [,,Bal]")
                WriteInfo.WriteLine("Column " & Format(Qtr4Col) & " = " & Format(MonthCol(12)) & " When Class == [,,Bal]")

                ' Average Columns
                WriteInfo.WriteLine(" ")
                WriteInfo.WriteLine("//    Averages")
                WriteInfo.WriteLine(" ")
                ' Averages divide the quarter's own three-month sum, so these lines must follow
                ' the P&L lines.
                WriteInfo.WriteLine("Column " & Format(QtrColCtr) & " = " & Format(QtrColCtr) & " / 3.0 When Class == [,,Avg]")
                WriteInfo.WriteLine("Column " & Format(Qtr2Col) & " = " & Format(Qtr2Col) & " / 3.0 When Class == [,,Avg]")
                WriteInfo.WriteLine("Column " & Format(Qtr3Col) & " = " & Format(Qtr3Col) & " / 3.0 When Class == [,,Avg]")
                WriteInfo.WriteLine("Column " & Format(Qtr4Col) & " = " & Format(Qtr4Col) & " / 3.0 When Class == [,,Avg]")


                ' Four columns per year, laid out back to back, so the last budget quarter ends at
                ' 189, just before YrCol1.
                QtrColCtr = QtrColCtr + 4
                MonthCol(1) = MonthCol(1) + 12            ' need to increment all starting columns

            Next

        '*****************************************************************************************************
        '**************************************        FY Columns        *************************************
        '*****************************************************************************************************

        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//*****************************************************************")
        WriteInfo.WriteLine("//                Years")
        WriteInfo.WriteLine("//*****************************************************************")
        WriteInfo.WriteLine(" ")
        ' Annual columns cover history/projection years only (190–193 in the example). Budget
        ' years are handled by the last loop.
        NumYrs = HistCol1

        YRColCtr = YrCol1
        MonthCol(1) = HistOpenBalCOls + 1 ' initialize 1st P&L Col for Y
        For TestYr = 1 To NumYrs
            ' Only elements 1 and 12 are needed for a yearly range, e.g. 2 SUM 13 for year 1.
            MonthCol(12) = MonthCol(1) + 11
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//     Year " & Format(TestYr) & " of " & Format(NumYrs))
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    P&L Items")
            WriteInfo.WriteLine(" ")
            ' Years after NumHistYrs + 1 get a guard that tests the flag column against the year's
            ' offset. With 2 history years, year 4 writes EQ 1.0. The same guard comes before each
            ' of the three formulas.
            If TestYr > NumHistYrs + 1 Then
                WriteInfo.WriteLine("If ('Next Year Flag' Col 1) EQ " & Format(TestYr - NumHistYrs - 1) & ".0 THEN")
            End If
            WriteInfo.WriteLine("Column " & Format(YRColCtr) & " = " & Format(MonthCol(1)) & " SUM " & Format(MonthCol(12)))

            ' Balance columns
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    Balance Sheet Items")
            WriteInfo.WriteLine(" ")
            If TestYr > NumHistYrs + 1 Then
                WriteInfo.WriteLine("If ('Next Year Flag' Col 1) EQ " & Format(TestYr - NumHistYrs - 1) & ".0 THEN")
            End If
            WriteInfo.WriteLine("Column " & Format(YRColCtr) & " = " & Format(MonthCol(12)) & " When Class == [,,Bal]")

            ' Average columns
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    Averages")
            WriteInfo.WriteLine(" ")
            If TestYr > NumHistYrs + 1 Then
                WriteInfo.WriteLine("If ('Next Year Flag' Col 1) EQ " & Format(TestYr - NumHistYrs - 1) & ".0 THEN")
            End If
            ' This divides the year's own 12-month sum, so it relies on the P&L line above.
            WriteInfo.WriteLine("Column " & Format(YRColCtr) & " = " & Format(YRColCtr) & " / 12.0 When Class == [,,Avg]")

            ' YRColCtr ends one past the last annual column (194), and the budget block counts
            ' from there.
            YRColCtr = YRColCtr + 1
            MonthCol(1) = MonthCol(1) + 12
        Next

        '*****************************************************************************************************
        '*****************************************  BUD Annual  **********************************************
        '*****************************************************************************************************

        BYrColStartCtr = YRColCtr + NumAddlYears
        ' Budget years skip NumAddlYears columns. With none, the first budget year is Column 194 =
        ' 50 SUM 61, balance 61.
        MonthCol(1) = ProjFirstColCtr
        MonthCol(12) = ProjFirstColCtr + 11
        ' Each budget year gets one P&L, one balance and one average formula over 12 consecutive
        ' budget months, with no flag guard.
        For BYrs As Integer = 1 To NumBudYrs
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    P&L Items")
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("Column " & Format(BYrColStartCtr) & " = " & Format(MonthCol(1)) & " SUM " & Format(MonthCol(12)))
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    Balance Sheet Items")
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("Column " & Format(BYrColStartCtr) & " = " & Format(MonthCol(12)) & "  When Class == [,,Bal]")
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("//    Averages")
            WriteInfo.WriteLine(" ")
            WriteInfo.WriteLine("Column " & Format(BYrColStartCtr) & " = " & Format(BYrColStartCtr) & " / 12.0 When Class == [,,Avg]")
            BYrColStartCtr = BYrColStartCtr + 1
            MonthCol(1) = MonthCol(1) + 12
            MonthCol(12) = MonthCol(12) + 12
        Next


    End Sub

End Module
