Option Compare Text
Imports WindowsApplication1.EncoreFunctions
Imports WindowsApplication1.PrivateProfileFunctionsInterface
Imports WindowsApplication1.WinFunctionInterface
Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Rebuilds hMatrixSales from another model's saved matrix. Its columns are matched to the
    ''' source's columns by name, then mapped source rows are summed into the rows named by the
    ''' GLRowMapping section of RowMapFileName. Nothing happens unless both files exist.
    ''' </summary>
    Sub MigrateModel(ByVal MtxFileName As String, ByVal RowMapFileName As String)
        Dim DestFirstMonth As Integer
        Dim SrcColsToCopy As Short
        Dim i As Short
        Dim DestFirstCol As Short
        Dim DestColName As String
        Dim SrcFirstCol As Short
        Dim ModelNameInverse As Integer
        Dim FileName As String
        Dim hSrcHMTX As Long
        Dim NumGLLines As String
        Dim NumMappedLines As Short
        Dim GLLineName As String
        Dim SFDCLineName As String
        Dim SrcRowNum As Short
        Dim DestRowNum As Short
        Dim j As Short
        Dim DestCellVal As Double
        Dim SrcCellVal As Double
        Dim RowNum As Short
        Dim MapRowNum As Short
        Dim DefaultVal As Short
        Dim KeyCoord() As Short
        If FileExists(MtxFileName) = False Or FileExists(RowMapFileName) = False Then
            Exit Sub
        End If
        FileName = MtxFileName
        ' The source matrix gets its own logic, taken from the ModelName variable stored in it, so
        ' it can be read on its own terms before any cells are copied.
        hSrcHMTX = CreateMatrix(1, 0, 0)
        GetMatrix(hSrcHMTX, FileName)
        If GlobSaveDMF <> 0 Then RestoreDMF(hSrcHMTX, FileName)
        ModelNameInverse = GetMatrixVar(hSrcHMTX, "ModelName", "")
        LogicFileName = GetLogicFileName(GetAPIString(ModelNameInverse), 0)
        AssociateLogicWithMatrix(hSrcHMTX, LogicFileName)
        SrcColsToCopy = GetMatrixMetrics(hMatrixSales, 2)
        Dim MM As Short = GetMatrixMetrics(hMatrixSales, 1)
        ' The destination is zeroed first because the copy loop below adds into cells rather than
        ' overwriting them.
        Call ZeroMatrix(hMatrixSales)
        ' KeyCoord(destination column) holds the matching source column, or 0 when none matches;
        ' index 0 is unused.
        ReDim KeyCoord(SrcColsToCopy)
        DestFirstCol = 1
        ' Each search starts just after the previous match, so matched source columns always rise
        ' from left to right. For example, if destination column 1 matches source column 4, column
        ' 2 is searched from source column 5 onward, and any earlier duplicate name is skipped.
        For SrcFirstCol = 1 To SrcColsToCopy
            DestColName = GetAPIString(GetColName(hMatrixSales, SrcFirstCol))
            i = FindMatchingCol(hSrcHMTX, DestFirstCol, DestColName)
            If i > 0 Then
                KeyCoord(SrcFirstCol) = i
                DestFirstCol = i + 1
            Else
                KeyCoord(SrcFirstCol) = 0
            End If
        Next
        NumGLLines = ReadINIString("GLRowMapping", "NumItems", RowMapFileName, DefaultVal)
        If NumGLLines <> "" Then
            ' NumItems must be numeric here, since CInt raises an error on any other text.
            NumMappedLines = CInt(NumGLLines)
            For MapRowNum = 1 To NumMappedLines
                ' Entries flagged Omitted=Yes are skipped; each key carries the mapping index as
                ' its suffix.
                If ReadINIString("GLRowMapping", "Omitted" & Format(MapRowNum, ""), RowMapFileName, DefaultVal) <> "Yes" Then
                    GLLineName = ReadINIString("GLRowMapping", "GLLine" & Format(MapRowNum, ""), RowMapFileName, DefaultVal)
                    SFDCLineName = ReadINIString("GLRowMapping", "MappedTo" & Format(MapRowNum, ""), RowMapFileName, DefaultVal)
                    SrcRowNum = GetRowNum(hSrcHMTX, GLLineName)
                    DestRowNum = GetRowNum(hMatrixSales, SFDCLineName)
                    ' A mapping is ignored when either row name is missing from its matrix.
                    If SrcRowNum <> 0 And DestRowNum <> 0 Then
                        For j = 1 To SrcColsToCopy
                            If KeyCoord(j) <> 0 Then
                                GetCell(hSrcHMTX, SrcCellVal, SrcRowNum, KeyCoord(j))
                                GetCell(hMatrixSales, DestCellVal, DestRowNum, j)
                                ' Because the value is added rather than placed, several GL lines
                                ' mapped to the same destination row accumulate. For example, 100
                                ' and 50 mapped to one row give 150.
                                PutCell(hMatrixSales, SrcCellVal + DestCellVal, DestRowNum, j)
                            End If
                        Next
                    End If
                End If
            Next
        End If
        RowNum = GetRowNum(hMatrixSales, "Current Month")
        ' The last actual month goes into column 1 of the Current Month row when that row exists.
        ' The matrix is then recalculated so derived rows reflect the copied actuals.
        If RowNum <> 0 Then PutCell(hMatrixSales, GlobLastActMonth, RowNum, 1)
        CalcMatrix(hMatrixSales)
        DestroyMatrix(hSrcHMTX)
    End Sub


    ''' <summary>
    ''' Imports an older model into hMatrixSales. It copies every column whose name matches, brings
    ''' over each row's flex name by row label, and carries over the source's DDT table file. Last,
    ''' it applies the source's last actual month.
    ''' </summary>
    Public Sub DoMigrateMatrix(ByVal FromFileName As String)
        Dim SrcColsToCopy As Short
        Dim hSrcHMTX As Long
        Dim i As Short
        Dim DestFirstCol As Short
        Dim DestColName As String
        Dim SrcFirstCol As Short
        Dim Extract As lpExtract
        Dim RowNum As Short
        Dim SrcRowNum As Short
        Dim DestRowNum As Short
        Dim RowName As String
        Dim FlexName As String
        Dim CSDDTableFile As String
        Dim LastActMonth As Short
        Dim DestDDTableFile As String

        If FileExists(FromFileName) = False Then
            Exit Sub
        End If
        hSrcHMTX = CreateMatrix(1, 0, 0)
        GetMatrix(hSrcHMTX, FromFileName)
        ' The last actual month is read before the source matrix is destroyed, and applied after
        ' the copy.
        LastActMonth = GetMatrixVarInt(hSrcHMTX, "LastActMonth", 0)
        SrcColsToCopy = GetMatrixMetrics(hMatrixSales, 2)
        SrcRowNum = GetMatrixMetrics(hMatrixSales, 1)
        ' Each extract covers all destination rows and a single column. Only the column positions
        ' change inside the loop.
        With Extract
            .MtxFirstRow = 1
            .FileFirstRow = 1
            .NumRows = SrcRowNum
            .NumCols = 1
        End With
        DestFirstCol = 1
        ' Columns are matched in the same forward-only way as in MigrateModel, so each source
        ' column is used at most once.
        For SrcFirstCol = 1 To SrcColsToCopy
            DestColName = GetAPIString(GetColName(hMatrixSales, SrcFirstCol))
            i = FindMatchingCol(hSrcHMTX, DestFirstCol, DestColName)
            If i > 0 Then
                Extract.MtxFirstCol = SrcFirstCol
                Extract.FileFirstCol = i
                ' Extracts as the Matching type (not the computed)
                ExtractActiveMatrix(hMatrixSales, 1, hSrcHMTX, Extract, 16)
                DestFirstCol = i + 1
            End If
        Next
        ' Flex names follow the row label rather than the row position, so rows that were
        ' reordered or added between models still pick up the right name.
        For SrcRowNum = 1 To GetMatrixMetrics(hSrcHMTX, 1)
            RowName = GetAPIString(GetRowName(hSrcHMTX, SrcRowNum, 0))
            DestRowNum = GetRowNum(hMatrixSales, RowName)
            If DestRowNum > 0 Then
                FlexName = GetAPIString(GetFlexName(hSrcHMTX, SrcRowNum))
                Call SetFlexName(hMatrixSales, DestRowNum, FlexName)
            End If
        Next
        CSDDTableFile = GetDDTableFile(FromFileName) ' Will append new ext since looking for DDT, not MTX
        ' The DDT copy needs a current model file name, because the destination name is derived
        ' from FMFileName with a .DDT extension.
        If FileExists(CSDDTableFile) And FMFileName <> "" Then
            DestDDTableFile = GetBaseFileName(FMFileName) & ".DDT" ' Sets the DDT file when importing a CSD model
            CopyFile(CSDDTableFile, DestDDTableFile)
        End If
        DestroyMatrix(hSrcHMTX)
        Call DoSetLastActMonth(Format(LastActMonth, ""), "")
        CalcMatrix(hMatrixSales)
    End Sub
    ''' <summary>
    ''' Converts the projection months into whole years. Integer division drops any partial year,
    ''' so 60 months gives 5, and 18 months gives 1.
    ''' </summary>
    Function GetDefaultNumProjYearsAsMonths() As Short
        Dim Result As Short
        Result = GetNumProjMonths(GlobModelName) \ 12
        Return Result
    End Function
    ''' <summary>
    ''' Clears the per-model import, mapping and company settings so a new model carries none of the
    ''' previous model's state. GlobClassHeaderLines goes back to 1 rather than 0.
    ''' </summary>
    Public Sub InitNewMTXGlobals()
        Dim i As Short
        For i = 1 To MaxRevenueStreams
            GlobRevStreamName(i) = ""
        Next
        FMFileName = ""
        GlobTempDDTableFileName = ""
        GlobPLImportFile = ""
        GlobDoingJobClass = 0
        GlobClassHeaderLines = 1
        GlobBSImportFile = ""
        GlobPLWorkSheetName = ""
        GlobBSWorkSheetName = ""
        GlobRowMapFileName = ""
        GlobLastMonthLoadedStr = ""
        GLobImportType = ""
        GlobForecastMapFileName = ""
        GlobColMapFileName = ""
        GlobIDFFileName = ""
        GlobImportDefFile = ""
        GlobImportTimeStamp = ""
        GlobCompName = ""
        GlobCase = ""
        GlobCompID = ""
    End Sub
    ''' <summary>
    ''' Sets up hMatrixSales as a new model. First the matrix type flags are set, then the fiscal
    ''' year, then the model type and its date handling. Logic is set up with an optional override
    ''' for consolidations, and the projection years are stored. The import globals are cleared
    ''' last.
    ''' </summary>
    Sub DoNewMatrix(ByVal NewCurrFiscalYear As String, ByVal NewLastActMonth As String, ByVal NewFYEnd As String, ByVal NewModelName As String, ByVal NewMatrixType As String, ByVal OverrideLogicFile As String)
        GlobBenchMarkOnly = False
        GlobDoingConsol = False
        ' Both flags and the consolidation spec are cleared first, so a type other than Benchmark
        ' or Consol leaves them off.
        GlobConsolSpecFile = ""
        If NewMatrixType = "Benchmark" Then
            GlobBenchMarkOnly = True
        ElseIf NewMatrixType = "Consol" Then
            GlobDoingConsol = True
        End If
        If NewCurrFiscalYear <> "" Then
            ' A fiscal year that is not numeric is ignored, and the current GlobCurrFiscalYear is
            ' kept.
            If IsNumeric(NewCurrFiscalYear) Then
                GlobCurrFiscalYear = NewCurrFiscalYear
            End If
        End If
        GlobModelType = GetModelType(NewModelName)
        Dim LogicFileName As String
        Dim FileName As String
        Dim ShortFileName As String
        ' For daily models, NewFYEnd is the ending date of the first week. Column 7 is named with
        ' that date and column 1 with the date six days earlier, so a week ending on the 7th names
        ' column 1 with the 1st.
        If GlobModelType = ModType.Daily Then
            If NewFYEnd <> "" Then
                GlobEndDateWeek1 = NewFYEnd
                SetColName(hMatrixSales, 7, GlobEndDateWeek1)
                Dim DateWeek1ValueStr As Date = DateAdd("d", -6, CDate(GlobEndDateWeek1))
                SetColName(hMatrixSales, 1, Format(DateWeek1ValueStr, "M/d/yyyy")) ' Sets the date of week 1 as column 1's name
            End If
            DoSetLastActDate(GlobEndDateWeek1)
            ' The last actual date defaults to the end of week 1. NewLastActMonth overrides it
            ' only in the global, after DoSetLastActDate has already been called with the week-end
            ' date.
            GlobLastActDate = GlobEndDateWeek1
            If NewLastActMonth <> "" Then GlobLastActDate = NewLastActMonth
            SetFMColNames(hMatrixSales, GlobCurrFiscalYear, If(NewModelName <> "", NewModelName, GlobModelName), GlobFYEnd)
            UpdateColumnDate()
        Else
            ' For other model types, NewFYEnd is a numeric fiscal-year-end value and is ignored if
            ' it is not numeric.
            If NewFYEnd <> "" Then
                If IsNumeric(NewFYEnd) Then
                    GlobFYEnd = NewFYEnd
                End If
            End If
        End If
        If NewModelName <> "" Then GlobModelName = NewModelName
        If NewMatrixType = "Consol" Then
            GlobDoingConsol = True
            LogicFileName = GetConsolLogicFileName(GlobModelName)
            GlobUseOverrideLogic = 0
            ' The override logic file is used only if its expanded path exists. In that case
            ' SetupMatrices is called with True and the short name is stored in the matrix.
            ' Otherwise the stored override name is cleared and the consolidation logic file is
            ' kept.
            If OverrideLogicFile <> "" Then
                FileName = ExpandCSMatFileName(hMatrixSales, "", OverrideLogicFile, 0, 0, 0, True, 0)
                If FileExists(FileName) Then
                    Call SetupMatrices(hMatrixSales, "", "", True)  ' initializes module level globals GlobBegMonth, etc.
                    LogicFileName = FileName
                    ShortFileName = GetShortFileName(FileName, "ModelPath")
                    SetMatrixVar(hMatrixSales, "OverrideLogicFile", ShortFileName)
                    GlobUseOverrideLogic = True
                Else
                    Call SetupMatrices(hMatrixSales, "", "", False)  ' initializes module level globals GlobBegMonth, etc.
                    SetMatrixVar(hMatrixSales, "OverrideLogicFile", "")
                End If
            Else
                Call SetupMatrices(hMatrixSales, "", "", False)  ' initializes module level globals GlobBegMonth, etc.
                SetMatrixVar(hMatrixSales, "OverrideLogicFile", "")
            End If
            AssociateLogicWithMatrix(hMatrixSales, LogicFileName)
        Else
            ' Non-consolidation models always clear any stored override logic file name.
            Call SetupMatrices(hMatrixSales, "", "", False)  ' initializes module level globals GlobBegMonth, etc.
            SetMatrixVar(hMatrixSales, "OverrideLogicFile", "")
        End If
        Dim NumYears As Short
        NumYears = GetDefaultNumProjYearsAsMonths()
        ' The year count is stored as text in the NumProjYearsAsMonths matrix variable.
        SetMatrixVar(hMatrixSales, "NumProjYearsAsMonths", Format(NumYears, ""))
        UpdateNYFlag()
        InitNewMTXGlobals()
        GlobNumNotes = 0
    End Sub
End Module
