Option Compare Text
Option Explicit On
Option Strict Off
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Module ReportingFunctions

    Public Function OutFormat(ByVal ev As System.Drawing.Printing.PrintPageEventArgs, ByVal CellVal As Double, ByVal Col As Short, ByRef OverHangTwips As Short) As String
        'Purpose: Returns the appropriate formatted value based on the column for the printed report.  See the current decimals.
        'Inputs : The cell value and column number.
        'Return : The formatted value with decimals.
        '         Values scaled by 1,000 or 10,000 properly.
        'Calls  : NAConst, ErrConst
        Dim Outstr As String = "", ComputeText As String

        ' Scaling happens first, so the zero test and the formatting both see the scaled number;
        ' for example, a ScaleFactor of 1000 turns 2500 into 2.5.
        If ScaleFactor(Col) <> 1 AndAlso Not CellVal = NAConst() AndAlso Not CellVal = ErrConst() Then CellVal = CellVal / ScaleFactor(Col)

        OverHangTwips = 0

        ' The zero text applies only when DoingZeroChar is set. NA values are excluded so that
        ' they still print as N/A.
        If DoingZeroChar = True And Not CellVal = NAConst() Then
            'Any NA value will still be flagged as an NA, even with Display&Zero Check box checked.
            If CellVal = 0 Then
                OutFormat = ZeroChar(Col)
                Exit Function
            ElseIf Format(CellVal, FmtString(ColDecimals(Col))) = 0 Then
                OutFormat = ZeroChar(Col)
                Exit Function
            End If
        End If

        ' The NA and ERR sentinels are checked before formatting, so they never receive the before
        ' and after characters.
        If CellVal = NAConst() Then
            Outstr = "N/A"
        ElseIf CellVal = ErrConst() Then
            Outstr = "ERR"
        Else
            ' The column's before and after text wrap the formatted number; for a format giving
            ' 12.50 with AfterChar "%", the result is 12.50%.
            Outstr = BeforeChar(Col) & Format(CellVal, FmtString(ColDecimals(Col))) & AfterChar(Col)
        End If

        'Find out the length of the "after" character.
        'Need it in case it is a ")" character.

        If InStr(Outstr, ")") > 0 Then   'Overhang is not needed without paren
            ' The ")" test looks anywhere in the output, for example in a negative format using
            ' parentheses. The paren is then counted with the after text when measuring the
            ' overhang width.
            ComputeText = ")" & AfterChar(Col)
        Else
            ComputeText = AfterChar(Col)
        End If

        ' The overhang is the printed width of the trailing text that hangs past the digits. It is
        ' measured with ComputeTextWidth.
        OverHangTwips = ComputeTextWidth(ComputeText)

        OutFormat = Outstr

    End Function

    ''' <summary>
    ''' Linear search of GlobProjRowNum(1 to GlobNumProjVars) for the matrix row. It returns the
    ''' first matching index, or 0 when there are no projection variables or no match.
    ''' </summary>
    Public Function GetProjIndex(ByVal RowNum As Short) As Short
        Dim I As Short
        GetProjIndex = 0
        If GlobNumProjVars > 0 Then
            For I = 1 To GlobNumProjVars
                If RowNum = GlobProjRowNum(I) Then
                    GetProjIndex = I
                    Exit For
                End If
            Next I
        End If
    End Function

    ''' <summary>
    ''' Produces the text for a non-numeric column. The branches are, in order: a stored report
    ''' field for a column number above TwipsPerInch; the row's flex text, either whole or one
    ''' pipe-separated piece; a forecast technique; or a percentile, rank, percentile-file, or grade
    ''' value. Percentile and rank results are also stored in PcalcOperStr2 for later grade columns.
    ''' </summary>
    Public Function GetFieldValue(ByVal ev As System.Drawing.Printing.PrintPageEventArgs, ByVal RowNum As Short, ByVal ColNum As Short, ByVal FormatCol As Short, ByVal OverHangTwips As Short) As Object
        Dim TmpStr As String, TypeNum As Short, ProjPtr As Short, TmpSeek As String
        Dim GetFmtName As String, ProjFmt As String, ProjSeq As Short, GetStr As String
        Dim CellBegin As Short, CellEnd As Short, CellNum As Short
        Dim FmtNum As Short, TmpStr2 As String, PercentileValue As Double
        Dim CellParmName As String, CellParmNum As String, CellParmCol As Double, CellParmRow As Double
        Dim GetColNo As Short, GetRowNo As Short, TmpLen As Short
        Dim RowName As String
        Dim GradeLimit As String, Grades As String
        Dim ColorNumIndex As Short
        Dim ColorNumTemp As Double
        Dim NumComp As Short
        Dim ProjTime As Double
        Dim ReturnValue As Integer
        'Allocate these strings in advance to default lengths for API calls.
        Dim ProjIndex As Short
        Dim ProjFcstTechnique As String
        Dim FindX As Short
        Dim TmpStr3 As String = Space(20)
        Dim ClassToUse As Short
        Dim ClassNumber As Short
        Dim GlobCYActMonColNum As Short
        Dim TempGlobDoingYearToDate As String = ""
        Dim ColNumOfLastAvailMon As Short = 0

        ' Example: field column 103 reads GlobRepFieldValue(3, RowNum).
        If ColNum > TwipsPerInch Then
            ColNum -= TwipsPerInch
            Dim TempIndex3 As Integer = ColNum
            GetFieldValue = GlobRepFieldValue(TempIndex3, RowNum)
        Else
            GetFieldValue = ""

            ' The row's flex text holds pipe-separated pieces. Column 0 returns it whole.
            ReturnValue = GetFlexName(hMatrix, RowNum)
            TmpStr = GetAPIString(ReturnValue)
            If ColNum = 0 Then
                GetFieldValue = TmpStr
                Exit Function
            End If

            If GlobDoingField Then
                ' Forecast mode shows the row's forecast technique text, or an empty string when
                ' the row is not a projection variable.
                If GlobDoingForecast Then
                    'Doing a forecast variables.
                    TmpStr2 = ""
                    ProjIndex = GetProjIndex(RowNum)
                    If ProjIndex > 0 Then
                        ' Yearly and monthly reports keep separate technique lists, indexed by the
                        ' same projection index.
                        If GlobDoingYears Then
                            ProjFcstTechnique = GlobYearFcstTechnique(ProjIndex)
                        Else
                            ProjFcstTechnique = GlobMonthFcstTechnique(ProjIndex)
                        End If
                        TmpStr2 = ProjFcstTechnique
                        FindX = InStr(ProjFcstTechnique, "X%")
                        ' An "X%" placeholder is replaced by ProjTime with one or two decimals
                        ' plus "%". Any text after the placeholder is dropped.
                        If FindX > 0 Then
                            TmpStr2 = Mid(ProjFcstTechnique, 1, FindX - 1) & Format(ProjTime, "0.0#") & "%"
                        End If
                    End If
                    GetFieldValue = TmpStr2


                Else
                    'Doing a field variable (rank).
                    If TmpStr = "" Then
                        GetFieldValue = ""
                        Exit Function
                    End If

                    If ColNum = 0 Then
                        GetFieldValue = TmpStr


                    Else
                        ' CellBegin ends on the position of the (ColNum-1)th pipe. For "a|b|c"
                        ' with ColNum 2, CellBegin is 2 and CellEnd is 4, giving "b".
                        If ColNum = 1 Then
                            CellBegin = 0
                        Else
                            CellBegin = 0
                            For CellNum = 1 To ColNum - 1
                                CellBegin = InStr(CellBegin + 1, TmpStr, "|")
                            Next CellNum
                        End If

                        CellEnd = InStr(CellBegin + 1, TmpStr, "|")
                        ' The last piece has no closing pipe, so the end is treated as just past
                        ' the string. For "a|b|c" with ColNum 3, CellBegin is 4 and CellEnd
                        ' becomes 6, giving "c".
                        If CellEnd = 0 Then CellEnd = Len(TmpStr) + 1
                        ' Two adjacent pipes give a width of 1, so an empty piece such as the
                        ' middle of "a||c" returns an empty string.
                        If CellEnd - CellBegin > 1 Then
                            GetFieldValue = Mid(TmpStr, CellBegin + 1, CellEnd - CellBegin - 1)
                        Else
                            GetFieldValue = ""
                        End If

                    End If
                End If
            Else
                'Time to do a percentile calculation.

                GetFieldValue = "N/A"

                ' A column number beyond the operator table leaves the default "N/A".
                If UBound(PCalcOperator) < ColNum Then Exit Function

                If PCalcOperator(ColNum) = "Percentile" Or PCalcOperator(ColNum) = "Rank" Then

                    ' Row name from name slot 0. It identifies the row to calcpercentile.
                    ReturnValue = GetRowName(hMatrix, RowNum, 0)
                    RowName = GetAPIString(ReturnValue)

                    ' Reads this row's value from the matrix column named by PCalcOp1(ColNum). The
                    ' percentile is ranked on that value.
                    Call GetCell(hMatrix, CellParmCol, RowNum, PCalcOp1(ColNum))

                    ' Column number of the CYActMon matrix variable. Only when the percentile's
                    ' source column is that column is the last available month passed on;
                    ' otherwise 0 is passed.
                    ReturnValue = GetMatrixVar(hMatrix, "CYActMon", "")
                    GlobCYActMonColNum = GetAPIString(ReturnValue)

                    'PERCENTILE SET TO DO THE YEAR TO DATE 

                    If PCalcOp1(ColNum) = GlobCYActMonColNum Then
                        GetExecVariable("LastAvailCol", TempGlobDoingYearToDate)
                        If TempGlobDoingYearToDate <> "" Then ColNumOfLastAvailMon = TempGlobDoingYearToDate
                    End If

                    ColorNumTemp = calcpercentile(hMatrix, GlobComparisonGroup, RowName, PCalcOp2(ColNum), CellParmCol, ColNumOfLastAvailMon)

                    ' With "Neg", a lower value is better, so the percentile is mirrored; for
                    ' example, 30 becomes 70. The NA sentinel is left as it is.
                    If negposbetter = "Neg" Then
                        If Not ColorNumTemp = NAConst() Then      ' Time to switch the percentile.
                            ColorNumTemp = 100 - ColorNumTemp
                        End If
                    ElseIf negposbetter = "Auto" Then
                        'Get the class for the budget category.
                        ClassToUse = GetBWClassNum(GlobModelName)
                        If ClassToUse > 0 Then
                            'Check the class for this current flex.

                            ClassNumber = RCGetRowClass(hMatrix, RowNum, ClassToUse)
                            If ClassNumber > 0 Then

                                ' TmpStr3 was pre-filled with 20 spaces to act as the receiving
                                ' buffer. Option Compare Text makes the "Neg" prefix test
                                ' case-insensitive.
                                RCGetClassName(hMatrix, ClassToUse, ClassNumber, TmpStr3, 8)
                                If Mid(TmpStr3, 1, 3) = "Neg" Then
                                    'Is a negative so do the percentile covertion correctly.
                                    'Need to correctly switch the percentile to make it look right.
                                    'The percentile needs to change if the value is not NA.

                                    If Not ColorNumTemp = NAConst() Then
                                        ColorNumTemp = 100 - ColorNumTemp
                                    End If
                                End If

                            End If
                        End If
                    End If

                    'Compute the actual percent color.
                    If PCalcOperator(ColNum) = "Percentile" AndAlso GlobDoingPercentileColor <> 0 Then
                        ' Reset to 0 first, so a percentile that falls in no band leaves colour
                        ' number 0.
                        GlobChangeColorNum = 0
                        For ColorNumIndex = 1 To GlobPctileNumColors
                            If ColorNumTemp >= GlobPctileLowVal(ColorNumIndex) And ColorNumTemp <= GlobPctileHighVal(ColorNumIndex) Then
                                GlobChangeColorNum = GlobPctileColor(ColorNumIndex)
                                Exit For
                            End If
                        Next ColorNumIndex
                    End If

                    'Do a check and see if you are doing a rank (actually ordinal rank).  GetRank returns the the value so need to figure out the reverse for ordinal rank calc.

                    If PCalcOperator(ColNum) = "Rank" And Not ColorNumTemp = NAConst() Then
                        ' Turns the percentile into an ordinal rank among NumComp stores.
                        ' ProjIndex is reused for the count at or below. Example: 20 stores at
                        ' percentile 75 gives 15, so the rank is 20-15+1 = 6. Percentile 100 gives
                        ' rank 1. CShort rounds halves to even, so 12.5 becomes 12.
                        NumComp = GetNumComparisonGroupEntries(GlobComparisonGroup)
                        ProjIndex = CShort((ColorNumTemp / 100) * NumComp)
                        'The number has to be adjusted different if there is a 0 rank or NA rank.
                        If ColorNumTemp = 0 Or ColorNumTemp = NAConst() Then
                            ' A zero percentile would give rank NumComp+1, so it is pinned to
                            ' NumComp, the last place.
                            ColorNumTemp = NumComp
                        Else
                            ColorNumTemp = NumComp - ProjIndex + 1
                        End If
                    End If

                    'Now call OutFormat to get the value.
                    GetFieldValue = OutFormat(ev, ColorNumTemp, FormatCol, OverHangTwips)

                    If Not ColorNumTemp = NAConst() Then
                        ' The unscaled formatted result is kept per calculation column. A later
                        ' "Grade" column whose PCalcOp1 points here reads it, so the referenced
                        ' column must be computed earlier in the same row or the grade sees the
                        ' previous row's value.
                        PcalcOperStr2(ColNum) = Format(ColorNumTemp, FmtString(ColDecimals(FormatCol)))
                    Else
                        PcalcOperStr2(ColNum) = "N/A"
                    End If


                ElseIf PCalcOperator(ColNum) = "FromPercentileFile" Then
                    ' A precomputed value is read from the percentile file for this comparison
                    ' group and row, then formatted like any other cell.
                    PercentileValue = GetValFromPercentileFile(hMatrix, PCalcOp2(ColNum), GlobComparisonGroup, RowNum, PCalcOp1(ColNum))
                    GetFieldValue = OutFormat(ev, PercentileValue, FormatCol, OverHangTwips)
                ElseIf PCalcOperator(ColNum) = "Grade" Then
                    'we are calculating a grade...
                    'see if we can get a value... get grading scheme name 
                    'and use it as INI scheme name for getting limitss and grades.

                    If PcalcOperStr2(PCalcOp1(ColNum)) <> "N/A" Then
                        If IsNumeric(PcalcOperStr2(PCalcOp1(ColNum))) Then
                            PercentileValue = PcalcOperStr2(PCalcOp1(ColNum))
                            ' "POS" is passed because any mirroring was already applied when the
                            ' source percentile was computed.
                            GetFieldValue = CalcGrade(PercentileValue, PcalcOperStr2(ColNum), GlobGradingSchemeFile, "POS")
                        End If
                    End If
                End If
            End If
        End If

    End Function
    Public Sub PrintTheRow(ByVal ev As System.Drawing.Printing.PrintPageEventArgs, ByVal RowNum As Short, ByVal RankNum As Short, ByVal DoingPrintRankNum As Short)
        'THIS ROUTINE DOES THE ACTUAL PRINTING OF VALUES.
        '******************************************************
        'Purpose: This subroutine takes a value from the FSLayout
        '         screen and then displays it on the printer.
        '******************************************************
        'Variables: RowNum ' the Row Number in Assembly to print.
        Dim RowLabel As String = ""
        Dim TmpLab As String = Space(80)
        Dim j As Short, RowName As String
        Dim CellVal As Double, TmpStr As String
        Dim PrintThisVal As Object
        Dim ReturnValue As Object
        Dim OverHangTwips As Short
        Dim DoingOverhang As Short
        Dim NumColsPrinted As Short

        ' Any runtime error jumps past the rest of the row. That includes the end-of-row step, so
        ' neither the Excel row advance nor the page line end happens for that row.
        On Error GoTo SkipRow

        PrintThisVal = True
        ' Only one suppression test runs, in the priority order shown. A False result skips the
        ' row entirely.
        If DoingSuppress Then
            PrintThisVal = CheckSuppress(RowNum)
        ElseIf DoingSuppressNA Then
            PrintThisVal = CheckSuppressNA(RowNum)
        ElseIf DoingSuppressIfNoFlex Then
            PrintThisVal = CheckSuppressIfNoFlex(RowNum)
        End If

        If PrintThisVal = True Then
            'It is OK to print the row.

            If DoingTS = False Then
                ' In TS mode the matrix is read transposed: RowNum is a column, so its name comes
                ' from GetColName and cells are fetched with column and row swapped.
                RowName = GetAPIString(GetRowName(hMatrix, RowNum, 1))
            Else
                RowName = GetAPIString(GetColName(hMatrix, RowNum))
            End If

            ' A positive SkipChar drops that many leading characters and a negative one drops that
            ' many trailing characters. For "ABC-Sales", 4 gives "Sales" and -6 gives "ABC". A
            ' name no longer than the count leaves an empty label.
            If SkipChar > 0 Then
                If Len(RowName) > SkipChar Then RowLabel = Mid(RowName, SkipChar + 1, Len(RowName) - SkipChar)
            ElseIf SkipChar < 0 Then
                If Len(RowName) > -SkipChar Then
                    RowLabel = Mid(RowName, 1, Len(RowName) + SkipChar)
                End If
            Else
                RowLabel = RowName
            End If

            Dim t_StripChars As Short
            If DoingStripTrail Then
                t_StripChars = Len(StripTrailStr)
                If Len(RowLabel) > t_StripChars Then
                    ' The trailing text is removed only when the label is longer than it, and the
                    ' comparison ignores case.
                    If StrComp(Mid(RowLabel, Len(RowLabel) - t_StripChars + 1, t_StripChars), StripTrailStr, vbTextCompare) = 0 Then
                        RowLabel = Mid(RowLabel, 1, Len(RowLabel) - t_StripChars)
                    End If
                End If
            End If

            'Add a row number if required.
            If DoingRowNumbers = True And DoingTS = False Then
                ' Row numbers take precedence over rank numbers, and neither is added in TS mode.
                RowLabel = Format(RowNum, "") & " " & RowLabel
            ElseIf DoingPrintRankNum = True And DoingTS = False Then
                ' This works in the printing of rows in ranking order of columns is off. 
                ' This adds in the rankings.
                Dim tmpSpace1 As String
                tmpSpace1 = ""
                ' Ranks are padded to three characters, so 5 gives "  5 - Name", 42 gives " 42 -
                ' Name", and 100 or more gets no padding.
                If RankNum < 10 Then
                    tmpSpace1 = "  "
                ElseIf RankNum >= 10 And RankNum <= 99 Then
                    tmpSpace1 = " "
                End If
                RowLabel = tmpSpace1 & Format(RankNum, "") & " - " & RowLabel
            End If

            If DoingPrintToExcel = 0 Then globprinterpos.X = LM
            ' First pass: the columns left of the row label. The same cell logic is repeated for
            ' the columns after the label further down.
            If RafterCol > 0 Then
                NumColsPrinted = 1
                For j = NumColsPrinted To RafterCol
                    Dim OldBrushColor As Global.System.Drawing.Color
                    OldBrushColor = globbrush.Color
                    DoingOverhang = 0
                    If DoingTS = False Then
                        ' A positive ColRanked entry is a matrix column. A zero or negative entry
                        ' is a field or note column whose number is its negation.
                        If ColRanked(j) > 0 Then
                            ReturnValue = GetCell(hMatrix, CellVal, RowNum, ColRanked(j))
                            TmpStr = OutFormat(ev, CellVal, j, OverHangTwips)
                        Else
                            'Do a field column.
                            If GlobDoingField Then
                                TmpStr = GetFieldValue(ev, RowNum, -ColRanked(j), j, OverHangTwips)
                            ElseIf GlobDoingNote Then
                                Dim GlobNeedInfoColNum As Integer
                                GlobNeedInfoColNum = GetColName(hMatrixSales, -ColRanked(j))
                                Dim GlobNoteName As String
                                GlobNoteName = GetAPIString(GlobNeedInfoColNum)
                                TmpStr = GetNote(RowName, GlobNoteName)
                            End If
                            ' Field and note text is left-aligned with a three-character indent,
                            ' and its overhang is zeroed.
                            DoingOverhang = True
                            OverHangTwips = 0
                            CellVal = 0
                        End If
                    Else
                        ReturnValue = GetCell(hMatrix, CellVal, ColRanked(j), RowNum)
                        TmpStr = OutFormat(ev, CellVal, j, OverHangTwips)
                    End If

                    'Color it if necessary.
                    If DoingColorNegatives(j) Then
                        If CellVal < 0 Then
                            globbrush.Color = GlobNegativeColor
                        End If
                    End If
                    If DoingColorPositives(j) Then
                        If CellVal > 0 Then
                            globbrush.Color = GlobPositiveColor
                        End If
                    End If
                    'Pass this off to printlong so it can handle strings, saving directly to excel
                    If DoingPrintToExcel Then
                        ' In Excel mode the text goes into the cell at the current cursor, and no
                        ' page position changes.
                        Call SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                        XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = TmpStr
                        GlobExcelPrintCol += 1
                    Else
                        'Line up the numbers now.
                        If DoingOverhang <> 0 Then
                            ' Left-aligned cell: indent three characters, print, then add the
                            ' column width less the indent and the text width, so the next column
                            ' starts a full ColWidth(j) characters on.
                            globprinterpos.X = globprinterpos.X + (3 * TwipsPerChar)
                            PrintPrintStop(ev, TmpStr)
                            globprinterpos.X += EnsurePositive((ColWidth(j) * TwipsPerChar) - (3 * TwipsPerChar) - ComputeTextWidth(TmpStr) + OverHangTwips)
                        Else
                            ' Right-aligned cell: the gap before the text is the column width less
                            ' the text width, so the digits sit flush right. The overhang pushes
                            ' trailing ")" or after text past the edge.
                            globprinterpos.X += ((ColWidth(j) * TwipsPerChar) - ComputeTextWidth(TmpStr)) + OverHangTwips
                            PrintPrintStop(ev, TmpStr)
                        End If
                        ' Taking the overhang back keeps the next column's start independent of
                        ' this cell's trailing characters.
                        globprinterpos.X -= OverHangTwips
                    End If
                    globbrush.Color = OldBrushColor
                Next j
            End If
            Dim SavePrintPosX As Single
            'Print the row name here.
            If NameWidth > Sname Then
                RowLabel = GetFittedRowName(RowLabel, NameWidth - Sname, TwipsPerChar)
                'Put it into the Excel Spreadsheet.
                If DoingPrintToExcel Then
                    Call SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = RowLabel
                    GlobExcelPrintCol += 1
                Else
                    SavePrintPosX = globprinterpos.X
                    globprinterpos.X = globprinterpos.X + (Sname * TwipsPerChar)
                    'Don't line up a row label, line it up from the right.
                    PrintPrintStop(ev, RowLabel)
                End If
            Else
                If DoingPrintToExcel Then
                    ' With no label, Excel mode still skips one column so that later columns stay
                    ' aligned with labelled rows.
                    GlobExcelPrintCol += 1
                Else
                    SavePrintPosX = globprinterpos.X
                End If
            End If
            ' The columns after the label start NameWidth characters past where the label area
            ' began, whatever the label's own length.
            If DoingPrintToExcel = 0 Then globprinterpos.X = SavePrintPosX + (NameWidth * TwipsPerChar)

            'Now step through the rest of the columns.
            NumColsPrinted = RafterCol + 1
            ' Second pass over the columns right of the label. Its rules match the first pass.
            For j = NumColsPrinted To TotCols
                Dim OldBrushColor As Global.System.Drawing.Color = globbrush.Color
                If DoingTS = False Then
                    DoingOverhang = 0
                    If ColRanked(j) > 0 Then
                        ReturnValue = GetCell(hMatrix, CellVal, RowNum, ColRanked(j))
                        TmpStr = OutFormat(ev, CellVal, j, OverHangTwips)
                    Else
                        'doing a field column or doing a 'Need More Information' (Notes).
                        If GlobDoingField Then
                            TmpStr = GetFieldValue(ev, RowNum, -ColRanked(j), j, OverHangTwips)
                        ElseIf GlobDoingNote Then
                            Dim GlobNeedInfoColNum As Integer
                            GlobNeedInfoColNum = GetColName(hMatrixSales, -ColRanked(j))
                            Dim GlobNoteName As String
                            GlobNoteName = GetAPIString(GlobNeedInfoColNum)
                            TmpStr = GetNote(RowName, GlobNoteName)
                        End If
                        DoingOverhang = True
                        OverHangTwips = 0
                        CellVal = 0
                    End If
                Else
                    ReturnValue = GetCell(hMatrix, CellVal, ColRanked(j), RowNum)
                    TmpStr = OutFormat(ev, CellVal, j, OverHangTwips)
                End If

                'Color it if necessary.
                If DoingColorNegatives(j) Then
                    If CellVal < 0 Then
                        globbrush.Color = GlobNegativeColor
                    End If
                End If
                If DoingColorPositives(j) Then
                    If CellVal > 0 Then
                        globbrush.Color = GlobPositiveColor
                    End If
                End If
                'Print to excel spreadsheet here.
                If DoingPrintToExcel Then
                    Call SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = TmpStr
                    GlobExcelPrintCol += 1
                Else
                    If DoingOverhang <> 0 Then
                        globprinterpos.X = globprinterpos.X + (3 * TwipsPerChar)
                        PrintPrintStop(ev, TmpStr)
                        globprinterpos.X += EnsurePositive((ColWidth(j) * TwipsPerChar) - (3 * TwipsPerChar) - ComputeTextWidth(TmpStr) + OverHangTwips)
                    Else
                        globprinterpos.X += ((ColWidth(j) * TwipsPerChar) - ComputeTextWidth(TmpStr)) + OverHangTwips
                        PrintPrintStop(ev, TmpStr)
                    End If
                    globprinterpos.X -= OverHangTwips
                End If
                globbrush.Color = OldBrushColor
            Next j
            ' Closing the row: Excel mode moves to column 1 of the next sheet row, and page mode
            ' ends with an empty PrintPrint call.
            If DoingPrintToExcel Then
                GlobExcelPrintRow += 1
                GlobExcelPrintCol = 1
            Else
                Call PrintPrint(ev, "")
            End If
        End If

        Exit Sub
SkipRow:
    End Sub

    ''' <summary>
    ''' Returns True as soon as any column holds a value that is not zero, NA or ERR. It returns
    ''' False when none does, which makes PrintTheRow skip the row.
    ''' </summary>
    Public Function CheckSuppressNA(ByVal RowNum As Short) As Short
        'Run through and see if any numbers are present.
        Dim GoodVal As Short, j As Integer, CellVal As Double
        Dim ReturnValue As Object

        GoodVal = False
        j = 1
        Do While j <= TotCols And GoodVal = 0
            If DoingTS Then
                ReturnValue = GetCell(hMatrix, CellVal, ColRanked(j), RowNum)
            ElseIf ColRanked(j) > 0 Then
                ReturnValue = GetCell(hMatrix, CellVal, RowNum, ColRanked(j))
            Else
                ' Field columns count as zero, so they can never keep a row from being suppressed.
                CellVal = 0 'This skips calculations otherwise goes bad
            End If


            If Not CellVal = 0 And Not CellVal = NAConst() And Not CellVal = ErrConst() Then
                GoodVal = True
            End If

            j = j + 1
        Loop

        CheckSuppressNA = GoodVal
    End Function
    Public Function GetNumComparisonGroupEntries(ByVal ComparisonGroup As String) As Short
        'Purpose: gets the number of companies in the comparison group.
        'Inputs: name of the comparison group.
        'Outputs: number of entries.
        'Calls  : ReadINIString

        Dim INIFilename As String, NumEntries As Short, RetValue As String
        ' The store count comes from the Storecount key in the [Overall] section of the group's
        ' .COG file under GlobComparisonGroupPath. An empty reading gives 0.
        INIFilename = GlobComparisonGroupPath & ComparisonGroup & ".COG"
        RetValue = ReadINIString("Overall", "Storecount", INIFilename, NumEntries)
        If RetValue <> "" Then
            GetNumComparisonGroupEntries = CShort(RetValue)
        Else
            GetNumComparisonGroupEntries = 0
        End If

    End Function
    Public Function CalcGrade(ByVal PercentileVal As Double, ByVal GradingScheme As String, ByVal GradingSchemeFile As String, ByVal PosNeg As String) As String
        'Purpose: calculates a grade (string) given a value, grading scheme, and grading scheme file 
        'Return: the grade (string)
        'Inputs: PercentileVal -- the value to convert to a grade
        '        GradingScheme -- the grading scheme name
        '        GradingSchemeFile -- the file name containing the scheme
        '        PosNeg -- values are "POS" for positive percentiles, higher is better
        '                         "NEG" for negative percentiles, lower is better.
        Dim TotGrades As Short, TmpStr As String
        Dim Section As String, LoopCnt As Short
        'need percentileval to be percentage so need to subtract from 100
        Dim ValToUse As Double

        ' Option Compare Text makes this test case-insensitive, so "NEG" also mirrors the value;
        ' for example, 25 becomes 75.
        If PosNeg = "Neg" Then
            If Not PercentileVal = NAConst() Then
                ValToUse = 100 - PercentileVal
            End If
        Else
            ValToUse = PercentileVal
        End If

        CalcGrade = "N/A"

        ' A missing scheme file or an NA value gives "N/A".
        If Not FileExists(GradingSchemeFile) Or ValToUse = NAConst() Then
            CalcGrade = "N/A"
        Else
            Section = GradingScheme
            TmpStr = ReadINIString(Section, "NumGrades", GradingSchemeFile, TotGrades)
            ' GradeLimitN entries are scanned in order from 1 to NumGrades, and the first limit at
            ' or above the value chooses GradeN. For limits 60, 80 and 100 with grades C, B and A,
            ' 72 gives B. A value above every limit stays "N/A".
            For LoopCnt = 1 To CShort(TmpStr)
                TmpStr = ReadINIString(Section, "GradeLimit" + Format(LoopCnt, ""), GradingSchemeFile, TotGrades)
                If ValToUse <= CDbl(TmpStr) Then
                    CalcGrade = ReadINIString(Section, "Grade" + Format(LoopCnt, ""), GradingSchemeFile, TotGrades)
                    Exit For
                End If
            Next LoopCnt
        End If

    End Function

End Module
