Option Compare Text

Imports WindowsApplication1.EncoreFunctions

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Names every column of the matrix identified by hMatrixSales from the model's settings. Daily
    ''' models get dated day, week, month and month-to-date columns. Other models get a run of
    ''' contiguous blocks, each starting right after the column counts of all blocks before it, so
    ''' changing one block's count moves every later block. NewYear anchors the budget headings, and
    ''' GlobFYEnd decides between calendar labels and "FY" labels.
    ''' </summary>
    Public Sub SetFMColNames(ByVal hMatrixSales As Long, ByVal NewYear As Short, ByVal GlobModelName As String, ByVal GlobFYEnd As Short)
        Dim FirstYear As Short
        Dim x As Short
        Dim FirstBudYear As Short
        Dim NumOpenBalCols As Short
        Dim NumBudOpenBalCols As Short
        Dim FirstMonthOpenBal As Short
        Dim FirstMonthBud As Short
        Dim NumMonths As Short
        Dim BudAbbrev As String = ""
        Dim NumBudMonths As Short
        Dim FirstMonthYr As Short
        Dim NumYtdCols As Short
        Dim NumBudYtdCols As Short
        Dim NumAvgCols As Short
        Dim AvgAbbrev As String
        Dim NumBudAvgCols As Short
        Dim NumQtrs As Short
        Dim SavFirstQtr As Short
        Dim SavFirstYr As Short
        Dim FYabbrev As String
        Dim NumBudQtrs As Short
        Dim NumYears As Short
        Dim NumAddlYears As Short
        Dim NumBudYears As Short
        Dim NumBudYrs As Short
        Dim NumYearsInp As Short
        Dim NumBudYearsInp As Short
        Dim NumYtd As Short
        Dim NumBudYtd As Short
        Dim InpAbbrev As String
        Dim NumSpares As Short
        Dim NumSpecials As Short
        Dim TotCols As Short
        Dim SpecialName As String
        Dim Specialx As Short
        Dim n1 As Integer
        Dim y1 As Short
        Dim d1 As Date
        Dim m As Integer
        Dim y2 As Integer

        ' GlobModelType is read here, not passed in, so the caller must have set it for this model
        ' before calling.
        If GlobModelType = ModType.Daily Then
            Dim NumDays As Integer = GetNumDays(GlobModelName)
            Dim NumWeeks As Integer = GetNumWeeks(GlobModelName)
            NumMonths = GetNumMonths(GlobModelName)
            Dim NumMTD As Integer = GetNumMTD(GlobModelName)
            ' Day columns start six days before the end of week one, so the first seven day
            ' columns are the seven days of that week.
            d1 = DateAdd("d", -6, GlobEndDateWeek1)
            For n1 = 1 To CInt(NumDays)
                EncoreFunctions.SetColName(hMatrixSales, CShort(n1), Format(d1, "M/d/yyyy"))
                d1 = DateAdd("d", 1, d1)
            Next n1
            ' Week columns are labelled by their ending date with a "W" prefix and step 7 days,
            ' placed after all day columns; with 14 days and 2 weeks they are columns 15 and 16.
            d1 = GlobEndDateWeek1
            For m = 1 To CInt(NumWeeks)
                EncoreFunctions.SetColName(hMatrixSales, NumDays + m, "W" & Format(d1, "M/d/yyyy"))
                d1 = DateAdd("d", 7, d1)
            Next m
            d1 = GlobEndDateWeek1
            ' Month columns follow the weeks, stepping one calendar month from the end of week one
            ' and showing only month and year.
            For y2 = 1 To CInt(NumMonths)
                EncoreFunctions.SetColName(hMatrixSales, NumDays + NumWeeks + y2, Format(d1, "MMM yyyy"))
                d1 = DateAdd("m", 1, d1)
            Next y2
            d1 = GlobEndDateWeek1
            ' Month-to-date columns repeat the same month sequence with " MTD" appended and sit
            ' after the plain month columns.
            For y2 = 1 To NumMTD
                EncoreFunctions.SetColName(hMatrixSales, NumDays + NumWeeks + NumMonths + y2, Format(d1, "MMM yyyy") & " MTD")
                d1 = DateAdd("m", 1, d1)
            Next y2
        Else

            ' Budget months are only counted here; their headings come later, but the count is
            ' already needed for the offsets of the blocks that follow.
            NumMonths = GetNumMonths(GlobModelName)
            NumBudMonths = GetBudMonths(GlobModelName)

            FirstYear = GetFirstHistYear(GlobModelName, NewYear, GlobFYEnd)
            y1 = FirstYear
            FirstBudYear = GetFirstBudYear(GlobModelName, NewYear, GlobFYEnd)

            NumOpenBalCols = GetHistOpenBalCols(GlobModelName)
            NumBudOpenBalCols = GetBudOpenBalCols(GlobModelName)

            ' The first actual month depends on the fiscal year end and the number of
            ' opening-balance columns. After each heading, the current month and year go to
            ' AddMonth, which steps them for the next column.
            FirstMonthOpenBal = GetFirstMonth(GlobFYEnd, NumOpenBalCols)
            y1 = FirstYear
            SavFirstYr = y1
            ' When the starting month plus the opening-balance count passes 12, the run begins a
            ' year early. For example, a start of 11 with 3 opening-balance columns gives 14 > 12,
            ' so the first heading uses FirstYear - 1.
            If CShort(FirstMonthOpenBal + NumOpenBalCols) > 12 Then y1 = y1 - 1
            For x = 1 To NumMonths
                EncoreFunctions.SetColName(hMatrixSales, x, MONTHNAMES(FirstMonthOpenBal) & " " & Format(y1, ""))
                AddMonth(FirstMonthOpenBal, y1)
            Next

            ' Budget months use the same early-year rule but start from FirstBudYear and the
            ' budget opening-balance count.
            FirstMonthBud = GetFirstMonth(GlobFYEnd, NumBudOpenBalCols)
            y1 = FirstBudYear
            SavFirstYr = y1
            If CShort(FirstMonthBud + NumBudOpenBalCols) > 12 Then y1 = y1 - 1
            If NumBudMonths > 0 Then
                BudAbbrev = GetBudAbbrev(GlobModelName)
                ' A budget count over 12 writes exactly 24 headings in two passes of 12. Month and
                ' year keep running across both passes because the same variables carry on.
                If NumBudMonths > 12 Then
                    For x = 1 To 12
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + x), MONTHNAMES(FirstMonthBud) & " " & Format(y1, "") & " " & BudAbbrev)
                        AddMonth(FirstMonthBud, y1)
                    Next
                    For x = 1 To 12
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + 12 + x), MONTHNAMES(FirstMonthBud) & " " & Format(y1, "") & " " & BudAbbrev)
                        AddMonth(FirstMonthBud, y1)
                    Next
                Else
                    For x = 1 To NumBudMonths
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + x), MONTHNAMES(FirstMonthBud) & " " & Format(y1, "") & " " & BudAbbrev)
                        AddMonth(FirstMonthBud, y1)
                    Next
                End If
            End If

            ' Actual year-to-date month columns come after the actual and budget months. Their
            ' start uses an opening-balance count of 0, so only a first month above 12 moves the
            ' year back.
            NumYtdCols = GetYTDMonths(GlobModelName)
            If NumYtdCols > 0 Then
                FirstMonthYr = GetFirstMonth(GlobFYEnd, 0)
                y1 = FirstYear
                SavFirstYr = y1
                If FirstMonthYr > 12 Then y1 = y1 - 1
                For x = 1 To NumYtdCols
                    EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " YTD")
                    AddMonth(FirstMonthYr, y1)
                Next
            End If

            ' The budget year-to-date block works like the actual one but is anchored on
            ' FirstBudYear and tagged with both the budget abbreviation and " YTD".
            NumBudYtdCols = GetBudYTDMonths(GlobModelName)
            If NumBudYtdCols > 0 Then
                FirstMonthYr = GetFirstMonth(GlobFYEnd, 0)
                y1 = FirstBudYear
                SavFirstYr = y1
                If FirstMonthYr > 12 Then y1 = y1 - 1
                If NumBudYtdCols > 0 Then
                    BudAbbrev = GetBudAbbrev(GlobModelName)
                    ' The same two-pass, 24-heading rule as the budget months applies here.
                    If NumBudYtdCols > 12 Then
                        For x = 1 To 12
                            EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " " & BudAbbrev & " YTD")
                            AddMonth(FirstMonthYr, y1)
                        Next
                        For x = 1 To 12
                            EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + 12 + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " " & BudAbbrev & " YTD")
                            AddMonth(FirstMonthYr, y1)
                        Next
                    Else
                        For x = 1 To NumBudYtdCols
                            EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " " & BudAbbrev & " YTD")
                            AddMonth(FirstMonthYr, y1)
                        Next
                    End If
                End If
            End If

            ' Average columns name months from FirstYear and append the model's average
            ' abbreviation.
            NumAvgCols = GetAvgMonths(GlobModelName)
            If NumAvgCols > 0 Then
                AvgAbbrev = GetAvgAbbrev(GlobModelName)
                FirstMonthYr = GetFirstMonth(GlobFYEnd, 0)
                y1 = FirstYear
                SavFirstYr = y1
                If FirstMonthYr > 12 Then y1 = y1 - 1
                For x = 1 To NumAvgCols
                    EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " " & AvgAbbrev)
                    AddMonth(FirstMonthYr, y1)
                Next
            End If

            ' Budget average columns follow the actual averages and carry both abbreviations. They
            ' use the same 24-heading rule for counts over 12.
            NumBudAvgCols = GetBudAvgMonths(GlobModelName)
            If NumBudAvgCols > 0 Then
                FirstMonthYr = GetFirstMonth(GlobFYEnd, 0)
                y1 = FirstBudYear
                SavFirstYr = y1
                If FirstMonthYr > 12 Then y1 = y1 - 1
                BudAbbrev = GetBudAbbrev(GlobModelName)
                AvgAbbrev = GetAvgAbbrev(GlobModelName)
                If NumBudAvgCols > 12 Then
                    For x = 1 To 12
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " " & BudAbbrev & " " & AvgAbbrev)
                        AddMonth(FirstMonthYr, y1)
                    Next
                    For x = 1 To 12
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + 12 + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " " & BudAbbrev & " " & AvgAbbrev)
                        AddMonth(FirstMonthYr, y1)
                    Next
                Else
                    For x = 1 To NumBudAvgCols
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + x), MONTHNAMES(FirstMonthYr) & " " & Format(y1, "") & " " & BudAbbrev & " " & AvgAbbrev)
                        AddMonth(FirstMonthYr, y1)
                    Next
                End If
            End If

            ' Quarter headings are built from a quarter number and a year, both stepped by AddQtr
            ' after each column.
            NumQtrs = GetNumQtrs(GlobModelName)
            ' Quarters are always numbered from Q1, whatever the fiscal year end.
            SavFirstQtr = 1
            SavFirstYr = FirstYear
            y1 = FirstYear
            ' With a December year end, labels are calendar years without a prefix. Any other year
            ' end labels the fiscal year as the following year with "FY", so first year Y gives
            ' "Q1 FYY+1".
            If GlobFYEnd = 12 Then
                y1 = SavFirstYr
                FYabbrev = ""
            Else
                y1 = SavFirstYr + 1
                FYabbrev = "FY"
            End If
            For x = 1 To NumQtrs
                EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + x), "Q" & Format(SavFirstQtr, "") & " " & FYabbrev & Format(y1, ""))
                AddQtr(SavFirstQtr, y1)
            Next

            ' Budget quarters start at NewYear, without the +1 used for the actual quarters, even
            ' when the fiscal year end is not 12.
            NumBudQtrs = GetBudQtrs(GlobModelName)
            If NumBudQtrs > 0 Then
                SavFirstQtr = 1
                SavFirstYr = NewYear
                y1 = NewYear
                If GlobFYEnd = 12 Then
                    FYabbrev = ""
                Else
                    FYabbrev = "FY"
                End If
                BudAbbrev = GetBudAbbrev(GlobModelName)
                ' More than 4 budget quarters writes exactly 8 headings in two passes of 4.
                If NumBudQtrs > 4 Then
                    For x = 1 To 4
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + x), "Q" & Format(SavFirstQtr, "") & " " & FYabbrev & Format(y1, "") & " " & BudAbbrev)
                        AddQtr(SavFirstQtr, y1)
                    Next
                    For x = 1 To 4
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + 4 + x), "Q" & Format(SavFirstQtr, "") & " " & FYabbrev & Format(y1, "") & " " & BudAbbrev)
                        AddQtr(SavFirstQtr, y1)
                    Next
                Else
                    For x = 1 To NumBudQtrs
                        EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + x), "Q" & Format(SavFirstQtr, "") & " " & FYabbrev & Format(y1, "") & " " & BudAbbrev)
                        AddQtr(SavFirstQtr, y1)
                    Next
                End If
            End If

            ' Year columns use the same prefix and +1 rule as the quarters. Each heading is
            ' computed as y1 + x - 1 rather than stepped by a helper.
            NumYears = GetNumYears(GlobModelName)
            y1 = FirstYear
            SavFirstYr = y1
            If GlobFYEnd = 12 Then
                y1 = SavFirstYr
                FYabbrev = ""
            Else
                y1 = SavFirstYr + 1
                FYabbrev = "FY"
            End If
            For x = 1 To NumYears
                EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + NumBudQtrs + x), FYabbrev & Format(y1 + x - 1, ""))
            Next

            ' NumAddlYears receives the projection month count here, and NumBudYears below
            ' receives the additional-year count. The names are swapped relative to the getters,
            ' so go by the calls.
            NumAddlYears = GetNumProjMonths(GlobModelName)

            NumBudYears = GetNumAddlYears(GlobModelName)
            If NumBudYears > 0 Then
                ' "/" is floating division, and the sum is rounded when it is stored into the
                ' Short. For example, 24 projection months give NewYear + 2 + 1 = NewYear + 3.
                ' Counts that are not multiples of 12 produce a fractional sum before rounding.
                y1 = NewYear + NumAddlYears / 12 + 1
                If GlobFYEnd = 12 Then
                    FYabbrev = ""
                Else
                    FYabbrev = "FY"
                End If
                For x = 1 To NumBudYears
                    EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + NumBudQtrs + NumYears + x), FYabbrev & Format(y1 + x - 1, ""))
                Next
            End If

            ' Budget year headings count up from NewYear. BudAbbrev here is whatever an earlier
            ' budget block last fetched, because it is not fetched again in this block.
            NumBudYrs = GetBudYears(GlobModelName)
            If NumBudYrs > 0 Then
                y1 = NewYear
                SavFirstYr = y1
                If GlobFYEnd = 12 Then
                    FYabbrev = ""
                Else
                    FYabbrev = "FY"
                End If
                For x = 1 To NumBudYrs
                    EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + NumBudQtrs + NumYears + NumBudYears + x), FYabbrev & Format(y1 + x - 1, "") & " " & BudAbbrev)
                Next
            End If

            ' Year-to-date year headings use the actual-year start and prefix rule and lead with
            ' "YTD ".
            NumYtd = GetNumYtd(GlobModelName)
            y1 = FirstYear
            SavFirstYr = y1
            If GlobFYEnd = 12 Then
                y1 = SavFirstYr
                FYabbrev = ""
            Else
                y1 = SavFirstYr + 1
                FYabbrev = "FY"
            End If
            For x = 1 To NumYtd
                EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + NumBudQtrs + NumYears + NumBudYears + NumBudYrs + x), "YTD " & FYabbrev & Format(y1 + x - 1, ""))
            Next

            ' Budget year-to-date years start at NewYear and end with the budget abbreviation.
            NumBudYtd = GetBudYTD(GlobModelName)
            If NumBudYtd > 0 Then
                y1 = NewYear
                SavFirstYr = y1
                If GlobFYEnd = 12 Then
                    FYabbrev = ""
                Else
                    FYabbrev = "FY"
                End If
                For x = 1 To NumBudYtd
                    EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + NumBudQtrs + NumYears + NumBudYears + NumBudYrs + NumYtd + x), "YTD " & FYabbrev & Format(y1 + x - 1, "") & " " & BudAbbrev)
                Next
            End If

            ' Input-year columns label actual years with the model's input abbreviation, using the
            ' same start and prefix rule as the year columns.
            NumYearsInp = GetNumYearsInp(GlobModelName)
            If NumYearsInp > 0 Then
                InpAbbrev = GetInpAbbrev(GlobModelName)
                y1 = FirstYear
                SavFirstYr = y1
                If GlobFYEnd = 12 Then
                    y1 = SavFirstYr
                    FYabbrev = ""
                Else
                    y1 = SavFirstYr + 1
                    FYabbrev = "FY"
                End If
                For x = 1 To NumYearsInp
                    EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + NumBudQtrs + NumYears + NumBudYears + NumBudYrs + NumYtd + NumBudYtd + x), FYabbrev & Format(y1 + x - 1, "") & " " & InpAbbrev)
                Next
            End If

            ' Budget input years start at NewYear and carry both the budget and input
            ' abbreviations.
            NumBudYearsInp = GetBudYearsInp(GlobModelName)
            If NumBudYearsInp > 0 Then
                InpAbbrev = GetInpAbbrev(GlobModelName)
                y1 = NewYear
                SavFirstYr = y1
                If GlobFYEnd = 12 Then
                    FYabbrev = ""
                Else
                    FYabbrev = "FY"
                End If
                For x = 1 To NumBudYearsInp
                    EncoreFunctions.SetColName(hMatrixSales, CShort(NumMonths + NumBudMonths + NumYtdCols + NumBudYtdCols + NumAvgCols + NumBudAvgCols + NumQtrs + NumBudQtrs + NumYears + NumBudYears + NumBudYrs + NumYtd + NumBudYtd + NumYearsInp + x), FYabbrev & Format(y1 + x - 1, "") & " " & BudAbbrev & " " & InpAbbrev)
                Next
            End If

            ' Special columns are not placed after the blocks above. They are counted back from
            ' the matrix's total column count, which leaves the spare columns last.
            NumSpares = GetNumSpares(GlobModelName)
            NumSpecials = GetNumSpecials(GlobModelName)
            TotCols = GetTotMatrixCols(GlobModelName)

            If NumSpecials > 0 Then
                For Specialx = 1 To NumSpecials
                    SpecialName = GetSpecialColName(GlobModelName, Specialx)
                    If SpecialName <> "" Then
                        ' For example, with 100 total columns, 2 spares and 3 specials, the
                        ' specials land on columns 96, 97 and 98.
                        EncoreFunctions.SetColName(hMatrixSales, TotCols - NumSpares - NumSpecials + Specialx, SpecialName)
                    Else
                        ' A special without a stored name gets a default only for positions 1 to
                        ' 3. Later unnamed specials keep whatever heading they already had.
                        Select Case Specialx
                            Case 1
                                EncoreFunctions.SetColName(hMatrixSales, TotCols - NumSpares - NumSpecials + Specialx, "Total")
                            Case 2
                                EncoreFunctions.SetColName(hMatrixSales, TotCols - NumSpares - NumSpecials + Specialx, "Variance")
                            Case 3
                                EncoreFunctions.SetColName(hMatrixSales, TotCols - NumSpares - NumSpecials + Specialx, "% Variance")
                            Case Else
                        End Select
                    End If
                Next Specialx
            End If
        End If
        ' Runs for both daily and other models, after all headings are set.
        UpdateColumnDate()
    End Sub          'SetFMColNames


    ''' <summary>
    ''' Copies the matrix's stored projection-years-as-months value into the "Next Year Flag" row.
    ''' </summary>
    Public Sub UpdateNYFlag()
        Dim NumProjYearsAsMonths As Short, NYFlagRow As Short
        ' The variable falls back to 0 when it is missing, so the flag row then receives 0.
        NumProjYearsAsMonths = GetMatrixVarInt(hMatrixSales, "NumProjYearsAsMonths", 0)
        NYFlagRow = GetRowNum(hMatrixSales, "Next Year Flag")
        ' A row number of 0 or less is treated as no flag row, and nothing is written.
        If NYFlagRow > 0 Then PutCell(hMatrixSales, NumProjYearsAsMonths, NYFlagRow, 1)
    End Sub
End Module
