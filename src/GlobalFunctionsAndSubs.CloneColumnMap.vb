Option Compare Text
Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Computes the first and last column of every block in the model matrix from the month, year
    ''' and spare counts. It then writes a commented column map, column-control rows, !Define ranges
    ''' and date rows to WriteInfo. Blocks run in this order: opening balances,
    ''' history/current/projected months, two 12-month budget years, year-to-date, moving averages,
    ''' quarters, year totals and spares. All values are Int16, and each / gives a floating result
    ''' that is rounded back, so 18 months / 12 gives 2 years by banker's rounding.
    ''' </summary>
    Sub CloneGeneratePart1(WriteInfo As System.IO.StreamWriter, HistOpenBalCOls As Int16, NumHistMonths As Int16, NumProjMonths As Int16, NumBudMonths As Int16, MovAvgCols As Int16, NumAddlYears As Int16, NumSpares As Int16, TotMatrixCols As Int16)
        'If this sub is changed, also update GetPassColumn (global function) and GetColNumFromIndNum

        Dim LastHistMonthCol, NumHistQtrs As Int16
        Dim NumBudYears, LastMonthCol, NumMonthCols, NumQtrCols, NumBudQtrs, NumMovAvgCols As Int16
        Dim HistQtrsBegCol, HistYTDBegCol, HistYrsBegCol, NumYearCols, HistMovAvgCalcCol, CurYrBegBudMonths As Int16
        Dim FirstBL_RCLMonthCol, CY_MonthtoDateCol, CurYrEndMonthCol, FirstCYMonthCol As Int16 'months
        Dim HistQtrsEndCol, CurYrQtrsBegCol, CurYrQtrsEndCol, NumProjQtrs, FirstProjQtrCol, LastProjQtrCol As Int16 'qtrs
        Dim CYBudQtrsBegCol, CYBudQtrsEndCol, NYBudQtrsBegCol, NYBudQtrsEndCol As Int16 'budget qtrs
        Dim LastProjMonthCol, CurYrEndBudMonths, NYBegBudMonths, NYEndBudMonths As Int16
        Dim HistYTDEndCol, NumHistYears, CY_YrToDateCol, CY_YrToDateEndCol, Proj_YrToDateCol, Proj_YrToDateEndCol As Int16 'year to date
        Dim Budget_YrToDateCol, Budget_YrToDateEndCol, NY_Budget_YrToDateCol, NY_Budget_YrToDateEndCol As Int16
        Dim HistMovAvgBeginCol, HistMovAvgEndCol, CurMovAvgBeginCol, CurMovAvgEndCol, ProjMovAvgBeginCol, ProjMovAvgEndCol As Int16 'moving averages
        Dim HistYrsEndCol, CurYrCol, NumProjYrsBLS, FirstProjYrCol, AddlYrsCol, NextAddlYrCol, EndProjYrsCol As Int16 'years
        Dim CYBudYrCol, NYBudYrCol, SparesBegCol, SparesEndCol, ProjYrIndex As Int16
        Dim NumProjYears As Int16

        ' Worked example used below: HistOpenBalCOls 1, NumHistMonths 24, NumProjMonths 12,
        ' NumBudMonths 24, MovAvgCols > 0 and NumAddlYears 2. This gives LastMonthCol = 1+24+12+12
        ' = 49, NumMonthCols 48, NumQtrCols 16 and NumBudQtrs 8.
        NumBudYears = NumBudMonths / 12
        ' The fixed 12 is the current year, which always sits between the history months and the
        ' projected months.
        LastMonthCol = HistOpenBalCOls + NumHistMonths + 12 + NumProjMonths
        NumMonthCols = LastMonthCol - HistOpenBalCOls
        NumQtrCols = NumMonthCols / 3
        NumBudQtrs = NumBudMonths / 3
        ' Moving-average columns either mirror every month column (48 in the example) or are left
        ' out entirely; MovAvgCols is only tested for being positive and is never used as a count.
        If MovAvgCols > 0 Then
            NumMovAvgCols = NumMonthCols
        Else
            NumMovAvgCols = 0
        End If
        ' The quarter and year-total starts are summed from block sizes rather than chained from
        ' the blocks computed later, so both methods must keep agreeing. In the example
        ' HistQtrsBegCol = 49+24+48+24+48+1 = 194, one past ProjMovAvgEndCol 193, and
        ' HistYrsBegCol = 194+16+8 = 218.
        HistQtrsBegCol = LastMonthCol + NumBudMonths + NumMonthCols + NumBudMonths + NumMovAvgCols + 1
        ' Year-to-date columns start right after the two budget years: 49+24+1 = 74 in the
        ' example.
        HistYTDBegCol = LastMonthCol + NumBudMonths + 1
        HistYrsBegCol = LastMonthCol + NumBudMonths + NumMonthCols + NumBudMonths + NumMovAvgCols + NumQtrCols + NumBudQtrs + 1
        ' Example: 48/12 = 4 month years plus 2 budget years gives 6.
        NumYearCols = CShort(NumMonthCols / 12) + NumBudYears
        ' Example: 49+24+48+24+1 = 146, the same column as HistMovAvgBeginCol chained below.
        HistMovAvgCalcCol = LastMonthCol + NumBudMonths + NumMonthCols + NumBudMonths + 1
        ' Budget months follow the last projected month: 50..61 for the current year and 62..73
        ' for the next year in the example.
        CurYrBegBudMonths = LastMonthCol + 1
        NumProjYears = NumProjMonths / 12
        FirstBL_RCLMonthCol = HistOpenBalCOls + 1
        LastHistMonthCol = HistOpenBalCOls + NumHistMonths
        ' Example: history months run 2..25 and current-year months 26..37.
        CY_MonthtoDateCol = LastHistMonthCol + 1
        CurYrEndMonthCol = CY_MonthtoDateCol + 11
        NumHistQtrs = NumHistMonths / 3
        ' Example: 8 history quarters take 194..201, current-year quarters 202..205 and projected
        ' quarters 206..209 (NumProjQtrs 4). Budget quarters follow at 210..213 and 214..217,
        ' ending one column before HistYrsBegCol 218.
        HistQtrsEndCol = HistQtrsBegCol + NumHistQtrs - 1 'end of quarters
        CurYrQtrsBegCol = HistQtrsEndCol + 1
        CurYrQtrsEndCol = CurYrQtrsBegCol + 3
        NumProjQtrs = NumProjMonths / 3
        FirstProjQtrCol = CurYrQtrsEndCol + 1
        LastProjQtrCol = CurYrQtrsEndCol + NumProjQtrs
        CYBudQtrsBegCol = LastProjQtrCol + 1
        CYBudQtrsEndCol = CYBudQtrsBegCol + 3
        NYBudQtrsBegCol = CYBudQtrsEndCol + 1
        NYBudQtrsEndCol = NYBudQtrsBegCol + 3
        LastHistMonthCol = NumHistMonths + HistOpenBalCOls
        ' Example: 25+12+12 = 49, the same column as LastMonthCol.
        LastProjMonthCol = LastHistMonthCol + 12 + NumProjMonths
        FirstCYMonthCol = LastHistMonthCol + 1
        CurYrEndBudMonths = CurYrBegBudMonths + 11
        NYBegBudMonths = CurYrEndBudMonths + 1
        NYEndBudMonths = NYBegBudMonths + 11
        ' Chained YTD blocks in the example are history 74..97, current 98..109, projected
        ' 110..121, current budget 122..133 and next budget 134..145. Each block is as wide as its
        ' month block, one YTD column per month.
        HistYTDEndCol = HistYTDBegCol + NumHistMonths - 1
        NumHistYears = NumHistMonths / 12
        CY_YrToDateCol = HistYTDEndCol + 1
        CY_YrToDateEndCol = CY_YrToDateCol + 11
        Proj_YrToDateCol = CY_YrToDateEndCol + 1
        Proj_YrToDateEndCol = Proj_YrToDateCol + NumProjMonths - 1
        Budget_YrToDateCol = Proj_YrToDateEndCol + 1
        Budget_YrToDateEndCol = Budget_YrToDateCol + 11
        NY_Budget_YrToDateCol = Budget_YrToDateEndCol + 1
        NY_Budget_YrToDateEndCol = NY_Budget_YrToDateCol + 11
        ' Moving averages in the example are history 146..169, current 170..181 and projected
        ' 182..193.
        HistMovAvgBeginCol = NY_Budget_YrToDateEndCol + 1
        HistMovAvgEndCol = HistMovAvgBeginCol + NumHistMonths - 1
        CurMovAvgBeginCol = HistMovAvgEndCol + 1
        CurMovAvgEndCol = CurMovAvgBeginCol + 11
        ProjMovAvgBeginCol = CurMovAvgEndCol + 1
        ProjMovAvgEndCol = ProjMovAvgBeginCol + NumProjMonths - 1
        ' Year totals in the example are history 218..219 (NumHistYears 2), current year 220 and
        ' first projected year 221.
        HistYrsEndCol = HistYrsBegCol + NumHistYears - 1
        CurYrCol = HistYrsEndCol + 1
        NumProjYrsBLS = NumProjMonths / 12
        FirstProjYrCol = CurYrCol + 1
        ' Additional years start after the regular projected years: 220+1+1 = 222 in the example.
        ' EndProjYrsCol adds only NumAddlYears from there, so with 2 additional years the
        ' projected years span 221..223, the budget years are 224 and 225, and spares start at
        ' 226.
        AddlYrsCol = CurYrCol + NumProjYrsBLS + 1
        NextAddlYrCol = AddlYrsCol + 1
        EndProjYrsCol = AddlYrsCol + NumAddlYears - 1
        CYBudYrCol = EndProjYrsCol + 1
        NYBudYrCol = EndProjYrsCol + 2
        SparesBegCol = NYBudYrCol + 1
        SparesEndCol = SparesBegCol + NumSpares - 1

        ' The map is written as // lines in the generated script. TotMatrixCols is passed in and
        ' printed, but it is never compared with the computed spare end column.
        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//*************************************************************************")
        WriteInfo.WriteLine("// ")
        WriteInfo.WriteLine("//     " & Format(TotMatrixCols, "") & " Columns defined in all (500 is the limit)")
        WriteInfo.WriteLine("// ")
        WriteInfo.WriteLine("//   **** MONTHS ****")
        WriteInfo.WriteLine("//   Column         " & Format(HistOpenBalCOls, "") & ": opening balances for first history year")
        WriteInfo.WriteLine("//   Column         " & Format(FirstBL_RCLMonthCol, "") & ".." & Format(LastHistMonthCol, "") & ": historical months (" & Format(NumHistYears, "") & " years)")
        WriteInfo.WriteLine("//   Column         " & Format(CY_MonthtoDateCol, "") & ".." & Format(CurYrEndMonthCol, "") & ": current year months")
        WriteInfo.WriteLine("//   Column         " & Format(CurYrEndMonthCol + 1, "") & ".." & Format(LastProjMonthCol, "") & ": projected months (" & Format(NumProjYrsBLS, "") & " year(s))")
        WriteInfo.WriteLine("//   Column         " & Format(CurYrBegBudMonths, "") & ".." & Format(CurYrEndBudMonths, "") & ": current year budget months")
        WriteInfo.WriteLine("//   Column         " & Format(NYBegBudMonths, "") & ".." & Format(NYEndBudMonths, "") & ": next year budget months")

        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//   **** YEAR TO DATE ****")
        WriteInfo.WriteLine("//   Column         " & Format(HistYTDBegCol, "") & ".." & Format(HistYTDEndCol, "") & ": historical year to date columns (" & Format(NumHistYears, "") & " years)")
        WriteInfo.WriteLine("//   Column         " & Format(CY_YrToDateCol, "") & ".." & Format(CY_YrToDateEndCol, "") & ": current YTD")
        WriteInfo.WriteLine("//   Column         " & Format(Proj_YrToDateCol, "") & ".." & Format(Proj_YrToDateEndCol, "") & ": projected YTD")
        WriteInfo.WriteLine("//   Column         " & Format(Budget_YrToDateCol, "") & ".." & Format(Budget_YrToDateEndCol, "") & ": current year budget YTD")
        WriteInfo.WriteLine("//   Column         " & Format(NY_Budget_YrToDateCol, "") & ".." & Format(NY_Budget_YrToDateEndCol, "") & ": next year budget YTD")

        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//   **** ROLLING AVERAGES (<NumAvgMonths> month moving averages) ****")
        WriteInfo.WriteLine("//   Column         " & Format(HistMovAvgBeginCol, "") & ".." & Format(HistMovAvgEndCol, "") & ": historical Moving Average columns (" & Format(NumHistYears, "") & " years)")
        WriteInfo.WriteLine("//   Column         " & Format(CurMovAvgBeginCol, "") & ".." & Format(CurMovAvgEndCol, "") & ": current Moving Average columns")
        WriteInfo.WriteLine("//   Column         " & Format(ProjMovAvgBeginCol, "") & ".." & Format(ProjMovAvgEndCol, "") & ": projected Moving Average columns")
        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//   **** QUARTERS ****")
        WriteInfo.WriteLine("//   Column         " & Format(HistQtrsBegCol, "") & ".." & Format(HistQtrsEndCol, "") & ": historical quarter columns (" & Format(NumHistYears, "") & " years)")
        WriteInfo.WriteLine("//   Column         " & Format(CurYrQtrsBegCol, "") & ".." & Format(CurYrQtrsEndCol, "") & ": current year quarters")
        WriteInfo.WriteLine("//   Column         " & Format(FirstProjQtrCol, "") & ".." & Format(LastProjQtrCol, "") & ": projected quarters")
        WriteInfo.WriteLine("//   Column         " & Format(CYBudQtrsBegCol, "") & ".." & Format(CYBudQtrsEndCol, "") & ": current year budget quarters")
        WriteInfo.WriteLine("//   Column         " & Format(NYBudQtrsBegCol, "") & ".." & Format(NYBudQtrsEndCol, "") & ": next year budget quarters")
        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//   **** YEAR TOTALS  ****")
        WriteInfo.WriteLine("//   Column         " & Format(HistYrsBegCol, "") & ".." & Format(HistYrsEndCol, "") & ": historical years")
        WriteInfo.WriteLine("//   Column              " & Format(CurYrCol, "") & ": current year")
        WriteInfo.WriteLine("//   Column         " & Format(FirstProjYrCol, "") & ".." & Format(EndProjYrsCol, "") & ": projected years")
        WriteInfo.WriteLine("//   Column              " & Format(CYBudYrCol, "") & ": current year budget")
        WriteInfo.WriteLine("//   Column              " & Format(NYBudYrCol, "") & ": next year budget")
        WriteInfo.WriteLine(" ")
        WriteInfo.WriteLine("//   **** SPARES  ****")
        WriteInfo.WriteLine("//   Column         " & Format(SparesBegCol, "") & ".." & Format(SparesEndCol, "") & ": spare columns used for variances and other temporary things during reporting")
        WriteInfo.WriteLine(" ")
        ' Writes the control rows, then sets column control: c1 holds 'Current Month' plus the
        ' last history column, and c2 is c1's value plus one.
        WriteInfo.WriteLine("'Column Control'")
        WriteInfo.WriteLine("'Current Month'")
        WriteInfo.WriteLine("'Next Year Flag'")
        WriteInfo.WriteLine("'Last History Col' = 'Current Month' + " & Format(LastHistMonthCol, "") & ".0 for c1")
        WriteInfo.WriteLine("'Column Control' = 'Last History Col' For c1")
        WriteInfo.WriteLine("'Column Control' = 'Last History Col' Col 1 + 1.0 For c2")
        ' Writes one conditional block for each 'Next Year Flag' value from 0 to NumProjYears
        ' inclusive. In the example, flag 0 sets c3 = 37 (last current-year month), c4 = 221 and
        ' c5 = 220. Flag 1 sets c3 = 49, c4 = 222 and c5 = 221, so each step moves 12 month
        ' columns and 1 year column.
        For ProjYrIndex = 0 To NumProjYears
            WriteInfo.WriteLine("If 'Next Year Flag' EQ " & Format(ProjYrIndex, "") & ".0 THEN")
            WriteInfo.WriteLine("   Begin")
            WriteInfo.WriteLine("      'Column Control' = " & Format(CurYrEndMonthCol + (ProjYrIndex * 12), "") & ".0 For c3")
            WriteInfo.WriteLine("      'Column Control' = " & Format(CurYrCol + ProjYrIndex + 1, "") & ".0 For c4")
            WriteInfo.WriteLine("      'Column Control' = " & Format(CurYrCol + ProjYrIndex, "") & ".0 For c5")
            WriteInfo.WriteLine("   End")
        Next
        WriteInfo.WriteLine("'Months per Col' = 1.0")
        WriteInfo.WriteLine("[,,Bal] 'Count' = 1.0")
        WriteInfo.WriteLine("[,,Avg] 'Dummy Avg' = 1.0")
        ' Named ranges use the c-column numbers computed above, while the Ind1..Ind5 bounds are
        ' written literally.
        WriteInfo.WriteLine("!Define For_Hist_Months For c1 - Ind1")
        WriteInfo.WriteLine("!Define For_Proj_Months for Ind2 - Ind3")
        WriteInfo.WriteLine("!Define For_Proj_And_Budget_Months for Ind2 -  c" & Format(NYEndBudMonths, ""))
        WriteInfo.WriteLine("!Define For_Proj_Years for Ind4 - c" & Format(EndProjYrsCol, ""))
        WriteInfo.WriteLine("!Define For_Current_and_Proj_Years for c" & Format(CurYrCol, "") & " - c" & Format(EndProjYrsCol, ""))
        WriteInfo.WriteLine("!Define For_Calced_Columns for c" & Format(HistYTDBegCol, "") & " - Ind5")
        WriteInfo.WriteLine("!Define For_Months For c2 - c" & Format(LastProjMonthCol, ""))
        WriteInfo.WriteLine("!Define For_Months_And_Budget For c2 - c" & Format(NYEndBudMonths, ""))
        WriteInfo.WriteLine("!Define For_Months_Incl_OpenBal For c1 - c" & Format(LastProjMonthCol, ""))
        WriteInfo.WriteLine("!Define For_Years For c" & Format(HistYrsBegCol, "") & " - c" & Format(EndProjYrsCol, ""))
        WriteInfo.WriteLine("!Define For_Budget_Months For c" & Format(CurYrBegBudMonths, "") & " - c" & Format(NYEndBudMonths, ""))
        WriteInfo.WriteLine("!Define For_CY_Budget_Months For c" & Format(CurYrBegBudMonths, "") & " - c" & Format(CurYrEndBudMonths, ""))
        WriteInfo.WriteLine("!Define For_NY_Budget_Months For c" & Format(NYBegBudMonths, "") & " - c" & Format(NYEndBudMonths, ""))

        ' Each month column's beginning date is the previous column's plus one month, and its end
        ' date is that date plus the days in its month minus one. This applies over For_Months, c2
        ' through the last projected month, so c1 is not recalculated here.
        WriteInfo.WriteLine("'Beginning Date of Column'")
        WriteInfo.WriteLine("'Beginning Date of Column' = ('Beginning Date of Column' Lag 1) PlusMonths 1.0 for_Months")
        WriteInfo.WriteLine("'End Date of Column' = 'Beginning Date of Column' PlusDays (DaysInMonth('Beginning Date of Column')-1.0) For_Months")
        ' Budget months copy end dates from 12 plus NumProjMonths columns earlier (24 in the
        ' example). In the example column 50 reads column 26, the first current-year month, so
        ' the two budget years line up with the current and projected years.
        WriteInfo.WriteLine("'End Date of Column' = 'End Date of Column' Lag " & Format(12 + NumProjMonths, "") & " For_Budget_Months")
        ' The first additional year takes the last projected month's end date plus 12 months, and
        ' each later additional year adds 12 months to the column before it.
        If NumAddlYears > 0 Then
            WriteInfo.WriteLine("'End Date of Column' = ('End Date of Column' Col " & Format(LastProjMonthCol, "") & ") PlusMonths 12.0 For c" & Format(AddlYrsCol, ""))
        End If
        If NumAddlYears > 1 Then
            WriteInfo.WriteLine("'End Date of Column' = ('End Date of Column' Lag 1) PlusMonths 12.0 For c" & Format(NextAddlYrCol, "") & " - c" & Format(EndProjYrsCol, ""))
        End If
        WriteInfo.WriteLine("'Day of Week - Month End' = DayOfWeek ('End Date of Column') For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Mondays' = 1.0 NumDays 'End Date of Column' For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Tuesdays' = 2.0 NumDays 'End Date of Column' For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Wednesdays' = 3.0 NumDays 'End Date of Column' For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Thursdays' = 4.0 NumDays 'End Date of Column' For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Fridays' = 5.0 NumDays 'End Date of Column' For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Saturdays' = 6.0 NumDays 'End Date of Column' For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Sundays' = 7.0 NumDays 'End Date of Column' For_Months_and_Budget")
        ' Unlike the weekend total, the weekday total uses SUM between Mondays and Fridays, which
        ' WriteLinesOfLogic treats as a row range, so the five weekday rows above must stay in
        ' this order.
        WriteInfo.WriteLine("'Number of Weekdays' = 'Number of Mondays' SUM 'Number of Fridays' For_Months_and_Budget")
        WriteInfo.WriteLine("'Number of Weekend days' = 'Number of Saturdays' + 'Number of Sundays' For_Months_and_Budget")


    End Sub
    ''' <summary>
    ''' Names the model, stores matrix variables, saves the matrix, then writes the optional extra
    ''' copies. The extra saves come after SaveMatrix, so they follow the matrix file written under
    ''' FMFileName.
    ''' </summary>
    Sub DoCompleteSave(hMatrixSales As Integer, FMFileName As String)
        'This sub codifies a shared process of naming the ModelName and saving it.
        'Name the model on the file and save the matrix
        EncoreFunctions.SetMatrixVar(hMatrixSales, "ModelName", GlobModelName)
        ' Matrix variables, including the ModelName set just above, are set before SaveMatrix so
        ' the save includes them.
        SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")
        EncoreFunctions.SaveMatrix(hMatrixSales, FMFileName, 1)
        ' The DMF and zip copies each depend on their own global flag, and neither runs when its
        ' flag is False.
        If GlobSaveDMF Then
            SaveDMF(hMatrixSales, FMFileName)
        End If
        If GlobSaveZip Then
            SaveZip(FMFileName)
        End If
        EncoreFunctions.SetMatrixMetrics(hMatrixSales, 4, 0)
    End Sub

    ''' <summary>
    ''' Returns -1 (True converted to Int16) when the trimmed line begins with StartsWithStr,
    ''' case-insensitively, and 0 otherwise; an empty line returns 0 before any search. Leading
    ''' spaces in LineStr are ignored, but StartsWithStr is not trimmed, and callers should test for
    ''' nonzero rather than 1.
    ''' </summary>
    Function LineStartsWith(LineStr As String, StartsWithStr As String) As Int16
        LineStartsWith = 0
        If LineStr = "" Then Exit Function
        If InStr(Trim(LineStr), StartsWithStr, CompareMethod.Text) = 1 Then
            LineStartsWith = True
        End If
    End Function

    ''' <summary>
    ''' Returns -1 only when the line contains both the word "Marker" and MarkerStr, anywhere, in
    ''' any order and case-insensitively; otherwise it returns 0.
    ''' </summary>
    Function ContainsMarker(LineStr As String, MarkerStr As String) As Int16
        ContainsMarker = 0
        If LineStr = "" Then Exit Function
        If InStr(LineStr, "Marker", CompareMethod.Text) > 0 Then
            If InStr(LineStr, MarkerStr, CompareMethod.Text) > 0 Then
                ContainsMarker = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Appends Arg1 and a CRLF to the Text property of any object through late binding, copying the
    ''' whole existing text on every call.
    ''' </summary>
    Sub WriteLineToOutput(txtRCLOutput As Object, Arg1 As String)
        txtRCLOutput.Text = txtRCLOutput.Text & Arg1 & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads the file line by line through the late-bound Scripting.FileSystemObject and returns
    ''' the processed lines in BigStr, each followed by CRLF. Blank and whitespace-only lines are
    ''' dropped, so BigStr lines do not match source line numbers. Lines inside an open brace
    ''' comment are kept as a single space.
    ''' </summary>
    Sub GetINPFile(InpFileName As String, ByRef BigStr As String)
        Dim FileObject, ReadFile As Object
        Dim LineNum As Int16, MyString As String
        ' NestedComment persists across lines: it is set when a "{" has no "}" after it on the
        ' same line, and cleared by the first "}" on a later line.
        Dim NestedComment As Boolean = 0, CommentPosn As Int16, FirstCommentFound As Int16
        Dim TempStr As String
        Dim ContinuationChar As String = "&"
        Dim Continuation As Boolean
        'This sub reads a matrix INP file and puts the whole file as a string into the big string

        BigStr = ""
        FileObject = CreateObject("Scripting.FileSystemObject")
        ReadFile = FileObject.GetFile(InpFileName).openastextstream(1) 'ForReading
        Try
        LineNum = 1
        Do While ReadFile.AtEndOfStream <> True
            MyString = ReadFile.ReadLine
            ' Trim is applied only to non-empty lines, and the second test drops lines that held
            ' nothing but spaces.
            If MyString <> "" Then
                MyString = Trim(MyString)
                If MyString <> "" Then 'don't process empty lines
                    If NestedComment = True Then
                        'Inside a multi-line comment, only look for the closing brace
                        CommentPosn = InStr(MyString, "}", CompareMethod.Text)
                        ' Text after the closing brace is kept. For example, "end of note} X = 1"
                        ' gives " X = 1", while a line that ends at the brace, or has no brace,
                        ' becomes a single space.
                        If CommentPosn > 0 Then
                            If CommentPosn < Len(MyString) Then 'if there's other stuff after the comment close brace
                                MyString = Mid(MyString, CommentPosn + 1)
                            Else
                                MyString = " "
                            End If
                            NestedComment = False
                        Else
                            MyString = " "
                        End If
                    Else
                        'Unless we are already in the middle of a commented line, let's see if there is an open brace somewhere
                        CommentPosn = InStr(MyString, "{", CompareMethod.Text)
                        ' Only the first "{" is considered, and the search for its "}" starts just
                        ' after it; with no "}" later on the line, every following line counts as
                        ' comment until one is found.
                        If CommentPosn > 0 Then
                            TempStr = ""
                            If CommentPosn > 1 Then
                                TempStr = Mid(MyString, 1, CommentPosn - 1) 'everything before first open brace
                            End If
                            FirstCommentFound = InStr(CommentPosn + 1, MyString, "}", CompareMethod.Text)
                            If FirstCommentFound > 0 Then 'if there is a closing brace, then see if there is more stuff AFTER it in this line
                                If FirstCommentFound < Len(MyString) Then
                                    TempStr = TempStr & Mid(MyString, FirstCommentFound + 1)
                                End If
                            Else
                                NestedComment = True 'no close brace in this line, keep searching for closing brace in future lines
                            End If
                            MyString = TempStr
                            If MyString = "" Then MyString = " "
                        End If
                    End If
                    'Do not blow off real multi-line matrix commands until the next line is added
                    Continuation = True
                    'Is the last char of the line an ampersand?
                    Do While Continuation
                        ' A line ending in "&" loses the ampersand, and the next raw line,
                        ' trimmed, is appended with no space; this repeats while the joined line
                        ' still ends in "&". For example, "Sales = A &" followed by "+ B" gives
                        ' "Sales = A + B". Continuation lines are read here directly, so they skip
                        ' the blank-line and brace-comment handling above.
                        If Mid(MyString, Len(MyString), 1) = ContinuationChar Then 'line continues on the next line
                            'Get next line and add it to current line (with no space, like Excel does)
                            If ReadFile.AtEndOfStream Then
                                TempStr = ""
                            Else
                                TempStr = ReadFile.ReadLine
                            End If
                            ' A line that is only "&" is replaced outright by the next line.
                            If Len(MyString) > 1 Then
                                MyString = Mid(MyString, 1, Len(MyString) - 1) & Trim(TempStr) ' cutting off last char (ampersand)
                            Else
                                MyString = Trim(TempStr)
                            End If
                        End If
                        ' Re-checks the joined line; a joined result of one character never loops
                        ' again, even if it is "&".
                        Continuation = False
                        If Len(MyString) > 1 Then 'multi-line statements can have an ampersand as the last char before CRLF
                            If Mid(MyString, Len(MyString), 1) = ContinuationChar Then  'if the last character is an ampersand.
                                Continuation = True
                            End If
                        End If
                    Loop
                    'add it to the big string
                    BigStr = BigStr & MyString & vbCrLf
                    LineNum = LineNum + 1
                End If
            End If
        Loop
        Finally
            ReadFile.close()
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the row's class through the module's hMatrixSales handle and returns "[,,Bal]" or
    ''' "[,,Avg]" when the class name begins with those letters, otherwise an empty string.
    ''' ClassName is pre-filled with 20 spaces to match the length passed to the lookup. Option
    ''' Compare Text makes the Select Case test case-insensitive, so "bal" matches but is written as
    ''' read.
    ''' </summary>
    Function GetOutClassStr(RowNum As Int16) As String
        Dim ClassName As String = Space(20)
        Dim RCLClassNum As Int16
        GetOutClassStr = ""
        RCLClassNum = EncoreFunctions.RCGetRowClass(hMatrixSales, RowNum, 1)
        ' A class number of 0 or less gives an empty prefix.
        If RCLClassNum > 0 Then 'balance or average
            EncoreFunctions.RCGetClassName(hMatrixSales, 1, RCLClassNum, ClassName, 20)
            Select Case Mid(ClassName, 1, 3)
                Case "Bal", "Avg"
                    GetOutClassStr = "[,," & Mid(ClassName, 1, 3) & "]"
            End Select
        End If
    End Function

    ''' <summary>
    ''' Writes the row's line of logic, preceded by one line for every row the logic references,
    ''' each with its Bal/Avg prefix; a row with no logic is written as a quoted label only. Parsing
    ''' expects a quoted target name, then "=", then quoted source names. For example, "Total" = "A"
    ''' + "B" SUM "D" writes "A", then every row from B's row number to D's, then the logic line.
    ''' </summary>
    Sub WriteLinesOfLogic(RowName As String, RowNum As Int16, WriteInfo As Object)
        'RowName and RowNum are only for rownames with no line of logic comes into this sub
        Dim LineOfLogic, OutClassStr As String
        Dim CharIndex, FirstQuotePosn, SecondQuotePosn, ThirdQuotePosn, FourthQuotePosn As Int16
        Dim RCLTempStr As String, matchingRowNum As Int16 = 0
        Dim matchingRowNum2 As Int16 = 0, SecondRowName, HistRowName As String, checkSum As Int16
        ' Computed before the branch because it is needed for the label-only case at the end;
        ' inside the loop it is overwritten for each referenced row.
        OutClassStr = GetOutClassStr(RowNum) 'need RowNum
        LineOfLogic = GetLineOfLogic(RowName, "")
        If LineOfLogic <> "" Then
            ' The first two quotes enclose the target name, so the search for referenced names
            ' starts after the "=" that follows them.
            FirstQuotePosn = InStr(1, LineOfLogic, ChrW(34), CompareMethod.Text)
            SecondQuotePosn = InStr(FirstQuotePosn + 1, LineOfLogic, ChrW(34), CompareMethod.Text)
            CharIndex = InStr(SecondQuotePosn + 1, LineOfLogic, "=", CompareMethod.Text)
            FirstQuotePosn = InStr(CharIndex + 1, LineOfLogic, ChrW(34), CompareMethod.Text)
            ' The loop ends when no further quote is found, because InStr returns 0, which is not
            ' greater than CharIndex.
            Do While FirstQuotePosn > CharIndex
                SecondQuotePosn = InStr(FirstQuotePosn + 1, LineOfLogic, ChrW(34), CompareMethod.Text)
                ' SUM counts as a range operator only when it falls after this name's closing
                ' quote and before the next opening quote. With no next quote, ThirdQuotePosn is
                ' 0, so any later SUM is ignored and the name is treated alone.
                checkSum = InStr(SecondQuotePosn + 1, LineOfLogic, "SUM", CompareMethod.Text)
                ThirdQuotePosn = InStr(SecondQuotePosn + 1, LineOfLogic, ChrW(34), CompareMethod.Text)
                'If the SUM operator is not before the next quote, then get only the matchingRowNum not the matchingRowNum2
                If (checkSum = 0) Or (checkSum > ThirdQuotePosn) Then
                    If SecondQuotePosn > FirstQuotePosn Then ' is the RowName blank?
                        ' HistRowName keeps its quotes so it can be written as is, and StripQuotes
                        ' removes them for the row-number lookup.
                        HistRowName = Mid(LineOfLogic, FirstQuotePosn, SecondQuotePosn - FirstQuotePosn + 1) ' pick off rowname from first quote to 2nd quote
                        OutClassStr = GetOutClassStr(EncoreFunctions.GetRowNum(hMatrixSales, StripQuotes(HistRowName))) 'output the code to get the rowclass
                        WriteInfo.WriteLine(OutClassStr & HistRowName) 'output that orig rowname
                    End If
                Else 'SUM is before the next quote, so get two rownums and process all the rows in that range
                    FourthQuotePosn = InStr(ThirdQuotePosn + 1, LineOfLogic, ChrW(34), CompareMethod.Text) 'closing quote of the second rowname of the range
                    If SecondQuotePosn > FirstQuotePosn Then ' is the RowName blank?
                        ' Here the names are cut without their quotes and looked up directly;
                        ' quotes are added back when each row is written.
                        RCLTempStr = Mid$(LineOfLogic, FirstQuotePosn + 1, SecondQuotePosn - FirstQuotePosn - 1) ' pick off rowname from first quote to 2nd quote
                        matchingRowNum = EncoreFunctions.GetRowNum(hMatrixSales, RCLTempStr)
                        If FourthQuotePosn > ThirdQuotePosn Then
                            SecondRowName = Mid$(LineOfLogic, ThirdQuotePosn + 1, FourthQuotePosn - ThirdQuotePosn - 1)
                            matchingRowNum2 = EncoreFunctions.GetRowNum(hMatrixSales, SecondRowName)
                        End If
                    End If
                    ' Moves the scan past the range's second name, so that name is not processed
                    ' again as a single reference.
                    SecondQuotePosn = FourthQuotePosn
                    ' Rows are written only when the first name is found and the second name's row
                    ' number is not below it. Every row between them is included by number,
                    ' whatever its name.
                    If matchingRowNum > 0 And matchingRowNum2 >= matchingRowNum Then
                        For RowNum = matchingRowNum To matchingRowNum2
                            ' The RowNum and RowName parameters are reused as loop variables, so
                            ' after a range they no longer hold the values passed in; the label
                            ' branch that reads RowName is not reached in this case.
                            RowName = EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixSales, RowNum, 0))
                            OutClassStr = GetOutClassStr(RowNum)
                            WriteInfo.WriteLine(OutClassStr & ChrW(34) & RowName & ChrW(34)) 'early inp rows written with notation characters
                        Next RowNum 'processing all the sparse rows in that range
                    End If
                End If
                ' Stops when the closing quote is the last character; otherwise it searches from
                ' just past that quote.
                If SecondQuotePosn < Len(LineOfLogic) Then
                    FirstQuotePosn = InStr(SecondQuotePosn + 1, LineOfLogic, ChrW(34), CompareMethod.Text)
                Else
                    FirstQuotePosn = 0
                End If
            Loop
            ' Written after all the reference lines, so every row the logic uses appears in the
            ' output before the logic itself.
            WriteInfo.WriteLine(LineOfLogic) 'now it finally writes the line of logic
        Else 'this rowname is only a label row with no line of logic or continuation... simply write a label, no calc!
            WriteInfo.WriteLine(OutClassStr & ChrW(34) & RowName & ChrW(34)) 'early inp rows written with notation characters
        End If
    End Sub

End Module
