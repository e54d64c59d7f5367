Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports Microsoft.Office.Interop

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Returns the number of sheet rows below the header line, or 0 when a file is missing, no date
    ''' mapping exists, the extension is not XLS/XLSX, the header line lacks the date column, or no
    ''' row date matches a matrix column.
    ''' </summary>
    Function LoadDailyStats(ByVal FileName As String, ByVal WorkSheet As String, ByVal RowmapFile As String, _
                            ByVal HeaderLineNum As Short, ByVal ErrOut As Control, ByVal hmatrixsales As Integer) As Short
        Dim DefaultValue As Short
        Dim Section As String = "GLRowMapping"
        Dim Ext As String
        Dim DateIndicator As String = ""
        Dim ExtPosition, NumValues, i As Short
        Dim Value, MappedVariableName, ColName, RowName, ColValue As String
        Dim xlRowDailyStats() As Short
        Dim IntersectResult As Excel.Range = Nothing
        Dim ExcelSheet As Object
        Dim NumCols, NumRows As Integer
        Dim ColNum, DailyStatsRow, DailyStatsRowNum, DailyStatsColNum As Short
        Dim RowNum As Short = 0
        Dim ColName1, ColName2 As String
        Dim Value1, Value2 As Double
        ' 999 and 0 are sentinels: if either survives the first row pass, no dated row matched a
        ' matrix column.
        Dim colmin As Short = 999
        Dim colmax As Short = 0
        Dim ColName_APIString As Integer

        ' NEED TO CHECK WHETHER THE FILE EXISTS

        ' returns the number of items put into the matrix.

        If Not (FileExists(FileName)) Or Not (FileExists(RowmapFile)) Then
            LoadDailyStats = 0
            Exit Function
        End If


        ' RowName holds only a line break here, used to space the progress text.
        RowName = vbCrLf
        ErrOut.Text = ErrOut.Text + RowName + "  Opening row map file:" + RowName
        ErrOut.Text = ErrOut.Text + RowName + "      " + RowmapFile
        ' Refresh repaints the control so progress shows while the long Excel work blocks the
        ' thread.
        ErrOut.Refresh()

        NumValues = 0 : Value = ReadINIString(Section, "NumItems", RowmapFile, DefaultValue)

        ' Option Strict Off lets the INI text convert to Short implicitly; an empty NumItems
        ' leaves the loops with zero passes.
        If Not (Value = "") Then NumValues = Value

        For i = 1 To NumValues
            Value = ReadINIString(Section, "MappedTo" + Format(i), RowmapFile, DefaultValue)
            ' The first entry whose MappedTo equals the date indicator wins; its GLLine value is
            ' the header text of the date column.
            If Value = GlobDateIndicatorStr Then DateIndicator = ReadINIString(Section, "GLLine" + Format(i), RowmapFile, DefaultValue) : Exit For
        Next i

        ' Without a date column no row can be placed in a month, so the function returns before
        ' starting Excel.
        If DateIndicator = "" Then LoadDailyStats = 0 : Exit Function

        ExtPosition = InStrRev(FileName, ".") ' last occurance
        Ext = Mid(FileName, ExtPosition)

        ' NOW OPEN THE EXCEL FILE

        ErrOut.Text = ErrOut.Text + RowName + "  OpeningExcel file:" + RowName
        ErrOut.Text = ErrOut.Text + RowName + "      " + FileName
        ErrOut.Refresh()

        ' Option Compare Text makes these comparisons case-insensitive, so ".xls" and ".Xlsx" also
        ' pass.
        Try
        If Ext = ".XLS" Or Ext = ".XLSX" Then
            ' Excel is driven late-bound through CreateObject, which needs the Option Strict Off
            ' at the top of the file.
            ExcelSheet = CreateObject("Excel.Application")
            ExcelSheet.Workbooks.Open(FileName)
        Else
            LoadDailyStats = 0
            Exit Function
        End If


        ' find the last column in the header line

        If WorkSheet = "" Then
            ' Starting at column 256 and jumping left with End finds the last non-empty header
            ' cell. An empty WorkSheet means the active sheet.
            NumCols = ExcelSheet.ActiveSheet.Cells(HeaderLineNum, 256).End(Excel.XlDirection.xlToLeft).Column
        Else
            NumCols = ExcelSheet.Worksheets(WorkSheet).Cells(HeaderLineNum, 256).End(Excel.XlDirection.xlToLeft).Column
        End If

        ' Indices run 0..NumCols, but only 1..NumCols are used. Entries never assigned stay 0, and
        ' the posting pass skips them.
        ReDim xlRowDailyStats(NumCols)

        ' build a table of column names and column order 
        '  in the Excel file. with this index we will use when 
        '   we scan the row in the spreadsheet, we will be
        '    able to find the row in the collection of
        '     daily stats rows in memory.

        For ColNum = 1 To NumCols
            If WorkSheet = "" Then
                IntersectResult = ExcelSheet.ActiveSheet.Cells(HeaderLineNum, ColNum)
            Else
                IntersectResult = ExcelSheet.WorkSheets(WorkSheet).Cells(HeaderLineNum, ColNum)
            End If


            If Not IsError(IntersectResult) Then
                Value = Trim(IntersectResult.Value(Missing.Value))

                ' The date column's entry is forced to 0 so its date text is never posted as a
                ' value, and RowNum keeps that column's number for both row passes.
                If Value = DateIndicator Then RowNum = ColNum : xlRowDailyStats(ColNum) = 0 : GoTo RowDone
                ' if the row name of the GL row line is used more than once,
                '  we will not track its original row name anymore we will
                '   have to track its mapped name.  

                MappedVariableName = GetMappedToRowDailyStats(RowmapFile, Value)
                If MappedVariableName = "" Then
                    DailyStatsRowNum = 0
                Else
                    DailyStatsRowNum = EncoreFunctions.GetRowNum(hmatrixsales, MappedVariableName)
                End If
                ' 0 marks a header with no mapping or no matching matrix row; the posting pass
                ' skips it.
                xlRowDailyStats(ColNum) = DailyStatsRowNum

            End If
RowDone:
        Next ColNum
        ' Without the date column in the header line no row can be placed in a month.
        If RowNum = 0 Then LoadDailyStats = 0 : Exit Function

        ' ok.   now we have an array of indexes corresponding to 
        '  the collection of daily stats rows and are keyed to the
        '   order of the columns which scanning the spreadsheet
        '    will give us.  we will now scan the spreadsheet row by row
        '     and report the daily stats values using the indexes into
        '      the collection of daily stats lines to the level above using
        '       the API

        ' first find the last row in the spreadsheet

        If WorkSheet = "" Then
            ' The last row is found by jumping up from the sheet's bottom row in the date column,
            ' so trailing rows with no date are not counted.
            NumRows = ExcelSheet.ActiveSheet.Cells(ExcelSheet.Rows.Count, RowNum).End(Excel.XlDirection.xlUp).Row
        Else
            NumRows = ExcelSheet.Worksheets(WorkSheet).Cells(ExcelSheet.Rows.Count, RowNum).End(Excel.XlDirection.xlUp).Row
        End If
        ' go through the worksheet to find the min and max columns that we are updating.
        ' so that we can clear them out before we put them back in. So that we don't have anything there that shouldn't be there.

        For DailyStatsRow = (HeaderLineNum + 1) To NumRows
            If WorkSheet = "" Then
                IntersectResult = ExcelSheet.ActiveSheet.Cells(DailyStatsRow, RowNum)
            Else
                IntersectResult = ExcelSheet.WorkSheets(WorkSheet).Cells(DailyStatsRow, RowNum)
            End If


            If Not IsError(IntersectResult) Then
                Value = IntersectResult.Value(Missing.Value)

                ' Empty date cells compare equal to "" and are skipped before Trim.
                If Value = "" Then GoTo NextRow

                Value = Trim(Value)
                If IsDate(Value) Then
                    ' Every day in a month formats to the same "MMM yyyy" text, so all rows of one
                    ' month share one matrix column.
                    ColName = Format(CDate(Value), "MMM yyyy")
                    DailyStatsColNum = EncoreFunctions.LookupColName(hmatrixsales, ColName)
                    ' Months with no matching matrix column are left out of the min/max range.
                    If DailyStatsColNum > 0 Then
                        If DailyStatsColNum > colmax Then colmax = DailyStatsColNum
                        If DailyStatsColNum < colmin Then colmin = DailyStatsColNum
                    End If
                End If
NextRow:
            End If
        Next

        ' clear out the cells that we are going to repopulate and then repopulate the cells.
        If (colmin = 999 Or colmax = 0) Then
            ' DisplayAlerts off lets the workbook close without a save prompt before Excel is
            ' quit.
            ExcelSheet.DisplayAlerts = False
            ExcelSheet.Workbooks.Close()
            ExcelSheet.Application.Quit()
            ExcelSheet = Nothing
            LoadDailyStats = 0
            Exit Function
        End If

        ' Column names come back as an integer handle that GetAPIString turns into text; they are
        ' used only in the progress message.
        ColName_APIString = EncoreFunctions.GetColName(hmatrixsales, colmin)
        ColName1 = EncoreFunctions.GetAPIString(ColName_APIString)
        ColName_APIString = EncoreFunctions.GetColName(hmatrixsales, colmax)
        ColName2 = EncoreFunctions.GetAPIString(ColName_APIString)

        ErrOut.Text = ErrOut.Text + RowName + "  Zeroing out:" + ColName1 + " to " + ColName2 + RowName
        ErrOut.Refresh()


        ' Zeroing is needed because posting adds to existing cells. For example, months found at
        ' columns 3 and 7 clear columns 3 through 7 in every mapped row, including months 4–6 even
        ' if the sheet has no rows for them.
        For i = 1 To NumValues
            Value = ReadINIString(Section, "MappedTo" + Format(i), RowmapFile, DefaultValue)
            If Not (Value = "") Then
                ' Entries marked Omitted=Yes keep their existing matrix values, and under Option
                ' Compare Text "yes" also counts.
                If ReadINIString(Section, "Omitted" + Format(i), RowmapFile, DefaultValue) <> "Yes" Then
                    DailyStatsRowNum = EncoreFunctions.GetRowNum(hmatrixsales, Value)
                    If DailyStatsRowNum > 0 Then
                        For DailyStatsColNum = colmin To colmax
                            EncoreFunctions.PutCell(hmatrixsales, 0, DailyStatsRowNum, DailyStatsColNum)
                        Next
                    End If
                End If
            End If
        Next

        ' ok... we are ready to put the rows back into the array.
        ErrOut.Text = ErrOut.Text + RowName + "  Posting values..." + RowName
        ErrOut.Refresh()

        ' This pass repeats the date lookup of the first pass, so it reaches only the month
        ' columns that were just zeroed.
        For DailyStatsRow = (HeaderLineNum + 1) To NumRows ' finally!
            If WorkSheet = "" Then
                IntersectResult = ExcelSheet.ActiveSheet.Cells(DailyStatsRow, RowNum)
            Else
                IntersectResult = ExcelSheet.WorkSheets(WorkSheet).Cells(DailyStatsRow, RowNum)
            End If


            If Not IsError(IntersectResult) Then
                Value = IntersectResult.Value(Missing.Value)

                If Not (Value = "") Then

                    Value = Trim(Value)
                    If IsDate(Value) Then

                        ColName = Format(CDate(Value), "MMM yyyy")

                        DailyStatsColNum = EncoreFunctions.LookupColName(hmatrixsales, ColName)

                        ' note collumn contains the date...
                        If DailyStatsColNum > 0 Then
                            For ColNum = 1 To NumCols
                                ' Only header columns mapped to a matrix row take part, which
                                ' excludes the date column and unmapped headers.
                                If xlRowDailyStats(ColNum) > 0 Then
                                    If WorkSheet = "" Then
                                        IntersectResult = ExcelSheet.ActiveSheet.Cells(DailyStatsRow, ColNum)
                                    Else
                                        IntersectResult = ExcelSheet.WorkSheets(WorkSheet).Cells(DailyStatsRow, ColNum)
                                    End If


                                    If Not IsError(IntersectResult) Then
                                        ColValue = IntersectResult.Value(Missing.Value)

                                        If Not (ColValue = "") Then
                                            ' Text that is not numeric is skipped rather than
                                            ' raising a conversion error.
                                            If IsNumeric(ColValue) Then
                                                Value1 = CDbl(ColValue) ' double value
                                                EncoreFunctions.GetCell(hmatrixsales, Value2, xlRowDailyStats(ColNum), DailyStatsColNum)
                                                ' Adding to the current value lets several rows of
                                                ' one month sum. For example, 100 and 50 in the same
                                                ' mapped column take the zeroed cell to 100 and then
                                                ' 150.
                                                Value1 = Value1 + Value2
                                                EncoreFunctions.PutCell(hmatrixsales, Value1, xlRowDailyStats(ColNum), DailyStatsColNum)
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    End If
                End If
            End If
        Next


        Finally
        ' Whatever ends the load, Excel is closed here once, unless an exit above already did.
        If ExcelSheet IsNot Nothing Then
        ExcelSheet.DisplayAlerts = False
        ExcelSheet.Workbooks.Close()

        ExcelSheet.Application.Quit()

        ExcelSheet = Nothing
        End If
        End Try
        ' Counts every row below the header up to the last dated row, including blank or non-date
        ' rows. For example, header 1 and last row 13 return 12.
        LoadDailyStats = NumRows - HeaderLineNum
    End Function
End Module
