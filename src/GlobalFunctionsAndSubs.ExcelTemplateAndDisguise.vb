Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Builds a new Excel workbook from the rows of hMatrixSales and saves it as XLSFileName. Row 1
    ''' holds the matrix column names. Below it come up to three sections: balance sheet, income
    ''' statement and supplemental rows. Each section is chosen by its own "Yes" flag, and each row
    ''' can optionally carry its numbers across the chosen column range.
    ''' </summary>
    Public Sub DoCreateExcelTemplate(ByVal XLSFileName As String, ByVal IncludeBS As String, ByVal IncludePL As String, ByVal IncludeOth As String, ByVal FirstColName As String, ByVal LastColName As String, ByVal IncludeNumbers As String)
        Dim ExcelObj As Object
        Dim FirstCol As Short
        Dim LastCol As Short
        Dim ColIdx As Short
        Dim APIRetVal As Integer
        Dim ColName As String
        Dim AAString As String
        Dim RowIdx As Short
        Dim LastRow As Short
        Dim trimLen As Short
        Dim RowName As String
        Dim NumCells As Double
        Dim CellRow As Short
        Dim CellCol As Short
        Dim RCStringLen As Short
        Dim RowClassNum As Short
        Dim RCString As String = Space(20)
        Dim InsertNumbers As Short

        ' Every section scans matrix rows 1 through VLastRow. A row is picked only by its class
        ' name, so order within a section follows the matrix row order.
        LastRow = VLastRow
        ' Unlike the section flags, which must be "Yes", this flag also accepts "Y". Option
        ' Compare Text makes all these tests case-insensitive. The Short holds -1 for True and 0
        ' for False.
        If IncludeNumbers = "Y" Or IncludeNumbers = "Yes" Then
            InsertNumbers = True
        Else
            InsertNumbers = False
        End If

        ' Late-bound COM automation: one Excel instance and one new workbook are created per call,
        ' and all writes go to its active sheet.
        ExcelObj = CreateObject("Excel.Application")
        ExcelObj.Workbooks.Add()

        ' Both column names are resolved to matrix column indexes, and the inclusive range
        ' FirstCol..LastCol drives every column loop below.
        If FirstColName <> "" Then
            FirstCol = LookupColName(hMatrixSales, FirstColName)
        End If
        If LastColName <> "" Then
            LastCol = LookupColName(hMatrixSales, LastColName)
        End If

        ' Matrix columns map onto sheet columns starting at column B. For example, FirstCol 3 to
        ' LastCol 5 puts the names in B1, C1 and D1, leaving A1 empty above the row-name column.
        CellCol = 2

        For ColIdx = FirstCol To LastCol
            APIRetVal = GetColName(hMatrixSales, ColIdx)
            ColName = GetAPIString(APIRetVal)
            ExcelObj.ActiveSheet.Cells(1, CellCol).Value = ColName
            CellCol = CellCol + 1
        Next ColIdx
        ' RowIdx is the next free sheet row and carries across all three sections, so the sections
        ' stack without gaps beyond their own labels.
        RowIdx = 2

        ' The label goes in column A and the first item two rows lower. For example, the label
        ' sits at A2 and the first balance sheet row at A4. With three such rows, the next
        ' section's label lands at A7.
        If IncludeBS = "Yes" Then
            ExcelObj.ActiveSheet.Cells(RowIdx, 1).Value = "Balance Sheet Items:"
            RowIdx = RowIdx + 2
            For CellRow = 1 To LastRow
                RowClassNum = RCGetRowClass(hMatrixSales, CellRow, 1)
                If RowClassNum > 0 Then
                    ' RCGetClassName fills the 20-character RCString buffer. Only its first 8
                    ' characters are compared, so any class name beginning "ImportBS" qualifies.
                    RCGetClassName(hMatrixSales, 1, RowClassNum, RCString, 20)
                    If Mid(RCString, 1, 8) = "ImportBS" Then
                        APIRetVal = GetRowName(hMatrixSales, CellRow, 1)
                        RowName = GetAPIString(APIRetVal)
                        ExcelObj.ActiveSheet.Cells(RowIdx, 1).Value = RowName
                        ' Numbers are placed in the same sheet columns as their column names in
                        ' row 1. CellCol is reset to 2 for each row so the values line up.
                        If InsertNumbers Then
                            CellCol = 2
                            For ColIdx = FirstCol To LastCol
                                GetCell(hMatrixSales, NumCells, CellRow, ColIdx)
                                ExcelObj.ActiveSheet.Cells(RowIdx, CellCol).Value = NumCells
                                CellCol = CellCol + 1
                            Next ColIdx
                        End If
                        RowIdx = RowIdx + 1
                    End If
                End If
            Next CellRow
        End If

        ' Same scan as the balance sheet section, but it selects rows whose class name starts with
        ' "ImportPL".
        If IncludePL = "Yes" Then
            ExcelObj.ActiveSheet.Cells(RowIdx, 1).Value = "Income Statement Items:"
            RowIdx = RowIdx + 2
            For CellRow = 1 To LastRow
                RowClassNum = RCGetRowClass(hMatrixSales, CellRow, 1)
                If RowClassNum > 0 Then
                    RCGetClassName(hMatrixSales, 1, RowClassNum, RCString, 20)
                    If Mid(RCString, 1, 8) = "ImportPL" Then
                        APIRetVal = GetRowName(hMatrixSales, CellRow, 1)
                        RowName = GetAPIString(APIRetVal)
                        ExcelObj.ActiveSheet.Cells(RowIdx, 1).Value = RowName
                        If InsertNumbers Then
                            CellCol = 2
                            For ColIdx = FirstCol To LastCol
                                GetCell(hMatrixSales, NumCells, CellRow, ColIdx)
                                ExcelObj.ActiveSheet.Cells(RowIdx, CellCol).Value = NumCells
                                CellCol = CellCol + 1
                            Next ColIdx
                        End If
                        RowIdx = RowIdx + 1
                    End If
                End If
            Next CellRow
        End If

        ' Same scan again, selecting class names that start with "ImportOt".
        If IncludeOth = "Yes" Then
            ExcelObj.ActiveSheet.Cells(RowIdx, 1).Value = "Supplemental Data Items:"
            RowIdx = RowIdx + 2
            For CellRow = 1 To LastRow
                RowClassNum = RCGetRowClass(hMatrixSales, CellRow, 1)
                If RowClassNum > 0 Then
                    RCGetClassName(hMatrixSales, 1, RowClassNum, RCString, 20)
                    If Mid(RCString, 1, 8) = "ImportOt" Then
                        APIRetVal = GetRowName(hMatrixSales, CellRow, 1)
                        RowName = GetAPIString(APIRetVal)
                        ExcelObj.ActiveSheet.Cells(RowIdx, 1).Value = RowName
                        If InsertNumbers Then
                            CellCol = 2
                            For ColIdx = FirstCol To LastCol
                                GetCell(hMatrixSales, NumCells, CellRow, ColIdx)
                                ExcelObj.ActiveSheet.Cells(RowIdx, CellCol).Value = NumCells
                                CellCol = CellCol + 1
                            Next ColIdx
                        End If
                        RowIdx = RowIdx + 1
                    End If
                End If
            Next CellRow
        End If

        ' The workbook is saved before alerts are turned off, so any prompt raised by SaveAs
        ' itself is still shown.
        ExcelObj.ActiveWorkbook.SaveAs(XLSFileName)
        ' With alerts off, closing the workbooks and quitting Excel proceed without confirmation
        ' dialogs. Setting the reference to Nothing then drops this code's hold on the Excel
        ' instance.
        ExcelObj.DisplayAlerts = False
        ExcelObj.Workbooks.Close()
        ExcelObj.Application.Quit()
        ExcelObj = Nothing
    End Sub

    ''' <summary>
    ''' Builds the peer comparison group file named CogFileName and returns the store count that
    ''' CreatePercentileFiles reports. The same count is recorded under the [Overall] INI section
    ''' together with the last available history month.
    ''' </summary>
    Public Function DoCreateComparisonGroup(ByVal CogFileName As String) As Short
        Dim Percentiles(0) As String
        Dim NumActStoreCalcs As Short
        Dim LastAvailMonName As String
        Dim SectionName As String
        Dim LastAvailMonIdx As Short
        Dim APIRetVal As Integer

        ' Matrix variables are written to file first, using GlobLastActMonth, before the
        ' percentile files are created.
        SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")
        NumActStoreCalcs = CreatePercentileFiles(CogFileName, hMatrixSales, Percentiles)

        ' "LastHistMon" holds a column index stored as text. It is converted to Short and then
        ' used to look up that column's display name.
        APIRetVal = GetMatrixVar(hMatrixSales, "LastHistMon", "")
        LastAvailMonIdx = CType(GetAPIString(APIRetVal), Short)

        APIRetVal = GetColName(hMatrixSales, LastAvailMonIdx)
        LastAvailMonName = GetAPIString(APIRetVal)
        ' Three keys go into the same INI file passed in: the store count, the last month's column
        ' name and its numeric column index. The two numbers are written as text through Format.
        SectionName = "Overall"
        WriteINIString(CogFileName, SectionName, "Storecount", Format(NumActStoreCalcs))
        WriteINIString(CogFileName, SectionName, "LastAvailMonth", LastAvailMonName)
        WriteINIString(CogFileName, SectionName, "LastAvailCol", Format(LastAvailMonIdx))
        DoCreateComparisonGroup = NumActStoreCalcs
    End Function

    ''' <summary>
    ''' Disguises the matrix in place. Rows are scaled and randomized when MultNum or RandFactor is
    ''' nonzero. Fiscal years are shifted by ShiftNum when it is nonzero. The function then
    ''' re-initializes the globals and rewrites the matrix variables. A zero argument turns its step
    ''' off entirely.
    ''' </summary>
    Public Sub DisguiseData(ByVal ShiftNum As Short, ByVal MultNum As Double, ByVal RandFactor As Double,
                                      ByVal FirstCol As Short, ByVal LastCol As Short)
        Dim ProjCellVal As Double
        Dim ProjFirstCol As Short
        Dim RCStringLen As Short
        Dim RowClassNum As Short
        Dim RCString As String = Space(20)
        Dim FMFlexIdx As Short
        Dim NumFMGroupsSelc As Short
        Dim FMGroupsSelcNames(MaxRevenueStreams) As String
        Dim MultiplyRowsToo As Short
        Dim RandMultRowsToo As Short
        Dim ShiftData As Short
        Dim RowIdx As Short
        Dim ProjFirstRow As Short
        Dim ProjLastRow As Short
        Dim RowIdx2 As Short
        Dim NumRows As Short
        Dim BSFirstRow As Short
        Dim BSLastRow As Short
        Dim ModelName As String
        Dim RowName As String
        Dim LastColName As String
        Dim APIRetVal As Integer

        ' FM flex names are updated before any rows are touched.
        UpdateFMFlexNames(hMatrixSales)

        ' Under Option Strict Off these comparisons give -1 or 0 in Short variables. The Or tests
        ' below therefore act as logical Or.
        MultiplyRowsToo = (MultNum <> 0)
        RandMultRowsToo = (RandFactor <> 0)
        ShiftData = (ShiftNum <> 0)

        ' Rows are located by row name. Every row from "ImportPL 001" through "ImportPL 999", and
        ' then from "ImportBS 001" through "ImportBS 999", goes to MultRowNumDisguise over columns
        ' FirstCol..LastCol.
        If MultiplyRowsToo Or RandMultRowsToo Then
            ProjFirstRow = GetRowNum(hMatrixSales, "ImportPL 001")
            ProjLastRow = GetRowNum(hMatrixSales, "ImportPL 999")
            For RowIdx = ProjFirstRow To ProjLastRow
                MultRowNumDisguise(hMatrixSales, RowIdx, MultNum, RandMultRowsToo, RandFactor, FirstCol, LastCol)
            Next RowIdx
            BSFirstRow = GetRowNum(hMatrixSales, "ImportBS 001")
            BSLastRow = GetRowNum(hMatrixSales, "ImportBS 999")
            For RowIdx = BSFirstRow To BSLastRow
                MultRowNumDisguise(hMatrixSales, RowIdx, MultNum, RandMultRowsToo, RandFactor, FirstCol, LastCol)
            Next RowIdx
        End If

        ' GetMatrixMetrics with argument 1 is converted to Short and used as the row count for the
        ' class-based pass over every row.
        NumRows = CType(GetMatrixMetrics(hMatrixSales, 1), Short)

        ProjFirstRow = GetRowNum(hMatrixSales, "ImportPL 001")
        BSFirstRow = GetRowNum(hMatrixSales, "ImportBS 001")
        If BSFirstRow < ProjFirstRow Then
            ProjFirstRow = BSFirstRow
        End If

        ' This pass picks rows by the leading text of their class name rather than by row name. It
        ' covers projection classes ("BudProj", "Proj") and the four Import classes, including
        ' "ImportSa".
        For RowIdx = 1 To NumRows
            RowClassNum = RCGetRowClass(hMatrixSales, RowIdx, 1)
            If RowClassNum > 0 Then
                RCGetClassName(hMatrixSales, 1, RowClassNum, RCString, 20)
                If Mid(RCString, 1, 7) = "BudProj" Or Mid(RCString, 1, 4) = "Proj" Then
                    If MultiplyRowsToo Or RandMultRowsToo Then
                        MultRowNumDisguise(hMatrixSales, RowIdx, MultNum, RandMultRowsToo, RandFactor, FirstCol, LastCol)
                    End If
                End If
                If Mid(RCString, 1, 8) = "ImportPL" Or Mid(RCString, 1, 8) = "ImportBS" Or Mid(RCString, 1, 8) = "ImportOt" Or Mid(RCString, 1, 8) = "ImportSa" Then
                    If MultiplyRowsToo Or RandMultRowsToo Then
                        MultRowNumDisguise(hMatrixSales, RowIdx, MultNum, RandMultRowsToo, RandFactor, FirstCol, LastCol)
                    End If
                End If
            End If
        Next RowIdx
        ' After scaling, the matrix is recalculated. If the plug logic file for GlobModelName
        ' exists, it is associated and the matrix recalculated. The matrix is then associated with
        ' the name read from metric 6 and recalculated once more.
        If MultiplyRowsToo Or RandMultRowsToo Then
            APIRetVal = GetMatrixMetrics(hMatrixSales, 6)
            LastColName = GetAPIString(APIRetVal)
            ModelName = GetPlugLogicFileName(GlobModelName)
            CalcMatrix(hMatrixSales)
            If ModelName <> "" Then
                If FileExists(ModelName) Then
                    APIRetVal = AssociateLogicWithMatrix(hMatrixSales, ModelName)
                    CalcMatrix(hMatrixSales)
                    APIRetVal = AssociateLogicWithMatrix(hMatrixSales, LastColName)
                End If
            End If
            CalcMatrix(hMatrixSales)
        End If
        If ShiftData Then
            APIRetVal = GetMatrixVar(hMatrixSales, "CurrFiscalYear", "")
            ' The stored fiscal year is read as text, shifted and written back. Column names are
            ' rebuilt from the new year. For example, a ShiftNum of -2 lowers GlobCurrFiscalYear
            ' by 2 before SetFMColNames runs.
            GlobCurrFiscalYear = CType(GetAPIString(APIRetVal), Short) + ShiftNum
            SetFMColNames(hMatrixSales, GlobCurrFiscalYear, GlobModelName, GlobFYEnd)
            APIRetVal = SetMatrixVar(hMatrixSales, "CurrFiscalYear", Format(GlobCurrFiscalYear))
            APIRetVal = GetMatrixVar(hMatrixSales, "CurrFiscalYear", "")
            ProjFirstCol = CType(GetAPIString(APIRetVal), Short)
        End If

        ' Globals are re-initialized and the matrix variables rewritten whether or not any
        ' disguise step ran.
        InitNewMTXGlobals()
        SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")

        GlobSaveAsNeedToSaveOtherFiles = False

    End Sub

    '*********************************************************************************************
    '*  Function:    GetGlobConsolListFileName
    '*
    '*  Description: This function determines whether there is a consol list to open when launching the 
    '*                 application, and loads the consol wizard preferences from the user profile.
    '*
    '*********************************************************************************************
    Public Function GetGlobConsolListFileName(ByVal ModelName As String) As String

        Dim IgnoreLenOfString As Short
        Dim RetString As String
        Dim FileName As String
        Dim ControlFileName As String
        Dim ModelSection As String
        Dim SubDir As String
        Dim LabelName As String
        Dim RetBuff As String
        Dim UserProfileFile As String

        ' Looks up the user's profile INI for the model. All consolidation wizard preferences
        ' below are read from its "ConsolWizard" section.
        UserProfileFile = GetUserProfileFile(ModelName, GlobUserName)
        ' The return value is set to empty first, so the early exit for an empty ModelName returns
        ' "", meaning no consolidation list to open.
        GetGlobConsolListFileName = ""

        If ModelName = "" Then
            Exit Function
        End If

        ' models.ini in the application folder can give the model a "SubDir". When it is absent,
        ' GlobModelName is used instead.
        FileName = AppPath & "\" & "models.ini"

        ModelSection = ModelName
        SubDir = ReadINIString(ModelSection, "SubDir", FileName, IgnoreLenOfString)
        If SubDir = "" Then
            SubDir = GlobModelName
        End If

        ControlFileName = GetControlFileName(ModelName)

        LabelName = "ConsolWizard"

        ' The returned file name is whatever "LastConsolListUsed" holds, and it is empty when the
        ' key is missing.
        RetString = ReadINIString(LabelName, "LastConsolListUsed", UserProfileFile, IgnoreLenOfString)
        GetGlobConsolListFileName = RetString

        ' Unlike the other settings, this one has no default. An empty value leaves
        ' GlobByRowDecimals unchanged, and a non-numeric value makes the Short conversion throw.
        RetBuff = ReadINIString(LabelName, "LastByRowDecimals", UserProfileFile, IgnoreLenOfString)
        If RetBuff <> "" Then
            GlobByRowDecimals = CType(RetBuff, Short)
        End If

        ' Each text preference is first reset to its default and then replaced by the stored value
        ' when that value is non-empty. For example, a missing "LastConsolPref" leaves
        ' GlobConsolPref as "Consol".
        RetBuff = ReadINIString(LabelName, "LastConsolPref", UserProfileFile, IgnoreLenOfString)
        GlobConsolPref = "Consol"
        If RetBuff <> "" Then
            GlobConsolPref = RetBuff
        End If
        RetBuff = ReadINIString(LabelName, "LastConsolCountPref", UserProfileFile, IgnoreLenOfString)
        GlobConsolCountPref = "All"
        If RetBuff <> "" Then
            GlobConsolCountPref = RetBuff
        End If
        RetBuff = ReadINIString(LabelName, "LastByColPref", UserProfileFile, IgnoreLenOfString)
        GlobByColPref = "ConsolNodesFirst"
        If RetBuff <> "" Then
            GlobByColPref = RetBuff
        End If
        RetBuff = ReadINIString(LabelName, "LastByRowPref", UserProfileFile, IgnoreLenOfString)
        GlobByRowPref = "Actuals"
        If RetBuff <> "" Then
            GlobByRowPref = RetBuff
        End If
        RetBuff = ReadINIString(LabelName, "LastByRowName", UserProfileFile, IgnoreLenOfString)
        GlobStickyRowName = "Total Sales"
        If RetBuff <> "" Then
            GlobStickyRowName = RetBuff
        End If
        ' Only the stored text "Yes" (any case, under Option Compare Text) turns this flag on. Any
        ' other value, including an empty one, leaves it at 0.
        RetBuff = ReadINIString(LabelName, "LastUseByrowLongNames", UserProfileFile, IgnoreLenOfString)
        GlobUseByrowLongNames = 0
        If RetBuff = "Yes" Then
            GlobUseByrowLongNames = True
        End If
        RetBuff = ReadINIString(LabelName, "LastShowTopLevelForecast", UserProfileFile, IgnoreLenOfString)
        GlobShowTopLevelForecast = 0
        If RetBuff = "Yes" Then
            GlobShowTopLevelForecast = True
        End If
        ' Text default with override, like the preferences above: "Consolidate" stays unless the
        ' profile stores another value.
        RetBuff = ReadINIString(LabelName, "LastByRowLongNamesPref", UserProfileFile, IgnoreLenOfString)
        GlobByRowLongNamesPref = "Consolidate"
        If RetBuff <> "" Then
            GlobByRowLongNamesPref = RetBuff
        End If
        RetBuff = ReadINIString(LabelName, "LastCreateNodeNames", UserProfileFile, IgnoreLenOfString)
        GlobConsolCreateNodeNames = 0
        If RetBuff = "Yes" Then
            GlobConsolCreateNodeNames = True
        End If

    End Function


End Module
