Option Compare Text
Imports Microsoft.Office.Interop

Partial Module GlobalFunctionsAndSubs

#Region "Spreadsheets and Databases"
#Region "Report Generation"
#Region "Spreadsheet Report - BR Specifications"
    '********************************************************************************************
    'ByRowComparison
    '   Builds a row by row comparison matrix from a Sheet Specs file. The items being compared
    '   form the rows and the comparisons form the columns.
    '
    '   The store table named in the Sheet Specs file is either a spreadsheet (.XLS or .XLSX)
    '   listing the stores, or a matrix file pattern (.MTX) whose matching files form the rows.
    '   Spreadsheet rows can be filtered either by a field criterion (FieldSelector, FieldOperator,
    '   FieldValue1, FieldValue2) or by a filter results file in which each passing row is
    '   marked "Pass".
    '
    'CALCULATION OF THE DATA
    '   For each row, the row's matrix file is loaded and every "Data" column is extracted from
    '   it, either from a single column or as the sum or average (=SUM / =AVG) of a range of
    '   columns. Then the "STAT" columns (percentile, cumulative, average), the "Calc" columns
    '   and the total row of the "Data" columns are filled in.
    '
    '   Returns the number of rows of the comparison.
    '*********************************************************************************************
    Function ByRowComparison(ByVal hMatrixBR As Long, ByVal BRFileName As String, ByVal FocusCol As Short, _
                                ByVal FocusColName As String, ByVal FromRepSpecFile As Short) As Short
        Dim ReadHistXLFlat As EncoreFunctions.lpExtract
        Dim Section As String
        Dim Value As String
        Dim TempNumCols As Short
        Dim FirstFilterRow As Short
        Dim GoodRowCounter As Short
        Dim FirstCalcCol As Short
        Dim OutputRowCounter As Short
        Dim FirstSpreadSheetRow As Short
        Dim NomRowCounter As Short
        Dim LoopCounter As Short
        Dim WorksheetNum As Short
        Dim SpreadSheetRow As Short
        Dim TempNumRows As Short
        Dim TempNumFixedCols As Short
        Dim FilterFieldSelector As String
        Dim FilterFieldOperator As String
        Dim FilterValue1 As String
        Dim FilterValue2 As String
        Dim TempAssignString As String
        Dim TempConstFilename As String
        Dim LoadFileName As String
        Dim SpreadSheetNameExt As Short
        Dim SpreadSheetST As String
        Dim NomColCounter As Short
        Dim ColType(0) As String
        Dim ColSelection As String = ""
        Dim LastAssigned As Short
        Dim MtxRowCounter As Short
        Dim MtxColCounter As Short
        Dim CalcOperator As String
        Dim LoopCtr As Short
        Dim TempValue As Double
        Dim CalcFirstCol As String
        Dim CalcLastCol As String
        Dim CalcFirstColNum As Short
        Dim CalcLastColNum As Short
        Dim RowTotNum As Double
        Dim RowSum As Double
        Dim ColAvg As Double
        Dim RankRowNum(0) As Short
        Dim AlreadyUsedCalc(0) As Short
        Dim Calc1ColName(0) As String
        Dim Calc2ColNum(0) As Short
        Dim Calc2ColName(0) As String
        Dim CalcColNumArray() As String
        Dim RowNameArray(0) As String
        Dim ExcludeRow(0) As String
        Dim FilterCritFileName As String
        Dim hWorkADRSMatrix As Long
        Dim RowStatString As String
        Dim CalcSpecial As String
        Dim TempString As String
        Dim TotalRowNum As Short
        Dim LastActMon As Short
        Dim LastActMonChr As String = ""
        Dim SaveBMRank As Short
        Dim RankType As String
        Dim DoFiltering As Short
        Dim FileNameCol As Short
        Dim StoreNameCol As Short
        Dim xlSpecs As Excel.Range
        Dim xlFieldCell As Excel.Range
        Dim xlStoreCell As Excel.Range
        Dim xlFilterCell As Excel.Range
        Dim FilterName As String
        Dim RepFieldCounter As Short
        Dim UseFiles As String = ""
        Dim ColName As String
        Dim ColRowName As String
        Dim TimePeriod As String
        Dim Colon As Short
        Dim LastCalcCol As Short
        Dim FirstCalcColChar As String
        Dim LastCalcColChar As String
        Dim NewNumCols As Long
        Dim ModName As String
        Dim BMString As String
        Dim BMNum As Short
        Dim LogFileName As String
        Dim SpreadSheetFocusCol As Short
        Dim TotNumCols As Short
        Dim FoundIt As Short
        Dim NumColsAvg As Double
        Dim DSort() As Double
        Dim SIndex() As Short
        Dim RIndex() As Short
        Dim QualiChar1 As Short
        Dim SortCol As Short
        Dim QuartileValue As Double
        Dim RowStatRowCount As Short
        Dim RowStatNum As Short
        Dim ColStart As Short

        ' The result stays 0 unless a store table with a known extension is read. In that case it
        ' becomes the number of rows that made it into hMatrixBR.
        ByRowComparison = 0

        'Sets output to last file month
        LastActMon = GlobLastActMonth
        'Check to see if active file date changed in middle of script

        If FromRepSpecFile Then
            ' When run from a report spec file, the month comes from the script's exec variable
            ' "LastActMon". Otherwise it comes from the "LastActMonth" variable stored in
            ' hMatrixBR. Only a numeric value replaces GlobLastActMonth, so a blank or text value
            ' leaves the global month in use.
            Call GetExecVariable("LastActMon", LastActMonChr)
        Else
            LastActMonChr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixBR, "LastActMonth", ""))
        End If

        If LastActMonChr <> "" Then
            If IsNumeric(LastActMonChr) Then LastActMon = LastActMonChr
        End If

        ' The output matrix is cleared first. Any cell that no extraction or calculation reaches
        ' therefore reads 0, for example a Data column whose source row or column can't be found.
        EncoreFunctions.ZeroMatrix(hMatrixBR)
        '   Pointer to the matrix that each row's matrix file is read into.
        hWorkADRSMatrix = EncoreFunctions.CreateMatrix(1, 0, 0)

        ' These three module globals are only written here, never read back in this function. They
        ' record the spec file and focus column of the comparison being built.
        GlobCCFileName = BRFileName
        GlobCCColNum = FocusCol
        GlobCCColName = FocusColName

        Section = "Overall"
        Value = ReadINIString(Section, "Description", BRFileName, 0)
        If Value = "" Then
            GlobCompName = "Row Comparison"
        Else
            GlobCompName = Value
        End If

        'The store table holds the list of rows to compare.
        Value = ReadINIString(Section, "StoreTable", BRFileName, 0)
        ' ExpandArgument turns the StoreTable entry into the actual path or file pattern. Its
        ' extension later picks the spreadsheet, CSV or matrix-pattern branch.
        LoadFileName = ExpandArgument(Value, 0, 0)

        Value = ReadINIString(Section, "AliasCol", BRFileName, 0)
        If Value <> "" Then
            GetSourceColNum(Value)
        End If

        Value = ReadINIString(Section, "CriteriaCol", BRFileName, 0)
        If Value <> "" Then
            GetSourceColNum(Value)
        End If

        Value = ReadINIString(Section, "RankCol", BRFileName, 0)
        If Value <> "" Then
            ' RankCol must hold a column number of the output matrix, because the string is
            ' converted to Short. Left blank, SaveBMRank stays 0 and cumulative statistics keep
            ' the original row order.
            SaveBMRank = Value
        End If
        RankType = ReadINIString(Section, "RankType", BRFileName, 0)

        FilterCritFileName = ReadINIString(Section, "FilterFileName", BRFileName, 0)

        FilterFieldSelector = ReadINIString(Section, "FieldSelector", BRFileName, 0)
        FilterFieldOperator = ReadINIString(Section, "FieldOperator", BRFileName, 0)
        FilterValue1 = ReadINIString(Section, "FieldValue1", BRFileName, 0)
        FilterValue2 = ReadINIString(Section, "FieldValue2", BRFileName, 0)

        ' Filtering is off when no FilterFileName is given and FieldSelector is blank, or
        ' FieldOperator is blank, or FieldOperator is "[Not Used]".
        ' DoFiltering uses -1 as True and 0 as False.
        If FilterCritFileName = "" And (FilterFieldSelector = "" Or FilterFieldOperator = "" Or FilterFieldOperator = "[Not Used]") Then
            DoFiltering = 0
        Else
            DoFiltering = -1
        End If

        Section = "Columns"
        Value = ReadINIString(Section, "NumColumns", BRFileName, 0)
        If Value <> "" Then
            ' NumColumns is the total of all columns in the spec, hidden ones included. When it is
            ' absent the count stays 0, and every later column loop does nothing.
            TempNumFixedCols = Value
        End If

        ' Column numbers run from 1, so element 0 of ColType and of the other per-column arrays is
        ' never used.
        ReDim ColType(TempNumFixedCols)

        ' This finds  position of last "." in file name
        SpreadSheetNameExt = InStrRev(LoadFileName, ".")
        'Extension, including the "."
        If SpreadSheetNameExt > 0 Then
            SpreadSheetST = Mid(LoadFileName, SpreadSheetNameExt)
        Else
            SpreadSheetST = ""
        End If

        '   First check if there is an .XLS file that needs to be extracted. SpreadSheetST
        '   contains the extension ie .XLS
        If (FileExists(LoadFileName)) Then
            Dim xlApp As Object
            ' Option Compare Text makes these comparisons case-insensitive, so ".xlsx" and ".Xls"
            ' match too.
            If (SpreadSheetST = ".XLS" Or SpreadSheetST = ".XLSX") Then
                ' The workbook is opened inside a late-bound Excel application, and all cell
                ' access below goes through that application's Worksheets.
                xlApp = CreateObject("Excel.Application")
                Try
                xlApp.Workbooks.Open(LoadFileName)
                FileNameCol = GetFileNameCol(xlApp)
                StoreNameCol = GetStoreNameCol(xlApp)
                ' Without a store name column, rows are named from the file name column.
                If StoreNameCol = 0 Then StoreNameCol = FileNameCol

                'This builds a list of columns to extract row numbers.
                ColSelection = ""
                ' LastAssigned = -1 marks that ColSelection is still empty, so the first entry is
                ' written without a leading comma.
                LastAssigned = -1
                TempNumCols = 0
                GlobNumRepFields = 0
                For NomColCounter = 1 To TempNumFixedCols
                    ' A hidden column is left out of ColSelection and TempNumCols. It also keeps
                    ' an empty ColType, so every later pass treats it as none of Field, Data, STAT
                    ' or Calc.
                    If ReadINIString(Section, "HideColumn" & Format(NomColCounter, ""), BRFileName, 0) <> "Yes" Then
                        TempNumCols = TempNumCols + 1
                        ColType(NomColCounter) = ReadINIString(Section, "ColType" & Format(NomColCounter, ""), BRFileName, 0)
                        If ColType(NomColCounter) = "Field" Then

                            GlobNumRepFields = GlobNumRepFields + 1
                            ReDim Preserve GlobRepFieldColNum(GlobNumRepFields)
                            ReDim Preserve GlobRepFieldName(GlobNumRepFields)

                            ' Field columns appear in ColSelection as "F" plus 100 plus their
                            ' field index. For example, spec columns 1 Field, 2 hidden and 3 Data
                            ' give "F101,3".
                            Value = "F" & Format(GlobNumRepFields + 100, "")

                            If LastAssigned = -1 Then
                                ColSelection = Value
                                LastAssigned = 0
                            Else
                                ColSelection = ColSelection & "," & Value
                            End If
                        Else
                            If LastAssigned = -1 Then
                                ColSelection = Format(NomColCounter, "")
                                LastAssigned = 0
                            Else
                                ColSelection = ColSelection & "," & Format(NomColCounter, "")
                            End If
                        End If
                    End If
                    ' GlobNumRepFields has just been incremented for this column. The name from
                    ' ColRowName is therefore stored under the same index, together with the
                    ' spreadsheet column that GetFieldColNum finds for it.
                    If ColType(NomColCounter) = "Field" Then
                        GlobRepFieldName(GlobNumRepFields) = ReadINIString(Section, "ColRowName" & Format(NomColCounter, ""), BRFileName, 0)
                        GlobRepFieldColNum(GlobNumRepFields) = GetFieldColNum(xlApp, GlobRepFieldName(GlobNumRepFields))
                    End If
                Next NomColCounter

                ' The first worksheet and its heading row.
                WorksheetNum = 1
                ' Row 1 of the first worksheet holds the headings, and data rows start at row 2.
                FirstSpreadSheetRow = 1

                '  If filtering by a field, the heading row is searched for the column of the filter field.
                If DoFiltering And FilterCritFileName = "" Then
                    NomColCounter = 1
                    NomRowCounter = 0
                    FirstFilterRow = 0
                    Do Until NomRowCounter > 20
                        xlSpecs = xlApp.Worksheets(WorksheetNum).Cells(FirstSpreadSheetRow, NomColCounter)
                        If Not IsError(xlSpecs) Then
                            If xlSpecs.Value = "" Then
                                NomRowCounter = NomRowCounter + 1
                            ElseIf xlSpecs.Value = FilterFieldSelector Then
                                FirstFilterRow = NomColCounter
                                NomRowCounter = 21
                            End If
                        End If
                        NomColCounter = NomColCounter + 1
                    Loop
                    If FirstFilterRow = 0 Then
                        DoFiltering = 0
                    End If
                End If

                If DoFiltering Then
                    ' The active filter is published as the "Filter" exec variable. A single space
                    ' is stored when no filter applies.
                    SetExecVariable("Filter", "Filter: " & FilterFieldSelector & " " & FilterFieldOperator & " " & FilterValue1 & " " & FilterValue2)
                Else
                    SetExecVariable("Filter", " ")
                End If
                ' A filter results file is read as INI text. Under [FilterResults], each key is a
                ' row's file name and the value "Pass" keeps that row. Section is switched back to
                ' "Columns" before the column settings are read again.
                Section = "FilterResults"

                ' Count the rows that pass the filter. More than 20 blank rows end the data.
                NomRowCounter = 0
                GoodRowCounter = 0
                SpreadSheetRow = FirstSpreadSheetRow + 1
                Do Until NomRowCounter > 20
                    xlSpecs = xlApp.Worksheets(WorksheetNum).Cells(SpreadSheetRow, FileNameCol)
                    If Not IsError(xlSpecs) Then
                        If xlSpecs.Value = "" Then
                            NomRowCounter = NomRowCounter + 1
                        ElseIf DoFiltering Then
                            If FilterCritFileName <> "" Then
                                FilterName = xlSpecs.Value
                                If ReadINIString(Section, FilterName, FilterCritFileName, 0) = "Pass" Then
                                    GoodRowCounter = GoodRowCounter + 1
                                End If
                            Else
                                ' Check the filter field of the row.
                                xlSpecs = xlApp.Worksheets(WorksheetNum).Cells(SpreadSheetRow, FirstFilterRow)
                                ' A row whose filter field is blank or an error never passes a
                                ' field filter.
                                If Not IsError(xlSpecs) Then
                                    If xlSpecs.Value <> "" Then
                                        If PassesFilter(xlSpecs.Value, FilterFieldOperator, FilterValue1, FilterValue2) Then
                                            GoodRowCounter = GoodRowCounter + 1
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            GoodRowCounter = GoodRowCounter + 1
                        End If
                    Else
                        NomRowCounter = NomRowCounter + 1
                    End If
                    SpreadSheetRow = SpreadSheetRow + 1
                Loop
                ' The arrays are 1-based, and index 0 is unused. The second pass below must apply
                ' exactly the same tests as the first, or its row count would not match these
                ' sizes.
                ReDim RowNameArray(GoodRowCounter)
                ReDim ExcludeRow(GoodRowCounter)
                If GlobNumRepFields > 0 Then
                    ' GlobRepFieldValue is indexed (field, row) and holds each passing row's Field
                    ' column values as read from the spreadsheet.
                    ReDim GlobRepFieldValue(GlobNumRepFields, GoodRowCounter)
                End If

                ' Save the rows that pass the filter.
                NomRowCounter = 0
                GoodRowCounter = 0
                SpreadSheetRow = FirstSpreadSheetRow + 1
                Do Until NomRowCounter > 20
                    xlSpecs = xlApp.Worksheets(WorksheetNum).Cells(SpreadSheetRow, FileNameCol)
                    If Not IsError(xlSpecs) Then
                        If xlSpecs.Value = "" Then
                            NomRowCounter = NomRowCounter + 1
                        Else
                            ' OutputRowCounter is used here only as a pass flag: -1 keeps the row
                            ' and 0 drops it.
                            OutputRowCounter = 0
                            If DoFiltering Then
                                If FilterCritFileName <> "" Then
                                    FilterName = xlSpecs.Value
                                    If ReadINIString(Section, FilterName, FilterCritFileName, 0) = "Pass" Then
                                        OutputRowCounter = -1
                                    End If
                                Else
                                    ' Check the filter field of the row.
                                    xlFilterCell = xlApp.Worksheets(WorksheetNum).Cells(SpreadSheetRow, FirstFilterRow)
                                    If Not IsError(xlFilterCell) Then
                                        If xlFilterCell.Value <> "" Then
                                            If PassesFilter(xlFilterCell.Value, FilterFieldOperator, FilterValue1, FilterValue2) Then
                                                OutputRowCounter = -1
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                OutputRowCounter = -1
                            End If

                            If OutputRowCounter = -1 Then
                                GoodRowCounter = GoodRowCounter + 1
                                ' The file name names the row, unless a store name is given.
                                RowNameArray(GoodRowCounter) = xlSpecs.Value
                                ' RowNameArray keeps the file name, which later builds the row's
                                ' matrix path. ExcludeRow starts as the file name and is replaced
                                ' by the store name when one is present, and ExcludeRow becomes
                                ' the row's label in hMatrixBR.
                                ExcludeRow(GoodRowCounter) = xlSpecs.Value
                                xlStoreCell = xlApp.Worksheets(WorksheetNum).Cells(SpreadSheetRow, StoreNameCol)
                                If Not IsError(xlStoreCell) Then
                                    If xlStoreCell.Value <> "" Then
                                        ExcludeRow(GoodRowCounter) = xlStoreCell.Value
                                    End If
                                End If
                                For RepFieldCounter = 1 To GlobNumRepFields
                                    xlFieldCell = xlApp.Worksheets(WorksheetNum).Cells(SpreadSheetRow, GlobRepFieldColNum(RepFieldCounter))
                                    If Not IsError(xlFieldCell) Then
                                        ' A field cell that holds an error is stored as an empty
                                        ' string.
                                        GlobRepFieldValue(RepFieldCounter, GoodRowCounter) = xlFieldCell.Value
                                    Else
                                        GlobRepFieldValue(RepFieldCounter, GoodRowCounter) = ""
                                    End If
                                Next RepFieldCounter
                            End If
                        End If
                    Else
                        NomRowCounter = NomRowCounter + 1
                    End If
                    SpreadSheetRow = SpreadSheetRow + 1
                Loop

                Finally
                ' Alerts are turned off so that closing the unsaved workbook doesn't prompt. Quit
                ' then ends the Excel process started above.
                xlApp.DisplayAlerts = False
                xlApp.Workbooks.Close()
                xlApp.Application.Quit()
                xlApp = Nothing
                End Try
            ElseIf SpreadSheetST = ".CSV" Then
                ' No rows are read from a CSV store table.
            ElseIf SpreadSheetST = ".MTX" Then
                For NomColCounter = 1 To TempNumFixedCols
                    If ReadINIString(Section, "HideColumn" & Format(NomColCounter, ""), BRFileName, 0) <> "Yes" Then
                        ColType(NomColCounter) = ReadINIString(Section, "ColType" & Format(NomColCounter, ""), BRFileName, 0)
                    End If
                Next NomColCounter
                ' For a matrix pattern, every file that Dir matches becomes a row. The first loop
                ' only counts matches so that the arrays can be sized, and the second loop walks
                ' the same pattern again to fill them.
                TempConstFilename = Dir(LoadFileName)

                GoodRowCounter = 0
                Do Until TempConstFilename = ""
                    If TempConstFilename <> "" Then GoodRowCounter = GoodRowCounter + 1
                    TempConstFilename = Dir()
                Loop

                ReDim RowNameArray(GoodRowCounter)
                ReDim ExcludeRow(GoodRowCounter)

                GoodRowCounter = 0
                TempConstFilename = Dir(LoadFileName, FileAttribute.Normal)

                Do Until TempConstFilename = ""
                    If TempConstFilename <> "" Then
                        GoodRowCounter = GoodRowCounter + 1
                        RowNameArray(GoodRowCounter) = TempConstFilename
                        ' Unless UseFiles is "No", rows are labelled by position, for example
                        ' "Location 3", rather than by file name.
                        If UseFiles = "No" Then
                            ExcludeRow(GoodRowCounter) = TempConstFilename
                        Else
                            ExcludeRow(GoodRowCounter) = "Location " & Format(GoodRowCounter, "")
                        End If
                    End If
                    TempConstFilename = Dir()
                Loop
            Else
                ' Any other extension, or no extension, ends the function with 0 rows before
                ' hMatrixBR is resized or named.
                ByRowComparison = 0
                EncoreFunctions.DestroyMatrix(hWorkADRSMatrix)
                Exit Function
            End If
            ' The row count is set here, but the columns are still built and filled below for
            ' these rows.
            ByRowComparison = GoodRowCounter

            TempConstFilename = GetStoreLogicFileName(GlobModelName)
            ' The model's store logic file is attached to the output matrix before its rows are
            ' named and it is resized.
            EncoreFunctions.AssociateLogicWithMatrix(hMatrixBR, TempConstFilename)

            'Name the rows of the matrix.
            For LoopCtr = 1 To GoodRowCounter
                ' Output row n takes the label chosen for row n above, so the row order matches
                ' RowNameArray.
                EncoreFunctions.SetFlexName(hMatrixBR, LoopCtr, ExcludeRow(LoopCtr))
            Next LoopCtr

            Dim GlobMatrixMetrics As Short
            GlobMatrixMetrics = EncoreFunctions.GetMatrixMetrics(hMatrixBR, 1)
            ' CLng makes this a Long multiplication, so the product of two Short values can't
            ' overflow Short. For example, a metric of 12 with 8 columns gives 96.
            NewNumCols = CLng(TempNumFixedCols) * GlobMatrixMetrics
            EncoreFunctions.ResizeMatrix(hMatrixBR, NewNumCols)
            '
            'Sets up the matrix for the data being moved in.
            EncoreFunctions.SetMatrixMetrics(hMatrixBR, 2, TempNumFixedCols)
            ' *****************************************************************************************
            '  EndSetUp of the matrix.
            ' *****************************************************************************************

            'Set up the new column names using the current matrix.
            Section = "Columns"
            ' These arrays hold, per spec column, everything the per-row extraction needs, so the
            ' spec file and the sales matrix are consulted once per column rather than once per
            ' row.
            ReDim RankRowNum(TempNumFixedCols)
            ReDim AlreadyUsedCalc(TempNumFixedCols)
            ReDim Calc1ColName(TempNumFixedCols)
            ReDim Calc2ColNum(TempNumFixedCols)
            ReDim Calc2ColName(TempNumFixedCols)
            ReDim CalcColNumArray(TempNumFixedCols)
            LastAssigned = -1
            TempNumCols = 0

            For NomColCounter = 1 To TempNumFixedCols
                If ColType(NomColCounter) = "Field" Then
                    ColName = ReadINIString(Section, "ColName" & Format(NomColCounter, ""), BRFileName, 0)
                ElseIf ColType(NomColCounter) = "Data" Then
                    ColName = ReadINIString(Section, "ColName" & Format(NomColCounter, ""), BRFileName, 0)
                    ColRowName = ReadINIString(Section, "ColRowName" & Format(NomColCounter, ""), BRFileName, 0)
                    ' The source row is found by name in GlobSavehMatrixSales. The same row number
                    ' is then read from every row's matrix, and 0 (not found) skips extraction for
                    ' the column.
                    RankRowNum(NomColCounter) = EncoreFunctions.GetRowNum(GlobSavehMatrixSales, ColRowName)

                    'The time period is either a single column or a sum or average over a range of columns.
                    TimePeriod = ReadINIString(Section, "TimePeriod" & Format(NomColCounter, ""), BRFileName, 0)
                    CalcColNumArray(NomColCounter) = ""
                    If TimePeriod <> "" Then
                        'Determine whether operators exist. 
                        If InStr(TimePeriod, "=SUM", vbTextCompare) = 1 Then
                            CalcColNumArray(NomColCounter) = "SUM"
                        ElseIf InStr(TimePeriod, "=AVG", vbTextCompare) = 1 Then
                            CalcColNumArray(NomColCounter) = "AVG"
                        End If
                        'Define the Operators and the columns that they operate on.
                        If CalcColNumArray(NomColCounter) <> "" Then
                            ' For example, with "=SUM(X:Y)" the bracket is at 5, the colon at 7
                            ' and the closing bracket at 9. That gives "X" as the first column and
                            ' "Y" as the last. When the colon is missing or comes before the
                            ' bracket, the range starts at FocusCol.
                            FirstCalcCol = InStr(TimePeriod, "(", vbTextCompare)
                            Colon = InStr(TimePeriod, ":", vbTextCompare)
                            LastCalcCol = InStr(TimePeriod, ")", vbTextCompare)
                            If Colon > FirstCalcCol Then
                                FirstCalcColChar = Mid(TimePeriod, FirstCalcCol + 1, Colon - FirstCalcCol - 1)
                                ' AlreadyUsedCalc holds the first column of a range, or the only
                                ' column, as a column number of GlobSavehMatrixSales. Calc2ColNum
                                ' holds the range's last column.
                                AlreadyUsedCalc(NomColCounter) = LookupColumnVariable(GlobSavehMatrixSales, FirstCalcColChar, FromRepSpecFile)
                            Else
                                FirstCalcColChar = ""
                                AlreadyUsedCalc(NomColCounter) = FocusCol
                            End If
                            If LastCalcCol > Colon Then
                                LastCalcColChar = Mid(TimePeriod, Colon + 1, LastCalcCol - Colon - 1)
                                Calc2ColNum(NomColCounter) = LookupColumnVariable(GlobSavehMatrixSales, LastCalcColChar, FromRepSpecFile)
                                Calc2ColName(NomColCounter) = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(GlobSavehMatrixSales, Calc2ColNum(NomColCounter)))
                            Else
                                LastCalcColChar = ""
                            End If
                        Else
                            AlreadyUsedCalc(NomColCounter) = LookupColumnVariable(GlobSavehMatrixSales, TimePeriod, FromRepSpecFile)
                        End If
                    Else
                        AlreadyUsedCalc(NomColCounter) = FocusCol
                    End If


                    ' Calc1ColName is the sales matrix's name for the first source column. It is
                    ' substituted into the column heading and, when there is no TimePeriod, used
                    ' to find the matching column in each row's matrix.
                    Calc1ColName(NomColCounter) = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(GlobSavehMatrixSales, AlreadyUsedCalc(NomColCounter)))
                    ColName = ReadINIString(Section, "ColName" & Format(NomColCounter, ""), BRFileName, 0)
                    ColName = SpecialSubAutoColName(ColName, Calc1ColName(NomColCounter))

                Else
                    ColName = ReadINIString(Section, "ColName" & Format(NomColCounter, ""), BRFileName, 0)
                End If
                ' Each heading is set on the output matrix and also published as exec variable
                ' "ColName<n>".
                EncoreFunctions.SetColName(hMatrixBR, NomColCounter, ColName)
                SetExecVariable("ColName" & Format(NomColCounter, ""), ColName)
            Next NomColCounter

            ' The comma list built while reading the spreadsheet is published for the script. It
            ' stays empty for matrix-pattern and CSV store tables.
            SetExecVariable("ColSelection", ColSelection)

            For MtxRowCounter = 1 To GoodRowCounter
                ' Each row's matrix path is built from its file name, the last active month and
                ' the current fiscal year. A row whose file doesn't exist keeps all-zero Data
                ' cells.
                TempAssignString = ExpandCSMatFileName(hMatrixBR, GlobDataPath, RowNameArray(MtxRowCounter), LastActMon, GlobCurrFiscalYear, -1, 0, 0)     'DLLID is -1
                If FileExists(TempAssignString) Then
                    EncoreFunctions.GetMatrix(hWorkADRSMatrix, TempAssignString)
                    ' The row matrix names its own model and benchmark, which choose its logic
                    ' file. BenchMark must be numeric when present, and is taken as 0 when blank.
                    ModName = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hWorkADRSMatrix, "ModelName", ""))
                    BMString = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hWorkADRSMatrix, "BenchMark", ""))
                    If BMString <> "" Then
                        BMNum = BMString
                    Else
                        BMNum = 0
                    End If
                    LogFileName = GetLogicFileName(ModName, BMNum)
                    If FileExists(LogFileName) Then
                        EncoreFunctions.AssociateLogicWithMatrix(hWorkADRSMatrix, LogFileName)
                    End If

                    For LoopCounter = 1 To TempNumFixedCols
                        If ColType(LoopCounter) = "Data" Then
                            TempString = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(GlobSavehMatrixSales, FocusCol))
                            MtxColCounter = 0
                            If CalcColNumArray(LoopCounter) = "" Then
                                TimePeriod = ReadINIString(Section, "TimePeriod" & Format(LoopCounter, ""), BRFileName, 0)
                                If TimePeriod <> "" Then
                                    ' SpreadSheetFocusCol is the offset between column numbering
                                    ' in the sales matrix and in this row's matrix. For example,
                                    ' if the focus column is 10 in the sales matrix and 12 here,
                                    ' the offset is 2, so sales column 7 maps to column 9.
                                    SpreadSheetFocusCol = EncoreFunctions.LookupColName(hWorkADRSMatrix, FocusColName) - FocusCol
                                    MtxColCounter = LookupColumnVariable(GlobSavehMatrixSales, TimePeriod, FromRepSpecFile) + SpreadSheetFocusCol
                                    ' Only a TimePeriod starting with "<" keeps the offset-based
                                    ' column. Any other name is looked up directly in the row's
                                    ' matrix, replacing the value just computed.
                                    If InStr(TimePeriod, "<") <> 1 Then
                                        MtxColCounter = LookupColumnVariable(hWorkADRSMatrix, TimePeriod, FromRepSpecFile)
                                    End If
                                Else
                                    ' Check the current matrix for the column name
                                    TotNumCols = EncoreFunctions.GetMatrixMetrics(hWorkADRSMatrix, 2)
                                    LoopCtr = 1
                                    FoundIt = 0
                                    Do Until LoopCtr > TotNumCols Or FoundIt <> 0
                                        TempString = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(hWorkADRSMatrix, LoopCtr))
                                        If TempString = Calc1ColName(LoopCounter) Then
                                            MtxColCounter = LoopCtr
                                            FoundIt = -1
                                        End If
                                        LoopCtr = LoopCtr + 1
                                    Loop
                                End If
                                If MtxColCounter > 0 Then
                                    ' One 1×1 block is copied: source row RankRowNum and the found
                                    ' column in the row's matrix go to output row MtxRowCounter
                                    ' and column LoopCounter.
                                    ReadHistXLFlat.FileFirstRow = RankRowNum(LoopCounter)
                                    ReadHistXLFlat.FileFirstCol = MtxColCounter
                                    ReadHistXLFlat.MtxFirstRow = MtxRowCounter
                                    ReadHistXLFlat.MtxFirstCol = LoopCounter
                                    ReadHistXLFlat.NumRows = 1
                                    ReadHistXLFlat.NumCols = 1
                                    If RankRowNum(LoopCounter) > 0 Then
                                        EncoreFunctions.ExtractActiveMatrix(hMatrixBR, 1, hWorkADRSMatrix, ReadHistXLFlat, 0)
                                    End If
                                End If
                            Else
                                ' For ranges, the sales-matrix column numbers are shifted by the
                                ' same focus-column offset into this row's matrix.
                                SpreadSheetFocusCol = EncoreFunctions.LookupColName(hWorkADRSMatrix, FocusColName) - FocusCol

                                ReadHistXLFlat.FileFirstRow = RankRowNum(LoopCounter)
                                ReadHistXLFlat.MtxFirstRow = MtxRowCounter
                                ReadHistXLFlat.MtxFirstCol = LoopCounter
                                ReadHistXLFlat.NumRows = 1
                                ReadHistXLFlat.NumCols = 1
                                If RankRowNum(LoopCounter) > 0 Then
                                    ' Each column of the range is extracted with mode 2 into the
                                    ' same output cell. The AVG step below treats that cell as the
                                    ' range total.
                                    For MtxColCounter = AlreadyUsedCalc(LoopCounter) + SpreadSheetFocusCol To Calc2ColNum(LoopCounter) + SpreadSheetFocusCol
                                        ReadHistXLFlat.FileFirstCol = MtxColCounter
                                        EncoreFunctions.ExtractActiveMatrix(hMatrixBR, 2, hWorkADRSMatrix, ReadHistXLFlat, 0)
                                    Next MtxColCounter
                                End If
                                If CalcColNumArray(LoopCounter) = "AVG" Then
                                    ' The column count comes from the sales-matrix numbers; the
                                    ' offset cancels out. For example, columns 4 to 6 give 3, so a
                                    ' cell total of 300 becomes 100.
                                    NumColsAvg = Calc2ColNum(LoopCounter) - AlreadyUsedCalc(LoopCounter) + 1
                                    If NumColsAvg > 0 Then
                                        EncoreFunctions.GetCell(hMatrixBR, TempValue, MtxRowCounter, LoopCounter)
                                        EncoreFunctions.PutCell(hMatrixBR, TempValue / NumColsAvg, MtxRowCounter, LoopCounter)
                                    End If
                                End If
                            End If
                        End If
                    Next LoopCounter
                End If
            Next MtxRowCounter
            ' Now we need to do the row statistics routine 
            TempNumRows = GoodRowCounter
            ' The sort buffers are 1-based, with one slot per output row. They are shared by all
            ' STAT columns, and each use refills them.
            ReDim DSort(TempNumRows)
            ReDim SIndex(TempNumRows)
            ReDim RIndex(TempNumRows)
            ' STAT columns are computed after every row's data is in place, because they read
            ' other columns of hMatrixBR.
            For LoopCounter = 1 To TempNumFixedCols
                ' ***********************************************************************************************
                ' Row statistics.
                ' TempNumRows represents the number of data rows
                ' In this routine you read each column from the row array and determine the sorted array
                ' in order to choose the correct row statistic. 
                ' *************************************************************************************************
                If ColType(LoopCounter) = "STAT" Then
                    RowStatString = ReadINIString("Columns", "ColStat" & Format(LoopCounter, ""), BRFileName, 0)
                    ' Low, High and Median are rewritten as 0%, 100% and 50%, so that they follow
                    ' the percentile path.
                    If RowStatString = "Low" Then
                        RowStatString = "0%"
                    ElseIf RowStatString = "High" Then
                        RowStatString = "100%"
                    ElseIf RowStatString = "Median" Then
                        RowStatString = "50%"
                    End If

                    ' QualiChar1 is the position of "%", or of "Percentile" when there is no "%".
                    ' The text before it must be numeric, as in "25%" or "90 Percentile".
                    QualiChar1 = InStr(RowStatString, "%", vbTextCompare)
                    If QualiChar1 = 0 Then
                        QualiChar1 = InStr(RowStatString, "Percentile", vbTextCompare)
                    End If
                    Value = ReadINIString(Section, "ColBasis" & Format(LoopCounter, ""), BRFileName, 0)
                    ' ColBasis names the column to compute on, for example "Column3" becomes 3. A
                    ' STAT column without a numeric basis is left at 0.
                    If InStr(Value, "Column", vbTextCompare) > 0 And Len(Value) > Len("Column") Then
                        Value = Mid(Value, Len("Column") + 1)
                    End If
                    If Value <> "" Then
                        If IsNumeric(Value) Then
                            SortCol = Value
                            'Do Sort
                            If QualiChar1 > 1 Then
                                Value = Mid(RowStatString, 1, QualiChar1 - 1)
                                If IsNumeric(Value) And TempNumRows > 0 Then
                                    QuartileValue = Val(Value)
                                    For RowStatRowCount = 1 To TempNumRows
                                        EncoreFunctions.GetCell(hMatrixBR, TempValue, RowStatRowCount, SortCol)
                                        DSort(RowStatRowCount) = TempValue
                                        SIndex(RowStatRowCount) = RowStatRowCount
                                    Next RowStatRowCount
                                    ' Assigning the Double to a Short rounds to the nearest
                                    ' integer, with ties going to even. For example, 25% of 10
                                    ' rows gives 2.5, which becomes 2, and 30% of 5 rows gives
                                    ' 1.5, which becomes 2. A result of 0 is raised to 1, so 0%
                                    ' picks the first sorted entry.
                                    RowStatNum = QuartileValue / 100 * TempNumRows
                                    If RowStatNum = 0 Then RowStatNum = 1
                                    ShellSortSimple(DSort, SIndex)
                                    ' The sorted position RowStatNum is mapped through SIndex back
                                    ' to a value in DSort. The same percentile value is then
                                    ' written into every row of the STAT column.
                                    TempValue = DSort(SIndex(RowStatNum))

                                    For RowStatRowCount = 1 To TempNumRows
                                        EncoreFunctions.PutCell(hMatrixBR, TempValue, RowStatRowCount, LoopCounter)
                                    Next RowStatRowCount
                                End If
                            ElseIf RowStatString = "Cumulative" Then
                                ' With a RankCol, rows are accumulated in order of that column's
                                ' values. The Descending rank type reverses the sorted order so
                                ' the largest value comes first.
                                If SaveBMRank > 0 Then

                                    For RowStatRowCount = 1 To TempNumRows
                                        EncoreFunctions.GetCell(hMatrixBR, TempValue, RowStatRowCount, SaveBMRank)
                                        DSort(RowStatRowCount) = TempValue
                                        SIndex(RowStatRowCount) = RowStatRowCount
                                    Next RowStatRowCount
                                    ShellSortSimple(DSort, SIndex)
                                    If RankType = "Descending" Then
                                        For RowStatRowCount = 1 To TempNumRows
                                            RIndex(RowStatRowCount) = SIndex((TempNumRows - RowStatRowCount) + 1)
                                        Next RowStatRowCount
                                        'Reverse the order
                                        For RowStatRowCount = 1 To TempNumRows
                                            SIndex(RowStatRowCount) = RIndex(RowStatRowCount)
                                        Next RowStatRowCount
                                    End If
                                Else
                                    For RowStatRowCount = 1 To TempNumRows
                                        SIndex(RowStatRowCount) = RowStatRowCount
                                    Next RowStatRowCount
                                End If
                                ' ColAvg serves here as the running total. Each row gets the sum
                                ' of the basis column over itself and all rows before it in the
                                ' chosen order. For example, values 5, 3 and 8 ranked as rows 2,
                                ' 1, 3 give row 2 = 3, row 1 = 8 and row 3 = 16.
                                ColAvg = 0
                                For RowStatRowCount = 1 To TempNumRows
                                    EncoreFunctions.GetCell(hMatrixBR, TempValue, SIndex(RowStatRowCount), SortCol)
                                    ColAvg = ColAvg + TempValue
                                    EncoreFunctions.PutCell(hMatrixBR, ColAvg, SIndex(RowStatRowCount), LoopCounter)
                                Next RowStatRowCount
                            ElseIf RowStatString = "Average" Then
                                ' The plain mean over all rows, NA values included, is written
                                ' into every row. With no rows nothing is written.
                                ColAvg = 0
                                For RowStatRowCount = 1 To TempNumRows
                                    EncoreFunctions.GetCell(hMatrixBR, TempValue, RowStatRowCount, SortCol)
                                    ColAvg = ColAvg + TempValue
                                Next RowStatRowCount
                                If TempNumRows > 0 Then
                                    ColAvg = ColAvg / TempNumRows
                                End If
                                For RowStatRowCount = 1 To TempNumRows
                                    EncoreFunctions.PutCell(hMatrixBR, ColAvg, RowStatRowCount, LoopCounter)
                                Next RowStatRowCount
                            End If
                        End If
                    End If
                End If
            Next LoopCounter

            ' Calc columns run after the data and STAT columns, so they can use either as
            ' operands.
            For LoopCounter = 1 To TempNumFixedCols
                ' ******************************************************************************************************
                ' Calculation per column.
                ' ******************************************************************************************************
                If ColType(LoopCounter) = "Calc" Then
                    ' A Calc column without a CalcOperator stays 0.
                    CalcOperator = ReadINIString(Section, "CalcOperator" & Format(LoopCounter, ""), BRFileName, 0)
                    If CalcOperator <> "" Then
                        CalcFirstCol = ReadINIString(Section, "CalcFirstCol" & Format(LoopCounter, ""), BRFileName, 0)
                        CalcLastCol = ReadINIString(Section, "CalcLastCol" & Format(LoopCounter, ""), BRFileName, 0)
                        ColStart = InStr(CalcFirstCol, "Column ", vbTextCompare)
                        ' The "Column " prefix, with its space, is stripped. For example, "Column
                        ' 4" has the prefix at 1, and its length of 8 is at least 1 + 7, so the
                        ' remainder "4" is kept.
                        If ColStart > 0 And Len(CalcFirstCol) >= ColStart + Len("Column ") Then
                            CalcFirstCol = Mid(CalcFirstCol, ColStart + Len("Column "))
                        End If
                        ColStart = InStr(CalcLastCol, "Column ", vbTextCompare)
                        If ColStart > 0 And Len(CalcLastCol) >= ColStart + Len("Column ") Then
                            CalcLastCol = Mid(CalcLastCol, ColStart + Len("Column "))
                        End If
                        CalcSpecial = ReadINIString(Section, "CalcSpecial" & Format(LoopCounter, ""), BRFileName, 0)

                        ' The "=" operator fills every row with the constant in CalcFirstCol. For
                        ' example, "1.5" gives 1.5 in each row, and a blank or non-numeric value
                        ' gives 0.
                        If CalcOperator = "=" Then
                            TempValue = 0
                            If CalcFirstCol <> "" Then
                                If IsNumeric(CalcFirstCol) Then
                                    TempValue = CalcFirstCol
                                End If
                            End If
                            For MtxRowCounter = 1 To TempNumRows
                                EncoreFunctions.PutCell(hMatrixBR, TempValue, MtxRowCounter, LoopCounter)
                            Next MtxRowCounter
                        Else

                            If CalcFirstCol <> "" And CalcLastCol <> "" Then
                                ' Both operands must be plain column numbers after stripping.
                                ' Otherwise the Calc column is left at 0.
                                If IsNumeric(CalcFirstCol) And IsNumeric(CalcLastCol) Then
                                    CalcFirstColNum = CalcFirstCol
                                    CalcLastColNum = CalcLastCol
                                    If CalcOperator = "%Total" Then
                                        ' For "%Total", the Total row of the last operand column
                                        ' is rewritten with the sum over all data rows before
                                        ' DoShortHandCol runs. DoShortHandCol therefore sees that
                                        ' sum.
                                        TotalRowNum = EncoreFunctions.GetRowNum(hMatrixBR, "Total")
                                        RowSum = 0
                                        For MtxRowCounter = 1 To TempNumRows
                                            EncoreFunctions.GetCell(hMatrixBR, TempValue, MtxRowCounter, CalcLastColNum)
                                            RowSum = RowSum + TempValue
                                        Next MtxRowCounter
                                        EncoreFunctions.PutCell(hMatrixBR, RowSum, TotalRowNum, CalcLastColNum)
                                    End If

                                    DoShortHandCol(hMatrixBR, LoopCounter, CalcFirstColNum, CalcOperator, CalcLastColNum, 0, CalcSpecial)
                                End If
                            End If
                        End If
                    End If

                End If
            Next LoopCounter
            ' The total row is found by the name "Total" in the output matrix. Only Data columns
            ' get a value there; the ColSum setting chooses which kind.
            TotalRowNum = EncoreFunctions.GetRowNum(hMatrixBR, "Total")
            For LoopCounter = 1 To TempNumFixedCols
                ' The total row of the data columns.
                If ColType(LoopCounter) = "Data" Then
                    TempString = ReadINIString(Section, "ColSum" & Format(LoopCounter, ""), BRFileName, 0)
                    ' A blank ColSum, or "Total", sums the non-NA cells. For example, the values
                    ' 4, NA, 0 and 2 give 6.
                    If TempString = "" Or TempString = "Total" Then
                        ColAvg = 0
                        For MtxRowCounter = 1 To TempNumRows
                            EncoreFunctions.GetCell(hMatrixBR, TempValue, MtxRowCounter, LoopCounter)
                            If TempValue <> EncoreFunctions.NAConst() Then
                                ColAvg = ColAvg + TempValue
                            End If
                        Next MtxRowCounter
                        EncoreFunctions.PutCell(hMatrixBR, ColAvg, TotalRowNum, LoopCounter)
                    ElseIf TempString = "Avg" Or TempString = "Average" Then
                        ColAvg = 0
                        RowTotNum = 0
                        For MtxRowCounter = 1 To TempNumRows
                            EncoreFunctions.GetCell(hMatrixBR, TempValue, MtxRowCounter, LoopCounter)
                            If TempValue <> EncoreFunctions.NAConst() Then
                                RowTotNum = RowTotNum + 1
                                ColAvg = ColAvg + TempValue
                            End If
                        Next MtxRowCounter
                        If RowTotNum > 0 Then
                            EncoreFunctions.PutCell(hMatrixBR, ColAvg / RowTotNum, TotalRowNum, LoopCounter)
                        End If
                    ElseIf TempString = "Avg_NonZero" Or TempString = "Average_NonZero" Then
                        ColAvg = 0
                        RowTotNum = 0
                        For MtxRowCounter = 1 To TempNumRows
                            EncoreFunctions.GetCell(hMatrixBR, TempValue, MtxRowCounter, LoopCounter)
                            If TempValue <> EncoreFunctions.NAConst() And TempValue <> 0 Then
                                RowTotNum = RowTotNum + 1
                                ColAvg = ColAvg + TempValue
                            End If
                        Next MtxRowCounter
                        If RowTotNum > 0 Then
                            EncoreFunctions.PutCell(hMatrixBR, ColAvg / RowTotNum, TotalRowNum, LoopCounter)
                        End If
                    Else
                        ' Any other ColSum value marks the column's total as NA.
                        EncoreFunctions.PutCell(hMatrixBR, EncoreFunctions.NAConst(), TotalRowNum, LoopCounter)
                    End If
                End If
            Next LoopCounter
        End If
        ' The work matrix is released on every path that reaches the end, including a CSV store
        ' table with no rows.
        EncoreFunctions.DestroyMatrix(hWorkADRSMatrix)
    End Function
#End Region
#End Region
#End Region
End Module
