Option Compare Text

Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices.Marshal
Imports System.Collections.Generic

Partial Module ReportingFunctions

    'Globals for scrolling down pages with a rafter column(s)

#Region "DRILLDOWNS"

    ''' <summary>
    ''' Returns -1 when the page filled while rows remain, so the caller must start another page and
    ''' call again; returns 0 when all rows are printed or the named row is not found.
    ''' </summary>
    Public Function PrintDrillDown(pd As PrintDocument, ev As PrintPageEventArgs, RepSpecArg As String) As Short
        Dim Calc As EncoreFunctions.CalcStruct
        Dim INIFlag As Short
        Dim Result, Idx As Short
        ' Buffer passed by its first element to VBRunLogic; only its first Calc.DrillDownCount
        ' entries are copied into the print list.
        Dim DrillRows(1000) As Short
        Dim RowClass As Short
        ' Pre-sized to 20 characters to match the length passed to RCGetClassName.
        Dim ClassName As String = Space(20)
        Dim IsImportRow, ItemNum As Short
        Dim TmpStr, RowName, DDFile As String
        Dim NumItems, RowNum, UseDDTable, DetailRow, QuoteLoc As Short
        Dim RowCount As Short = 0
        Result = 0
        ' On a resumed call the list and index from the earlier page are reused untouched.
        If StillMoreRowsToPrint = 0 Then
            'Build the list of rows to print: the drilldown row followed by its detail rows
            ReDim GlobPrintRows(1)
            ' Saved before any printing so every row of this drilldown shares one base value.
            GlobOldSname = Sname
            TmpStr = StripQuotes(RepSpecArg)
            QuoteLoc = InStr(TmpStr, "'")
            ' A leading apostrophe marks a quoted name: text from the second character is kept,
            ' with its length taken from RepSpecArg less the quote position and one more.
            If QuoteLoc = 1 Then
                RowName = Mid(TmpStr, QuoteLoc + 1, Len(RepSpecArg) - QuoteLoc - 1)
            Else
                RowName = TmpStr
            End If
            RowNum = GetRowNum(hMatrix, RowName)
            ' An unknown row name prints nothing and leaves StillMoreRowsToPrint at 0.
            If RowNum = 0 Then Return Result
            RowCount = RowCount + 1
            ' The list is 1-based: position 1 is always the drilldown row itself and element 0 is
            ' unused.
            ReDim Preserve GlobPrintRows(RowCount)
            GlobPrintRows(RowCount) = RowNum
            UseDDTable = 0
            RowClass = RCGetRowClass(hMatrix, RowNum, 1)
            If RowClass > 0 Then
                RCGetClassName(hMatrix, 1, RowClass, ClassName, 20)
                ' Option Compare Text makes these prefix tests case-insensitive; rows of any of
                ' the four import classes skip the logic trace and take their details from the
                ' table file.
                If Mid(ClassName, 1, 8) = "ImportPL" Or Mid(ClassName, 1, 8) = "ImportBS" Or Mid(ClassName, 1, 8) = "ImportOt" Or Mid(ClassName, 1, 8) = "ImportSa" Then
                    UseDDTable = -1
                End If
            End If
            If UseDDTable = 0 Then
                Calc.TaxTablePath = 0
                Calc.CalcFlags = 4
                Calc.TraceUntilRow = 0
                Calc.DefTaxYear = DefTaxYear
                Calc.DefAcrsYear = DefAcrsYear
                Calc.hMatrix = hMatrix
                Calc.DrillDownRow = RowNum
                ' A nonzero result from VBRunLogic adds no detail rows and leaves UseDDTable at 0,
                ' so only the row itself prints.
                If VBRunLogic(Calc, TaxTablePath, DrillRows(0)) = 0 Then
                    If Calc.DrillDownCount > 0 Then
                        For Idx = 0 To Calc.DrillDownCount - 1
                            RowCount = RowCount + 1
                            ReDim Preserve GlobPrintRows(RowCount)
                            GlobPrintRows(RowCount) = DrillRows(Idx)
                        Next Idx
                    Else
                        ' An empty trace switches to the table file, but that block adds rows only
                        ' for import-class rows, so any other row prints alone.
                        UseDDTable = -1
                    End If
                End If
            End If
            If UseDDTable = -1 Then
                'Imported rows take their detail rows from the drilldown table file
                IsImportRow = 0
                RowClass = RCGetRowClass(hMatrix, RowNum, 1)
                If RowClass > 0 Then
                    RCGetClassName(hMatrix, 1, RowClass, ClassName, 20)
                    If Mid(ClassName, 1, 8) = "ImportPL" Or Mid(ClassName, 1, 8) = "ImportBS" Or Mid(ClassName, 1, 8) = "ImportOt" Or Mid(ClassName, 1, 8) = "ImportSa" Then
                        IsImportRow = -1
                    End If
                End If
                If IsImportRow = -1 Then
                    ' The table file has one section per row name, holding NumItems and keys
                    ' ItemName1 to ItemNameN; each item is matched to a detail row beneath RowNum.
                    DDFile = GetDDTableFile(FMFileName)
                    RowName = GetAPIString(GetRowName(hMatrix, RowNum, 0))
                    TmpStr = ReadINIString(RowName, "NumItems", DDFile, INIFlag)
                    If TmpStr <> "" Then
                        NumItems = CShort(TmpStr)
                        If NumItems >= 1 Then
                            For ItemNum = 1 To NumItems
                                TmpStr = Trim(ReadINIString(RowName, "ItemName" & Format(ItemNum), DDFile, INIFlag))
                                DetailRow = GetDetailedRownum(hMatrix, RowNum, TmpStr)
                                ' Items with no matching detail row are skipped, so the printed
                                ' count can be less than NumItems.
                                If DetailRow > 0 Then
                                    RowCount = RowCount + 1
                                    ReDim Preserve GlobPrintRows(RowCount)
                                    GlobPrintRows(RowCount) = DetailRow
                                End If
                            Next ItemNum
                        End If
                    End If
                End If
            End If
            GlobPrintRowIndex = 1
            GlobNumPrintRows = RowCount
        End If
        RowCount = GlobPrintRowIndex
        Do While RowCount <= GlobNumPrintRows
            ' Only rows after the first are printed with Sname raised by 3, and it is restored
            ' after every row so a page break never leaves the offset in place.
            If RowCount > 1 Then Sname = GlobOldSname + 3
            PrintTheRow(ev, GlobPrintRows(RowCount), 0, 0)
            Sname = GlobOldSname
            RowCount = RowCount + 1
            ' Example: with 10 rows and the page bottom reached after row 4, the index is saved as
            ' 5 and -1 returned; the next call starts at row 5.
            If NearBottom(pd) Then
                ' If the last row itself reaches the bottom, the loop ends normally and the
                ' trailing skip is printed on the same page.
                If RowCount <= GlobNumPrintRows Then
                    GlobPrintRowIndex = RowCount
                    StillMoreRowsToPrint = -1
                    Result = -1
                    Return Result
                End If
            End If
        Loop
        PrintSkip(ev, "")
        ' Cleared so the next drilldown spec builds a new list.
        StillMoreRowsToPrint = 0
        Return Result
    End Function

#End Region


#Region "PrintRowsRanked"
    ''' <summary>
    ''' Fills RowRanked with the row numbers of a range in ranked order but prints nothing;
    ''' PrintRankedRows prints from that array. RowDef reads like "Ascending 1-10 Based On C3".
    ''' </summary>
    Public Sub PrintRowsRanked(pd As PrintDocument, ev As PrintPageEventArgs, RowDef As String)
        'Ranks the rows of a range by the values in a column, ascending or descending
        Dim CellVal As Double
        Dim AscFlag As Short
        Dim AscLoc As Short = InStr(RowDef, "Ascending")
        Dim DescLoc As Short
        Dim TmpStr As String = RowDef
        Dim BasedLoc As Short
        Dim BasedLen As Short
        Dim RangeStr As String
        Dim FirstRow, LastRow As Short
        Dim SepLoc As Short
        Dim LowStr, HighStr As String
        Dim ColStr As String
        Dim SortVals() As Double
        Dim SortStrs() As String
        Dim SortIndex(), RankIndex() As Short
        Dim x As Short
        Dim CLoc As Short
        Dim NumRows As Short
        Dim FieldNum As Short

        ' Without "Ascending" the order is descending, including when neither keyword appears, in
        ' which case the whole RowDef is parsed.
        If AscLoc > 0 Then
            AscFlag = -1
            ' The offsets 9 and 10 are the lengths of "Ascending" and "Descending", so parsing
            ' continues just after the keyword.
            TmpStr = Mid(RowDef, AscLoc + 9)
        Else
            AscFlag = 0
            DescLoc = InStr(RowDef, "Descending")
            If DescLoc > 0 Then
                TmpStr = Mid(RowDef, DescLoc + 10)
            End If
        End If
        ' Three spellings are accepted; BasedLen is the length of whichever matched, so the column
        ' text can be cut after it.
        BasedLoc = InStr(TmpStr, "Based On")
        If BasedLoc = 0 Then
            BasedLoc = InStr(TmpStr, "BasedOn")
            If BasedLoc = 0 Then
                BasedLoc = InStr(TmpStr, "Based  On")
                BasedLen = 9
            Else
                BasedLen = 7
            End If
        Else
            BasedLen = 8
        End If
        ' Without any "Based On" spelling the sub leaves RowRanked as it was.
        If BasedLoc <> 0 Then
            'The range of rows comes before "Based On"
            RangeStr = Trim(Mid(TmpStr, 1, BasedLoc - 1))
            SepLoc = InStr(RangeStr, "-")
            If SepLoc = 0 Then
                SepLoc = InStr(RangeStr, ",")
                If SepLoc = 0 Then
                    SepLoc = InStr(RangeStr, " ")
                End If
            End If
            ' A single number N means rows 1 to N; a non-numeric range ends the sub with RowRanked
            ' unchanged.
            If SepLoc = 0 Then
                If Not IsNumeric(RangeStr) Then Exit Sub
                FirstRow = 1
                LastRow = CShort(RangeStr)
            Else
                ' A missing low bound starts at row 1 and a missing high bound runs to VLastRow,
                ' so "5-" ranks rows 5 to VLastRow.
                LowStr = Mid(RangeStr, 1, SepLoc - 1)
                If IsNumeric(LowStr) Then
                    FirstRow = CShort(LowStr)
                Else
                    FirstRow = 1
                End If
                HighStr = Mid(RangeStr, SepLoc + 1)
                If IsNumeric(HighStr) Then
                    LastRow = CShort(HighStr)
                Else
                    LastRow = VLastRow
                End If
            End If
            'The column comes after "Based On"
            TmpStr = Trim(Mid(TmpStr, BasedLoc + BasedLen))
            ' The column number is whatever follows the first "C" (case-insensitive), so "C3"
            ' gives 3 and "C-2" gives -2; anything unreadable falls back to column 1.
            CLoc = InStr(TmpStr, "C")
            ColStr = CStr(1)
            If CLoc >= 1 AndAlso Len(TmpStr) > CLoc Then
                TmpStr = Mid(TmpStr, CLoc + 1)
                If IsNumeric(TmpStr) Then
                    ColStr = CStr(CShort(TmpStr))
                End If
            End If
            ' Example: rows 3 to 7 give 5 rows, stored at indexes 1 to 5 of each array.
            NumRows = (LastRow - FirstRow) + 1
            If CDbl(ColStr) > 0 Then
                ReDim SortVals(NumRows)
                ReDim SortIndex(NumRows)
                ReDim RankIndex(NumRows)
                ReDim RowRanked(NumRows)
                For x = 1 To NumRows
                    ' Position x maps to sheet row x + FirstRow - 1.
                    GetCell(hMatrix, CellVal, x + FirstRow - 1, CInt(ColStr))
                    SortVals(x) = CellVal
                Next x
                ' SortIndex is read as 1-based positions in ascending value order; descending
                ' order reads it backwards.
                ShellSortSimple(SortVals, SortIndex)
                If AscFlag = -1 Then
                    For x = 1 To NumRows
                        RankIndex(x) = SortIndex(x)
                    Next x
                Else
                    For x = 1 To NumRows
                        RankIndex(x) = SortIndex(NumRows - x + 1)
                    Next x
                End If
                ' Example: rows 3 to 5 holding 30, 10 and 20 give SortIndex 2, 3, 1 ascending, so
                ' RowRanked becomes 4, 5, 3.
                For x = FirstRow To LastRow
                    RowRanked(x - FirstRow + 1) = RankIndex(x - FirstRow + 1) + FirstRow - 1
                Next x
                Exit Sub
            End If
            ' A column of zero or less ranks by text: a negative value selects field number -value
            ' through GetFieldValue, while zero leaves every sort string unset.
            If CDbl(ColStr) <= 0 Then
                ReDim SortStrs(NumRows)
                ReDim SortIndex(NumRows)
                ReDim RankIndex(NumRows)
                ReDim RowRanked(NumRows)
                If CDbl(ColStr) < 0 Then
                    FieldNum = CShort(-CDbl(ColStr))
                Else
                    FieldNum = 0
                End If
                For x = 1 To NumRows
                    If FieldNum <> 0 Then
                        SortStrs(x) = CStr(GetFieldValue(ev, x + FirstRow - 1, FieldNum, 1, 0))
                    End If
                Next x
                ShellSortStringArray(SortStrs, SortIndex)
                If AscFlag = -1 Then
                    For x = 1 To NumRows
                        RankIndex(x) = SortIndex(x)
                    Next x
                Else
                    For x = 1 To NumRows
                        RankIndex(x) = SortIndex(NumRows - x + 1)
                    Next x
                End If
                For x = FirstRow To LastRow
                    RowRanked(x - FirstRow + 1) = RankIndex(x - FirstRow + 1) + FirstRow - 1
                Next x
            End If
        End If
    End Sub

    ''' <summary>
    ''' RowRanked must already be filled by PrintRowsRanked; each entry in RepSpecArg is a rank
    ''' position, not a sheet row, and the rank is passed through to PrintTheRow.
    ''' </summary>
    Public Sub PrintRankedRows(pd As PrintDocument, ev As PrintPageEventArgs, RepSpecArg As String)
        'Print the ranked rows listed in RepSpecArg, e.g. 1-5,8
        Dim c As Short = 1
        Dim Num1 As Short = 0
        Dim RangeLow As Short
        Dim RangeFlag As Boolean = False
        Dim c1 As Object
        Dim i As Short
        ' Ranks 1 to LastRanked are the valid positions; single entries outside that are skipped.
        Dim LastRanked As Short = UBound(RowRanked, 1)
        Do While c <= Len(RepSpecArg)
            c1 = Mid(RepSpecArg, c, 1)
            ' Only digits build the number; other characters apart from commas and hyphens are
            ' ignored.
            If c1 >= "0" And c1 <= "9" Then
                Num1 = Num1 * 10 + Asc(c1) - 48
            End If

            ' The final character closes the last entry after its digit is added, so "1-5,8"
            ' prints ranks 1 to 5 and then rank 8.
            If c1 = "," Or c = Len(RepSpecArg) Then
                ' Entries that read as zero are dropped.
                If Num1 > 0 Then
                    If RangeFlag = True Then
                        ' need to print all ranked rows from RangeLow to Num1, or LastRanked if smaller
                        If RangeLow > 0 And RangeLow <= LastRanked And Num1 >= RangeLow Then
                            For i = RangeLow To Math.Min(Num1, LastRanked)
                                PrintTheRow(ev, RowRanked(i), i, -1)
                            Next i
                        End If
                    ElseIf Num1 > 0 And Num1 <= LastRanked Then
                        PrintTheRow(ev, RowRanked(Num1), Num1, -1)
                    End If
                    Num1 = 0
                    RangeFlag = False
                End If
            ElseIf c1 = "-" Then
                RangeLow = Num1
                RangeFlag = True
                Num1 = 0
            End If
            c = c + 1
        Loop
    End Sub

#End Region


#Region "PrintShadeCols"
    ''' <summary>
    ''' Spec is a column list followed by a quoted colour name, for example "1-3 'Blue'"; with no
    ''' quote, or a quote as the first character, every column is reset to white.
    ''' </summary>
    Public Sub PrintSetColumnColor(RepSpecArg As String) 'Apply shading to columns that have a color set
        '--------------------------------------------------
        Dim SLoc1 As Short
        Dim SLoc2 As Short
        Dim tmpcolor As Color
        Dim i, c As Short
        Dim ShadeFlag As Boolean
        Dim Num1 As Short
        Dim RowBeg As Short
        Dim c1 As Object
        Dim TmpStr As String
        Dim num2 As Short
        Dim endcol As Short

        ' The upper bound is VLastRow when DoingTS is set and VLastCol otherwise.
        If DoingTS Then
            endcol = VLastRow
        Else
            endcol = VLastCol
        End If
        c = 1
        Num1 = 0
        ShadeFlag = False
        RepSpecArg = Trim(RepSpecArg)
        SLoc1 = InStr(RepSpecArg, "'")
        SLoc2 = InStr(RepSpecArg, Chr(34))
        ' Whichever quote character appears first starts the colour name.
        If (SLoc2 < SLoc1 And SLoc2 <> 0) Or (SLoc2 > 0 And SLoc1 = 0) Then
            SLoc1 = SLoc2
        End If
        If SLoc1 <= 1 Then GoTo EditChartColors

        ' The colour name runs from after the quote to one short of the end: "1-3 'Blue'" has its
        ' quote at 5, giving Mid from 6 for 4 characters, "Blue", and column list "1-3 ".
        tmpcolor = GetColorFromString(Mid(RepSpecArg, SLoc1 + 1, Len(RepSpecArg) - SLoc1 - 1))

        'first parse the string
        TmpStr = Mid(RepSpecArg, 1, SLoc1 - 1)

        c = 1
        Do While c <= Len(TmpStr)
            c1 = Mid(TmpStr, c, 1)
            If c1 >= "0" And c1 <= "9" Then
                Num1 = Num1 * 10 + Asc(c1) - 48
            End If

            If c1 = "," Or c = Len(TmpStr) Then
                ' Num1 is never negative, so every comma closes an entry; an empty entry colours
                ' column 0.
                If Num1 >= 0 Then
                    If ShadeFlag = True Then
                        ' need to set colors of all columns from RowBeg to Num1
                        If RowBeg >= 0 And RowBeg <= endcol And Num1 >= RowBeg Then
                            For num2 = RowBeg To Num1
                                ColumnColor(num2) = tmpcolor
                            Next num2
                        End If
                    Else
                        If Num1 >= 0 And Num1 <= endcol Then
                            ColumnColor(Num1) = tmpcolor
                        End If
                    End If
                    Num1 = 0
                    ShadeFlag = False
                End If
            ElseIf c1 = "-" Then
                RowBeg = Num1
                ShadeFlag = True
                Num1 = 0
            End If
            c = c + 1
        Loop
        Exit Sub
EditChartColors:

        'Set all columns to white if no colors have been specified
        For i = 0 To endcol
            ColumnColor(i) = Color.White
        Next i


    End Sub


#End Region


#Region "PrintApplyColumnColors"

    ''' <summary>
    ''' RepSpecArg is a number of lines to shade; blank or zero shades to the bottom of the page or
    ''' the worksheet page length.
    ''' </summary>
    Public Sub PrintApplyColumnColors(ev As PrintPageEventArgs, RepSpecArg As String)
        Dim PrintX, PrintY As Integer
        Dim rX As Integer
        Dim PageLastCol As Integer
        Dim PageLastRow, i, j As Integer
        Dim NewVal As Integer
        Dim tmpcolor As System.Drawing.Color
        Dim LoopLimit As Integer
        Dim TmpStr As String
        Dim b As SolidBrush
        NewVal = 0
        If RepSpecArg <> "" AndAlso IsNumeric(RepSpecArg) Then
            NewVal = CInt(RepSpecArg)
        End If
        ' Position 0 is the row-name column, so it always takes the colour set for column 0.
        ColRanked(0) = 0 'Not ranked
        If DoingPrintToExcel = -1 Then
            PrintX = GlobExcelPrintCol
            PrintY = GlobExcelPrintRow
            For i = 0 To TotCols
                ' Colours are looked up through ColRanked, and white columns are left unshaded.
                If ColumnColor(ColRanked(i)) = Color.White Then GoTo NextCol
                If NewVal = 0 Then
                    PageLastRow = GlobExcelPageLength
                Else
                    PageLastRow = GlobExcelPrintRow + NewVal
                End If
                tmpcolor = Color.FromArgb(255, ColumnColor(ColRanked(i)))
                ' The worksheet column is i + 1, so the name column is the first column; example:
                ' PrintY 5 and a count of 10 shade rows 5 to 15.
                TmpStr = GetExcelColLetter(i + 1) & Format(PrintY) & ":" & GetExcelColLetter(i + 1) & Format(PageLastRow)

                XLSRepFile.ActiveSheet.Range(TmpStr).Interior.Color = ColorTranslator.ToOle(tmpcolor)
                GlobExcelPrintCol = PrintX
                GlobExcelPrintRow = PrintY
NextCol:
            Next i
            Exit Sub
        End If

        PrintX = CInt(globprinterpos.X)
        PrintY = CInt(globprinterpos.Y)

        ' if we are printing to page, don't shade column headers
        '-------------------------------------------------------
        For i = 0 To TotCols
            If i = 0 Then
                'Calculate X position of left edge of column
                PageLastCol = LM
                ' For the name column with rafter columns, its left edge lies after the rafter
                ' columns, each taking its width plus 2.2 characters.
                If RafterCol > 0 Then
                    For j = 1 To RafterCol
                        PageLastCol = PageLastCol + ColWidth(j) * TwipsPerChar
                        PageLastCol = PageLastCol + 2.2 * TwipsPerChar
                    Next j
                Else
                    PageLastCol = LM
                End If
            Else
                'Calculate X position of left edge of column
                If RafterCol = 0 Then
                    ' Without rafters the data columns follow the name column, which is NameWidth
                    ' plus 2.2 characters wide.
                    PageLastCol = LM + (NameWidth + 2.2) * TwipsPerChar
                Else
                    PageLastCol = LM
                End If
                ' Example: LM 100, NameWidth 20, TwipsPerChar 10, every ColWidth 12, no rafter:
                ' column 3 starts at 100 + 222 + 240 = 562 and ends at 682.
                If i > 1 Then
                    For j = 1 To i - 1
                        PageLastCol = PageLastCol + ColWidth(j) * TwipsPerChar
                    Next j
                    ' With rafters the name column sits after the rafter columns, so its width is
                    ' added only for columns past RafterCol.
                    If i > RafterCol And RafterCol > 0 Then PageLastCol = PageLastCol + (NameWidth + 2.2) * TwipsPerChar
                End If
            End If

            'Y position of top edge of column
            PageLastRow = PrintY

            If i = 0 Then
                rX = PageLastCol + (NameWidth + 2.2) * TwipsPerChar
            Else
                rX = PageLastCol + ColWidth(i) * TwipsPerChar
            End If
            If ColumnColor(ColRanked(i)) = Color.White Then GoTo NextPageCol
            If NewVal = 0 Then
                ' Shading to the page bottom stops BottomMarginLines active-font heights above
                ' GlobPageHeight.
                LoopLimit = (GlobPageHeight - (BottomMarginLines * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height))
            Else
                ' Example: four lines with spacing 1.5 and font height 13 give 4 × 19 = 76 units.
                LoopLimit = PageLastRow + (NewVal * Int(GlobLineSpacing * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height))
            End If
            tmpcolor = Color.FromArgb(255, ColumnColor(ColRanked(i)))
            b = New SolidBrush(tmpcolor)
            ev.Graphics.FillRectangle(b, PageLastCol, PageLastRow, rX - PageLastCol, LoopLimit - PageLastRow)
            b.Dispose()
            globprinterpos.X = PrintX
            globprinterpos.Y = PrintY
NextPageCol:
        Next i

    End Sub



#End Region


#Region "PrintShadeCols"
    ''' <summary>
    ''' Builds the ColShade list from entries such as "2-4,F6"; "Off" (any case) only turns shading
    ''' off and leaves the list as it was.
    ''' </summary>
    Public Sub PrintShadeCols(ColDef As String) 'Apply shading to columns specified in ColDef
        '--------------------------------------------------
        If ColDef = "Off" Then
            DoingShadeCols = 0
            Exit Sub
        End If
        DoingShadeCols = -1
        Dim c1 As Object
        Dim Num1 As Short
        Dim c As Short
        Dim ShadeFlag As Boolean
        Dim i As Short
        Dim RangeLow As Short
        Dim DescFlag As Boolean
        ' The list is rebuilt from scratch on each call, counted by TotShadeCols from 1.
        TotShadeCols = 0
        ShadeFlag = False
        ConvertColNamesToNumbers(ColDef)
        c = 1
        Num1 = 0
        Do While c <= Len(ColDef)
            c1 = Mid(ColDef, c, 1)
            ' An "F" before an entry marks it descending, stored as a negative column number;
            ' "2-4,F6" gives 2, 3, 4 and -6.
            If c1 = "F" Then
                DescFlag = True
                c = c + 1
                ' The character after "F" is read at once so its digit is not skipped.
                If c <= Len(ColDef) Then c1 = Mid(ColDef, c, 1) Else c1 = " "
            End If

            If c1 >= "0" And c1 <= "9" Then
                Num1 = Num1 * 10 + Asc(c1) - 48
            End If

            If c1 = "," Or c = Len(ColDef) Then
                ' Zero entries are ignored, and DescFlag is cleared only after an entry that
                ' produced a number, so "F2-4" stores -2, -3 and -4.
                If Num1 > 0 Then
                    If ShadeFlag = True Then
                        ' need to shade all columns from RangeLow to Num1
                        If RangeLow > 0 And RangeLow <= VLastCol And Num1 >= RangeLow Then
                            For i = RangeLow To Num1
                                TotShadeCols = TotShadeCols + 1
                                If DescFlag = True Then
                                    ColShade(TotShadeCols) = -1 * i
                                Else
                                    ColShade(TotShadeCols) = i
                                End If
                            Next i
                        End If
                    Else
                        ' Single columns beyond VLastCol are dropped; ranges are checked only at
                        ' their start.
                        If Num1 > 0 And Num1 <= VLastCol Then
                            TotShadeCols = TotShadeCols + 1
                            If DescFlag = True Then
                                ColShade(TotShadeCols) = -1 * Num1
                            Else
                                ColShade(TotShadeCols) = Num1
                            End If
                        End If
                    End If
                    Num1 = 0
                    ShadeFlag = False
                    DescFlag = False
                End If
            ElseIf c1 = "-" Then
                RangeLow = Num1
                ShadeFlag = True
                Num1 = 0
            End If
            c = c + 1
        Loop
    End Sub


#End Region


End Module
