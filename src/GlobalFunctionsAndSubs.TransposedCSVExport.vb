Option Compare Text
Imports System.IO
Imports System.Text


Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Opens the INP form over hMatrixSales and writes its columns to CSV through
    ''' DoTheExporttoCSVTransposed, either for one named tab or for every tab into separate files.
    ''' The result is the sum of the row counts each tab's export returns. It is 0 when the INP file
    ''' is missing or the column range is invalid. Only INP columns are exported here, because the
    ''' actual, budget and projection block flags are always passed as False.
    ''' </summary>
    Public Function DoBatchExporttoCSVTransposed(ByVal RclOutput As Control, ByVal CSVFileName As String, ByVal INPFileName As String, ByVal TabNAme As String, ByVal FirstColName As String, ByVal LastColName As String, ByVal CompanyIDentifier As String, ByVal AppendStr As String, ByVal DoingRecordStyle As Boolean) As Short

        Dim FirstColToEx As Short
        Dim LastColToEx As Short
        Dim hInputMtx As Short
        Dim RtnValue As Short = 0
        Dim tempstr As String
        Dim tempstr2 As String
        Dim ColToEx As Short
        Dim rowtoex As Short

        Dim Inpstr As InputFormStruct

        Dim DoAppendtoCSV As Boolean = False
        ' Under Option Compare Text this match ignores case, so "append" also switches the writer
        ' to append mode and suppresses the heading line.
        If AppendStr = "Append" Then DoAppendtoCSV = True

        DoBatchExporttoCSVTransposed = 0

        If FileExists(INPFileName) Then

            Dim SaveBudColSelection As String = GetAPIString(GetMatrixVar(hMatrixSales, "BudColSelection", ""))
            Dim SaveHistMonths As String = GetAPIString(GetMatrixVar(hMatrixSales, "HistMonths", ""))
            Dim SaveProtectedCols As String = GetAPIString(GetMatrixVar(hMatrixSales, "ProtectedCols", ""))
            Dim SaveProjectedCols As String = GetAPIString(GetMatrixVar(hMatrixSales, "ProjectedCols", ""))

            FirstColToEx = LookupColName(hMatrixSales, FirstColName)
            LastColToEx = LookupColName(hMatrixSales, LastColName)
            VLastCol = GetMatrixMetrics(hMatrixSales, 2)
            ' Returns 0 when the first column name does not resolve to a positive column, when the
            ' range runs backwards (first 5, last 3), or when the last column lies beyond the
            ' matrix's column count.
            If FirstColToEx <= 0 Or FirstColToEx > LastColToEx Or LastColToEx > VLastCol Then Exit Function

            ' All four matrix settings are set to the chosen "first - last" range, e.g. "5 - 16".
            ' They are written before IFMCreateForm so they are already in place when the form is
            ' built over hMatrixSales.
            SetMatrixVar(hMatrixSales, "BudColSelection", Format(FirstColToEx, "") & " - " & Format(LastColToEx, ""))
            SetMatrixVar(hMatrixSales, "HistMonths", Format(FirstColToEx, "") & " - " & Format(LastColToEx, ""))
            SetMatrixVar(hMatrixSales, "ProtectedCols", "1")
            SetMatrixVar(hMatrixSales, "ProjectedCols", Format(FirstColToEx, "") & " - " & Format(LastColToEx, ""))

            Inpstr.hWndOwner = RclOutput.Handle.ToInt32
            Inpstr.hMatrix = hMatrixSales
            Inpstr.FileName = VBStrAddr(INPFileName)

            ' Every tab and row call below uses this form handle, and IFMDestroyForm releases it
            ' only after all exports have run.
            hInputMtx = IFMCreateForm(Inpstr)

            Dim CompanyName As String = GetAPIString(GetMatrixVar(hMatrixSales, "CompName", ""))

            If TabNAme <> "" Then
                Call IFMSetActiveTabByName(hInputMtx, TabNAme)
                Call IFMGetNumRows(hInputMtx)
                ' A named tab writes straight to CSVFileName. FMFileName is passed on as the
                ' matrix file name, which is written out when CompanyIDentifier is "MTX".
                RtnValue = DoTheExporttoCSVTransposed(hMatrixSales, hInputMtx, CSVFileName, CompanyName, FMFileName, True, False, False, False, False, CompanyIDentifier, DoAppendtoCSV, DoingRecordStyle)
            Else
                ' loop thru the Tabs in the inp file, add the tab number to the CSV file name
                tempstr = GetBaseFileName(CSVFileName)
                Dim numTabs As Integer = IFMGetNumTabs(hInputMtx)
                For tabNum As Integer = 1 To numTabs
                    Call IFMSetActiveTab(hInputMtx, tabNum)
                    Call IFMGetNumRows(hInputMtx)
                    ' Each tab gets its own file: the base name gets "-Tab", the tab number and
                    ' ".CSV", so base Sales and tab 2 give Sales-Tab2.CSV.
                    tempstr2 = tempstr & "-Tab" & Format(tabNum, "") & ".CSV"
                    ' Adds up the row counts each export returns, so three tabs of 40 INP rows
                    ' give 120.
                    RtnValue += DoTheExporttoCSVTransposed(hMatrixSales, hInputMtx, tempstr2, CompanyName, FMFileName, True, False, False, False, False, CompanyIDentifier, DoAppendtoCSV, DoingRecordStyle)
                Next

            End If

            Call IFMDestroyForm(hInputMtx, 0)

            ' Put back the matrix settings that were in place before the export.
            SetMatrixVar(hMatrixSales, "BudColSelection", SaveBudColSelection)
            SetMatrixVar(hMatrixSales, "HistMonths", SaveHistMonths)
            SetMatrixVar(hMatrixSales, "ProtectedCols", SaveProtectedCols)
            SetMatrixVar(hMatrixSales, "ProjectedCols", SaveProjectedCols)

            DoBatchExporttoCSVTransposed = RtnValue

        End If

    End Function


    ''' <summary>
    ''' Classifies a column as "Bud", "Act" or "Proj". Any name containing "Bud", in any case, is a
    ''' budget whatever its position. Otherwise the column number is compared with the first
    ''' projection column stored for the period type: with FirstProjMon 13, Months column 12 is
    ''' "Act" and column 13 is "Proj". For "Other" or any unlisted period type the threshold stays
    ''' 0, so every positive column is reported as "Proj".
    ''' </summary>
    Public Function GetColNameType(ByVal hMatrixSales As Integer, ByVal ColName As String, ByVal MtxColNum As Short, ByVal TimePeriodType As String) As String

        ' this function depends on the column name and the column number in the matrix to determine if the column is Actual, Projected, Budget

        Dim FirstProjColNum As Short = 0
        Dim FirstProjMonColNum As Short
        Dim FirstProjQtrColNum As Short
        Dim FirstProjYTDColNum As Short
        Dim FirstAddlYearColNum As Short

        Dim tempstr As String = "Bud"
        If InStr(ColName, tempstr, CompareMethod.Text) > 0 Then
            GetColNameType = tempstr
            Exit Function
        End If

        ' if not a Budget, determine Actual vs. Projection
        Select Case TimePeriodType
            Case "Months"
                FirstProjColNum = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1)
            Case "Quarters"
                FirstProjColNum = GetMatrixVarInt(hMatrixSales, "FirstProjQtr", 1)
            Case "YTD"
                FirstProjColNum = GetMatrixVarInt(hMatrixSales, "FirstProjYTD", 1)
            Case "Years"
                ' Years compare against the CYActYear setting, so year columns before it count as
                ' actuals and the rest as projections.
                FirstProjColNum = GetMatrixVarInt(hMatrixSales, "CYActYear", 1)
        End Select

        If MtxColNum < FirstProjColNum Then
            GetColNameType = "Act"
        Else
            GetColNameType = "Proj"
        End If

    End Function

    ''' <summary>
    ''' Cuts the name at the first suffix found. "Bud YTD" is checked before "Bud" and "YTD" so a
    ''' combined suffix is removed in one piece. "Jan-2018 Bud YTD" becomes "Jan-2018 ", keeping its
    ''' trailing space.
    ''' </summary>
    Public Function GetColNameTrimmed(ByVal ColName As String) As String

        ' this function removes 'Bud', 'YTD', etc. from the column name because the exports want the raw values that they can use pivot tables on

        Dim tempstr As String = "Bud YTD"
        Dim FoundPos As Short = InStr(ColName, tempstr, CompareMethod.Text)
        ' The test is FoundPos > 1 rather than > 0, so a name that starts with the suffix is never
        ' cut to an empty string. For example, "Bud Total" passes through unchanged.
        If FoundPos > 1 Then
            GetColNameTrimmed = Mid(ColName, 1, FoundPos - 1)
            Exit Function
        End If

        tempstr = "Bud"
        FoundPos = InStr(ColName, tempstr, CompareMethod.Text)
        If FoundPos > 1 Then
            GetColNameTrimmed = Mid(ColName, 1, FoundPos - 1)
            Exit Function
        End If

        tempstr = "YTD"
        FoundPos = InStr(ColName, tempstr, CompareMethod.Text)
        If FoundPos > 1 Then
            GetColNameTrimmed = Mid(ColName, 1, FoundPos - 1)
            Exit Function
        End If

        GetColNameTrimmed = ColName

    End Function

    ''' <summary>
    ''' Guesses the period from the column name, and earlier tests win. Any "YTD" gives "YTD", so
    ''' "FY16 YTD" is YTD. After that, any "FY" gives "Years", a leading "Q" gives "Quarters", and a
    ''' leading digit gives "Years", as for "2016".
    ''' </summary>
    Public Function GetTimePeriodType(ByVal ColName As String) As String

        If InStr(ColName, "YTD", CompareMethod.Text) > 0 Then
            GetTimePeriodType = "YTD"
            Exit Function
        End If

        ' assume Years look like 2016, FY16
        If InStr(ColName, "FY", CompareMethod.Text) > 0 Then
            GetTimePeriodType = "Years"
            Exit Function
        End If

        If InStr(ColName, "Q", CompareMethod.Text) = 1 Then
            GetTimePeriodType = "Quarters"
            Exit Function
        End If

        Dim firstchar As String = Mid(ColName, 1, 1)
        If IsNumeric(firstchar) Then
            GetTimePeriodType = "Years"
        ElseIf firstchar <> "%" And firstchar <> "V" Then ' assume it's going to be a month name then like Jan-2018. But watch for % Var colums
            GetTimePeriodType = "Months"
        Else
            GetTimePeriodType = "Other"
        End If

    End Function

    ''' <summary>
    ''' Transposes the grid so each column becomes one or more CSV lines. The first phase covers the
    ''' INP form's columns when DoingINPCols is set. The second covers whole matrix column blocks
    ''' for each selected actual, CY budget, NY budget or projection flag. Wide style puts all row
    ''' values of a column on one line; record style writes one line per column and mapped row, with
    ''' Row Name and Value. The result is FoundLastRow, the INP row count, including rows that map
    ''' to no matrix row.
    ''' </summary>
    Public Function DoTheExporttoCSVTransposed(ByVal hMatrixSales As Integer, ByVal hInputSales As Short, ByVal XLSFileName As String, ByVal CompName As String, ByVal MtxFileName As String, ByVal DoingINPCols As Boolean, ByVal DoingActuals As Boolean, ByVal DoingCYBudget As Boolean, ByVal DoingNYBudget As Boolean, ByVal DoingProjecctions As Boolean, ByVal CompanyIdentifier As String, ByVal DoingAppend As Boolean, ByVal DoingRecordStyle As Boolean) As Short

        Dim FoundLastCol As Short = IFMGetMaxCols(hInputSales)
        Dim FoundLastRow As Short = IFMGetNumRows(hInputSales)

        ' Appending keeps the existing file and also skips the heading line below, so appended
        ' lines must match the columns of the file they join.
        If Not DoingAppend Then
            If FileExists(XLSFileName) Then Kill(XLSFileName)
        End If

        Dim ColLoop As Short
        Dim ColLoop2 As Short
        Dim RowLoop As Short
        Dim MtrxRow As Short
        Dim MtrxCol As Short
        Dim MtrxCol2 As Short
        Dim OutputString As String
        Dim ColName As String
        Dim PeriodType As String
        Dim SaveColumnType As String
        Dim dblValue As Double
        Dim TransposeStartColNumber As Short
        Dim TranposeEndColnum As Short
        Dim ColHeadStartNum As Short
        Dim ColHeadEndNum As Short
        Dim ColHeadStartNum2 As Short
        Dim ColHeadEndNum2 As Short
        Dim ColHeadStartNum3 As Short
        Dim ColHeadEndNum3 As Short
        Dim ColHeadStartNum4 As Short
        Dim ColHeadEndNum4 As Short
        Dim ColHeadStartNum5 As Short
        Dim ColHeadEndNum5 As Short

        Dim LoopCounter As Short
        Dim TimePeriodType As String
        Dim TrimmedColName As String
        Dim ColDate As Date
        Dim MonthNum As Short
        Dim DayNum As Short
        Dim YearNum As Short
        Dim OutputStr As String
        Dim GenStr As String
        Dim FirstRowCol As Boolean

        Dim CSVCols As StreamWriter
        CSVCols = New StreamWriter(XLSFileName, DoingAppend)

        Dim ColHeadings As String

        ' The Company heading is present for every identifier except "None", matching the extra
        ' field added to each line below.
        If CompanyIdentifier = "None" Then
            ColHeadings = "Date,Column Type,Time Period"
        Else
            ColHeadings = "Date,Column Type,Time Period,Company"
        End If

        If DoingRecordStyle Then
            ColHeadings = ColHeadings & ",Row Name,Value"
        Else
            ' Wide style adds one quoted heading per INP row that maps to a matrix row at INP
            ' column 1, named from that matrix row. Unmapped rows add no heading.
            For RowLoop = 1 To FoundLastRow
                MtrxRow = 0
                MtrxCol = 0
                Call IFMGetCellAddress(hInputSales, RowLoop, 1, MtrxRow, MtrxCol)
                If MtrxRow > 0 Then
                    ColName = GetAPIString(GetRowName(hMatrixSales, MtrxRow, 1))
                    ColHeadings = ColHeadings & ",""" & ColName & """"
                End If
            Next
        End If

        If Not DoingAppend Then CSVCols.WriteLine(ColHeadings)

        ' first loop thru the columns, output the inp col headings to CSV
        If DoingINPCols Then

            For ColLoop2 = 1 To FoundLastCol
                MtrxCol = 0 ' start with first Metrix column
                For LoopCounter = 1 To 10 ' we don't know which row has column names, and if some cells are merged, we may miss it. So search first X rows
                    Call IFMGetCellAddress(hInputSales, LoopCounter, ColLoop2, MtrxRow, MtrxCol)
                    If MtrxCol <> 0 And MtrxRow <> 0 Then Exit For
                Next
                ColName = GetAPIString(GetColName(hMatrixSales, MtrxCol))

                ' Daily models write the raw column name as the only leading field, with no type,
                ' period or company fields.
                If GlobModelType = ModType.Daily Then
                    OutputStr = ColName
                Else

                    TimePeriodType = GetTimePeriodType(ColName)
                    SaveColumnType = GetColNameType(hMatrixSales, ColName, MtrxCol, TimePeriodType)
                    TrimmedColName = GetColNameTrimmed(ColName)


                    ' Dated names are written as month, last day of that month, and year, so a
                    ' name parsing to March 2018 gives 3/31/2018 and one parsing to February 2016
                    ' gives 2/29/2016. Names that are not dates are written as the trimmed text.
                    If IsDate(TrimmedColName) Then
                        ColDate = CDate(TrimmedColName)

                        MonthNum = Month(ColDate)
                        DayNum = Date.DaysInMonth(Year(ColDate), Month(ColDate))
                        YearNum = Year(ColDate)

                        OutputStr = Format(MonthNum, "") & "/" & Format(DayNum, "") & "/" & Format(YearNum, "") & "," & SaveColumnType & "," & TimePeriodType
                    Else
                        OutputStr = TrimmedColName & "," & SaveColumnType & "," & TimePeriodType
                    End If

                    ' "MTX" adds the matrix file name without its folder, "Company" adds CompName,
                    ' "None" adds nothing, and any other value is written literally as the company
                    ' field.
                    If CompanyIdentifier = "MTX" Then
                        OutputStr = OutputStr & "," & GetFileOnly(MtxFileName)
                    ElseIf CompanyIdentifier = "Company" Then
                        OutputStr = OutputStr & "," & CompName
                    ElseIf Not CompanyIdentifier = "None" Then
                        OutputStr = OutputStr & "," & CompanyIdentifier
                    End If
                End If

                If DoingRecordStyle Then

                    For RowLoop = 1 To FoundLastRow

                        MtrxRow = 0
                        MtrxCol = 0
                        Call IFMGetCellAddress(hInputSales, RowLoop, ColLoop2, MtrxRow, MtrxCol)

                        If MtrxRow > 0 Then
                            ColName = GetAPIString(GetRowName(hMatrixSales, MtrxRow, 1))

                            ' Record style writes one line per mapped row for this column, so a
                            ' column with 25 mapped rows yields 25 lines, each repeating the
                            ' leading fields.
                            GenStr = OutputStr & ",""" & ColName & """"

                            GetCell(hMatrixSales, dblValue, MtrxRow, MtrxCol)

                            ' "###0.####" gives at most four decimals and no thousands separator,
                            ' so 1234.56789 is written as 1234.5679 and stays a single CSV field.
                            GenStr = GenStr & "," & dblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)

                            CSVCols.WriteLine(GenStr)

                        End If

                    Next

                Else

                    ' Wide style appends each mapped row's value to the column's leading fields
                    ' and writes the whole column as one line.
                    For RowLoop = 1 To FoundLastRow

                        MtrxRow = 0
                        MtrxCol = 0
                        Call IFMGetCellAddress(hInputSales, RowLoop, ColLoop2, MtrxRow, MtrxCol)

                        If MtrxRow > 0 Then
                            GetCell(hMatrixSales, dblValue, MtrxRow, MtrxCol)

                            OutputStr = OutputStr & "," & dblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
                        End If

                    Next

                    CSVCols.WriteLine(OutputStr)

                End If

            Next

        End If


        ' at this point loop thru the cols in the mtx file, hitting the ones in the mtx file that are missing in the inp file
        ' the reason the same column might show up differently in the inp file is that the inp file repeats and merges column headings

        For LoopCounter = 1 To 4 ' the four time block types used in the app, bud act proj

            ' A block whose flag is off keeps FirstColNum at 0 and is skipped. Batch exports pass
            ' all four flags as False, so only the INP phase writes in that path.
            Dim FirstColNum As Short = 0
            Dim LastColNum As Short = 0

            Select Case LoopCounter

                Case 1 ' Actuals
                    If DoingActuals Then
                        FirstColNum = 1
                        ' Actuals run from column 1 up to the column before the first projected
                        ' month, so FirstProjMon 13 gives columns 1 to 12.
                        LastColNum = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1) - 1
                    End If

                Case 2 ' CY Budget
                    If DoingCYBudget Then
                        FirstColNum = GetMatrixVarInt(hMatrixSales, "CYFirstBudMon", 1)
                        LastColNum = GetMatrixVarInt(hMatrixSales, "CYLastBudMon", 1)
                    End If
                Case 3 ' NY Budget  
                    If DoingNYBudget Then
                        FirstColNum = GetMatrixVarInt(hMatrixSales, "NYFirstBudMon", 1)
                        LastColNum = GetMatrixVarInt(hMatrixSales, "NYLastBudMon", 1)
                    End If
                Case 4 ' Projeccted
                    If DoingProjecctions Then
                        FirstColNum = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1)
                        LastColNum = GetMatrixVarInt(hMatrixSales, "LastProjMon", 1)
                    End If
            End Select

            If FirstColNum > 0 Then

                ' No check against the INP phase is made here; every column from FirstColNum to
                ' LastColNum is written.
                For MtrxCol = FirstColNum To LastColNum
                    ColName = GetAPIString(GetColName(hMatrixSales, MtrxCol))

                    If GlobModelType = ModType.Daily Then
                        OutputStr = ColName
                    Else

                        TimePeriodType = GetTimePeriodType(ColName)
                        SaveColumnType = GetColNameType(hMatrixSales, ColName, MtrxCol, TimePeriodType)

                        TrimmedColName = GetColNameTrimmed(ColName)


                        If IsDate(TrimmedColName) Then
                            ColDate = CDate(TrimmedColName)

                            MonthNum = Month(ColDate)
                            DayNum = Date.DaysInMonth(Year(ColDate), Month(ColDate))
                            YearNum = Year(ColDate)
                            OutputStr = Format(MonthNum, "") & "/" & Format(DayNum, "") & "/" & Format(YearNum, "") & "," & SaveColumnType & "," & TimePeriodType
                        Else
                            OutputStr = TrimmedColName & "," & SaveColumnType & "," & TimePeriodType
                        End If

                        If CompanyIdentifier = "MTX" Then
                            OutputStr = OutputStr & "," & GetFileOnly(MtxFileName)
                        ElseIf CompanyIdentifier = "Company" Then
                            OutputStr = OutputStr & "," & CompName
                        ElseIf Not CompanyIdentifier = "None" Then
                            OutputStr = OutputStr & "," & CompanyIdentifier
                        End If

                    End If ' GlobModelType = ModType.Daily

                    ' append the row labels
                    If DoingRecordStyle Then


                        For RowLoop = 1 To FoundLastRow
                            MtrxRow = 0
                            ' MtrxCol2 receives the looked-up address because MtrxCol is the For
                            ' variable of the column loop. Writing into MtrxCol would move the
                            ' loop and read values from the wrong column.
                            MtrxCol2 = 0
                            ' Row mapping always comes from INP column 1, and each value is then
                            ' read from the matrix at that row and the current block column.
                            Call IFMGetCellAddress(hInputSales, RowLoop, 1, MtrxRow, MtrxCol2)
                            If MtrxRow > 0 Then
                                ColName = GetAPIString(GetRowName(hMatrixSales, MtrxRow, 1))
                                GenStr = OutputStr & ",""" & ColName & """"
                                GetCell(hMatrixSales, dblValue, MtrxRow, MtrxCol)
                                GenStr = GenStr & "," & dblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
                                CSVCols.WriteLine(GenStr)
                            End If
                        Next


                    Else

                        ' loop through each row to add the value for this column
                        For RowLoop = 1 To FoundLastRow
                            MtrxRow = 0
                            MtrxCol2 = 0

                            Call IFMGetCellAddress(hInputSales, RowLoop, 1, MtrxRow, MtrxCol2)
                            If MtrxRow > 0 Then
                                GetCell(hMatrixSales, dblValue, MtrxRow, MtrxCol)
                                OutputStr = OutputStr & "," & dblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
                            End If
                        Next

                        CSVCols.WriteLine(OutputStr)

                    End If

                Next

            End If

        Next

        CSVCols.Close()

        DoTheExporttoCSVTransposed = FoundLastRow

    End Function


    ''' <summary>
    ''' Writes a rectangular block of hMatrixSales to a CSV file: first a heading line of quoted
    ''' column names, then one line per matrix row with the row label followed by its values. Up to
    ''' four column ranges are placed side by side. The first range is always included; the others
    ''' only when their first column is positive. A range whose last column is below its first adds
    ''' nothing.
    ''' </summary>
    Public Sub ExportRangeToCSV(ByVal CSVFileName As String, ByVal FirstRow As Short, ByVal LastRow As Short, ByVal FirstCol As Short, ByVal LastCol As Short, ByVal FirstCol2 As Short, ByVal LastCol2 As Short, ByVal FirstCol3 As Short, ByVal LastCol3 As Short, ByVal FirstCol4 As Short, ByVal LastCol4 As Short)

        If FileExists(CSVFileName) Then
            Kill(CSVFileName)
        End If

        Dim sw As StreamWriter
        ' The file is deleted just above, so opening in append mode still starts empty.
        ' Encoding.Unicode makes this file UTF-16, unlike the transposed export, which uses the
        ' StreamWriter default.
        sw = New StreamWriter(CSVFileName, True, Encoding.Unicode)

        Dim ColLoop As Short
        Dim RowLoop As Short
        Dim ColName As String
        Dim DblValue As Double


        Dim ColHeading As String
        ' The heading starts empty, so each line begins with a comma, leaving a blank cell above
        ' the row-label column.
        ColHeading = ""
        For ColLoop = FirstCol To LastCol
            ColName = GetAPIString(GetColName(hMatrixSales, ColLoop))
            ColHeading = ColHeading & ",""" & ColName & """"
        Next

        If FirstCol2 > 0 Then
            For ColLoop = FirstCol2 To LastCol2
                ColName = GetAPIString(GetColName(hMatrixSales, ColLoop))
                ColHeading = ColHeading & ",""" & ColName & """"
            Next
        End If

        If FirstCol3 > 0 Then
            For ColLoop = FirstCol3 To LastCol3
                ColName = GetAPIString(GetColName(hMatrixSales, ColLoop))
                ColHeading = ColHeading & ",""" & ColName & """"
            Next
        End If

        If FirstCol4 > 0 Then
            For ColLoop = FirstCol4 To LastCol4
                ColName = GetAPIString(GetColName(hMatrixSales, ColLoop))
                ColHeading = ColHeading & ",""" & ColName & """"
            Next
        End If

        sw.WriteLine(ColHeading)

        For RowLoop = FirstRow To LastRow

            ' Row labels come from GetRowName with 0 as the last argument and are written without
            ' quotes, unlike the quoted column headings.
            ColName = GetAPIString(GetRowName(hMatrixSales, RowLoop, 0))
            ' ColHeading is reused as the line buffer for each data row.
            ColHeading = ColName

            ' get values for every row
            For ColLoop = FirstCol To LastCol
                GetCell(hMatrixSales, DblValue, RowLoop, ColLoop)

                ColHeading = ColHeading & "," & DblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
            Next

            If FirstCol2 > 0 Then
                For ColLoop = FirstCol2 To LastCol2
                    GetCell(hMatrixSales, DblValue, RowLoop, ColLoop)

                    ColHeading = ColHeading & "," & DblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
                Next
            End If

            If FirstCol3 > 0 Then
                For ColLoop = FirstCol3 To LastCol3
                    GetCell(hMatrixSales, DblValue, RowLoop, ColLoop)

                    ColHeading = ColHeading & "," & DblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
                Next
            End If

            If FirstCol4 > 0 Then
                For ColLoop = FirstCol4 To LastCol4
                    GetCell(hMatrixSales, DblValue, RowLoop, ColLoop)

                    ColHeading = ColHeading & "," & DblValue.ToString("###0.####", Globalization.CultureInfo.InvariantCulture)
                Next
            End If

            sw.WriteLine(ColHeading)

        Next

        sw.Close()

    End Sub

    ''' <summary>
    ''' Saves a snapshot of projected columns to a CSV log when LoggingProjections is "Yes" in any
    ''' case. The row range comes from the ProjLogging section of the model's control file. Four
    ''' column ranges (months, quarters, YTD and additional years) are read from matrix settings and
    ''' passed to ExportRangeToCSV.
    ''' </summary>
    Public Sub SaveProjLoggingFile(ByVal MTXFileName As String, ByVal LoggingProjections As String, ByVal OverrideFcstLogFileName As String)

        ' at this point, the hinputsales handle should still be set correctly

        Dim strval As String
        Dim ctlfilename As String
        Dim FCSTLOGFILENAME As String
        Dim FirstRow As Short
        Dim LastRow As Short
        Dim FirstColNum As Short
        Dim LastColNum As Short
        Dim FirstAddlCol As Short
        Dim LastAddlCol As Short
        Dim dummy As Short
        Dim FirstProjMonColNum As Short
        Dim LastProjMonColNum As Short
        Dim FirstProjQtrColNum As Short
        Dim LastProjQtrColNum As Short
        Dim FirstProjYTDColNum As Short
        Dim LastProjYTDColNum As Short
        Dim FirstAddlYearColNum As Short
        Dim LastAddlYearColNum As Short
        Dim ProjLoggingFileName As String

        If LoggingProjections = "Yes" Then

            ' record the Projlogging parameters
            ctlfilename = GetControlFileName(GlobModelName)
            strval = ReadINIString("ProjLogging", "FirstRow", ctlfilename, dummy)

            ' Row names from the control file are converted to row numbers. A missing entry, or a
            ' name that yields 0, falls back to row 1 or VLastRow just below.
            If strval <> "" Then FirstRow = GetRowNum(hMatrixSales, strval)
            strval = ReadINIString("ProjLogging", "LastRow", ctlfilename, dummy)
            If strval <> "" Then LastRow = GetRowNum(hMatrixSales, strval)

            If FirstRow = 0 Then FirstRow = 1
            If LastRow = 0 Then LastRow = VLastRow


            If OverrideFcstLogFileName = "" Then

                Dim timestr As String

                ' The timestamp has minute resolution. Two saves for the same model within one
                ' minute therefore share a name, and the second replaces the first, because
                ' ExportRangeToCSV deletes an existing file.
                timestr = Format(Now(), "yyyy-MM-dd-HHmm")
                strval = GetFileOnly(MTXFileName)
                ProjLoggingFileName = GlobProjLoggingPath & strval & " " & timestr & ".CSV"

                globProjLoggingFileName = ProjLoggingFileName
            Else
                ' An override is used as the full path exactly as given and does not update
                ' globProjLoggingFileName.
                ProjLoggingFileName = OverrideFcstLogFileName
            End If

            ' because this was undeterminate when LTM or similar fse using the columns got deleted, do this here after the INP file is loaded
            ' and that LTM has been figured out
            FirstProjMonColNum = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1)
            LastProjMonColNum = GetMatrixVarInt(hMatrixSales, "LastProjMon", 1)
            FirstProjQtrColNum = GetMatrixVarInt(hMatrixSales, "FirstProjQtr", 1)
            LastProjQtrColNum = GetMatrixVarInt(hMatrixSales, "LastProjQtr", 1)
            FirstProjYTDColNum = GetMatrixVarInt(hMatrixSales, "FirstProjYTD", 1)
            LastProjYTDColNum = GetMatrixVarInt(hMatrixSales, "LastProjYTD", 1)
            ' The additional-years range runs from the CYActYear column to the LastAddlYear
            ' column.
            FirstAddlYearColNum = GetMatrixVarInt(hMatrixSales, "CYActYear", 1)
            LastAddlYearColNum = GetMatrixVarInt(hMatrixSales, "LastAddlYear", 1)


            ' A last quarter column of 1 or less is replaced with the matrix column count, so the
            ' quarter range then runs to the last column.
            If LastProjQtrColNum <= 1 Then LastProjQtrColNum = GetMatrixMetrics(hMatrixSales, 2)

            Call ExportRangeToCSV(ProjLoggingFileName, FirstRow, LastRow, FirstProjMonColNum, LastProjMonColNum, FirstProjQtrColNum, LastProjQtrColNum, FirstProjYTDColNum, LastProjYTDColNum, FirstAddlYearColNum, LastAddlYearColNum)
        End If

    End Sub

End Module
