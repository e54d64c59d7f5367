Option Compare Text

Partial Module ReportingFunctions
    '-----------------------------------------------------------------
    Public Sub PrintColumnFromRow(ByVal RepSpecArg As String)
        '--- needed to change number input into row number, used only in start up
        Dim TempPos As Short
        Dim ColName As String

        Dim RowNum As Short

        '--- simple variation of print column, gets only the name of the column (first token)
        '---  then adds the index to an array that will be used in subsequent PRINT ROW commands
        '--- does not write
        TempPos = InStr(RepSpecArg, "'")
        ' The column name is taken from the first single quote, or from the first double quote
        ' if there is no single quote.
        If TempPos = 0 Then
            TempPos = InStr(RepSpecArg, Chr(34))
        End If

        ' The length Len - TempPos - 1 drops the last character, treating it as the closing
        ' quote. For "'Sales'" TempPos is 1 and Mid(s, 2, 5) gives Sales. With no quote at all
        ' TempPos stays 0, and the name becomes everything but the last character.
        ColName = Mid(RepSpecArg, TempPos + 1, Len(RepSpecArg) - TempPos - 1)
        ' The number GetRowNum returns for the label is stored in ColRanked. Later GetCell and
        ' PutCell calls pass ColRanked entries as the column argument, so this lookup picks a
        ' matrix column position.
        RowNum = GetRowNum(hMatrix, ColName)
        ' A label that is not found is ignored and TotCols stays the same. Each found label is
        ' appended, so the order of these commands sets the print-column order, and repeating
        ' a label adds the column twice.
        If RowNum > 0 Then
            TotCols = TotCols + 1
            ColRanked(TotCols) = RowNum
        End If
    End Sub
    ''' <summary>
    ''' Takes two forms. Without FOR, it takes the color from the first quote up to the
    ''' last-but-one character and marks every current column. With FOR, it reads the color
    ''' between the first pair of matching quotes, then scans for comma-separated column
    ''' positions and dash ranges, both counted 1 to TotCols. In the FOR form only the first
    ''' quoted color is read.
    ''' </summary>
    Public Sub PrintColorNegativeValues(ByVal RepSpecArg As String)
        '--- needed to add ability to color negative or positive numbers
        '----- must walk left to right string, looking for commas denoting column break
        '----- if a column number followed by dash followed by column number, mark colimns in range
        ' COLOR_NEGATIVE   TO '327E33'
        ' COLOR_NEGATIVE  FOR   1-4,   7   'FF3300' 'FFFFFF'
        Dim TempColor As Drawing.Color
        Dim ColIndexCounter As Short
        Dim TempStr As String
        Dim ColNum As Short
        Dim FirstQuoteLoc As Short
        Dim SecondQuoteLoc As Short
        Dim QuoteChar As Object

        Dim FirstLoop As Short
        Dim LastLoop As Short
        Dim CurrDigit As Short
        Dim StartRange As Short
        Dim ValueString As Short
        Dim ForLoc As Short

        ' Under Option Compare Text this search ignores case, so "for" also selects the list
        ' form. The digit scan later starts just after this position.
        ForLoc = InStr(1, RepSpecArg, "FOR")
        '---- all or nothing
        If ForLoc = 0 Then
            FirstQuoteLoc = InStr(1, RepSpecArg, "'")
            If FirstQuoteLoc = 0 Then
                FirstQuoteLoc = InStr(1, RepSpecArg, Chr(34))
            End If

            TempColor = GetColorFromString(Mid(RepSpecArg, FirstQuoteLoc + 1, Len(RepSpecArg) - FirstQuoteLoc - 1))
            GlobNegativeColor = TempColor
            ' Only positions 1 to TotCols that exist now are marked. The column commands must
            ' therefore come before this one, or later-added columns stay uncolored.
            For CurrDigit = 1 To TotCols
                DoingColorNegatives(CurrDigit) = -1
            Next
            Exit Sub
        End If

        '--- real column numbers are passed in, needs to be converted
        QuoteChar = "'"
        FirstQuoteLoc = InStr(1, RepSpecArg, QuoteChar)
        If FirstQuoteLoc = 0 Then
            QuoteChar = Chr(34)
            FirstQuoteLoc = InStr(1, RepSpecArg, QuoteChar)
        End If
        ' The closing quote is searched for with the same quote character that opened the
        ' color.
        SecondQuoteLoc = InStr(FirstQuoteLoc + 1, RepSpecArg, QuoteChar)
        TempColor = GetColorFromString(Mid(RepSpecArg, FirstQuoteLoc + 1, SecondQuoteLoc - FirstQuoteLoc - 1))

        GlobNegativeColor = TempColor
        ValueString = 0
        StartRange = 0
        ' The scan runs from just after FOR to the character before the first quote, or to the
        ' end of the argument when the quote comes before FOR. A pending number is flushed at a
        ' comma, or when the last scanned character is reached.
        LastLoop = Len(RepSpecArg)
        If FirstQuoteLoc > ForLoc Then LastLoop = FirstQuoteLoc - 1
        For ColIndexCounter = ForLoc + 1 To LastLoop
            TempStr = Mid(RepSpecArg, ColIndexCounter, 1)
            ' Digits build a decimal number. Every character that is not a digit, comma or
            ' dash is skipped, so spaces are ignored, and "1 2" reads as 12.
            If TempStr >= "0" And TempStr <= "9" Then
                ValueString = ValueString * 10 + Asc(TempStr) - Asc("0")
            End If
            If TempStr = "," Or ColIndexCounter = LastLoop Then
                ' A zero value flushes nothing and does not reset StartRange. Empty items such
                ' as ",," and column 0 are therefore dropped without any effect.
                If ValueString > 0 Then
                    If StartRange = -1 Then
                        ' For "1-4," the dash stores FirstLoop = 1, the 4 builds up
                        ' afterwards, and the comma marks positions 1 to 4. The start must lie
                        ' in 1 to TotCols. A range whose end is below its start, such as
                        ' "5-2", marks nothing.
                        If FirstLoop > 0 And FirstLoop <= TotCols Then
                            If ValueString >= FirstLoop Then
                                For CurrDigit = FirstLoop To ValueString
                                    DoingColorNegatives(CurrDigit) = -1
                                Next
                            End If
                        End If
                    Else
                        ' A single position outside 1 to TotCols is skipped without notice.
                        If ValueString > 0 And ValueString <= TotCols Then
                            DoingColorNegatives(ValueString) = -1
                        End If
                    End If
                    ValueString = 0
                    StartRange = 0
                End If
            ElseIf TempStr = "-" Then
                ' The number read so far becomes the range start. A leading dash as in "-3"
                ' leaves FirstLoop at 0, so that range fails the start check.
                FirstLoop = ValueString
                StartRange = -1
                ValueString = 0
            End If

        Next
    End Sub
    ''' <summary>
    ''' Parses the same syntax as PrintColorNegativeValues but writes GlobPositiveColor and
    ''' DoingColorPositives. A column can carry both flags at once, since the two arrays are set
    ''' independently.
    ''' </summary>
    Public Sub PrintColorPositiveValues(ByVal RepSpecArg As String)
        '--- needed to add ability to color negative or positive numbers
        '----- must walk left to right string, looking for commas denoting column break
        '----- if a column number followed by dash followed by column number, mark colimns in range
        ' COLOR_POSITIVE   TO '327E33'
        ' COLOR_POSITIVE  FOR   1-4,   7   'FF3300'
        Dim TempColor As Drawing.Color
        Dim ColIndexCounter As Short
        Dim TempStr As String
        Dim ColNum As Short
        Dim FirstQuoteLoc As Short
        Dim SecondQuoteLoc As Short
        Dim QuoteChar As Object

        Dim FirstLoop As Short
        Dim LastLoop As Short
        Dim CurrDigit As Short
        Dim StartRange As Short
        Dim ValueString As Short
        Dim ForLoc As Short

        ForLoc = InStr(1, RepSpecArg, "FOR")
        '---- all or nothing
        If ForLoc = 0 Then
            FirstQuoteLoc = InStr(1, RepSpecArg, "'")
            If FirstQuoteLoc = 0 Then
                FirstQuoteLoc = InStr(1, RepSpecArg, Chr(34))
            End If

            TempColor = GetColorFromString(Mid(RepSpecArg, FirstQuoteLoc + 1, Len(RepSpecArg) - FirstQuoteLoc - 1))
            GlobPositiveColor = TempColor
            ' This marks every column from 1 to TotCols as they stand at this moment, so the
            ' command must follow the column definitions.
            For CurrDigit = 1 To TotCols
                DoingColorPositives(CurrDigit) = -1
            Next
            Exit Sub
        End If
        '--- real column numbers are passed in, needs to be converted
        QuoteChar = "'"
        FirstQuoteLoc = InStr(1, RepSpecArg, QuoteChar)
        If FirstQuoteLoc = 0 Then
            QuoteChar = Chr(34)
            FirstQuoteLoc = InStr(1, RepSpecArg, QuoteChar)
        End If
        SecondQuoteLoc = InStr(FirstQuoteLoc + 1, RepSpecArg, QuoteChar)
        TempColor = GetColorFromString(Mid(RepSpecArg, FirstQuoteLoc + 1, SecondQuoteLoc - FirstQuoteLoc - 1))

        GlobPositiveColor = TempColor
        ValueString = 0
        StartRange = 0
        ' As in the negative version, digits between FOR and the first quote feed the current
        ' item, and the final item is flushed at the last scanned character.
        LastLoop = Len(RepSpecArg)
        If FirstQuoteLoc > ForLoc Then LastLoop = FirstQuoteLoc - 1
        For ColIndexCounter = ForLoc + 1 To LastLoop
            TempStr = Mid(RepSpecArg, ColIndexCounter, 1)
            If TempStr >= "0" And TempStr <= "9" Then
                ValueString = ValueString * 10 + Asc(TempStr) - Asc("0")
            End If
            If TempStr = "," Or ColIndexCounter = LastLoop Then
                If ValueString > 0 Then
                    If StartRange = -1 Then
                        If FirstLoop > 0 And FirstLoop <= TotCols Then
                            If ValueString >= FirstLoop Then
                                For CurrDigit = FirstLoop To ValueString
                                    DoingColorPositives(CurrDigit) = -1
                                Next
                            End If
                        End If
                    Else
                        If ValueString > 0 And ValueString <= TotCols Then
                            DoingColorPositives(ValueString) = -1
                        End If
                    End If
                    ValueString = 0
                    StartRange = 0
                End If
            ElseIf TempStr = "-" Then
                FirstLoop = ValueString
                StartRange = -1
                ValueString = 0
            End If

        Next
    End Sub
    ''' <summary>
    ''' Sets GlobRankType, which PrintTopRowsFromRange later passes to Select Case. A name it
    ''' does not list leaves the rows unsorted in region order.
    ''' </summary>
    Public Sub PrintRankType(ByVal RepSpecArg As String)
        GlobRankType = StripQuotes(GetCSVItem(RepSpecArg, 1))
        ' Under Option Compare Text the test ignores case. Any other or missing second item
        ' clears the flag, so every rank-type command resets stop-at-zero.
        If StripQuotes(GetCSVItem(RepSpecArg, 2)) = "StopAtZero" Then
            GlobRankStopAtZero = True
        Else
            GlobRankStopAtZero = False
        End If

    End Sub
    ''' <summary>
    ''' Only the columns listed in ColRanked are zeroed, and other columns of the row keep their
    ''' values. PrintTopRowsFromRange calls this before accumulating, so the subtotal holds only
    ''' the rows printed by that command.
    ''' </summary>
    Public Sub ZeroSubTot(ByVal SubTotRowNum As Short)
        'populates the designated subtot or total row with Zeros
        Dim WhichColLoop As Short
        For WhichColLoop = 1 To TotCols
            PutCell(hMatrixSales, 0, SubTotRowNum, ColRanked(WhichColLoop))
        Next
    End Sub
    ''' <summary>
    ''' Adds the source row into the accumulation row, column by column, for each ranked column
    ''' of hMatrixSales.
    ''' </summary>
    Public Sub AccumSubTot(ByVal RowNum As Short, ByVal AccumRowNum As Short)
        'populates the designated total row with sum of data in source row (Subtot actually)
        'zero accumulation row reflects no action
        Dim WhichColLoop As Short
        Dim CurrVal As Double
        Dim CurrSumVal As Double
        ' A zero target row means no subtotal label was resolved. Callers can therefore call
        ' this on every printed row without checking first.
        If AccumRowNum = 0 Then Exit Sub
        For WhichColLoop = 1 To TotCols
            GetCell(hMatrixSales, CurrVal, RowNum, ColRanked(WhichColLoop))
            GetCell(hMatrixSales, CurrSumVal, AccumRowNum, ColRanked(WhichColLoop))
            PutCell(hMatrixSales, CurrVal + CurrSumVal, AccumRowNum, ColRanked(WhichColLoop))
        Next

    End Sub

    ''' <summary>
    ''' Writes Total minus SubTot into the all-other row for each ranked column. For example, a
    ''' total of 500 and a subtotal of 420 give 80. Any earlier content of that row is
    ''' overwritten.
    ''' </summary>
    Public Sub CalcAllOther(ByVal SubTotRowNum As Short, ByVal TotRowNum As Short, ByVal AllOtherROwNum As Short)
        'subtract the SubTot number from the total rowd
        Dim WhichColLoop As Short
        Dim CurrVal As Double
        Dim CurrSumVal As Double
        For WhichColLoop = 1 To TotCols
            GetCell(hMatrixSales, CurrSumVal, SubTotRowNum, ColRanked(WhichColLoop))
            GetCell(hMatrixSales, CurrVal, TotRowNum, ColRanked(WhichColLoop))
            PutCell(hMatrixSales, CurrVal - CurrSumVal, AllOtherROwNum, ColRanked(WhichColLoop))
        Next


    End Sub
    ''' <summary>
    ''' Parses a rank range, a region's first and last row labels, and optional subtotal, total
    ''' and all-other labels. It reads each region row's value in GlobRankCol from hMatrix and
    ''' sorts an index array by GlobRankType. It then walks the requested ranks, printing each
    ''' row and adding it into the subtotal, and finally computes all-other as total minus
    ''' subtotal. Subtotal, total and all-other rows are looked up and written in hMatrixSales,
    ''' while the ranking values come from hMatrix.
    ''' </summary>
    Public Sub PrintTopRowsFromRange(ByVal PD As Printing.PrintDocument, ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String)
        '--- user specifies from and to rank to limit output, not real row numbers, these start counting at 1,
        ' but rows most likely start at more than one
        ' PRINT_RANGE_TOP_ROWS	"1-40", 'FirstRow', 'LastRow', 'Subtot', 'Total', 'ALL OTHER'
        Dim BeginRowNum As String = ""
        Dim EndRowNum As String = ""
        Dim RangeStr As String = ""
        Dim SubTotLabel As String = ""
        Dim TotalLabel As String = ""
        Dim AllOtherLabel As String = ""
        Dim BeginLoc As Short = 0
        Dim EndLoc As Short = 0
        Dim NumRows As Short = 0
        Dim TotalToPrint As Short = 1
        Dim SubTotRowNum As Short = 0
        Dim TotalRowNum As Short = 0
        Dim AllOtherRowNum As Short = 0
        Dim BeginIndex As Short = 1
        Dim EndIndex As Short = 1
        Dim DashLoc As Short = 0
        '--- sort rows range
        Dim SortedRows(0) As Short
        Dim SortValues(0) As Double
        Dim AbsSortValues(0) As Double
        Dim TopRowsIndex(0) As Short

        Dim SortDataLoop As Short
        Dim AddedTopRows As Short
        Dim SortedIndex As Short
        Dim PrintRank As Short
        Dim RowSortVals As Double
        Dim IsDescendingSort As Boolean

        IsDescendingSort = False


        ' CSV items 1 to 6 are, in order: the range, the first region row, the last region
        ' row, the subtotal label, the total label and the all-other label.
        RangeStr = StripQuotes(GetCSVItem(RepSpecArg, 1))
        BeginRowNum = StripQuotes(GetCSVItem(RepSpecArg, 2))
        EndRowNum = StripQuotes(GetCSVItem(RepSpecArg, 3))

        SubTotLabel = StripQuotes(GetCSVItem(RepSpecArg, 4))
        TotalLabel = StripQuotes(GetCSVItem(RepSpecArg, 5))
        AllOtherLabel = StripQuotes(GetCSVItem(RepSpecArg, 6))

        '--- need begin row index row and end row
        BeginLoc = GetRowNum(hMatrixSales, BeginRowNum)
        EndLoc = GetRowNum(hMatrixSales, EndRowNum)
        ' This is an inclusive count. Region rows 12 to 51 give NumRows = 40. An unfound label
        ' makes the guard below skip all work.
        NumRows = EndLoc - BeginLoc + 1

        '--- next need index of how many times (totalToPrint) from beginIndex (which sorted item does user want to start with
        '----  and to endIndex (which sorted rank should we end up with
        ' this also cals for necessary sorting
        ' this command does NOT RESTORE sort when done, therefore if program goes to another report with
        ' different sort, it must return this sort then do other report's sort

        '--- this determines how many values to print, based on a range,
        ' therefore 1-49 results in 49 items
        If RangeStr = "All" Or RangeStr = "" Then
            ' "All" or an empty range, compared without regard to case, selects every row in
            ' the region.
            TotalToPrint = EndLoc - BeginLoc + 1
            BeginIndex = 1
            EndIndex = TotalToPrint
        Else
            DashLoc = InStr(RangeStr, "-")
            If DashLoc = 0 Then
                ' A single number N selects ranks 1 to N. Non-numeric text leaves the defaults
                ' TotalToPrint = 1 and BeginIndex = EndIndex = 1, so only rank 1 prints.
                If IsNumeric(RangeStr) Then
                    TotalToPrint = CShort(RangeStr)
                    BeginIndex = 1
                    EndIndex = TotalToPrint
                End If
            Else
                ' "5-10" gives BeginIndex 5, EndIndex 10 and TotalToPrint 6. The ranks count
                ' from 1 and are not matrix row numbers.
                BeginIndex = CShort(Mid(RangeStr, 1, DashLoc - 1))
                EndIndex = CShort(Mid(RangeStr, DashLoc + 1))
                TotalToPrint = EndIndex - BeginIndex + 1
            End If
        End If
        '------------------------------------------------------------
        'subtot first
        If SubTotLabel <> "" Then
            ' A blank label leaves the row number at 0, which turns off subtotal accumulation
            ' and the all-other calculation.
            SubTotRowNum = GetRowNum(hMatrixSales, SubTotLabel)
        End If
        '------------------------------------------------------------
        ' total is second
        If TotalLabel <> "" Then
            TotalRowNum = GetRowNum(hMatrixSales, TotalLabel)
        End If
        '------------------------------------------------------------
        '- last is other which is substracted from total to get 
        If AllOtherLabel <> "" Then
            AllOtherRowNum = GetRowNum(hMatrixSales, AllOtherLabel)
        End If

        ' Nothing is sorted, printed or written unless both region labels were found and at
        ' least one rank was asked for.
        If TotalToPrint > 0 And NumRows > 0 And BeginLoc > 0 And EndLoc > 0 Then
            '--- now need to size the sort arrays to the number of rows in the region
            ReDim SortedRows(NumRows)
            ReDim SortValues(NumRows)
            ReDim AbsSortValues(NumRows)
            ReDim TopRowsIndex(NumRows)
            AddedTopRows = 0
            ' Signed and absolute copies are kept so that the Abs rank types can sort by
            ' magnitude while the signed values stay intact.
            For SortDataLoop = BeginLoc To EndLoc
                AddedTopRows = AddedTopRows + 1
                SortedRows(AddedTopRows) = SortDataLoop
                GetCell(hMatrix, RowSortVals, SortedRows(AddedTopRows), GlobRankCol)
                SortValues(AddedTopRows) = RowSortVals
                '---- initialize to abs value
                AbsSortValues(AddedTopRows) = Math.Abs(RowSortVals)
                TopRowsIndex(AddedTopRows) = AddedTopRows
            Next
            ' The loops below treat the sorted order as ascending: the descending types walk
            ' from the end of TopRowsIndex, and the ascending types walk from its start.
            Select Case GlobRankType 'NoSortOrder, Ascending, AbsValAscending, Descending, AbsValDEscending
                Case "Ascending"
                    ShellSortSimple(SortValues, TopRowsIndex)
                    ' The flag is True for the ascending types and selects the forward walk,
                    ' so rank 1 is the smallest value. For NoSortOrder or any unlisted type it
                    ' stays False with no sort, so rank 1 is the last row of the region.
                    IsDescendingSort = True
                Case "AbsValAscending"
                    ShellSortSimple(AbsSortValues, TopRowsIndex)
                    IsDescendingSort = True
                Case "Descending"
                    ShellSortSimple(SortValues, TopRowsIndex)
                    IsDescendingSort = False
                Case "AbsValDescending"
                    ShellSortSimple(AbsSortValues, TopRowsIndex)
                    IsDescendingSort = False

            End Select
            ' Zeroing comes before the loop, so the subtotal reflects only the rows this
            ' command prints.
            If SubTotRowNum > 0 Then
                ZeroSubTot(SubTotRowNum)
            End If
            '-----------------------------------------
            ' loops, descending or ascending
            If EndIndex > NumRows Then EndIndex = NumRows

            If IsDescendingSort = False Then
                '--- level one is true cell index, level two is the [topsrowsindex]
                PrintRank = BeginIndex
                ' Rank r maps to sorted index NumRows - r + 1. With NumRows 40 and range
                ' "1-10", indices 40 down to 31 print as ranks 1 to 10.
                For SortedIndex = NumRows - BeginIndex + 1 To NumRows - EndIndex + 1 Step -1
                    ' The first zero or NA value ends the whole walk, so later ranks neither
                    ' print nor add to the subtotal.
                    If GlobRankStopAtZero = True Then
                        GetCell(hMatrix, RowSortVals, SortedRows(TopRowsIndex(SortedIndex)), GlobRankCol)
                        If RowSortVals = 0 Or RowSortVals = NAConst() Then
                            Exit For
                        End If
                    End If
                    '--- add row sort values to subtot
                    AccumSubTot(SortedRows(TopRowsIndex(SortedIndex)), SubTotRowNum)
                    ' PrintRank starts at BeginIndex, so a range like "5-10" prints rank
                    ' labels 5 to 10 rather than 1 to 6.
                    PrintTheRow(ev, SortedRows(TopRowsIndex(SortedIndex)), PrintRank, -1)
                    PrintRank = PrintRank + 1
                Next

            Else
                PrintRank = BeginIndex
                ' In the forward walk the sorted index equals the rank.
                For SortedIndex = BeginIndex To EndIndex
                    If GlobRankStopAtZero = True Then
                        GetCell(hMatrix, RowSortVals, SortedRows(TopRowsIndex(SortedIndex)), GlobRankCol)
                        If RowSortVals = 0 Or RowSortVals = NAConst() Then
                            Exit For
                        End If
                    End If
                    '--- add row sort values to subtot
                    AccumSubTot(SortedRows(TopRowsIndex(SortedIndex)), SubTotRowNum)
                    PrintTheRow(ev, SortedRows(TopRowsIndex(SortedIndex)), PrintRank, -1)
                    PrintRank = PrintRank + 1
                Next
            End If
            ' All-other is computed only when all three rows were found, and only after the
            ' loop so that it uses the final subtotal.
            If SubTotRowNum > 0 And TotalRowNum > 0 And AllOtherRowNum > 0 Then
                CalcAllOther(SubTotRowNum, TotalRowNum, AllOtherRowNum)
            End If

            '----------------------------------------------------

        End If


    End Sub
    ''' <summary>
    ''' Reads a count and a list-file name, picks the listed rows that exist in hMatrix, and
    ''' ranks them by the absolute value of the first print column. It prints the largest N,
    ''' then writes into the row labelled Actual the per-column total of the row named on the
    ''' file's second line minus the sum of the printed rows, and prints that row's name.
    ''' </summary>
    Public Sub PrintTopRowsAbsList(ByVal PD As Printing.PrintDocument, ByVal ev As Printing.PrintPageEventArgs, ByVal RepSpecArg As String)
        '--- user can specify sort column (first column after row header), is a option.
        'Printing.PrintDocument, Graphics, String, printing.PrintPageEventArgs
        ' PRINT_TOP_ROWS_ABS_LIST 3 'AbsRows.csv'
        'format of PDR line is labels in [] for begin and end or bracketted list
        ' [Actual]
        ' [2803854]
        ' 
        '-----------------------------------------------------------------------------------------------
        Dim QuotePos As Short
        Dim FirstPart As String
        Dim ListFile As String
        Dim TopPercent As Short
        Dim InputLine As String
        Dim RowLabel As String
        Dim WhichRow As Short
        Dim NumberLine As String
        Dim TextLine As String
        Dim CurrRowNum As Short
        Dim CurrVal As Double

        Dim ActualRowNum As Short
        Dim AddedTopRows As Short
        '--- list sort array
        Dim ListSortedRows(0) As Short
        Dim ListValues(0) As Double
        Dim ListAbsSortValues(0) As Double
        Dim CurrVertLoop As Short
        Dim ListTopRowsIndex(0) As Short
        Dim ListSortedIndex As Short
        '--- for other rows
        Dim AllTotals() As Double
        Dim ListTotals() As Double
        Dim OtherRowTotal As Double

        ' The text before the first quote is the count and the quoted text after it is the file
        ' name.
        QuotePos = InStr(RepSpecArg, "'")
        If QuotePos = 0 Then
            QuotePos = InStr(RepSpecArg, Chr(34))
        End If
        FirstPart = Mid(RepSpecArg, 1, QuotePos - 1)
        ' Val reads the leading number, so " 3 " gives 3, and text with no leading number
        ' gives 0, which prints no rows.
        TopPercent = Val(FirstPart)
        ' As in the other quote parsers, the last character is dropped as the closing quote,
        ' so "'AbsRows.csv'" yields AbsRows.csv.
        ListFile = Mid(RepSpecArg, QuotePos + 1, Len(RepSpecArg) - QuotePos - 1)


        '---------------------------------------------------------------------
        '--- need full path, first starts with current model path
        ListFile = GetModelPath(GlobModelName) & ListFile
        ' If the file is missing, nothing is printed and no totals are written.
        If FileExists(ListFile) Then
            Dim MyFileSys As Object
            Dim MyFileIn As Object

            ' The object is late-bound through Scripting.FileSystemObject, and
            ' OpenAsTextStream(1) opens the file for reading.
            MyFileSys = CreateObject("Scripting.FileSystemObject")
            MyFileIn = MyFileSys.GetFile(ListFile).openastextstream(1) 'forreading
            '---------------------------------------------------------------------
            '--- but first line is the sort column, which should not change
            '--- have to keep this static for all columns
            InputLine = MyFileIn.ReadLine
            ' The first line is discarded. The second line names the row whose values later
            ' become AllTotals.
            InputLine = MyFileIn.ReadLine

            RowLabel = StripQuotes(InputLine)
            ActualRowNum = GetRowNum(hMatrix, RowLabel)

            ' The third line is kept and appended to the printed name at the end. Lines four
            ' and five are discarded, so the list starts on line six.
            NumberLine = MyFileIn.ReadLine
            TextLine = MyFileIn.ReadLine
            TextLine = MyFileIn.ReadLine
            AddedTopRows = 0
            Dim IsDoneEnd As Short = 0

            ' IsDoneEnd is a Short used as a flag, and True stores -1, which ends the loop.
            ' Reading stops at end of file or at a line "[OtherRows]", and nothing after that
            ' marker is read.
            Do Until MyFileIn.AtEndOfStream Or IsDoneEnd
                InputLine = Trim(MyFileIn.ReadLine)
                '--- possible to have other rows, later
                If InputLine = "[OtherRows]" Then
                    IsDoneEnd = True
                Else
                    RowLabel = StripQuotes(InputLine)
                    WhichRow = GetRowNum(hMatrix, RowLabel)
                    If WhichRow > 0 Then
                        AddedTopRows = AddedTopRows + 1
                        ' Each found row grows all four arrays by one slot, keeping them
                        ' 1-based and aligned. Labels that GetRowNum does not find are
                        ' skipped.
                        ReDim Preserve ListSortedRows(AddedTopRows)
                        ReDim Preserve ListValues(AddedTopRows)
                        ReDim Preserve ListAbsSortValues(AddedTopRows)
                        ReDim Preserve ListTopRowsIndex(AddedTopRows)
                        '-----------------------------------------------
                        ListSortedRows(AddedTopRows) = WhichRow
                        ' The ranking value comes from ColRanked(1), so at least one
                        ' PrintColumnFromRow must run before this command.
                        GetCell(hMatrix, CurrVal, ListSortedRows(AddedTopRows), ColRanked(1))
                        ListValues(AddedTopRows) = CurrVal
                        '---- initialize to abs value
                        ListAbsSortValues(AddedTopRows) = Math.Abs(CurrVal)
                        ListTopRowsIndex(AddedTopRows) = AddedTopRows

                    End If
                End If

            Loop

            MyFileIn.Close()

            '--- because now stored as indices, ascending order
            ShellSortSimple(ListAbsSortValues, ListTopRowsIndex)
            If TopPercent > AddedTopRows Then TopPercent = AddedTopRows
            ' Walking down from the end picks the TopPercent largest. With 10 listed rows and
            ' a count of 3, indices 10, 9 and 8 print.
            For ListSortedIndex = AddedTopRows To AddedTopRows - TopPercent + 1 Step -1
                PrintRows(PD, ev, Format(ListSortedRows(ListTopRowsIndex(ListSortedIndex)), ""))
            Next
            '--- but the AllOther should be beginning 'actual' totals, minus items that are printed, that are NOT originally IN actual
            '--- need to load acutal totals, any larger than the print region

            CurrRowNum = GetRowNum(hMatrix, "Actual")
            ' ListTotals and AllTotals are indexed by print-column position, matching
            ' ColRanked.
            ReDim ListTotals(TotCols)

            ReDim AllTotals(TotCols)

            For CurrVertLoop = 1 To TotCols
                ListTotals(CurrVertLoop) = 0
                AllTotals(CurrVertLoop) = 0
            Next
            '--- this only for ranked
            If TopPercent <= AddedTopRows Then
                For ListSortedIndex = AddedTopRows To AddedTopRows - TopPercent + 1 Step -1
                    For CurrVertLoop = 1 To TotCols
                        If ColRanked(CurrVertLoop) > 0 Then
                            GetCell(hMatrix, CurrVal, ListSortedRows(ListTopRowsIndex(ListSortedIndex)), ColRanked(CurrVertLoop))
                            ListTotals(CurrVertLoop) = ListTotals(CurrVertLoop) + CurrVal
                        End If
                    Next
                Next
            End If
            ' The totals come from the row named on the file's second line, not from the
            ' Actual row being written. They are read before writing, so both may be the same
            ' row.
            For CurrVertLoop = 1 To TotCols
                If ColRanked(CurrVertLoop) > 0 Then
                    GetCell(hMatrix, AllTotals(CurrVertLoop), ActualRowNum, ColRanked(CurrVertLoop))
                End If
            Next

            ' The row labelled Actual is overwritten with the difference in each ranked
            ' column. A total of 1000 with printed rows summing to 700 writes 300.
            If CurrRowNum > 0 Then
                '--- so now must create 'subject to appropriation means'
                For CurrVertLoop = 1 To TotCols
                    If ColRanked(CurrVertLoop) > 0 Then
                        OtherRowTotal = AllTotals(CurrVertLoop) - ListTotals(CurrVertLoop)
                        PutCell(hMatrix, OtherRowTotal, CurrRowNum, ColRanked(CurrVertLoop))
                    End If
                Next
                ' The printed name combines the Actual row's number and the file's third line,
                ' separated by ", ".
                PrintName(ev, Format(CurrRowNum, "") & ", " & NumberLine, 0)
            End If
            '---------------------------------------------------------------------

        End If


    End Sub

End Module
