Option Compare Text

Imports System.Reflection
Imports System.Math
Imports System.IO.Compression

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Rolls child forecast matrix files up into their parent nodes, level by level. The parent
    ''' tree comes from the INI file FileName, read from Level5 down to Level1. For each parent, its
    ''' children are summed into the shared hMatrixSales. In count mode, per-cell counts go into
    ''' hMatrixConsol. The parent is saved as a sum, and optionally as a .RAW.MTX copy, a
    ''' count-weighted or child-count .AVG.MTX average and a .COUNT.MTX file. The caller's working
    ''' model is saved first and reloaded at the end, because every parent overwrites hMatrixSales
    ''' and several globals. GetCFFocusFile finds the cash-flow focus file, and
    ''' DoCFFocusOtherDrilldown writes an include file of the ranked rows that are not among the top
    ''' rows.
    ''' </summary>
    Function DoConsolidateSCLFile(ByVal FileName As String, _
            ByVal DataPath As String, ByVal ConsolType As String, ByVal CurrFiscalYear As Short, _
            ByVal CreateLongRowNames As Short, ByVal CountPref As String, ByVal ConsolSetNodeNames As Short, _
            ByVal OverrideLogicFile As String, _
            ByVal ElimFileToIgnore As String) As Short
        If DataPath = "" Then
            DataPath = GlobDataPath
        End If

        Dim CurrIniFileName As String
        Dim iTempString As String
        Dim SectionName As String
        Dim i, j, NumParents, NumChildren, p As Short
        Dim iParentName As String
        Dim ParentCol, ParentRow, ChildCol, ChildRow As Short
        Dim ChildFileName, TempString As String
        Dim ChildDataFilePath, ChildDataFileName As String
        Dim ConsolSCLFileName As String

        Dim lpExtract As lpExtract
        Dim LastHistoryMonth, NumMonthsPerCol, CurrMonthRow, BudgetRowNum, CountRowNum As Short
        Dim ChildCurrMonth As Double
        Dim FastCurrMonthRow, Col, NumChildren2 As Short
        Dim BaseFileName, CountFileName, MatrixSaveFileName As String
        Dim ConsolDemand, ChildDemand, ConsolCount, ChildCount, LoopCount As Double
        Dim ComponentCount As Short
        Dim OriginalFMFileName As String
        Dim CompID, CompName, CaseName As String
        Dim BigLogoFileName As String
        Dim LongNameFileName As String
        Dim hMatrixConsol As Long
        Dim hMatrixParent As Long
        Dim BenchMark As Short
        Dim IniStatus As Short
        Dim Pos As Short

        ' FMFileName is kept because it is restored before the reload at the end; the batch save
        ' just below persists the working model, since hMatrixSales is zeroed and overwritten for
        ' every parent.
        OriginalFMFileName = FMFileName

        DoSaveMatrixBatch(FMFileName, "")

        ' A zero year keeps the current global fiscal year.
        If CurrFiscalYear <> 0 Then GlobCurrFiscalYear = CurrFiscalYear
        GlobLastActMonth = GetFirstChildLastAstMonth(FileName)

        ' These dimensions are read from the currently loaded model, before DoNewMatrix runs. They
        ' fix the column width of every extract and of the count matrix.
        VLastRow = GetMatrixMetrics(hMatrixSales, 1)
        VLastCol = GetMatrixMetrics(hMatrixSales, 2)

        GetConsolLogicFileName(GlobModelName)

        'Create a matrix that we'll count in if not counting ALL nodes
        If CountPref <> "All" Then
            ' The count matrix exists only when CountPref is not "All", and it is destroyed on every
            ' exit under the same test.
            hMatrixConsol = CreateMatrix(1, 0, 0)

            LoopCount = CLng(VLastRow) * CLng(VLastCol)

            CountFileName = GetLogicFileName(GlobModelName, -1)
            BenchMark = -1

            SetMatrixMetrics(hMatrixConsol, 2, VLastCol)
            AssociateLogicWithMatrix(hMatrixConsol, CountFileName)
            SetFMColNames(hMatrixConsol, GlobCurrFiscalYear, GlobModelName, GlobFYEnd)
            SetMatrixVar(hMatrixConsol, "ModelName", GlobModelName)
            Call SetUpNewMatrixVars(hMatrixConsol)
            SetMatrixVar(hMatrixConsol, "BenchMark", Format(BenchMark, ""))

        End If

        ComponentCount = 0

        ' A missing consolidation file returns 0 children before any parent is written.
        If Not FileExists(FileName) Then
            DoConsolidateSCLFile = 0
            If CountPref <> "All" Then
                DestroyMatrix(hMatrixConsol)
            End If
            Exit Function
        End If

        DoNewMatrix("", "", "", "", "Consol", OverrideLogicFile)

        lpExtract.MtxFirstCol = 1
        lpExtract.FileFirstCol = 1
        lpExtract.NumCols = VLastCol


        ' Rows up to the largest of these three row numbers are header rows, so extraction starts
        ' on the next row. For example, rows 2, 3 and 4 give LastHistoryMonth 4 and
        ' FastCurrMonthRow 5.
        LastHistoryMonth = GetRowNum(hMatrixSales, "Current Month")
        CurrMonthRow = GetRowNum(hMatrixSales, "Last History Col")
        If CurrMonthRow > LastHistoryMonth Then LastHistoryMonth = CurrMonthRow

        NumMonthsPerCol = GetRowNum(hMatrixSales, "Months per Col")
        If NumMonthsPerCol > LastHistoryMonth Then LastHistoryMonth = NumMonthsPerCol

        FastCurrMonthRow = LastHistoryMonth + 1

        'Need to take older SCLs without a budget row into account and set accordingly.
        BudgetRowNum = GetRowNum(hMatrixSales, "Budget")
        ' Without a Budget row, the extract runs to the last row of the matrix.
        If BudgetRowNum = 0 Then
            BudgetRowNum = VLastRow
        End If

        'Need to find out where the Count Row is
        CountRowNum = GetRowNum(hMatrixSales, "Count")

        lpExtract.MtxFirstRow = FastCurrMonthRow
        lpExtract.FileFirstRow = FastCurrMonthRow
        ' The row count is inclusive: FastCurrMonthRow 5 and Budget row 40 give 36 rows.
        lpExtract.NumRows = BudgetRowNum - FastCurrMonthRow + 1

        ' This scratch matrix only reads identity variables from an existing parent file.
        hMatrixParent = CreateMatrix(1, 0, 0)

        ' Going from the deepest level upward means a parent saved at one level already exists on
        ' disk when a shallower level reads it as a child.
        For i = 5 To 1 Step -1
            SectionName = "Level" & Format(i)
            TempString = ReadINIString(SectionName, "NumParents", FileName, IniStatus)
            ' A level with no NumParents entry is skipped.
            If TempString <> "" Then
                NumParents = CShort(TempString)
                For p = 1 To NumParents
                    iParentName = ReadINIString(SectionName, "Parent" & Format(p), FileName, IniStatus)
                    TempString = ReadINIString(iParentName, "NumChildren", FileName, IniStatus)
                    ' Zeroing happens before the NumChildren check, so a parent without children
                    ' still starts from an empty matrix.
                    ZeroMatrix(hMatrixSales)
                    If CountPref <> "All" Then
                        ZeroMatrix(hMatrixConsol)
                    End If
                    If TempString <> "" Then
                        NumChildren = CShort(TempString)
                        ConsolCount = 0
                        ChildDataFilePath = GetPathOnly(GlobIniFileName_AllModels)
                        For j = 1 To NumChildren

                            ChildFileName = ReadINIString(iParentName, "ChildName" & Format(j), FileName, IniStatus)
                            ' NumChildrenN is the child's own child count, and zero marks a leaf.
                            ' The flag passed to AddIfCountNonZero is -1 for leaves and 0 for
                            ' consolidated children.
                            NumChildren2 = 0
                            TempString = ReadINIString(iParentName, "NumChildren" & Format(j), FileName, IniStatus)
                            If TempString <> "" Then
                                NumChildren2 = CShort(TempString)
                            End If
                            ' The eliminated file is neither summed nor counted.
                            If ChildFileName <> ElimFileToIgnore Then
                                ChildDataFileName = DataPath & ChildFileName
                                If FileExists(ChildDataFileName) Then
                                    ' The count covers every child file found, across all levels,
                                    ' and is the function's result.
                                    ComponentCount = ComponentCount + 1
                                    ConsolCount = ConsolCount + 1

                                    If CountPref = "All" Then
                                        ExtractMatrixFile(hMatrixSales, 2, ChildDataFileName, lpExtract, 0)
                                    Else

                                        If NumChildren2 = 0 Then
                                            AddIfCountNonZero(ChildDataFileName, CountRowNum, lpExtract, hMatrixConsol, -1)

                                        Else
                                            'Need to go get the count file
                                            Pos = InStrRev(ChildDataFileName, ".CON.MTX")
                                            If Pos = 0 Then
                                                AddIfCountNonZero(ChildDataFileName, CountRowNum, lpExtract, hMatrixConsol, 0)
                                            Else
                                                'Need to see whether we're reading a RAW or a CON file
                                                iTempString = Mid(ChildDataFileName, 1, Pos - 1) & ".RAW.MTX"
                                                If FileExists(iTempString) Then
                                                    AddIfCountNonZero(iTempString, CountRowNum, lpExtract, hMatrixConsol, 0)
                                                    ' The raw file is deleted right after it is read, so
                                                    ' it feeds only one parent.
                                                    Kill(iTempString)
                                                End If

                                                CountFileName = Mid(ChildDataFileName, 1, Pos - 1) & ".COUNT.MTX"

                                                If FileExists(CountFileName) Then

                                                    ' The extract window is set again to the same rows
                                                    ' and columns used for the sums.
                                                    lpExtract.MtxFirstRow = FastCurrMonthRow
                                                    lpExtract.FileFirstRow = FastCurrMonthRow
                                                    lpExtract.NumRows = BudgetRowNum - FastCurrMonthRow + 1

                                                    lpExtract.MtxFirstCol = 1
                                                    lpExtract.FileFirstCol = 1
                                                    lpExtract.NumCols = VLastCol

                                                    ExtractMatrixFile(hMatrixConsol, 2, CountFileName, lpExtract, 0)
                                                End If
                                            End If
                                        End If
                                    End If

                                    BaseFileName = GetBaseFileName(ChildDataFileName)

                                End If
                            End If
                        Next j

                        MatrixSaveFileName = DataPath & iParentName

                        'PR5843-Check if this is a con or raw file and if RAW then, save as MTX rather than CON.MTX
                        Pos = InStrRev(MatrixSaveFileName, ".CON.MTX")
                        ' The raw file takes the .CON.MTX stem, for example "North.CON.MTX"
                        ' becomes "North.RAW.MTX". A name without .CON.MTX just gets ".RAW.MTX"
                        ' appended.
                        If Pos > 0 Then
                            iTempString = Mid(MatrixSaveFileName, 1, Pos - 1) & ".RAW.MTX"
                        Else
                            iTempString = MatrixSaveFileName & ".RAW.MTX"
                        End If


                        If ConsolType = "AVG" Or ConsolType = "BOTH" Then
                            ' The raw sums are written before CalcMatrix, so that the BOTH branch
                            ' can read back the uncalculated sums.
                            DoSaveMatrixConsol(hMatrixSales, iTempString)
                        End If

                        UpdateCurrentMonthOnly()
                        CalcMatrix(hMatrixSales)

                        ' When the parent file already exists, ConsolSetNodeNames 0 copies the
                        ' company name, ID, case and logo variables from it and loads its .FLX
                        ' sibling. Otherwise CompName becomes the file name. If the parent file is
                        ' missing, these variables keep whatever the previous parent left.
                        If FileExists(MatrixSaveFileName) Then
                            If ConsolSetNodeNames = 0 Then
                                GetMatrix(hMatrixParent, MatrixSaveFileName)
                                GlobCompName = GetAPIString(GetMatrixVar(hMatrixParent, "CompName", ""))
                                GlobCompID = GetAPIString(GetMatrixVar(hMatrixParent, "CompID", ""))
                                GlobCase = GetAPIString(GetMatrixVar(hMatrixParent, "CaseName", ""))
                                BigLogoFileName = GetAPIString(GetMatrixVar(hMatrixParent, "BigLogoFileName", ""))
                                Call SetMatrixVar(hMatrixSales, "CompName", GlobCompName)
                                Call SetMatrixVar(hMatrixSales, "CompID", GlobCompID)
                                Call SetMatrixVar(hMatrixSales, "CaseName", GlobCase)
                                Call SetMatrixVar(hMatrixSales, "BigLogoFileName", BigLogoFileName)

                                ' InStr finds the first ".MTX", so "North.CON.MTX" yields
                                ' "North.CON.FLX".
                                Pos = InStr(MatrixSaveFileName, ".MTX")
                                If Pos > 0 Then
                                    TempString = Mid(MatrixSaveFileName, 1, Pos - 1) & ".FLX"
                                    If FileExists(TempString) Then
                                        GetFLXFile(hMatrixSales, TempString)
                                    End If

                                End If
                            Else
                                GlobCompName = GetFileOnly(MatrixSaveFileName)
                                Call SetMatrixVar(hMatrixSales, "CompName", GlobCompName)
                            End If


                        End If

                        Call SetMatrixVar(hMatrixSales, "CurrFiscalYear", Format(GlobCurrFiscalYear))
                        Call SetMatrixVar(hMatrixSales, "Consol", "Yes")

                        ' The summed parent is always saved under the parent name, whatever
                        ' ConsolType is.
                        DoSaveMatrixConsol(hMatrixSales, MatrixSaveFileName)

                        If ConsolType = "AVG" Or ConsolType = "BOTH" Then
                            If ConsolType = "BOTH" Then
                                'Need to re-extract, since we did a big calc on it that messed it up
                                ZeroMatrix(hMatrixSales)

                                If CountPref = "All" Then
                                    ExtractMatrixFile(hMatrixSales, 2, iTempString, lpExtract, 0)
                                Else
                                    AddIfCountNonZero(iTempString, CountRowNum, lpExtract, hMatrixConsol, 0)
                                End If
                            End If

                            'Need to recalculate here
                            For ParentRow = FastCurrMonthRow To BudgetRowNum
                                For ParentCol = 1 To VLastCol
                                    GetCell(hMatrixSales, ConsolDemand, ParentRow, ParentCol)
                                    If CountRowNum > 0 And CountPref <> "All" Then
                                        GetCell(hMatrixConsol, LoopCount, ParentRow, ParentCol)
                                        'Deal with total rows where LoopCount = 0
                                        If LoopCount <> 0 And LoopCount <> NAConst() Then
                                            'Check to see if current Row is Count Row and skip if we are
                                            If CountRowNum <> ParentRow Then
                                                PutCell(hMatrixSales, ConsolDemand / LoopCount, ParentRow, ParentCol)
                                            End If
                                        Else
                                            PutCell(hMatrixSales, 0, ParentRow, ParentCol)
                                        End If
                                    Else
                                        If ConsolCount > 0 Then
                                            PutCell(hMatrixSales, ConsolDemand / ConsolCount, ParentRow, ParentCol)
                                        End If
                                    End If

                                Next
                            Next

                            ' ParentCol is reused to hold the position of ".CON.MTX". The average
                            ' and count files are written only for parent names containing it, for
                            ' example "North.CON.MTX" gives "North.AVG.MTX".
                            ParentCol = InStrRev(MatrixSaveFileName, ".CON.MTX")
                            If ParentCol > 0 Then
                                ConsolSCLFileName = Mid(MatrixSaveFileName, 1, ParentCol - 1) & ".AVG.MTX"
                                UpdateCurrentMonthOnly()
                                CalcMatrix(hMatrixSales)

                                SetMatrixVar(hMatrixSales, "CurrFiscalYear", Format(GlobCurrFiscalYear))
                                ' Naming here follows the global GlobConsolCreateNodeNames, not
                                ' the ConsolSetNodeNames argument.
                                If GlobConsolCreateNodeNames = -1 Then
                                    GlobCompName = GetFileOnly(ConsolSCLFileName)
                                    SetMatrixVar(hMatrixSales, "CompName", GlobCompName)
                                End If
                                SetMatrixVar(hMatrixSales, "Consol", "Yes")

                                DoSaveMatrixConsol(hMatrixSales, ConsolSCLFileName)


                                If CountPref <> "All" Then
                                    ' The counts are saved beside the parent as .COUNT.MTX, which
                                    ' is where a higher level looks for them.
                                    MatrixSaveFileName = Mid(MatrixSaveFileName, 1, ParentCol - 1) & ".COUNT.MTX"
                                    UpdateCurrentMonthOnly()
                                    Call SetMatrixVar(hMatrixConsol, "CurrFiscalYear", Format(GlobCurrFiscalYear))
                                    If GlobConsolCreateNodeNames = -1 Then
                                        GlobCompName = GetFileOnly(MatrixSaveFileName)
                                        SetMatrixVar(hMatrixConsol, "CompName", GlobCompName)
                                    End If

                                    SaveMatrix(hMatrixConsol, MatrixSaveFileName, 1)
                                    If GlobSaveDMF Then
                                        Call SaveDMF(hMatrixConsol, MatrixSaveFileName)
                                    End If

                                    ' Counts are cleared after saving so the next parent starts
                                    ' from zero.
                                    ZeroMatrix(hMatrixConsol)
                                End If

                            End If

                        End If

                    End If

                Next

            End If
        Next

        DestroyMatrix(hMatrixParent)

        'Need to restore all of the old FM variables that were changed...
        FMFileName = OriginalFMFileName

        ' Long row-name logic is built only when the argument is -1, after all levels are done.
        If CreateLongRowNames = -1 Then
            'This routine will create the longrowname logic for the consolidated model file and thier corresponding models
            LongNameFileName = GetLongByRowFileName(FileName, ".LOG")
            Call CreateLongByRowLogic(FileName, LongNameFileName, GlobConsolPref, GlobShowTopLevelForecast)
        End If

        ' Reloading the original model and its variables undoes the per-parent changes to
        ' hMatrixSales and to globals such as GlobCompName.
        GetMatrix(hMatrixSales, FMFileName)
        Call GetMatrixVarsFromFile(hMatrixSales)

        DoConsolidateSCLFile = ComponentCount

        If CountPref <> "All" Then
            DestroyMatrix(hMatrixConsol)
        End If

    End Function

    ''' <summary>
    ''' The custom definition file's CFFocusFile entry wins, but only if its expanded path exists.
    ''' Otherwise the control file's CFFocusRowsFile entry is joined to the model path without
    ''' checking that the file exists. If neither entry is set, the result is an empty string.
    ''' </summary>
    Function GetCFFocusFile(ByVal ModelName As String) As String
        Dim iTempString, ModelPath, IncludeFileName As String
        Dim p As Short

        ModelPath = GetModelPath(ModelName)

        If GlobCustDefFileName <> "" Then
            ' p only receives the read status, which is not checked.
            iTempString = ReadINIString("LogicFiles", "CFFocusFile", GlobCustDefFileName, p)

            If iTempString <> "" Then
                IncludeFileName = ExpandCSMatFileName(hMatrixSales, "", iTempString, 0, 0, 0, -1, 0)
                If FileExists(IncludeFileName) Then
                    GetCFFocusFile = IncludeFileName
                    Exit Function
                End If
            End If
        End If

        'Default to control file
        IncludeFileName = GetControlFileName(ModelName)
        iTempString = ReadINIString("Overall", "CFFocusRowsFile", IncludeFileName, p)
        If iTempString <> "" Then
            GetCFFocusFile = ModelPath & iTempString
        Else
            GetCFFocusFile = ""
        End If

    End Function

    ''' <summary>
    ''' Writes an include file that starts with fixed section lines and GlobCFFocusOtherRownum as
    ''' AutoRows. It then adds an AutoRows line for each row name after [RowsToRank] in the focus
    ''' file that is not among the top GlobCFFocusTopRows names in GlobCFFocusRowname.
    ''' </summary>
    Sub DoCFFocusOtherDrilldown(ByVal IncludeFileName As String)
        Dim TempString, TempString2 As String
        Dim p, RowCt As Short
        Dim LEVfilename1 As Object

        Dim sw As System.IO.StreamWriter

        ' The old file is removed and recreated empty before a writer is opened on it.
        If FileExists(IncludeFileName) Then Kill(IncludeFileName)
        System.IO.File.Create(IncludeFileName).Close()

        sw = New System.IO.StreamWriter(IncludeFileName)

        'Need to write the row name information to the include file
        sw.WriteLine("Section 'Drilldown on Other Cash Flow'")
        ' The header lines are written before the focus file is checked, so a missing focus file
        ' still leaves an include file holding only these three lines.
        sw.WriteLine("AutoRows " & CStr(GlobCFFocusOtherRownum) & " Protected")
        sw.WriteLine("Section 'Which depends on these rows..'")

        'Need to read in from GlobCFFocusLogicFileName in order to obtain OTHER drilldown row info
        'Will start after [RowsToRank] section:  Need to find main section.
        TempString = GetCFFocusFile(GlobModelName)

        If Not FileExists(TempString) Then
            sw.Close()
            Exit Sub
        End If

        ' The file is read through a late-bound FileSystemObject, and mode 1 of OpenAsTextStream
        ' opens it for reading.
        With CreateObject("Scripting.FileSystemObject")
            LEVfilename1 = .GetFile(TempString)
        End With

        With LEVfilename1.openastextstream(1)
            'Need to first find the beginning of the section
            TempString2 = ""

            ' Lines are trimmed and skipped up to the [RowsToRank] header. Under Option Compare
            ' Text this match ignores case.
            While TempString2 <> "[RowsToRank]" And Not .AtEndOfStream

                TempString2 = Trim(.ReadLine())
            End While

            ' Every line to the end of the file is considered, including those after [OtherRows].
            ' Only blank lines and that header are skipped.
            While Not .AtEndOfStream
                TempString2 = Trim(.ReadLine())
                'First check to see if it's a OTHER drilldown row name and if so, whether it's also one of the ones successfully used as a drilldown row.
                'If it's one of the ones that failed, then it must be written to the include file as well.
                'This must come before the variable lookup because otherwise
                'we won't get the OTHERS at the end of the section.
                TempString = StripQuotes(TempString2)
                If TempString <> "" And TempString <> "[OtherRows]" Then
                    'If GlobCFFocusRowname is empty (because there were no drill down rows then none of these will get written

                    p = 0

                    ' This is a linear search through the top-row names, compared without regard
                    ' to case. With top rows "Rent" and "Payroll", a line "Utilities" is not
                    ' found, so it is written as AutoRows "Utilities" Protected.
                    For RowCt = 1 To GlobCFFocusTopRows
                        If GlobCFFocusRowname(RowCt) = TempString Then
                            p = -1
                            Exit For
                        End If
                    Next RowCt

                    If p = 0 Then
                        sw.WriteLine("AutoRows " & Chr(34) & TempString & Chr(34) & " Protected")
                    End If
                End If
            End While

            .Close()
        End With

        ' Closing the writer flushes the buffered lines to the include file.
        sw.Close()

    End Sub

End Module
