Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.SqlClient.SqlDependency
Imports System.Data.SqlClient.SqlConnection
Imports System.Math
Imports System.Data.OleDb
Imports Microsoft.TeamFoundation
Imports Microsoft.Office.Interop.Excel
Imports WindowsApplication1.EncoreFunctions
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.CallType
Imports System.IO.Compression

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Reads the import file in two passes. The first finds the heading row, maps its non-blank
    ''' headings to compact column numbers and counts the data rows. The second sizes the output
    ''' arrays and fills them. Rows and compact columns are 1-based in every output array.
    ''' ExtensionStr is matched as ".txt", ".CSV", ".XLS" or ".XLSX", and Option Compare Text makes
    ''' that match ignore case. Any other extension reads nothing and leaves NumCols and NumLines at
    ''' zero.
    ''' </summary>
    Public Sub ReadAndPrepImportFile(ByVal hMatrixSales As Long, ByVal ImportFile As String, ByVal ExtensionStr As String, ByVal DataWorkSheet As String, ByRef ModifiedRowNames() As String, ByRef FileLines(,) As String, ByRef IsHeader() As Short, ByRef IsTotal() As Short, ByRef GlMappedToColNum() As Short, ByRef NumLines As Short, ByRef NumCols As Short, ByVal DoingLegacy As Short)
        'Note on which Rows are headers....
        '     A row whose only non-blank cell is its first one is marked as a Header (IsHeader(Row)=-1).

        'Note on which Rows are Totals....
        '     A row that reads "Total " followed by the current header text gets IsTotal(Row) = -1.

        Dim DelimStr As String, TextLine As String : DelimStr = "" : TextLine = ""
        Dim WriteStr As String
        Dim EndOfLine As Short, Loc As Short, LastLoc As Short, iCol As Short, FirstNonBlankCol As Short, Non_Blank_Ct As Short
        ' Both tables are indexed by column number, so heading positions above 255 are out of
        ' range. GlMappedToColNum is resized here, so the caller's array always has 256 entries,
        ' indexed by compact column.
        Dim ColHeaderMapsTo(255) As String : ReDim GlMappedToColNum(255)
        ' Turns a position in the heading row into its compact column number, or 0 for a dropped
        ' heading. It is filled once from the heading row and then reused for every data row.
        Dim MapOrigColToComp(255) As Short
        Dim SortedHeaderStrings() As String
        Dim SortTrailing() As Short, RowSort() As Short
        Dim HasData As Short, HeaderVal As String, RowNdx As Short, HeaderStr() As String
        Dim HeaderIndex As Short, FoundNonBlankCell As Short, Row As Short
        Dim HeaderHasRepeats() As Short, HeaderRowPt() As Short
        Dim iRow As Short, NotAtEndOfStream As Short, IsAtEndOfStream As Short
        Dim FirstDataCol As Short, ColNdx As Short, LastColInRow As Short, LookingForCell As Short
        ' Late-bound COM objects: the FileSystemObject file, its text stream and, for Excel files,
        ' the Excel application instance.
        Dim iFile, iBook, iApp
        Dim iSheet As Short, Row_Ct As Short, FoundHeaderLine As Short, EmptyRowCt As Short, StartColNdx As Short
        Dim LastRowWithText As Short, MissCt As Short, LastColWithText As Short
        Dim RngX As Excel.Range

        If ExtensionStr = ".txt" Or ExtensionStr = ".CSV" Then
            iFile = CreateObject("Scripting.FileSystemObject").GetFile(ImportFile)
            iBook = iFile.openastextstream(1)  'open to read tabbed delimited .txt file

            If ExtensionStr = ".txt" Then
                DelimStr = vbTab
                NotAtEndOfStream = 0
                ' Stops at the first line for which CheckForHeaderLine returns nonzero, so
                ' TextLine ends up holding the heading line. If no line matches, the last line of
                ' the file is used.
                Do Until NotAtEndOfStream Or iBook.AtEndOfStream
                    TextLine = iBook.ReadLine()
                    NotAtEndOfStream = CheckForHeaderLine(TextLine, DelimStr)
                Loop
            Else
                ' CSV fields are split on the CSVSeparator setting rather than on a fixed comma.
                DelimStr = CSVSeparator
                NotAtEndOfStream = 0
                Do Until NotAtEndOfStream Or iBook.AtEndOfStream
                    TextLine = iBook.ReadLine()
                    NotAtEndOfStream = CheckForHeaderLine(TextLine, DelimStr)
                Loop
            End If

            ' When GlobImportingQBBudget is set, the line after the matched one replaces TextLine,
            ' so the headings are parsed from that following line.
            If GlobImportingQBBudget <> 0 Then
                TextLine = iBook.ReadLine() 'Skip first Subsidiary line.
            End If

            ' Splits the heading line field by field. GetNextDelimPos gives the next delimiter
            ' position after LastLoc. A result not beyond LastLoc means no delimiter is left, so
            ' the rest of the line is the final field and the loop ends.
            EndOfLine = 0 : LastLoc = 0 : iCol = 0 : FirstNonBlankCol = 0 : Non_Blank_Ct = 0
            Do While EndOfLine <> -1
                Loc = GetNextDelimPos((LastLoc + 1), TextLine, DelimStr)
                iCol = iCol + 1
                If Loc > LastLoc Then
                    ' Adjacent delimiters give an empty field. In "A" Tab Tab "B" the delimiters
                    ' sit at 2 and 3, so the second field is empty.
                    If Loc - LastLoc > 1 Then
                        WriteStr = Trim(StripQuotes(Mid(TextLine, (LastLoc + 1), (Loc - LastLoc) - 1)))
                    Else
                        WriteStr = ""
                    End If
                Else
                    WriteStr = StripQuotes(Mid(TextLine, (LastLoc + 1)))
                    EndOfLine = -1
                End If
                ' Columns left of the first non-blank heading, and blank headings after it, keep 0
                ' and are dropped. For example, headings "", "Account", "", "Jan", "Feb" give 0,
                ' 1, 0, 2, 3 and NumCols 3.
                MapOrigColToComp(iCol) = 0
                If WriteStr <> "" And FirstNonBlankCol = 0 Then
                    FirstNonBlankCol = iCol
                End If
                If FirstNonBlankCol > 0 And WriteStr <> "" Then
                    Non_Blank_Ct = Non_Blank_Ct + 1
                    MapOrigColToComp(iCol) = Non_Blank_Ct
                    ' Each kept heading is translated to a known column name, and that name to its
                    ' column in hMatrixSales.
                    ColHeaderMapsTo(Non_Blank_Ct) = GetMappedToColStr(WriteStr)
                    GlMappedToColNum(Non_Blank_Ct) = LookupColName(hMatrixSales, ColHeaderMapsTo(Non_Blank_Ct))
                End If
                LastLoc = Loc
            Loop

        ElseIf ExtensionStr = ".XLS" Or ExtensionStr = ".XLSX" Then
            ' The heading search starts at column 2, so column 1 is always left for row labels and
            ' FirstDataCol is at least 2.
            StartColNdx = 2 'Starting Col Check Index.
            iApp = CreateObject("Excel.Application")
            Try
                iApp.Workbooks.Open(ImportFile)

                ' iSheet 0 means the workbook's active sheet is read; otherwise the named sheet is
                ' used through its index.
                If DataWorkSheet <> "" Then
                    iSheet = iApp.Worksheets(DataWorkSheet).Index
                Else
                    iSheet = 0
                End If
            Catch
                iApp.DisplayAlerts = False
                iApp.Workbooks.Close()
                iApp.Application.Quit()
                iApp = Nothing
                Throw
            End Try

            Row_Ct = 1 : FirstDataCol = 0 : FoundHeaderLine = 0 : EmptyRowCt = 0
            RngX = Nothing
            ' Scans down from row 1 for the heading row. That is the first row whose first filled
            ' cell from column 2 onward holds a value IsDate accepts. Rows with no filled cell add
            ' to EmptyRowCt, and rows holding other text never reset it, so the search gives up
            ' after 20 empty rows in total.
            Do While FoundHeaderLine = 0 And EmptyRowCt < 20
                ColNdx = StartColNdx
                If iSheet = 0 Then
                    ' Searching left from column 256 with End(xlToLeft) gives the row's last
                    ' filled column, which bounds the cell scan. Here the sheet is reached by
                    ' name; the other reads go through iSheet.
                    LastColInRow = iApp.ActiveSheet.Cells(Row_Ct, 256).End(XlDirection.xlToLeft).Column
                Else
                    LastColInRow = iApp.Worksheets(DataWorkSheet).Cells(Row_Ct, 256).End(XlDirection.xlToLeft).Column
                End If
                LookingForCell = -1
                ' Clears RngX when the row has nothing from column 2 on, so a cell left from an
                ' earlier row is not taken as this row's.
                If ColNdx > LastColInRow Then RngX = Nothing
                Do While LookingForCell = -1 And ColNdx <= LastColInRow
                    If iSheet = 0 Then
                        RngX = iApp.ActiveSheet.Cells(Row_Ct, ColNdx)
                    Else
                        RngX = iApp.Worksheets(iSheet).Cells(Row_Ct, ColNdx)
                    End If
                    If IsError(RngX) Then RngX = Nothing
                    If RngX.Value <> Nothing Then
                        LookingForCell = 0
                    Else
                        ColNdx = ColNdx + 1
                    End If
                Loop
                If RngX Is Nothing OrElse RngX.Value = Nothing Then
                    EmptyRowCt = EmptyRowCt + 1
                ElseIf IsDate(RngX.Value) Then
                    LastRowWithText = Row_Ct
                    FirstDataCol = ColNdx
                    FoundHeaderLine = -1 : EmptyRowCt = 0
                End If
                Row_Ct = Row_Ct + 1
            Loop

            ' Reads the heading row from FirstDataCol rightwards. Compact position iCol is sheet
            ' column FirstDataCol + iCol - 1, so the date heading found above is always position
            ' 1.
            If FoundHeaderLine <> 0 Then
                iCol = 0
                FirstNonBlankCol = 0
                Non_Blank_Ct = 0
                MissCt = 0
                ' MissCt counts blank or error cells across the whole row, not only consecutive
                ' ones, so reading stops once 21 have been met. LastColWithText records the last
                ' kept heading, and the data pass reads no further than it.
                Do While MissCt <= 20
                    iCol = iCol + 1
                    If iSheet = 0 Then
                        RngX = iApp.ActiveSheet.Cells(LastRowWithText, FirstDataCol + iCol - 1)
                    Else
                        RngX = iApp.Worksheets(iSheet).Cells(LastRowWithText, FirstDataCol + iCol - 1)
                    End If
                    If IsError(RngX) Then
                        MissCt = MissCt + 1
                    Else
                        WriteStr = RngX.Value
                        MapOrigColToComp(iCol) = 0
                        If WriteStr <> "" And FirstNonBlankCol = 0 Then
                            FirstNonBlankCol = iCol
                        End If
                        If FirstNonBlankCol > 0 And WriteStr <> "" Then
                            Non_Blank_Ct = Non_Blank_Ct + 1
                            MapOrigColToComp(iCol) = Non_Blank_Ct
                            ColHeaderMapsTo(Non_Blank_Ct) = GetMappedToColStr(WriteStr)
                            GlMappedToColNum(Non_Blank_Ct) = LookupColName(hMatrixSales, ColHeaderMapsTo(Non_Blank_Ct))
                            LastColWithText = iCol
                        Else
                            MissCt = MissCt + 1
                        End If
                    End If
                Loop
            End If
        End If

        NumCols = Non_Blank_Ct
        NumLines = 0

        ' Counts the non-empty lines after the heading line, and these counts size the arrays
        ' below. A line made only of delimiters is not counted.
        If ExtensionStr = ".txt" Then
            Do Until iBook.AtEndOfStream
                TextLine = iBook.ReadLine()
                If Replace(TextLine, DelimStr, "") <> "" Then NumLines = NumLines + 1
            Loop
            iBook.Close()
        ElseIf ExtensionStr = ".CSV" Then
            Do Until iBook.AtEndOfStream
                TextLine = iBook.ReadLine()
                If Replace(TextLine, DelimStr, "") <> "" Then NumLines = NumLines + 1
            Loop
            iBook.Close()
        ElseIf ExtensionStr = ".XLS" Or ExtensionStr = ".XLSX" Then
            ' A row under the heading row counts when any cell left of FirstDataCol is filled,
            ' that is, when it has a row label. Counting stops after 20 unlabelled rows in a row.
            EmptyRowCt = 0 : Row_Ct = LastRowWithText + 1
            Do While EmptyRowCt < 20
                ColNdx = 1
                Do While ColNdx < FirstDataCol
                    If iSheet = 0 Then
                        RngX = iApp.ActiveSheet.Cells(Row_Ct, ColNdx)
                    Else
                        RngX = iApp.Worksheets(iSheet).Cells(Row_Ct, ColNdx)
                    End If
                    If IsError(RngX) Then RngX = Nothing
                    If RngX.Value = Nothing Then
                        ColNdx = ColNdx + 1
                    Else
                        ' Ends the scan with RngX left on the label cell that was found.
                        ColNdx = FirstDataCol
                    End If
                Loop
                If RngX Is Nothing OrElse RngX.Value = Nothing Then
                    EmptyRowCt = EmptyRowCt + 1
                Else
                    NumLines = NumLines + 1 : EmptyRowCt = 0
                End If
                Row_Ct = Row_Ct + 1
            Loop
        End If

        'Need NumCols + NumLines.
        'Now try to read.
        ReDim SortedHeaderStrings(NumLines + 1) 'Used to find repeated lines.
        ReDim ModifiedRowNames(NumLines + 1) 'Stores the labels for each RowHeader.
        ReDim IsHeader(NumLines + 1)   'Pt if RowHdr Is a Header.
        ReDim IsTotal(NumLines + 1)   'Pt if the Line Is A 'Total XXX' Line
        ReDim RowSort(NumLines + 1)    '(To Help find repeated lines.)
        ReDim SortTrailing(NumLines + 1)    '(To Help find repeated lines.)
        ' Index 0 of each array is unused; rows run from 1 to NumLines and columns from 1 to
        ' NumCols.
        ReDim FileLines(NumLines + 1, NumCols)

        If ExtensionStr = ".txt" Then
            ' Reopening the stream and repeating the heading search makes reading resume on the
            ' line after the matched heading line.
            iBook = iFile.openastextstream(1)  'open to read tabbed delimited .txt file  - Skip first few.
            NotAtEndOfStream = 0
            Do Until NotAtEndOfStream Or iBook.AtEndOfStream
                TextLine = iBook.ReadLine()
                NotAtEndOfStream = CheckForHeaderLine(TextLine, DelimStr)
            Loop
            If GlobImportingQBBudget <> 0 Then
                TextLine = iBook.ReadLine() 'Skip first Subsidiary line.
            End If
            ' If the heading line was the file's last line, no data rows are read.
            IsAtEndOfStream = iBook.AtEndOfStream
        ElseIf ExtensionStr = ".CSV" Then
            iBook = iFile.openastextstream(1)  'open to read delimited .csv file  - Skip first few.
            NotAtEndOfStream = 0
            Do Until NotAtEndOfStream Or iBook.AtEndOfStream
                TextLine = iBook.ReadLine()
                NotAtEndOfStream = CheckForHeaderLine(TextLine, DelimStr)
            Loop
            If GlobImportingQBBudget <> 0 Then
                TextLine = iBook.ReadLine() 'Skip first Subsidiary line.
            End If
            IsAtEndOfStream = iBook.AtEndOfStream
        End If

        If ExtensionStr = ".txt" Or ExtensionStr = ".CSV" Then
            Row = 0
            ' AtEndOfStream is checked after each ReadLine, so the final line is still processed
            ' before the loop ends.
            Do While IsAtEndOfStream = 0
                If ExtensionStr = ".txt" Then
                    TextLine = iBook.ReadLine()
                    IsAtEndOfStream = iBook.AtEndOfStream
                ElseIf ExtensionStr = ".CSV" Then
                    TextLine = iBook.ReadLine()
                    IsAtEndOfStream = iBook.AtEndOfStream
                End If
                If TextLine <> "" Then
                    Row = Row + 1
                    iCol = 0 : HasData = 0 : EndOfLine = 0 : HeaderVal = "" : LastLoc = 0
                    ' Reads fields up to the first non-blank one, which becomes the row label. The
                    ' label is kept only in SortedHeaderStrings and is not written to FileLines;
                    ' only the fields after it are stored.
                    Do While EndOfLine = 0 And HasData = 0
                        Loc = GetNextDelimPos((LastLoc + 1), TextLine, DelimStr)
                        iCol = iCol + 1
                        If Loc > LastLoc Then
                            If Loc - LastLoc > 1 Then
                                WriteStr = Trim(StripQuotes(Mid(TextLine, (LastLoc + 1), (Loc - LastLoc) - 1)))
                            Else
                                WriteStr = ""
                            End If
                        Else
                            WriteStr = StripQuotes(Mid(TextLine, (LastLoc + 1)))
                            EndOfLine = -1
                        End If
                        If WriteStr <> "" Then
                            HasData = -1
                            HeaderVal = WriteStr
                        End If
                        LastLoc = Loc
                    Loop
                    SortedHeaderStrings(Row) = HeaderVal
                    FoundNonBlankCell = 0
                    If HasData = -1 Then
                        ' The remaining fields are written to their compact columns, and fields
                        ' under dropped headings are skipped. Unlike the label, these values are
                        ' quote-stripped but not trimmed.
                        Do While EndOfLine = 0
                            Loc = GetNextDelimPos(LastLoc + 1, TextLine, DelimStr)
                            iCol = iCol + 1
                            If Loc > LastLoc Then
                                If Loc - LastLoc > 1 Then
                                    WriteStr = StripQuotes(Mid(TextLine, LastLoc + 1, (Loc - LastLoc) - 1))
                                Else
                                    WriteStr = ""
                                End If
                            Else
                                WriteStr = StripQuotes(Mid(TextLine, LastLoc + 1))
                                EndOfLine = -1
                            End If
                            If WriteStr <> "" Then
                                FoundNonBlankCell = -1
                            End If
                            If MapOrigColToComp(iCol) > 0 Then
                                FileLines(Row, MapOrigColToComp(iCol)) = WriteStr
                            End If
                            LastLoc = Loc
                        Loop
                        ' A labelled row with no other non-blank field is a group header. Its sort
                        ' key gets a "HEADER: " prefix, so it can never equal a child label in the
                        ' repeat check.
                        If FoundNonBlankCell = 0 Then
                            IsHeader(Row) = -1
                            SortedHeaderStrings(Row) = "HEADER: " & SortedHeaderStrings(Row)
                        Else
                            IsHeader(Row) = 0
                        End If
                    Else
                        ' A line holding only delimiters and blanks has no label, so its row slot
                        ' is reused by the next line.
                        Row = Row - 1
                    End If
                End If
            Loop
            If ExtensionStr = ".txt" Then
                iBook.Close()
            ElseIf ExtensionStr = ".CSV" Then
                iBook.Close()
            End If
        ElseIf ExtensionStr = ".XLS" Or ExtensionStr = ".XLSX" Then
            ' Reads exactly NumLines labelled rows, using the same label test as the counting
            ' pass, so unlabelled rows are skipped and take no row slot.
            EmptyRowCt = 0 : Row_Ct = LastRowWithText + 1
            Row = 0
            Do While Row < NumLines
                ColNdx = 1
                ' The first filled cell left of FirstDataCol is the row label. Setting ColNdx past
                ' FirstDataCol ends the scan with RngX on that cell.
                Do While ColNdx < FirstDataCol
                    If iSheet = 0 Then
                        RngX = iApp.ActiveSheet.Cells(Row_Ct, ColNdx)
                    Else
                        RngX = iApp.Worksheets(iSheet).Cells(Row_Ct, ColNdx)
                    End If
                    If IsError(RngX) Then RngX = Nothing
                    If RngX.Value = Nothing Then
                        ColNdx = ColNdx + 1
                    Else
                        ColNdx = FirstDataCol + 1
                    End If
                Loop
                If RngX.Value = Nothing Then
                    EmptyRowCt = EmptyRowCt + 1
                Else
                    Row = Row + 1
                    HeaderVal = Trim(RngX.Value)
                    SortedHeaderStrings(Row) = HeaderVal
                    FileLines(Row, MapOrigColToComp(1)) = HeaderVal
                    FoundNonBlankCell = 0
                    Non_Blank_Ct = 0
                    ' Each kept heading position iCol is read from sheet column FirstDataCol +
                    ' iCol - 1 into its compact column. Error cells are skipped and leave their
                    ' slot unset.
                    For iCol = 1 To LastColWithText
                        If MapOrigColToComp(iCol) > 0 Then
                            Non_Blank_Ct = Non_Blank_Ct + 1
                            If iSheet = 0 Then
                                RngX = iApp.ActiveSheet.Cells(Row_Ct, FirstDataCol + iCol - 1)
                            Else
                                RngX = iApp.Worksheets(iSheet).Cells(Row_Ct, FirstDataCol + iCol - 1)
                            End If
                            If IsError(RngX) Then
                                MissCt = MissCt + 1
                            Else
                                WriteStr = RngX.Value
                                If WriteStr <> "" Then
                                    FoundNonBlankCell = -1
                                End If
                                FileLines(Row, MapOrigColToComp(iCol)) = WriteStr
                            End If
                        End If
                    Next
                    ' As in the text path, a labelled row with no value in any kept column is a
                    ' group header.
                    If FoundNonBlankCell = 0 Then
                        IsHeader(Row) = -1
                        SortedHeaderStrings(Row) = "HEADER: " & SortedHeaderStrings(Row)
                    Else
                        IsHeader(Row) = 0
                    End If
                End If
                Row_Ct = Row_Ct + 1
            Loop
            ' With DisplayAlerts off, closing the workbook does not stop on a save prompt. Excel
            ' is then quit and the reference released.
            iApp.DisplayAlerts = False
            iApp.Workbooks.Close()
            iApp.Application.Quit()
            iApp = Nothing
        End If

        'Now look for repeating identical row labels.
        Call ShellSortStringArray(SortedHeaderStrings, RowSort)
        SortTrailing(RowSort(1)) = 0
        ' As used here, RowSort lists row numbers in label order, while SortedHeaderStrings is
        ' still read by row number. Equal labels therefore sit next to each other, and comparing
        ' neighbours flags every row whose label occurs more than once. Both rows of each matching
        ' pair are set. Under Option Compare Text the comparison ignores case, so "Rent" in one
        ' group and "rent" in another are both flagged.
        For RowNdx = 2 To NumLines
            If SortedHeaderStrings(RowSort(RowNdx)) = SortedHeaderStrings(RowSort(RowNdx - 1)) Then
                SortTrailing(RowSort(RowNdx)) = -1
                SortTrailing(RowSort(RowNdx - 1)) = -1
            End If
        Next

        'Now run through and fill ModifiedRowNames, IsTotal Arrays.
        ReDim HeaderStr(255)
        ReDim HeaderHasRepeats(255)
        ReDim HeaderRowPt(255)
        For RowNdx = 1 To NumLines
            ' Labels start as the row labels themselves; header rows keep their "HEADER: " prefix
            ' here.
            ModifiedRowNames(RowNdx) = SortedHeaderStrings(RowNdx)
            IsTotal(RowNdx) = 0
        Next

        'Only add the Header information to the children that are not header items.
        HeaderIndex = 0
        ' HeaderIndex works as a stack of open groups. A header row pushes a new entry and its
        ' matching total row pops it, so groups can nest, and the outer header is current again
        ' after an inner group's total.
        For RowNdx = 1 To NumLines
            If IsHeader(RowNdx) <> 0 Then
                'RowNdx is a header line
                HeaderIndex = HeaderIndex + 1
                ' Strips the "HEADER: " prefix to get the group's own label; a header with no
                ' label text gets "".
                If Len(SortedHeaderStrings(RowNdx)) > Len("HEADER: ") Then
                    HeaderStr(HeaderIndex) = Mid(SortedHeaderStrings(RowNdx), Len("HEADER: ") + 1)
                Else
                    HeaderStr(HeaderIndex) = ""
                End If
                HeaderHasRepeats(HeaderIndex) = 0
                HeaderRowPt(HeaderIndex) = RowNdx
            Else
                'RowNdx is a child line  (Unless it is a Total line).
                If InStr(UCase(SortedHeaderStrings(RowNdx)), "TOTAL ") = 1 Then
                    ' A row is a total only when its label equals "Total " plus the current
                    ' header's label, ignoring case. A "Total" row naming any other label is
                    ' treated as an ordinary child.
                    If "Total " & HeaderStr(HeaderIndex) = SortedHeaderStrings(RowNdx) Then
                        'Need to add header info to the child lines.
                        If HeaderHasRepeats(HeaderIndex) <> 0 Then
                            ' Prefixing happens only when some child of the group has a repeated
                            ' label. For example, under header "Office", a child "Rent" that also
                            ' occurs elsewhere becomes "Office - Rent".
                            For iRow = HeaderRowPt(HeaderIndex) + 1 To RowNdx - 1
                                ' With DoingLegacy set, every non-header row between the header
                                ' and its total is prefixed. That includes rows of nested groups
                                ' already prefixed, giving for example "Expenses - Office - Rent".
                                ' Otherwise only rows whose label repeats are prefixed.
                                If DoingLegacy <> 0 Then
                                    If IsHeader(iRow) = 0 Then
                                        ModifiedRowNames(iRow) = HeaderStr(HeaderIndex) & " - " & ModifiedRowNames(iRow)
                                    End If
                                Else
                                    If IsHeader(iRow) = 0 And SortTrailing(iRow) = -1 Then
                                        ModifiedRowNames(iRow) = HeaderStr(HeaderIndex) & " - " & ModifiedRowNames(iRow)
                                    End If
                                End If
                            Next
                        End If
                        ' The total row closes its group, and popping makes the enclosing header
                        ' current for the rows that follow.
                        IsTotal(RowNdx) = -1
                        'Next's expects current header 1 above the item where total begins.
                        HeaderIndex = HeaderIndex - 1
                    End If
                End If
                ' Marks whichever group is current after any pop, so a repeated total label marks
                ' the enclosing group. A repeating child seen before any header marks entry 0,
                ' which belongs to no header.
                If SortTrailing(RowNdx) <> 0 Then
                    'This child's label repeats elsewhere, so the lines under this header need the header label.
                    HeaderHasRepeats(HeaderIndex) = -1
                End If
            End If
        Next
    End Sub

End Module
