Option Compare Text

Imports Microsoft.Office.Interop
Imports System.IO
Imports System.IO.Compression
Imports System.Math

Partial Module GlobalFunctionsAndSubs
    '*******************************************************************************
    '*
    '* Function:       GetNumComparisonGroupFiles
    '*
    '* Description:    Determines the number of files that satisfy the criteria
    '*                 expressed in a Comparison Group File
    '*
    '* Parameters:     CogFileName As String, file name of COG file
    '*                 Filenames() As String, pointer to variable length array
    '*                    of strings. The Function will size the array as needed
    '*                    and deliver the names of the files in the array.
    '*
    '* Returns:        Integer
    '*                    NumFiles:Number of files delivered in Filenames() array
    '*
    '* Date:           July 18, 2007
    '*
    '* Revisions:      June 23, 2010: Modified to work for COFGroup files and
    '*                 summary results tables as well as for COG files (used to
    '*                 check for the Crit field rather than FilterFileName
    '*                 October 20, 2011: Modified so that SCLFile option would
    '*                 include both Con and Avg results files. Previously, only
    '*                 one or the other was used.
    '*
    '*******************************************************************************
    Public Function GetNumComparisonGroupFiles(CogFileName As String, FileNames() As String)

        Dim Section As String, FileName As String, StoreTable As String
        Dim StoreTableExpanded As String, IniSectionsStr As String, AppFlag As Short, And2Flag As Short
        Dim BackupCriterionValue1 As String, BackupCriterionValue2 As String, sSelectorType As String
        Dim Crit1Value1 As String, Crit1Value2 As String, Crit1FldSelector As String
        Dim Crit2Value1 As String, Crit2Value2 As String, Crit2FldSelector As String
        Dim Crit3Value1 As String, Crit3Value2 As String
        Dim FileNameColScreen As Short, BackupOperator1 As String, CriterionNumVal As Double
        Dim FileSuffix As Short, Crit1Op As String, Crit2Op As String, Crit3Op As String, Crit3FldSelector As String
        Dim ExpandedCritFileName As String, CriterionValue1 As String, CriterionValue2 As String, CriterionOperator As String
        Dim hMatrixCrit2Filename As Long, hMatrixCrit3Filename As Long
        Dim CogNumFields As Short, CogNumRows As Short, icogFld, icogRow As Short, CogRowSelector As String
        Dim NumCalFiles As Long
        Dim idx1 As Short, idx2 As Short, ijk As Short, ScanCol As Short, ScanRow As Short, lft As Short, uprt As Short, ctr As Short, lft2 As Short, uprt2 As Short, ScanCol2 As Short
        Dim iret As Short, idxx As Short, iret2 As Short, ival As Short, iret3 As Short, iret4 As Short, iret5 As Short, iii As Short, ival2 As Short
        Dim ip As Short, idx As Short, iColComp As Short, jjj As Short, ival3 As Short, ival4 As Short, ColNum2 As Short, CogRowSelector2 As String, iList1 As Short, SelectorType1 As String
        Dim iColComp2 As Short, FilePass As Short, icogFld2 As String
        Dim kg2 As Short
        Dim RowNum2 As Short, FilePass2 As Short, ival5 As Short, ival6 As Short, iList2 As Short, PassStatus As Short, PassesAllFilters As Short
        Dim iret1 As Short, CurrSelectedColName As String, ColNumCalc As Short, ColName As String, CurrRowName1 As String, CurrStoreTableSection As String
        Dim hMatrixTemp As Long, CurrRowName2 As String, CurrSpecReportText As String, RowNumCalc As Short
        Dim CurrColName As String, CurrColName2 As String, UsesFiscalYear As Boolean, jjjj As Short
        Dim MTXFilesFlag As String, iCount As Short, CogFileStrArray() As String, ColName2 As String, ReturnValue As Long, RowNum1 As Short, ColNum1 As Short, SCLFileName As String, hMatrixSCL As Long, RowCount As Short, CurrRow As Short
        Dim crit__3FldSelector As String, cog_RowName1 As String, CurrRowName As String, CurrColName1 As String, ColNumCrit3 As Short, SheetNum As Short, RowNum As Short, ColNum As Short
        Dim CrossHairTemp As Excel.Range
        Dim i As Short, icc As Short
        Dim TempFileNames(0) As String, DataPath As String, APIString As String
        Dim icogFld1 As String, SelectorType As String
        Dim ColNumScreen As Short
        Dim icogColSelector As String
        Dim iRowCompPass As Short, iColCompPass As Short, iRowColCompPass As Short, iCC2 As Short
        Dim FieldSelectors3 As String
        Dim IndepVarColNum As Short, IndepVarFldSel As String, IndepVarOperator As String
        Dim IndepVarCritLevelVal1 As String, IndepVarCritLevelVal2 As String
        Dim CurrRowAttribLevelCode As Object, CurrColAttribLevelCode As Object, TempColFldCode As String, TempRowFldCode As String
        Dim CurrRowAttribFlag As Object, idxColAttrib As Object, IdxRowAttrib As Object, RowAttribLevelCode As Object, ColAttribLevelCode As Object, CurrColAttribFlag As Object
        Dim idxAttribFld As Object, TempAttribLevelCode As Object, FilterColNum As Object, LookUpFilterColNum As Object
        Dim JJ As Short
        ' hMatrixTemp is a scratch matrix into which each candidate file is loaded in turn so that
        ' its criterion cell can be read. The directory/list branch and the store-table branch
        ' both destroy it before returning.
        hMatrixTemp = CreateMatrix(1, 0, 0)
        ' Every setting below comes from the "Overall" section of the COG file. Because Option
        ' Compare Text is on, comparisons such as "YES", "SCLFile" and ".XLS" ignore case.
        Section = "Overall"
        'Select the files based upon the SelectorType flag
        SelectorType = ReadINIString(Section, "SelectorType", CogFileName, 0)
        ' SelectorType picks where the names come from, while SelectorType2 picks which suffix
        ' test the loop below applies to each name. The two are read separately and can differ.
        SelectorType1 = ReadINIString(Section, "SelectorType2", CogFileName, 0)
        CurrRowName1 = ReadINIString(Section, "RowName1", CogFileName, 0)
        ' The row is resolved by name against hMatrixSales, and the same row index is later read
        ' from every loaded file.
        RowNum1 = GetRowNum(hMatrixSales, CurrRowName1)
        CurrColName1 = ReadINIString(Section, "ColName1", CogFileName, 0)
        ' Criterion 3 is this operator plus the two bounds read next. It tests the value at
        ' RowName1/ColName1 in each candidate file, which is passed to PassesFilter as text.
        Crit__3FldSelector = ReadINIString(Section, "FieldOperator3", CogFileName, 0)
        Crit3Value1 = ReadINIString(Section, "Crit3Value1", CogFileName, 0)
        Crit3Value2 = ReadINIString(Section, "Crit3Value2", CogFileName, 0)
        FileName = ReadINIString(Section, "AND2", CogFileName, 0)
        If FileName = "YES" Then
            And2Flag = -1 'true
        Else
            And2Flag = 0 'False
        End If
        'Determine whether the Criteria are meaningful
        If And2Flag = 0 Or CurrRowName1 = "" Or CurrColName1 = "" Or Crit__3FldSelector = "" Or Crit__3FldSelector = "[Not Used]" Then
            ColNumCrit3 = 0
        Else
            ColNumCrit3 = -1 'True
        End If
        DataPath = ReadINIString(Section, "DataPath", CogFileName, 0)
        ' DataPath is joined to file names by plain concatenation, so a configured path must end
        ' with a separator.
        If DataPath = "" Then DataPath = GlobDataPath
        SCLFileName = ReadINIString(Section, "SCLFilename", CogFileName, 0)
        ' AllCompanies and SCLFile both build the list from file names and apply only criterion 3.
        ' Every other selector type goes on to the filter-file or store-table branch.
        If (SelectorType = "AllCompanies" Or SelectorType = "SCLFile") Then
            If SelectorType <> "SCLFile" Then
                ' Dir with a pattern starts the directory enumeration that Dir() continues at the
                ' bottom of the loop. It returns "" when no file matches, which ends the loop at
                ' once.
                FileName = Dir(DataPath & "*.MTX", FileAttribute.Normal)
            Else
                FileName = ""
                Dim exFileName As String
                ' If the list workbook derived from SCLFileName is missing, FileName stays "", so
                ' the loop is skipped and the function returns 0.
                exFileName = GetByRowFileName(SCLFileName, ".XL")
                If FileExists(exFileName) Then
                    hMatrixSCL = CreateMatrix(1, 0, 0)
                    AssociateLogicWithMatrix(hMatrixSCL, exFileName)
                    RowCount = GetMatrixMetrics(hMatrixSCL, 1)
                    CurrRow = 1
                    ' In list mode each row name of the workbook holds one file name, taken in
                    ' order from row 1 up to RowCount.
                    FileName = Trim(GetAPIString(GetRowName(hMatrixSCL, CurrRow, 0)))
                End If
            End If
            ' idx1 counts accepted files and is also the index each one is stored at, so FileNames
            ' is filled from index 1 and index 0 is left empty.
            idx1 = 0
            Do While FileName <> ""
                If SelectorType1 <> "SCLFile" Then
                    FileSuffix = 0

                    ' Unless SelectorType2 is SCLFile, names with two dots are skipped. For
                    ' "ACME.CON.MTX" the last dot is at 9 and "ACME.CON" still holds a dot at 5,
                    ' so FileSuffix is set; "ACME.MTX" leaves "ACME", which has no dot, so it is
                    ' kept.
                    ScanCol = InStrRev(FileName, ".")
                    If ScanCol > 1 Then
                        ScanCol = InStrRev(Mid(FileName, 1, ScanCol - 1), ".")
                        If ScanCol > 0 Then
                            FileSuffix = True
                        End If
                    End If
                Else
                    ' With SelectorType2 = SCLFile, any name containing ".CON.MTX" or ".AVG.MTX"
                    ' keeps FileSuffix set and is skipped, and every other name is kept.
                    FileSuffix = True
                    ScanCol = InStrRev(FileName, ".CON.MTX")
                    If ScanCol = 0 Then
                        ScanCol = InStrRev(FileName, ".AVG.MTX")
                        If ScanCol = 0 Then
                            FileSuffix = 0
                        End If
                    End If
                End If
                ' Only names whose FileSuffix ended at 0 are taken.
                If FileSuffix = 0 Then
                    Dim CCFilePath As String
                    CCFilePath = DataPath & FileName
                    ' With criterion 3 active the file is loaded and its value at RowNum1 is
                    ' tested. A column name containing "<" is looked up as a code, and any other
                    ' as a column name.
                    If ColNumCrit3 Then
                        GetMatrix(hMatrixTemp, CCFilePath)
                        If InStr(CurrColName1, "<") > 0 Then
                            ColNum1 = GetColNumFromCode(hMatrixTemp, CurrColName1)
                        Else
                            ColNum1 = LookupColName(hMatrixTemp, CurrColName1)
                        End If
                        ' GetCell fills CriterionNumVal, which is turned to text and passed to
                        ' PassesFilter with the operator and both bounds. Files that fail are left
                        ' out without any record.
                        GetCell(hMatrixTemp, CriterionNumVal, RowNum1, ColNum1)
                        If PassesFilter(CStr(CriterionNumVal), Crit__3FldSelector, Crit3Value1, Crit3Value2) Then
                            idx1 = idx1 + 1
                            ' ReDim Preserve grows the array by one slot for each accepted file,
                            ' keeping the earlier entries.
                            ReDim Preserve FileNames(idx1)
                            FileNames(idx1) = CCFilePath
                        End If
                    Else
                        idx1 = idx1 + 1
                        ReDim Preserve FileNames(idx1)
                        FileNames(idx1) = CCFilePath
                    End If
                End If
                ' The enumeration advances to match the source: either the next directory match,
                ' or the next row of the list workbook until RowCount is passed.
                If SelectorType <> "SCLFile" Then
                    FileName = Dir()
                Else
                    CurrRow += 1
                    If CurrRow <= RowCount Then
                        FileName = Trim(GetAPIString(GetRowName(hMatrixSCL, CurrRow, 0)))
                    Else
                        FileName = ""
                    End If
                End If
            Loop
            GetNumComparisonGroupFiles = idx1
            DestroyMatrix(hMatrixTemp)
            If SelectorType = "SCLFile" Then
                ' hMatrixSCL is nonzero only when the list workbook existed, so this check keeps
                ' DestroyMatrix from receiving a handle that was never created.
                If Not hMatrixSCL = 0 Then DestroyMatrix(hMatrixSCL)
            End If

            Exit Function
        Else
            ' If the expanded FilterFileName exists, it overrides the criteria below: its saved
            ' results are taken and the function returns. If the name is empty or the file is
            ' missing, processing falls through to the store table.
            FileName = ReadINIString(Section, "FilterFileName", CogFileName, 0)
            'For backwards compatibility, if there is a Filter Filename, process it instead of the rich COG criteria section
            If FileName <> "" Then
                ExpandedCritFileName = ExpandCSMatFileName(hMatrixSales, "", FileName, 0, 0, 0, True, 0)
                If FileExists(ExpandedCritFileName) Then
                    Section = "FilterResults"
                    ' The filter result file holds NumFiles, then File1 to FileN, and each file
                    ' name is itself a key whose value records that file's outcome.
                    FileName = ReadINIString(Section, "NumFiles", ExpandedCritFileName, 0)
                    If (FileName <> "") Then
                        If (IsNumeric(FileName)) Then
                            ' An empty or non-numeric NumFiles yields 0 files, and NumFiles must
                            ' fit a Short for CShort to succeed.
                            For i = 1 To CShort(FileName)
                                Dim CCString As String
                                CCString = ReadINIString(Section, "File" & Format(i, ""), ExpandedCritFileName, 0)
                                ' Only names recorded as "Pass" are kept. They are stored exactly
                                ' as read, with no DataPath prefix, unlike in the other branches.
                                If (ReadINIString(Section, CCString, ExpandedCritFileName, 0) = "Pass") Then
                                    idx1 = idx1 + 1
                                    ReDim Preserve FileNames(idx1)
                                    FileNames(idx1) = CCString
                                End If
                            Next i

                        End If
                    End If
                    GetNumComparisonGroupFiles = idx1
                    DestroyMatrix(hMatrixTemp)
                    Exit Function
                End If
            End If
            'Retrieve filename of the desired stored file's pathname (that contains the list of files needed
            'for comparison
            StoreTable = ReadINIString(Section, "StoreTable", CogFileName, 0)
            StoreTableExpanded = ExpandArgument(StoreTable, 0, 0)
            FileName = ReadINIString(Section, "FileNameCol", CogFileName, 0)
            ' The column taken from FileNameCol holds only until an Excel table replaces it
            ' through GetFileNameCol.
            If FileName <> "" Then FileNameColScreen = GetSourceColNum(FileName)
            FileName = ReadINIString(Section, "APPLYTHISTEST", CogFileName, 0)
            If FileName = "YES" Then
                AppFlag = -1 'true
            Else
                AppFlag = 0 'False
            End If
            Crit1FldSelector = ReadINIString(Section, "FieldSelector1", CogFileName, 0)
            Crit1Op = ReadINIString(Section, "FieldOperator1", CogFileName, 0)
            Crit1Value1 = ReadINIString(Section, "Crit1Value1", CogFileName, 0)
            Crit1Value2 = ReadINIString(Section, "Crit1Value2", CogFileName, 0)
            ' Criterion 1 needs APPLYTHISTEST = YES plus a field selector and a usable operator.
            ' If any of these is missing, the criterion is turned off.
            If Crit1FldSelector = "" Or Crit1Op = "" Or Crit1Op = "[Not Used]" Then AppFlag = 0
            FileName = ReadINIString(Section, "AND1", CogFileName, 0)
            If FileName = "YES" Then
                kg2 = True
            Else
                kg2 = 0
            End If
            Crit2FldSelector = ReadINIString(Section, "FieldSelector2", CogFileName, 0)
            Crit2Op = ReadINIString(Section, "FieldOperator2", CogFileName, 0)
            Crit2Value1 = ReadINIString(Section, "Crit2Value1", CogFileName, 0)
            Crit2Value2 = ReadINIString(Section, "Crit2Value2", CogFileName, 0)
            ' Criterion 2 is active only when AND1 is YES and its selector and operator are set,
            ' so ColNumCalc here is a -1/0 flag.
            If Crit2FldSelector = "" Or Crit2Op = "" Or Crit2Op = "[Not Used]" Or kg2 = 0 Then
                ColNumCalc = 0
            Else
                ColNumCalc = -1 'True
            End If
            'If Condition Selector is column name or code from a Matrix filename, get the number
            If InStr(CurrColName1, "<") > 0 Then
                ColNum1 = GetColNumFromCode(hMatrixSales, CurrColName1)
            Else
                ColNum1 = LookupColName(hMatrixSales, CurrColName1)
            End If
            RowNum1 = GetRowNum(hMatrixSales, CurrRowName1)
            ' CurrSpecReportText holds the extension with its dot, for example ".XLSX". A store
            ' table that is missing or has any other extension leaves idx1 at 0, so the function
            ' returns 0.
            ScanCol = InStrRev(StoreTableExpanded, ".")
            If ScanCol > 0 Then
                CurrSpecReportText = Mid(StoreTableExpanded, ScanCol)
            End If
            If FileExists(StoreTableExpanded) Then
                If CurrSpecReportText = ".XLS" Or CurrSpecReportText = ".XLSX" Then
                    Dim objExcel As Object
                    ' Excel is driven late bound through CreateObject, so each member call is
                    ' resolved at run time. The instance is closed and quit after the rows are
                    ' read.
                    objExcel = CreateObject("Excel.Application")
                    objExcel.Workbooks.Open(StoreTableExpanded)
                    FileNameColScreen = GetFileNameCol(objExcel)
                    ' Row 1 of sheet 1 is the header row that the criterion fields are matched
                    ' against, and data rows start at row 2.
                    SheetNum = 1
                    RowNum = 1
                    If AppFlag Then
                        ColNum = 1
                        ScanRow = 0
                        FilePass = 0
                        ' This scans row 1 from left to right for a header equal to
                        ' Crit1FldSelector. ScanRow counts blank cells in total, not only
                        ' consecutive ones, and error cells are passed over without being counted.
                        ' Setting ScanRow to 26 on a match ends the loop; for example, "Sales" in
                        ' column 4 gives FilePass = 4.
                        Do While ScanRow <= 25
                            CrossHairTemp = objExcel.Worksheets(SheetNum).Cells(RowNum, ColNum)
                            If Not IsError(CrossHairTemp.Value) Then
                                If CrossHairTemp.Value = "" Then
                                    ScanRow = ScanRow + 1
                                Else
                                    If CrossHairTemp.Value = Crit1FldSelector Then
                                        FilePass = ColNum
                                        ScanRow = 26
                                    End If
                                End If
                            End If
                            ColNum = ColNum + 1
                        Loop
                        ' If the header is not found, criterion 1 is disabled rather than failing
                        ' every row.
                        If FilePass = 0 Then AppFlag = 0
                    End If
                    If ColNumCalc Then
                        ColNum = 1
                        ScanRow = 0
                        FilePass2 = 0
                        ' The same header scan is run for criterion 2, putting its column in
                        ' FilePass2.
                        Do While ScanRow <= 25
                            CrossHairTemp = objExcel.Worksheets(SheetNum).Cells(RowNum, ColNum)
                            If Not IsError(CrossHairTemp.Value) Then
                                If CrossHairTemp.Value = "" Then
                                    ScanRow = ScanRow + 1
                                Else
                                    If CrossHairTemp.Value = Crit2FldSelector Then
                                        FilePass2 = ColNum
                                        ScanRow = 26
                                    End If
                                End If
                            End If
                            ColNum = ColNum + 1
                        Loop
                        If FilePass2 = 0 Then ColNumCalc = 0
                    End If
                    ScanRow = 0
                    idx1 = 0
                    Dim RowCalc As Short
                    RowCalc = RowNum + 1
                    ' This walks down the file-name column from row 2. The loop ends after 26
                    ' blank or error cells in total, so a table may have gaps but its end must be
                    ' followed by blank cells.
                    Do While ScanRow <= 25
                        CrossHairTemp = objExcel.Worksheets(SheetNum).Cells(RowCalc, FileNameColScreen)
                        PassStatus = 0
                        If Not IsError(CrossHairTemp.Value) Then
                            If CrossHairTemp.Value = "" Then
                                ScanRow = ScanRow + 1
                            Else
                                FileName = CrossHairTemp.Value
                                If AppFlag Then
                                    ' The result is reset first so that a blank or error criterion
                                    ' cell counts as a failure of that criterion.
                                    PassesAllFilters = 0
                                    CrossHairTemp = objExcel.Worksheets(SheetNum).Cells(RowCalc, FilePass)
                                    If Not IsError(CrossHairTemp.Value) Then
                                        If CrossHairTemp.Value <> "" Then
                                            PassesAllFilters = PassesFilter(Trim(CrossHairTemp.Value), Crit1Op, Crit1Value1, Crit1Value2)
                                        End If
                                    End If
                                End If
                                If ColNumCalc Then
                                    iRowCompPass = 0
                                    CrossHairTemp = objExcel.Worksheets(SheetNum).Cells(RowCalc, FilePass2)
                                    If Not IsError(CrossHairTemp.Value) Then
                                        If CrossHairTemp.Value <> "" Then
                                            iRowCompPass = PassesFilter(Trim(CrossHairTemp.Value), Crit2Op, Crit2Value1, Crit2Value2)
                                        End If
                                    End If
                                End If
                                'Determine whether to test this file based upon logc and test results
                                If AppFlag = 0 And ColNumCalc = 0 Then
                                    PassStatus = -1 'TRUE
                                ElseIf (AppFlag And ColNumCalc) Then
                                    If kg2 = True Then
                                        If (PassesAllFilters And iRowCompPass) Then PassStatus = -1 'True
                                    Else
                                        If (PassesAllFilters Or iRowCompPass) Then PassStatus = -1 'True
                                    End If
                                ElseIf AppFlag Then
                                    PassStatus = PassesAllFilters
                                ElseIf ColNumCalc Then
                                    PassStatus = iRowCompPass
                                End If
                                'If this file meets criteria, process it
                                If (PassStatus And (ColNumCrit3 And And2Flag)) Or ((And2Flag = 0) And ColNumCrit3) Then
                                    iColCompPass = True
                                Else
                                    iColCompPass = 0
                                End If
                                ' DataPath is joined before the name is expanded, so names stored
                                ' in the table are relative to it.
                                FileName = DataPath & FileName
                                'If CondColNum then calculate the value and apply the criterion and name file if it passes the test
                                If iColCompPass Then
                                    ' The row's file is expanded against the store table and
                                    ' GlobCurrFiscalYear. If the result does not exist, the row is
                                    ' dropped even though it passed criteria 1 and 2.
                                    MTXFilesFlag = ExpandCSMatFileName(hMatrixTemp, StoreTableExpanded, FileName, 0, GlobCurrFiscalYear, -1, 0, 0)
                                    If FileExists(MTXFilesFlag) Then
                                        GetMatrix(hMatrixTemp, MTXFilesFlag)
                                        If InStr(CurrColName1, "<") > 0 Then
                                            ColNum1 = GetColNumFromCode(hMatrixTemp, CurrColName1)
                                        Else
                                            ColNum1 = LookupColName(hMatrixTemp, CurrColName1)
                                        End If
                                        GetCell(hMatrixTemp, CriterionNumVal, RowNum1, ColNum1)
                                        ' The value goes through whichever cell of this row
                                        ' CrossHairTemp last pointed at (the criterion 2,
                                        ' criterion 1 or file-name cell) and is read back as text.
                                        ' This puts Excel's cell conversion between GetCell and
                                        ' PassesFilter.
                                        CrossHairTemp.Value = CriterionNumVal
                                        If PassesFilter(CStr(CrossHairTemp.Value), Crit__3FldSelector, Crit3Value1, Crit3Value2) Then
                                            idx1 = idx1 + 1
                                            ReDim Preserve FileNames(idx1)
                                            FileNames(idx1) = FileName
                                        End If
                                    End If
                                ElseIf PassStatus Then
                                    idx1 = idx1 + 1
                                    ReDim Preserve FileNames(idx1)
                                    FileNames(idx1) = FileName
                                End If
                            End If
                        Else
                            ' Error cells in the file-name column count toward the 26-cell stop
                            ' limit.
                            ScanRow = ScanRow + 1
                        End If
                        RowCalc = RowCalc + 1
                    Loop
                    ' With alerts off, Close does not prompt, so any change made to cells above is
                    ' discarded. Quit and releasing the reference then end the Excel instance.
                    objExcel.DisplayAlerts = False
                    objExcel.Workbooks.Close()
                    objExcel.Application.Quit()
                    objExcel = Nothing
                End If
            End If
            DestroyMatrix(hMatrixTemp)
            ' The function returns the count of files put in FileNames, which is 0 when no store
            ' table was usable.
            GetNumComparisonGroupFiles = idx1
        End If
    End Function
    ''' <summary>
    ''' Reads one cell from a matrix as a Double. It maps both the NA value and any error during the
    ''' read to 999999999, so a caller cannot tell those cases apart from a stored 999999999.
    ''' </summary>
    Function GetCleanCellVal(ByVal hMatrixTemp As Long, ByVal RowNum As Short, ByVal FileCol As Short) As Double
        Dim crosshairtemp As Double
        ' Any exception from GetCell or NAConst jumps to the handler instead of reaching the
        ' caller.
        On Error GoTo BadFileErrorHandler

        GetCell(hMatrixTemp, crosshairtemp, RowNum, FileCol)
        If (crosshairtemp = NAConst()) Then
            crosshairtemp = 999999999.0#
        End If
        Return crosshairtemp

BadFileErrorHandler:
        Return 999999999.0#

    End Function
End Module
