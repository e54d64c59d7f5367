Option Compare Text

Imports System.IO
Imports System.IO.Compression
Imports Microsoft.Office.Interop

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Reads general-ledger lines from an Excel workbook or a delimited text file and adds their
    ''' values into hMatrixSales. The row-mapping file supplies the layout and the line-to-row map,
    ''' and ErrOut gets progress text and the final report. The return value is BadLineCount:
    ''' unmapped lines, lines mapped to rows that aren't found, and P&amp;L lines with no detail row
    ''' left.
    ''' </summary>
    Public Function ImportDataGeneralized(hMatrixSales As Long, DataFile As String, WorkSheet As String, PLBSStr As String, RowMapFileName As String, ImportColName As String, ErrOut As Control, NeedToRefresh As Short) As Short
        ' Filled by RCGetClassName, which is called with a length of 20; only the leading
        ' characters are compared later.
        Dim PLStr As String = Space(20)
        Dim PLBSPrefixStr As String
        Dim r As Short, i As Short, NumDataCols As Short, c As Short, curc As Short, ColNames() As Short, MatrixCols() As Short
        Dim rer As Excel.Range, rec As Excel.Range, EmptyRowCount As Short, RowCount As Short
        Dim TxtStr As String = ""
        Dim GLLineStr As String = "", FoundName As String, FoundNameInd(1) As Short, ClassNum As Short, LastPLRow As Short
        Dim PLStartRow As Short, PLEndRow As Short, PLAppendRows As Short, NumPLAppendRows As Short, BSStartRow As Short, BSEndRow As Short, BSAppendRows As Short, NumBSAppendRows As Short
        Dim RowNameStr As String, RowNum As Short, CellValue As Double, CellValue2 As Double, ColNum As Short, CurColNum As Short
        Dim FoundFlexNum As Short, SignClassNum As Short, SignConversionNeeded As Short, StartStr As String
        Dim BadLineCount As Short, BadLineStr As String, ErrorList As String, PrintLF As String, NumPLTooManyAppendErrors As Short, NumBSTooManyAppendErrors As Short
        ' The Excel instance is created whatever the data file type; only the Excel branches use
        ' it.
        Dim objExcel As Object = CreateObject("Excel.Application"), objFile As Object = Nothing    'Note:Objects are always declared As Object, Not Excel.Application
        Dim LineCountStr As Short, LineCount As Short, MonthName As String = ""
        Dim FileFormatGroup As String, INIString As String, SortTableNum As Short, CompFileName As String, DescFile As String, AcctType As String, ItemNumber As Short
        Dim GLAcctCol As Short, GLDescCol As Short, GLAcctColSrc As Short, FirstDataColNum As Short, DotPos As Short, Extension As String
        Dim NumericColNum As Short, DateCellFound As Short, ValueTemp As String = "", MappedToStr As String, MyMappedToStr As String
        Dim GLLineStrSrc As String, MappedRow As String, GLRowIndexPos As Short, IsDataRow As Short, curr As Short, oldperc As Short
        Dim Trimmed As String, Firstchar As String, I2 As Integer, rc As Object, TextLen As Long
        Dim MultiMonths As Boolean
        Dim InputRowsArray(1) As String, MappedToRowNames(1) As String, ImportedRowNames(1) As String
        Dim GLLineCategoryNum As Short, UseGLLineCategory As Short, UseChartOfAccounts As Short
        Dim GLLineDesc As String = ""
        Dim ConvertSign As Short, ConvSignValue As String
        PrintLF = Chr(13) + Chr(10)
        rer = Nothing : rec = Nothing
        BadLineStr = "" : ErrorList = "" : BadLineCount = 0

        ' The prefix goes to OKToZero so the clearing passes below only touch rows of the section
        ' being imported.
        If PLBSStr = "PL" Then PLBSPrefixStr = "ImportPL" Else PLBSPrefixStr = "ImportBS"
        GlobLastColImported = 0
        FileFormatGroup = "FileFormat"
        INIString = ReadINIString(FileFormatGroup, "ColumnWithGLAccts", RowMapFileName, SortTableNum)
        GLAcctCol = 0
        If INIString <> "" Then GLAcctCol = CShort(INIString)

        INIString = ReadINIString(FileFormatGroup, "ColumnWithGLDescs", RowMapFileName, SortTableNum)
        GLDescCol = 0
        If INIString <> "" Then GLDescCol = CShort(INIString)

        INIString = ReadINIString(FileFormatGroup, "FirstDataCol", RowMapFileName, SortTableNum)
        If INIString <> "" Then FirstDataColNum = CShort(INIString)

        DotPos = InStrRev(RowMapFileName, ".", , vbTextCompare)
        Extension = Mid(RowMapFileName, DotPos)
        ErrOut.Text = ErrOut.Text & PrintLF & "  Opening row map file:" & PrintLF
        ErrOut.Text = ErrOut.Text & PrintLF & "      " & RowMapFileName
        If NeedToRefresh Then ErrOut.Refresh()

        CompFileName = GetControlFileName(GlobModelName)
        FileFormatGroup = "Overall"
        ' If the class name in set SignClassNum starts with this text, the row's values are
        ' negated during import (see the ConvertSign block below).
        ConvSignValue = ReadINIString(FileFormatGroup, "ConvSignValue", CompFileName, SortTableNum)
        INIString = ReadINIString(FileFormatGroup, "ConvSignClassNum", CompFileName, SortTableNum)
        If INIString <> "" Then
            SignClassNum = CShort(INIString)
        Else
            ' Class set 4 is used when the control file gives no ConvSignClassNum.
            SignClassNum = 4
        End If

        '................................
        'Read the RowMap File
        NumRowNames = 0
        INIString = ReadINIString("GLRowMapping", "NumItems", RowMapFileName, SortTableNum)
        If INIString <> "" Then NumRowNames = CShort(INIString)
        ' All mapping arrays are indexed 1 to NumRowNames, so slot 0 is never filled; with no
        ' NumItems key they hold only that slot and the loop below doesn't run.
        ReDim GLRowNames(NumRowNames)
        ReDim ImportedRowNames(NumRowNames)
        ReDim MappedToRowNames(NumRowNames)
        ReDim InputRowsArray(NumRowNames)
        INIString = ReadINIString("FileFormat", "ConvertSign", RowMapFileName, SortTableNum)
        If INIString = "Y" Then ConvertSign = True Else ConvertSign = False
        FileFormatGroup = "GLRowMapping"
        For r = 1 To NumRowNames
            ' Keys are numbered from 1, for example GLLine3, MappedTo3 and Omitted3 for the third
            ' item.
            InputRowsArray(r) = ReadINIString(FileFormatGroup, "GLLine" & Format(r, ""), RowMapFileName, SortTableNum)
            MappedToRowNames(r) = ReadINIString(FileFormatGroup, "MappedTo" & Format(r, ""), RowMapFileName, SortTableNum)
            INIString = ReadINIString(FileFormatGroup, "Omitted" & Format(r, ""), RowMapFileName, SortTableNum)

            ' ImportedRowNames is a String array, so this stores "True" or "False"; CBool later
            ' turns it back, and True means the line is omitted.
            If INIString = "Yes" Then
                ImportedRowNames(r) = True
            Else
                ImportedRowNames(r) = False
            End If
        Next r

        ReDim FoundNameInd(NumRowNames)
        ' Each slot starts pointing at its own item, so the sort can reorder the indices without
        ' reordering the mapping arrays that share them.
        For r = 1 To NumRowNames        'this block, and next block, implements an index array for finding GL names. This array includes index values with blanks sorted to the top.
            FoundNameInd(r) = r
        Next r

        ' FindRowNameIndex is later handed this sorted index together with the line lists.
        ShellSortStringArray(InputRowsArray, FoundNameInd)
        '................................

        ErrOut.Text = ErrOut.Text & PrintLF & "  Opening Data File:"
        ErrOut.Text = ErrOut.Text & PrintLF & "      " & DataFile
        If NeedToRefresh Then ErrOut.Refresh()

        FileFormatGroup = "FileFormat"
        INIString = ReadINIString(FileFormatGroup, "NumHeaderLines", RowMapFileName, SortTableNum)
        ' NumHeaderLines must be present and numeric, because CShort raises an error on empty
        ' text; the value is the header line that holds the month names.
        LineCount = CShort(INIString)           'line number to select the monthname from. 

        DotPos = InStrRev(DataFile, ".", , vbTextCompare)
        Extension = Mid(DataFile, DotPos)
        ' Option Compare Text makes this test case-insensitive, so ".xlsx" also matches; any other
        ' extension is read as a text file.
        If Extension = ".XLS" Or Extension = ".XLSX" Then
            ' A sheet name the workbook lacks fails here, before the model is touched, and Excel is
            ' shut down first.
            Try
                Call objExcel.Workbooks.Open(DataFile)    'Create Excel object and open the file in the Excel object.
                If WorkSheet <> "" Then rer = objExcel.Worksheets(WorkSheet).Cells(1, 1)
            Catch
                objExcel.DisplayAlerts = False
                objExcel.Workbooks.Close()
                objExcel.Application.Quit()
                Throw
            End Try
        Else
            ' The second call is OpenAsTextStream with mode 1, read-only; the stream stays open
            ' until the end of the import.
            objFile = CreateObject("Scripting.FileSystemObject").GetFile(DataFile)
            objFile = objFile.openastextstream(1)
            'Get the first row of column names, and use it to initialize the variables
            LineCountStr = 0
            ' Reads and discards lines up to the last header line and keeps that one in MonthName
            ' as the CSV header row; when NumHeaderLines is 0 nothing is read.
            Do Until LineCountStr = LineCount
                TxtStr = objFile.ReadLine()
                LineCountStr = LineCountStr + 1
                If LineCountStr = LineCount Then MonthName = TxtStr
            Loop
        End If
        ' With no account column, the description column serves as the source column for the GL
        ' key.
        If GLAcctCol Then GLAcctColSrc = GLAcctCol Else GLAcctColSrc = GLDescCol
        FileFormatGroup = "FileFormat"
        INIString = ReadINIString(FileFormatGroup, "MultiMonths", RowMapFileName, SortTableNum)
        If INIString = "N" Then
            MultiMonths = False
        Else
            MultiMonths = True
        End If
        INIString = ReadINIString(FileFormatGroup, "FirstDataCol", RowMapFileName, SortTableNum)
        ' This second read replaces the plain numeric value taken earlier and passes it through
        ' GetSourceColNum; without the key, data starts one column to the right of the key column,
        ' for example column 3 when the key is in column 2.
        If INIString <> "" Then FirstDataColNum = GetSourceColNum(INIString) Else FirstDataColNum = GLAcctColSrc + 1

        CurColNum = FirstDataColNum
        ColNum = 1
        ' In single-month mode there is one data column, and it always goes to the model column
        ' named by ImportColName.
        If MultiMonths = False Then
            NumDataCols = 1
            ReDim ColNames(0 To NumDataCols)
            ReDim MatrixCols(0 To NumDataCols)
            ColNames(ColNum) = FirstDataColNum
            MatrixCols(ColNum) = LookupColName(hMatrixSales, ImportColName)
            GlobLastColImported = MatrixCols(ColNum)
        Else
            If Extension = ".XLS" Or Extension = ".XLSX" Then
                'Search for a row with a value in the first column of the MultiDecimal section. That is, a date value. This is row header line number at which you will find the monthnames
                NumericColNum = 1
                DateCellFound = False
                RowCount = 0
                ' Looks down the first data column for a date cell and makes that row the header
                ' line. RowCount grows only on empty or error cells, so the search gives up after
                ' 20 of them, while non-empty non-date cells don't count toward the limit.
                Do While DateCellFound = False And RowCount < 20
                    If WorkSheet = "" Then
                        rer = objExcel.ActiveSheet.Cells(NumericColNum, FirstDataColNum)
                    Else
                        rer = objExcel.Worksheets(WorkSheet).Cells(NumericColNum, FirstDataColNum)
                    End If

                    If objExcel.WorksheetFunction.IsError(rer) Then
                        RowCount = RowCount + 1
                    Else
                        ValueTemp = rer.Value

                        If ValueTemp = "" Then
                            RowCount = RowCount + 1
                        Else
                            If IsDate(ValueTemp) Then
                                LineCount = NumericColNum
                                DateCellFound = True
                                RowCount = 0
                            End If
                        End If
                    End If
                    NumericColNum = NumericColNum + 1
                Loop

                ' The data columns run from the first data column to the header line's last
                ' filled cell.
                If WorkSheet = "" Then
                    NumDataCols = objExcel.ActiveSheet.Cells(LineCount, 256).End(Excel.XlDirection.xlToLeft).Column - FirstDataColNum + 1
                Else
                    NumDataCols = objExcel.Worksheets(WorkSheet).Cells(LineCount, 256).End(Excel.XlDirection.xlToLeft).Column - FirstDataColNum + 1
                End If
            Else
                ' For a text file they run to the header line's last field.
                NumDataCols = UBound(Split(MonthName, CSVSeparator)) + 2 - FirstDataColNum
            End If
            ReDim ColNames(0 To NumDataCols)
            ReDim MatrixCols(0 To NumDataCols)

            ' Each data column whose header is a date is mapped to a model column through
            ' GetMappedToColStr and LookupColName. Other columns keep 0 in MatrixCols, which every
            ' later loop skips.
            Do While ColNum <= NumDataCols
                If Extension = ".XLS" Or Extension = ".XLSX" Then
                    If WorkSheet = "" Then
                        rer = objExcel.ActiveSheet.Cells(LineCount, CurColNum)
                    Else
                        rer = objExcel.Worksheets(WorkSheet).Cells(LineCount, CurColNum)
                    End If
                    ValueTemp = rer.Value
                Else
                    ValueTemp = GetCSVItem(MonthName, CurColNum)
                End If
                If IsDate(ValueTemp) = True Then
                    ColNames(ColNum) = CurColNum
                    MappedToStr = ValueTemp
                    MyMappedToStr = GetMappedToColStr(MappedToStr)
                    MatrixCols(ColNum) = LookupColName(hMatrixSales, MyMappedToStr)
                    ' GlobLastColImported ends as the rightmost model column that receives data.
                    If MatrixCols(ColNum) > GlobLastColImported Then GlobLastColImported = MatrixCols(ColNum)
                End If
                CurColNum = CurColNum + 1
                ColNum = ColNum + 1
            Loop
        End If

        '.................................................
        'Zero out any existing figures in the model
        LastPLRow = GetMatrixMetrics(hMatrixSales, 1)
        ' Clearing stops just above the first detail row when an "ImportPL 001" row exists;
        ' otherwise it covers every row reported by GetMatrixMetrics.
        PLStartRow = GetRowNum(hMatrixSales, "ImportPL 001")
        If PLStartRow > 0 Then LastPLRow = PLStartRow - 1
        For r = 1 To LastPLRow
            ' Only rows with a class in class set 1 are checked; the first 8 characters of the
            ' class name act as the section prefix that OKToZero tests.
            ClassNum = RCGetRowClass(hMatrixSales, r, 1)
            If ClassNum > 0 Then
                Call RCGetClassName(hMatrixSales, 1, ClassNum, PLStr, 20)
                GLLineStr = Mid(PLStr, 1, 8)        'Import here ONLY if this is a GL line item
                If OKToZero(PLBSPrefixStr, GLLineStr) Then
                    ' Only the columns being imported are zeroed, so months outside this file keep
                    ' their values.
                    For c = 1 To NumDataCols
                        If MatrixCols(c) > 0 Then
                            rc = PutCell(hMatrixSales, 0, r, MatrixCols(c))
                        End If
                    Next c
                End If
            End If
        Next r
        '.................................................
        'Do the extra lines
        PLStartRow = GetRowNum(hMatrixSales, "ImportPL 001")
        ' The detail area for P&L lines runs from "ImportPL 001" to "ImportPL 999", and
        ' NumImportPLRows holds how many of those rows are in use.
        PLEndRow = GetRowNum(hMatrixSales, "ImportPL 999")
        INIString = GetAPIString(GetMatrixVar(hMatrixSales, "NumImportPLRows", ""))
        PLAppendRows = 0
        If INIString <> "" Then
            NumPLAppendRows = CShort(INIString)
            ' PLAppendRows is the last detail row in use; for example, a start row of 120 with 5
            ' rows used gives 124.
            PLAppendRows = PLStartRow + NumPLAppendRows - 1
        End If

        BSStartRow = GetRowNum(hMatrixSales, "ImportBS 001")
        BSEndRow = GetRowNum(hMatrixSales, "ImportBS 999")
        INIString = GetAPIString(GetMatrixVar(hMatrixSales, "NumImportBSRows", ""))
        BSAppendRows = 0
        If INIString <> "" Then
            NumBSAppendRows = CShort(INIString)
            BSAppendRows = BSStartRow + NumBSAppendRows - 1
        End If
        ' Once the section is approved, the whole detail block from start to end is cleared, but
        ' only if some of its rows were in use.
        If OKToZero(PLBSPrefixStr, "ImportPL") Then
            INIString = GetAPIString(GetMatrixVar(hMatrixSales, "NumImportPLRows", ""))
            PLAppendRows = 0
            If INIString <> "" Then
                NumPLAppendRows = CShort(INIString)
                PLAppendRows = PLStartRow + NumPLAppendRows - 1
            End If
            If PLStartRow > 0 And PLAppendRows > 0 Then
                For r = PLStartRow To PLEndRow
                    For c = 1 To NumDataCols
                        If MatrixCols(c) > 0 Then
                            rc = PutCell(hMatrixSales, 0, r, MatrixCols(c))
                        End If
                    Next c
                Next r
            End If
        End If
        If OKToZero(PLBSPrefixStr, "ImportBS") Then
            If BSStartRow > 0 And BSAppendRows > 0 Then
                For r = BSStartRow To BSEndRow
                    For c = 1 To NumDataCols
                        If MatrixCols(c) > 0 Then rc = PutCell(hMatrixSales, 0, r, MatrixCols(c))
                    Next c
                Next r
            End If
        End If
        '.................................................
        EmptyRowCount = 0
        ' Data rows begin right after the header line found above.
        curr = LineCount + 1
        oldperc = curr

        ' The loop ends after 20 consecutive empty rows; at the end of a text file the count is
        ' forced to 20, so the pass then running is the last.
        Do While EmptyRowCount < 20
            If Extension = ".XLS" Or Extension = ".XLSX" Then
                If WorkSheet = "" Then
                    rer = objExcel.ActiveSheet.Cells(curr, GLAcctColSrc)
                    If GLDescCol > 0 Then rec = objExcel.ActiveSheet.Cells(curr, GLDescCol)

                Else
                    rer = objExcel.Worksheets(WorkSheet).Cells(curr, GLAcctColSrc)
                    If GLDescCol > 0 Then rec = objExcel.Worksheets(WorkSheet).Cells(curr, GLDescCol)
                End If

            Else
                ' For text files rer stays Nothing, so the IsError test below passes and the row
                ' is handled through ValueTemp and GLLineDesc.
                If objFile.AtEndOfStream Then
                    EmptyRowCount = 20
                    TxtStr = ""
                Else
                    TxtStr = objFile.ReadLine()
                End If
                ValueTemp = GetCSVItem(TxtStr, GLAcctColSrc)
                GLLineDesc = GetCSVItem(TxtStr, GLDescCol)
            End If
            ' An error cell in the key column counts as an empty row.
            If objExcel.WorksheetFunction.IsError(rer) Then
                IsDataRow = 0
                EmptyRowCount = EmptyRowCount + 1
            Else        'rer and (possibly) red are valid objects.
                If Extension = ".XLS" Or Extension = ".XLSX" Then
                    ValueTemp = rer.Value
                    ' With no description column, rec stays Nothing.
                    If rec Is Nothing OrElse objExcel.WorksheetFunction.IsError(rec) Then
                        GLLineDesc = ""
                    Else
                        GLLineDesc = rec.Value
                    End If
                End If
                IsDataRow = -1
                ' An empty key cell ends the data only if there is no account column or the
                ' description is empty too; a row with a description but no account number is
                ' still imported.
                If ValueTemp = "" Then
                    'See if the line desc needs to be used to find a line here
                    If GLAcctCol = 0 Then
                        EmptyRowCount = EmptyRowCount + 1
                        IsDataRow = 0
                    Else
                        If GLLineDesc = "" Then
                            EmptyRowCount = EmptyRowCount + 1
                            IsDataRow = 0
                        End If
                    End If
                End If
            End If


            If IsDataRow Then
                EmptyRowCount = 0
                RowNum = 0
                MappedRow = ""
                If GLAcctCol <> 0 And GLDescCol <> 0 Then
                    ' With both columns, the key joins account and description with a space; a
                    ' missing half is marked with "|". For example "4000" with "Sales" gives "4000
                    ' Sales", and an empty account gives "|Sales". These strings must match the
                    ' GLLine entries in the mapping file.
                    If ValueTemp = "" Then GLLineStr = "|" + GLLineDesc Else If GLLineDesc = "" Then GLLineStr = ValueTemp + "|" Else GLLineStr = ValueTemp + " " + GLLineDesc
                ElseIf GLDescCol <> 0 Then
                    GLLineStr = GLLineDesc
                Else
                    GLLineStr = ValueTemp
                End If
                GLRowIndexPos = FindRowNameIndex(GLLineStr, InputRowsArray, FoundNameInd, NumRowNames, GLLineCategoryNum, UseGLLineCategory)

                ' An index of 0 means the key isn't in the mapping file, and the line is reported
                ' as unmapped.
                If GLRowIndexPos = 0 Then       'GL Line not found
                    BadLineCount = BadLineCount + 1
                    BadLineStr = BadLineStr + PrintLF + "Line " + CStr(curr) + ": " + GLLineStr
                Else                            'found this line in the GL Import file
                    ' Omitted lines are skipped without being counted or reported.
                    If Not CBool(ImportedRowNames(GLRowIndexPos)) Then      'only consider the row found if it isn't omitted
                        MappedRow = MappedToRowNames(GLRowIndexPos)
                        ' A MappedTo value of "0" is a deliberate non-mapping: no row is looked up
                        ' for it and no error is raised. An empty value is reported as unmapped,
                        ' and any other name that isn't found goes to the error list.
                        If MappedRow <> "" Then
                            If UseChartOfAccounts Then
                                RowNum = FindRowName(hMatrixSales, 1, MappedRow, 1)
                            Else
                                RowNum = GetRowNum(hMatrixSales, MappedRow)
                            End If
                        Else
                            RowNum = 0
                        End If
                        GLLineStrSrc = GLLineStr

                        If RowNum = 0 Then
                            If MappedRow = "" Then
                                BadLineCount = BadLineCount + 1
                                BadLineStr = BadLineStr + PrintLF + "Line " + CStr(curr) + ": " + GLLineStr
                            Else
                                If MappedRow <> "0" Then
                                    BadLineCount = BadLineCount + 1
                                    ErrorList = ErrorList + PrintLF + "Line: " + CStr(curr) + " Source row: " + GLLineStr + ", Mapped to row: " + MappedRow + " not found in master logic file."
                                End If
                            End If
                        Else    'Found mapped GL Line.
                            FoundFlexNum = 0
                            ClassNum = RCGetRowClass(hMatrixSales, RowNum, 1)
                            If ClassNum > 0 Then

                                Call RCGetClassName(hMatrixSales, 1, ClassNum, PLStr, 20)
                                FoundFlexNum = 0
                                ' Only target rows whose class-set-1 name starts with ImportPL or
                                ' ImportBS also get a detail row named after the GL key, which is
                                ' what the drill-down uses.
                                Select Case Mid(PLStr, 1, 8)
                                    Case "ImportPL"
                                        ' Searches only the detail rows already in use, so a GL
                                        ' key seen earlier, in this run or a previous one, reuses
                                        ' its row.
                                        For r = PLStartRow To PLAppendRows
                                            FoundName = GetAPIString(GetFlexName(hMatrixSales, r))
                                            If FoundName = GLLineStrSrc Then
                                                FoundFlexNum = r
                                                Exit For
                                            End If
                                        Next r
                                        If FoundFlexNum = 0 Then
                                            ' With no rows in use the counter is moved to just
                                            ' above the start row, so the first new line lands on
                                            ' "ImportPL 001".
                                            If PLAppendRows = 0 Then PLAppendRows = PLStartRow - 1
                                            If PLAppendRows < PLEndRow Then
                                                FoundFlexNum = PLAppendRows + 1
                                                Call SetFlexName(hMatrixSales, FoundFlexNum, GLLineStrSrc)

                                                PLAppendRows = PLAppendRows + 1
                                                ' The stored count is updated at every append, for
                                                ' example to 6 when the sixth detail row is taken.
                                                rc = SetMatrixVar(hMatrixSales, "NumImportPLRows", Format(PLAppendRows - PLStartRow + 1, ""))
                                            Else
                                                ' With the block full, the value still goes into the
                                                ' mapped row, but the line has no detail row and
                                                ' counts as a bad line.
                                                NumPLTooManyAppendErrors = NumPLTooManyAppendErrors + 1
                                                BadLineCount = BadLineCount + 1
                                                ErrorList = ErrorList + PrintLF + Format(NumPLTooManyAppendErrors + PLEndRow - PLStartRow, "") + ": Too many line items in the P&L.  Max for this model = " + Format(PLEndRow - PLStartRow + 1, "") + ". " + GLLineStrSrc
                                            End If
                                        End If
                                    Case "ImportBS"
                                        For r = BSStartRow To BSAppendRows
                                            FoundName = GetAPIString(GetFlexName(hMatrixSales, r))
                                            If FoundName = GLLineStrSrc Then
                                                FoundFlexNum = r
                                                Exit For
                                            End If
                                        Next r
                                        ' Works like the P&L case, except that a full block only
                                        ' adds to the count behind the closing warning and doesn't
                                        ' raise BadLineCount.
                                        If FoundFlexNum = 0 Then
                                            If BSAppendRows = 0 Then 'If this GL line isn't already in the Balance Sheet...
                                                BSAppendRows = BSStartRow - 1
                                            End If
                                            If BSAppendRows < BSEndRow Then
                                                FoundFlexNum = BSAppendRows + 1     'create a new row in the Balance Sheet
                                                Call SetFlexName(hMatrixSales, FoundFlexNum, GLLineStrSrc)

                                                BSAppendRows = BSAppendRows + 1
                                                rc = SetMatrixVar(hMatrixSales, "NumImportBSRows", Format(BSAppendRows - BSStartRow + 1, ""))
                                            Else        ' If this line isn't already in the Balance Sheet, and there's no room to add it...
                                                NumBSTooManyAppendErrors = NumBSTooManyAppendErrors + 1
                                            End If
                                        End If
                                End Select

                            End If
                            ' Sign conversion is checked per target row, and only when the mapping
                            ' file sets ConvertSign to "Y".
                            SignConversionNeeded = 0
                            If ConvertSign = True Then
                                ClassNum = RCGetRowClass(hMatrixSales, RowNum, SignClassNum)
                                If ClassNum > 0 Then
                                    Call RCGetClassName(hMatrixSales, SignClassNum, ClassNum, PLStr, 20)
                                    StartStr = Mid(PLStr, 1, Len(ConvSignValue))
                                    If StartStr = ConvSignValue Then SignConversionNeeded = -1
                                End If
                            End If
                            ' Text files reuse the line already read into TxtStr; Excel reads the
                            ' cell in this row under each mapped data column.
                            For i = 1 To NumDataCols
                                curc = MatrixCols(i)
                                If curc > 0 Then
                                    If Extension = ".XLS" Or Extension = ".XLSX" Then
                                        If WorkSheet = "" Then
                                            rer = objExcel.ActiveSheet.Cells(curr, ColNames(i))
                                        Else
                                            rer = objExcel.Worksheets(WorkSheet).Cells(curr, ColNames(i))
                                        End If
                                    Else
                                        ValueTemp = GetCSVItem(TxtStr, ColNames(i))
                                    End If

                                    If (Not objExcel.WorksheetFunction.IsError(rer)) Then
                                        If Extension = ".XLS" Or Extension = ".XLSX" Then
                                            ValueTemp = rer.Value
                                        End If
                                        If ValueTemp <> "" Then
                                            Trimmed = Trim(ValueTemp)
                                            If Len(Trimmed) > 0 Then
                                                Firstchar = Mid(Trimmed, 1, 1)
                                                ' A leading tag in brackets is removed, for example
                                                ' "(1) 250" becomes " 250", which IsNumeric accepts.
                                                ' When the closing bracket is the last character, or
                                                ' is missing, the text is left as it is.
                                                If Firstchar = "(" Then
                                                    I2 = InStr(Trimmed, ")", vbTextCompare)
                                                    If I2 < Len(Trimmed) Then ValueTemp = Mid(Trimmed, I2 + 1)
                                                ElseIf Firstchar = "[" Then
                                                    I2 = InStr(Trimmed, "]", vbTextCompare)
                                                    If I2 < Len(Trimmed) Then ValueTemp = Mid(Trimmed, I2 + 1)
                                                ElseIf Firstchar = "N" Then         'Not sure about this one. But...
                                                    ' "NA" fails IsNumeric, so a value starting with N
                                                    ' is skipped instead of imported.
                                                    ValueTemp = "NA"
                                                End If
                                            End If
                                        End If


                                        If IsNumeric(ValueTemp) Then
                                            If RowNum > 0 And curc > 0 Then
                                                CellValue = CDbl(ValueTemp)
                                                If SignConversionNeeded = -1 Then CellValue = -CellValue
                                                ' Values are added to what is already in the cell,
                                                ' not written over it. Several GL lines mapped to
                                                ' one row therefore sum, and that sum starts from
                                                ' the zeros set by the clearing pass above.
                                                rc = GetCell(hMatrixSales, CellValue2, RowNum, curc)
                                                rc = PutCell(hMatrixSales, (CellValue2 + CellValue), RowNum, curc)
                                                ' The same amount also goes into the line's detail
                                                ' row, so the detail rows add up to the mapped rows.
                                                If FoundFlexNum <> 0 Then
                                                    rc = GetCell(hMatrixSales, CellValue2, FoundFlexNum, curc)
                                                    rc = PutCell(hMatrixSales, (CellValue2 + CellValue), FoundFlexNum, curc)
                                                End If
                                            End If
                                        End If


                                    End If        'rer

                                End If        'curc
                            Next i              'Cycles through add cols
                        End If
                    End If          'only consider the row found if it isn't omitted
                End If          'if GL Line not found
            End If      'End of checking for a data row
            curr = curr + 1

            ' Progress is printed every 100 rows; the counter starts at the first data row number,
            ' so the first message comes a little sooner.
            oldperc = oldperc + 1
            If oldperc = 100 Then
                ErrOut.Text = ErrOut.Text & PrintLF & "          Processing Line: " & Format(curr) & PrintLF
                oldperc = 0
                If NeedToRefresh Then ErrOut.Refresh()
            End If
        Loop
        'Now clean up and exit.
        If Extension = ".XLS" Or Extension = ".XLSX" Then
            ' Turning alerts off lets the workbook close without a save prompt, and the source
            ' file is left unchanged.
            objExcel.DisplayAlerts = False
            objExcel.Workbooks.Close()
            objExcel.Application.Quit() 'you can just do objExcel.Quit
            objExcel = Nothing 'sets obj to "Nothing" freeing memory.
        Else
            objFile.Close()
        End If
        If BadLineStr <> "" Then
            ErrOut.Text = ErrOut.Text & PrintLF & "Unmapped rows: " & PrintLF
            TextLen = Len(ErrOut.Text)
            ErrOut.Text = ErrOut.Text & PrintLF & BadLineStr
            If NeedToRefresh Then ErrOut.Refresh()
        Else
            ErrOut.Text = ErrOut.Text & PrintLF & "   No Unmapped rows. (That's a good thing!)"
        End If

        If NumPLTooManyAppendErrors > 0 Then
            ErrorList = ErrorList + PrintLF + "Warning: The number of detailed P&L Accounts exceeds the space allotted for them." + PrintLF + "The data was Imported into the model, but not all the detail will be available during Drilldowns." + PrintLF + "(Excess G/L accounts: " + CStr(NumPLTooManyAppendErrors) + ")"
        End If
        If NumBSTooManyAppendErrors > 0 Then
            ErrorList = ErrorList + PrintLF + "Warning: The number of detailed Balance Sheet Accounts exceeds the space allotted for them." + PrintLF + "The data was Imported into the model, but not all the detail will be available during Drilldowns." + PrintLF + "(Excess G/L accounts: " + CStr(NumBSTooManyAppendErrors) + ")"
        End If

        If ErrorList <> "" Then
            ErrOut.Text = ErrOut.Text & PrintLF & "Other Errors: " & PrintLF & ErrorList
        End If
        ErrOut.Text = ErrOut.Text & PrintLF
        ' The index is rebuilt and then sorted by target row name, so that GL lines mapped to the
        ' same row sit next to each other when the description file is written.
        ReDim FoundNameInd(NumRowNames)
        For r = 1 To NumRowNames
            FoundNameInd(r) = r
        Next r

        ' Without FMFileName, one temporary table under GlobDataPath is reused across calls. With
        ' a model file, its table is deleted first so sections from an earlier import don't
        ' remain.
        If FMFileName = "" Then
            If GlobTempDDTableFileName <> "" Then
                DescFile = GlobTempDDTableFileName
            Else
                DescFile = GlobDataPath + "TempDDTable.DDT"
                GlobTempDDTableFileName = DescFile
            End If
        Else
            DescFile = GetDDTableFile(FMFileName)
            If FileExists(DescFile) Then Kill(DescFile)
        End If

        ShellSortStringArray(MappedToRowNames, FoundNameInd)
        AcctType = ""
        ItemNumber = 0
        ' Writes one INI section per target row, with ItemName1, ItemName2 and so on holding the
        ' GL keys and NumItems holding the count. For example, two lines mapped to Sales give
        ' ItemName1, ItemName2 and NumItems=2 under [Sales]; omitted lines are left out.
        For r = 1 To NumRowNames        'Write the data description file.
            If Not CBool(ImportedRowNames(FoundNameInd(r))) Then
                RowNameStr = MappedToRowNames(FoundNameInd(r))
                ' A change of target name closes the previous section by writing its count; this
                ' only groups correctly because of the sort above.
                If MappedToRowNames(FoundNameInd(r)) <> AcctType And AcctType <> "" Then
                    INIString = Format(ItemNumber, "")
                    WriteINIString(DescFile, AcctType, "NumItems", INIString)
                    ItemNumber = 0
                End If
                AcctType = RowNameStr
                If RowNameStr <> "" Then
                    ItemNumber = ItemNumber + 1
                    WriteINIString(DescFile, RowNameStr, "ItemName" + Format(ItemNumber, ""), InputRowsArray(FoundNameInd(r)))
                End If
            End If
        Next r
        INIString = Format(ItemNumber, "")
        ' The last group never sees a change of name, so its count is written after the loop.
        WriteINIString(DescFile, AcctType, "NumItems", INIString)

        ' Warnings about Balance Sheet overflow are not part of this count.
        ImportDataGeneralized = BadLineCount
    End Function


End Module
