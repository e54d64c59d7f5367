Option Compare Text
Imports System.Drawing.Printing
Imports System.Exception
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports Microsoft.VisualBasic
Partial Module ReportingFunctions
    ''' <summary>
    ''' Parses a "row'name'" spec and outputs that row: ranked columns left of the name, the name,
    ''' then the remaining columns. DoStop = 0 ends the line afterwards; anything else leaves the
    ''' next output on the same line.
    ''' </summary>
    Public Sub PrintName(ev As PrintPageEventArgs, RepSpecArg As String, DoStop As Short)
        Dim DoingSeparatorInField As Short
        Dim ColWidthAdj As Short
        Dim FieldVal As String
        Dim FoundQuotes As Short
        Dim RowNum As Short
        Dim SpecName As String
        Dim CellVal As Double
        Dim RowName As String
        Dim ColCount As Short
        Dim ThisColName As String
        Dim StoreName As String
        Dim SaveX As Object

        ColWidthAdj = 0

        ' A single quote is looked for first, and a double quote only if there is none.
        FoundQuotes = InStr(RepSpecArg, "'")
        If FoundQuotes = 0 Then FoundQuotes = InStr(RepSpecArg, Chr(34))
        ' Val reads the digits before the quote, e.g. "12'Sales'" gives RowNum 12.
        RowNum = CShort(Val(Mid(RepSpecArg, 1, FoundQuotes - 1)))
        ' Takes the text between the first quote and the last character, so "12'Sales'" (length 9,
        ' quote at 3) gives Mid(s, 4, 5) = "Sales".
        SpecName = Mid(RepSpecArg, FoundQuotes + 1, Len(RepSpecArg) - FoundQuotes - 1)

        '   Now, output /r(row#)/"name"/

        If RowNum > 0 Then         '  row to output name for
outputname:
            RowName = GetAPIString(GetRowName(hMatrixSales, RowNum, 0))
            ' When SkipChar is set, that many leading characters are dropped from the name.
            If SkipChar > 0 Then
                FieldVal = Mid(SpecName, SkipChar + 1, Len(SpecName) - SkipChar)
            Else
                FieldVal = SpecName
            End If
            ' Row numbers are prefixed only when the matrix is not transposed, e.g. row 12 gives
            ' "12 Sales".
            If DoingRowNumbers = -1 And DoingTS = False Then FieldVal = Format$(RowNum) & " " & FieldVal
            StoreName = FieldVal

            '     First, let's print C/N name stuff, and then output name

            globprinterpos.X = LM

            '   First, output any ranked columns

            If RafterCol > 0 Then
                ' Ranked columns 1 to RafterCol come before the name; each is handled exactly like
                ' the columns after it.
                For ColCount = 1 To RafterCol
                    DoingSeparatorInField = 0
                    If DoingTS = False Then
                        ' A negative ColRanked entry holds the negated index of a field or note
                        ' column instead of a numeric matrix column.
                        If ColRanked(ColCount) > 0 Then '  row just has something (number)
                            GetCell(hMatrix, CellVal, RowNum, ColRanked(ColCount)) '  OutFormat counts on CellVal
                            FieldVal = OutFormat(ev, CellVal, ColCount, ColWidthAdj)
                        Else
                            If GlobDoingField <> 0 Then
                                FieldVal = GetFieldValue(ev, RowNum, -ColRanked(ColCount), ColCount, ColWidthAdj)
                            ElseIf GlobDoingNote <> 0 Then
                                ThisColName = GetAPIString(GetColName(hMatrixSales, -ColRanked(ColCount)))
                                FieldVal = GetNote(RowName, ThisColName)
                            End If
                            ' Field and note text is laid out left-aligned after an indent, and it
                            ' does not use the width adjustment returned by OutFormat.
                            DoingSeparatorInField = True
                            ColWidthAdj = 0
                        End If
                    Else
                        ' With DoingTS set the matrix is read transposed, so the ranked column is
                        ' passed as the row and RowNum as the column.
                        GetCell(hMatrix, CellVal, ColRanked(ColCount), RowNum)
                        FieldVal = OutFormat(ev, CellVal, ColCount, ColWidthAdj)
                    End If
                    ' In Excel mode each value just takes the next cell of the current row, and
                    ' widths and positions are ignored.
                    If DoingPrintToExcel <> 0 Then
                        SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                        XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = FieldVal
                        GlobExcelPrintCol = GlobExcelPrintCol + 1
                    Else
                        ' Separator fields get a 3-character indent, are printed, and are then
                        ' padded out to the column width.
                        If DoingSeparatorInField Then
                            globprinterpos.X += 3 * TwipsPerChar
                            PrintPrintStop(ev, FieldVal)
                            ' The padding is the column width less the indent and the text width,
                            ' so the next column starts at this column's right edge.
                            globprinterpos.X += CSng(EnsurePositive(ColWidth(ColCount) * TwipsPerChar - 3 * TwipsPerChar - ComputeTextWidth(FieldVal) + ColWidthAdj))
                        Else
                            ' Numbers are right-aligned: X first moves by the column width less
                            ' the text width, plus any adjustment OutFormat reported.
                            globprinterpos.X += ColWidth(ColCount) * TwipsPerChar - ComputeTextWidth(FieldVal) + ColWidthAdj
                            PrintPrintStop(ev, FieldVal)
                        End If
                        ' The adjustment is taken back out after printing so that it does not
                        ' build up across columns.
                        globprinterpos.X -= ColWidthAdj
                    End If


                Next
            End If

            '   now output name

            If NameWidth > Sname Then     ' moved here to ensure it finishes before next name
                ' The name is cut to NameWidth - Sname characters, e.g. NameWidth 30 and Sname 2
                ' keep at most 28.
                If Len(StoreName) > (NameWidth - Sname) Then
                    StoreName = Mid(StoreName, 1, NameWidth - Sname)
                End If

                ' Everything after the ranked columns, including the end of the line, is output
                ' only when NameWidth is greater than Sname.
                If DoingPrintToExcel <> 0 Then
                    SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                    XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = StoreName
                    GlobExcelPrintCol += 1
                Else
                    ' The name is indented by Sname characters, and X is then set to the saved
                    ' start plus NameWidth characters, so the columns line up whatever the length
                    ' of the name.
                    SaveX = globprinterpos.X
                    globprinterpos.X += Sname * TwipsPerChar
                    PrintPrintStop(ev, StoreName)
                    globprinterpos.X = SaveX + NameWidth * TwipsPerChar
                End If

                ' The remaining columns, from RafterCol + 1 to TotCols, follow the name.
                For ColCount = RafterCol + 1 To TotCols
                    DoingSeparatorInField = 0
                    If DoingTS = False Then
doingfields2:
                        If ColRanked(ColCount) > 0 Then '  row just has something (number)
                            GetCell(hMatrix, CellVal, RowNum, ColRanked(ColCount)) '  OutFormat counts on CellVal
                            FieldVal = OutFormat(ev, CellVal, ColCount, ColWidthAdj)
                        Else
                            If GlobDoingField <> 0 Then
                                FieldVal = GetFieldValue(ev, RowNum, -ColRanked(ColCount), ColCount, ColWidthAdj)
                            ElseIf GlobDoingNote <> 0 Then
                                ThisColName = GetAPIString(GetColName(hMatrixSales, -ColRanked(ColCount)))
                                FieldVal = GetNote(RowName, ThisColName)
                            End If
                            DoingSeparatorInField = True
                            ColWidthAdj = 0
                        End If
                    Else
                        GetCell(hMatrix, CellVal, ColRanked(ColCount), RowNum)
                        FieldVal = OutFormat(ev, CellVal, ColCount, ColWidthAdj)
                    End If
                    If DoingPrintToExcel <> 0 Then
                        SetExcelCellFormat(GlobExcelPrintRow, GlobExcelPrintCol)
                        XLSRepFile.ActiveSheet.Cells(GlobExcelPrintRow, GlobExcelPrintCol).Value = FieldVal
                        GlobExcelPrintCol += 1
                    Else
                        If DoingSeparatorInField Then
                            globprinterpos.X += 3 * TwipsPerChar
                            PrintPrintStop(ev, FieldVal)
                            globprinterpos.X += CSng(EnsurePositive(ColWidth(ColCount) * TwipsPerChar - 3 * TwipsPerChar - ComputeTextWidth(FieldVal) + ColWidthAdj))
                        Else
                            globprinterpos.X += ColWidth(ColCount) * TwipsPerChar - ComputeTextWidth(FieldVal) + ColWidthAdj
                            PrintPrintStop(ev, FieldVal)
                        End If
                        globprinterpos.X -= ColWidthAdj
                    End If

                Next

                ' A row ends only when DoStop is 0: Excel moves to column 1 of the next row, and
                ' print mode outputs an empty string to finish the line.
                If DoStop = 0 Then
                    If DoingPrintToExcel = -1 Then
                        GlobExcelPrintRow += 1
                        GlobExcelPrintCol = 1
                    Else
                        PrintPrint(ev, "")
                    End If
                End If
            End If

        End If
    End Sub
    Public Sub PrintStripTrailing(RepSpecArg As String)
        '
        '   Sets the trailing string to be stripped from names.
        '
        Dim FoundQuotes As Short

        ' An argument of two characters or fewer, such as an empty pair of quotes, turns stripping
        ' off.
        If Len(RepSpecArg) <= 2 Then
            DoingStripTrail = 0
            Exit Sub
        End If
        FoundQuotes = InStr(1, RepSpecArg, "'")
        If FoundQuotes = 0 Then FoundQuotes = InStr(1, RepSpecArg, Chr(34))
        ' Takes the text between the first quote and the last character, e.g. "'Ltd'" gives "Ltd".
        StripTrailStr = Mid(RepSpecArg, FoundQuotes + 1, Len(RepSpecArg) - FoundQuotes - 1)
        DoingStripTrail = -1
    End Sub
    ''' <summary>
    ''' Under Option Compare Text, InStr ignores case: any argument containing ON or TRUE anywhere
    ''' turns suppression on, and anything else, including empty, turns it off.
    ''' </summary>
    Public Sub PrintSuppress(RepSpecArg As String)
        If InStr(1, RepSpecArg, "ON") <> 0 Or InStr(1, RepSpecArg, "TRUE") <> 0 Then DoingSuppress = True Else DoingSuppress = False
    End Sub
    ''' <summary>
    ''' Uses the same ON/TRUE test as PrintSuppress.
    ''' </summary>
    Public Sub PrintSuppressHeadings(RepSpecArg As String)
        If InStr(1, RepSpecArg, "ON") <> 0 Or InStr(1, RepSpecArg, "TRUE") <> 0 Then DoingSuppressHeadings = True Else DoingSuppressHeadings = False
    End Sub
    ''' <summary>
    ''' Uses the same ON/TRUE test; the colon after Else is only a statement separator.
    ''' </summary>
    Public Sub PrintSuppressIfNoFlex(RepSpecArg As String)
        If InStr(1, RepSpecArg, "ON") <> 0 Or InStr(1, RepSpecArg, "TRUE") <> 0 Then
            DoingSuppressIfNoFlex = True
        Else :
            DoingSuppressIfNoFlex = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same ON/TRUE test for suppressing NA values.
    ''' </summary>
    Public Sub PrintSuppressNA(RepSpecArg As String)
        If InStr(1, RepSpecArg, "ON") <> 0 Or InStr(1, RepSpecArg, "TRUE") <> 0 Then
            DoingSuppressNA = True
        Else
            DoingSuppressNA = False
        End If
    End Sub
    ''' <summary>
    ''' An empty or non-numeric argument gives 0 columns per page, which leaves GlobPagesToPrint
    ''' unchanged.
    ''' </summary>
    Public Sub PrintColumnsPerPage(RepSpecArg As String)
        If RepSpecArg <> "" Then
            GlobColumnsPerPage = CShort(Val(RepSpecArg))
        Else : GlobColumnsPerPage = 0
        End If
        '
        '  estimate total # of pages to print based on col count/columns per page
        '

        If GlobColumnsPerPage > 0 And GlobColCount > 0 Then
            ' CShort rounds the quotient, and the next line adds a page when rounding went down,
            ' e.g. 10 / 4 = 2.5 rounds to 2, 2 * 4 < 10, so 3 pages.
            GlobPagesToPrint = CShort((GlobColCount / GlobColumnsPerPage))
            If (GlobPagesToPrint * GlobColumnsPerPage) < GlobColCount Then GlobPagesToPrint += 1
        End If
    End Sub

    Public Sub PrintCommas(RepSpecArg As String)
        ' Unlike the suppress switches, this one needs exactly "ON" in any case; the formats are
        ' then rebuilt with the current bracket setting.
        If StrComp(RepSpecArg, "ON", vbTextCompare) = 0 Then DoingCommas = -1 Else DoingCommas = 0
        RedoFormats(DoingCommas, DoingBrackets)
    End Sub
    '   /suppress-graph-legends:on/off(temp)
    Public Sub PrintSuppressGraphLegends(RepSpecArg As String)
        ' Quotes are stripped before the comparison, so "'on'" also turns legends off in graphs.
        If StrComp(StripQuotes(RepSpecArg), "ON", vbTextCompare) = 0 Then
            GlobSuppressGraphLegends = True
        Else
            GlobSuppressGraphLegends = False
        End If
    End Sub
    ''' <summary>
    ''' Fills ColCriteria from a list such as "2,5-7", giving 2, 5, 6, 7; numbers are built one
    ''' digit at a time, and any other characters, such as spaces, are skipped.
    ''' </summary>
    Public Sub PrintCriteriaCols(ColDef As String)          '  selects columns to be used in criteria
        Dim StartPos, TempCalcResult, FirstNum As Short
        Dim CharPos As Short
        Dim DashFound As Object = False
        Dim thischar As Object
        Dim colcount As Short
        Dim ColCriteriaCount As Short

        StartPos = 1
        CharPos = 0
        ColCriteriaCount = 0
        ' Column names are turned into numbers first, so the loop only has to handle digits,
        ' commas and dashes.
        ConvertColNamesToNumbers(ColDef)        '   get rid of col names if any
        While StartPos <= Len(ColDef)
            thischar = Mid(ColDef, StartPos, 1)
            If thischar >= "0" And thischar <= "9" Then
                TempCalcResult = CShort(CharPos * 10 + Asc(thischar) - Asc("0"))
                CharPos = TempCalcResult
            End If
            ' The last character closes the last entry in the same pass, after its digit has been
            ' added, so "5-7" adds 5 to 7 without a trailing comma.
            If thischar = "," Or StartPos = Len(ColDef) Then
                If CharPos > 0 Then
                    If DashFound = True Then
                        ' A range is added only if it starts between 1 and VLastCol and does not
                        ' run backwards; its upper end is not checked against VLastCol.
                        If FirstNum > 0 And FirstNum <= VLastCol And CharPos >= FirstNum Then
                            For colcount = FirstNum To CharPos
                                ColCriteriaCount += 1
                                ColCriteria(ColCriteriaCount) = colcount
                            Next
                        End If
                    Else : If CharPos > 0 And CharPos <= VLastCol Then
                            ColCriteriaCount += 1
                            ColCriteria(ColCriteriaCount) = CharPos
                        End If
                    End If
                    CharPos = 0
                    DashFound = False
                End If
            Else
                ' A dash stores the number read so far as the start of a range and starts reading
                ' its end.
                If thischar = "-" Then
                    FirstNum = CharPos
                    DashFound = True
                    CharPos = 0
                End If
            End If
            StartPos += 1
        End While
    End Sub
    ''' <summary>
    ''' Reorders ColRanked over a range of positions by the values in one named row, e.g.
    ''' "Descending 3-10 Based On 'Total'", then copies the result to SaveColRanked.
    ''' </summary>
    Public Sub PrintColumnsRanked(ColDef As String)     '  Controls search strings re:ranked columns
        Dim DoingAscending As Short
        Dim AscendingWasFound As Short
        Dim DescendingWasFound As Short
        Dim StartSet As Short
        Dim UseRanged As Short
        Dim FirstStr, SecondStr As String
        Dim SecondSet As Short
        Dim FirstNum, SecondNum As Short
        Dim SearchStr2 As String
        Dim TempDouble As Double

        SaveTotCols = TotCols
        ' The range is read only from the text after the Ascending or Descending keyword (9 or 10
        ' characters); with neither keyword the order is descending.
        AscendingWasFound = InStr(ColDef, "Ascending", vbTextCompare)
        SearchStr2 = ColDef
        If AscendingWasFound > 0 Then
            DoingAscending = -1
            SearchStr2 = Mid(ColDef, AscendingWasFound + 9)
        Else : DoingAscending = 0
            DescendingWasFound = InStr(ColDef, "Descending", vbTextCompare)
            If DescendingWasFound > 0 Then
                SearchStr2 = Mid(ColDef, DescendingWasFound + 10)
            End If
        End If
        ' Three spellings are accepted, and UseRanged holds the length of the one that matched so
        ' it can be skipped over.
        StartSet = InStr(SearchStr2, "Based On", vbTextCompare)
        If StartSet = 0 Then
            StartSet = InStr(SearchStr2, "BasedOn", vbTextCompare)
            If StartSet = 0 Then
                StartSet = InStr(SearchStr2, "Based  On", vbTextCompare)
                UseRanged = 9
            Else : UseRanged = 7
            End If
        Else : UseRanged = 8
        End If
        If StartSet <> 0 Then
            Dim trimmedtext As String
            ' The range text comes before "Based On" and may be split by a dash, comma or space,
            ' looked for in that order.
            trimmedtext = Trim(Mid(SearchStr2, 1, StartSet - 1))
            SecondSet = InStr(trimmedtext, "-", vbTextCompare)
            If SecondSet = 0 Then
                SecondSet = InStr(trimmedtext, ",", vbTextCompare) ' just in case they mixed delimiters like 1,4-15  first is known , next is -
                If SecondSet = 0 Then SecondSet = InStr(trimmedtext, " ", vbTextCompare)
            End If
            ' A single number n means positions 1 to n; a non-numeric single value ends the
            ' routine.
            If SecondSet = 0 Then
                If Not IsNumeric(trimmedtext) Then Exit Sub
                FirstNum = 1
                SecondNum = CShort(trimmedtext)
            Else
                ' Missing or non-numeric ends default to 1 and VLastCol, e.g. "-5" gives 1 to 5.
                FirstStr = Mid(trimmedtext, 1, SecondSet - 1)
                If IsNumeric(FirstStr) Then FirstNum = CShort(FirstStr) Else FirstNum = 1
                SecondStr = Mid(trimmedtext, SecondSet + 1)
                If IsNumeric(SecondStr) Then SecondNum = CShort(SecondStr) Else SecondNum = VLastCol
            End If
            SearchStr2 = Trim(Mid(SearchStr2, StartSet + UseRanged))
            '
            '    #Name#, or actual name
            '
            Dim RankedBasedOn As String
            Dim RankedRow As String
            Dim QuoteFound As Short

            ' The row name must start directly after "Based On" and sit in double or single
            ' quotes; otherwise it stays empty.
            QuoteFound = InStr(SearchStr2, Chr(34))
            RankedBasedOn = ""
            If QuoteFound = 1 Then
                SecondSet = InStr(2, SearchStr2, Chr(34))
                If SecondSet > QuoteFound Then RankedBasedOn = Mid(SearchStr2, QuoteFound + 1, SecondSet - QuoteFound - 1)
            Else : QuoteFound = InStr(SearchStr2, "'")
                If QuoteFound = 1 Then
                    SecondSet = InStr(2, SearchStr2, "'")
                    If SecondSet > QuoteFound Then RankedBasedOn = Mid(SearchStr2, QuoteFound + 1, SecondSet - QuoteFound - 1)
                End If
            End If
            RankedRow = GetRowNum(hMatrix, RankedBasedOn)
            ' TotCols is set to the range size for the sort and restored afterwards.
            TotCols = SecondNum - FirstNum + 1
            ' let's take first ranked elements themselves
            If CDbl(RankedRow) > 0 Then
                ' Arrays run from 0 to TotCols; index 0 is not used.
                Dim DataArray(TotCols) As Double, SortIndex(TotCols), SortIndex2(TotCols) As Short
                Dim IndTemp As Short
                For IndTemp = 1 To TotCols
                    GetCell(hMatrix, TempDouble, CInt(RankedRow), ColRanked(IndTemp + FirstNum - 1))
                    DataArray(IndTemp) = (TempDouble)
                Next
                ' SortIndex is read as positions within the range in ascending order of value, so
                ' descending order reads it from the end.
                ShellSortSimple(DataArray, SortIndex)

                ' Example: positions 3 to 5 hold columns 7, 8, 9 with values 50, 10, 30; ascending
                ' gives 8, 9, 7 and descending gives 7, 9, 8.
                If DoingAscending = -1 Then
                    For IndTemp = 1 To TotCols
                        SortIndex2(IndTemp) = ColRanked(SortIndex(IndTemp) + FirstNum - 1)
                    Next
                Else
                    For IndTemp = 1 To TotCols
                        SortIndex2(IndTemp) = ColRanked(SortIndex(TotCols - IndTemp + 1) + FirstNum - 1)
                    Next
                End If
                '
                ' re-write columns from First to Second in order based on above sorting values
                '
                For IndTemp = 1 To TotCols
                    ' Only positions FirstNum to SecondNum are rewritten; the other columns keep
                    ' their places.
                    ColRanked(IndTemp + FirstNum - 1) = SortIndex2(IndTemp)
                Next
                ' SaveColRanked gets the whole reordered list, across all TotCols columns.
                TotCols = SaveTotCols
                For IndTemp = 1 To TotCols
                    SaveColRanked(IndTemp) = ColRanked(IndTemp)
                Next
            Else
                TotCols = SaveTotCols
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the comparison group name, then reads its stored values from that group's .COG
    ''' settings file and publishes them as exec variables.
    ''' </summary>
    Public Sub PrintComparisonGroup(RepSpecArg As String)
        '
        '   For now, this only saves the comparison group name.  primary usage is
        '     in drilldown, to figure out where to go, get the avail month/col
        '     from the group selected.  could be expanded later if needed.
        '
        Dim curangle As Short
        Dim foundslash As Short
        Dim Cog As String
        Dim COGPathAndFileName, availmonth, availcol, storecount As String

        If RepSpecArg <> "" Then    ' fetch comparison Group name
            Cog = Trim(RepSpecArg)
            curangle = InStr(Cog, "'")
            foundslash = InStr(Cog, Chr(34))
            If foundslash < curangle And foundslash <> 0 Or foundslash > 0 And curangle = 0 Then curangle = foundslash
            ' The first and last characters of the trimmed argument are dropped as quotes, e.g.
            ' "'East'" gives East; an empty argument keeps the group name already set.
            GlobComparisonGroup = Mid(Cog, 2, Len(Cog) - 2)
        End If
        ' Read Last Available Month from selected comparison Group
        COGPathAndFileName = GlobComparisonGroupPath & GlobComparisonGroup & ".COG"
        ' All three values come from the Overall section of the group's file.
        availmonth = ReadINIString("Overall", "LastAvailMonth", COGPathAndFileName, 0)
        availcol = ReadINIString("Overall", "LastAvailCol", COGPathAndFileName, 0)
        storecount = ReadINIString("Overall", "StoreCount", COGPathAndFileName, 0)
        ' Publishes the values under fixed names, so other report steps can read the last
        ' available month and column, the store count and the group name.
        SetExecVariable("LastAvailMonth", availmonth)
        SetExecVariable("LastAvailCol", availcol)
        SetExecVariable("StoreCount", storecount)
        SetExecVariable("ComparisonGroupName", GlobComparisonGroup)

    End Sub
    Public Sub PrintPercentile(RepSpecArg As String)
    End Sub
End Module
