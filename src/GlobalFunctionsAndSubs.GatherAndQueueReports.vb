Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Printing

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Pushes a report-pack position onto a stack kept in three parallel global arrays indexed by
    ''' GlobPushNumRPKs, so a nested pack can be handled and the outer one resumed later through
    ''' PopUpRPK. The count is raised first and the arrays are grown to that new index, so slot 0 is
    ''' never filled. Example: with two entries stored, a push makes the count 3 and writes the
    ''' triple at index 3.
    ''' </summary>
    Public Sub PushDownRPK(ByVal FileName As String, ByVal NextCtr As Short, ByVal NumReports As Short)
        GlobPushNumRPKs = GlobPushNumRPKs + 1
        ' ReDim Preserve keeps the entries already stored, and all three arrays are resized
        ' together so they stay the same length and each index holds one matching triple.
        ReDim Preserve GlobPushRPKFileName(GlobPushNumRPKs), GlobPushRPKNextCtr(GlobPushNumRPKs), GlobPushRPKNumReports(GlobPushNumRPKs)
        GlobPushRPKFileName(GlobPushNumRPKs) = FileName
        GLobPushRPKNextCtr(GlobPushNumRPKs) = NextCtr
        GlobPushRPKNumReports(GlobPushNumRPKs) = NumReports
    End Sub

    ''' <summary>
    ''' Hands back the most recently pushed triple through the ByRef parameters and then lowers the
    ''' count, so pushes and pops pair up in last-in, first-out order. The arrays are not shrunk, so
    ''' the popped slot keeps its old values until the next push overwrites it.
    ''' </summary>
    Public Sub PopUpRPK(ByRef FileName As String, ByRef NextCtr As Short, ByRef NumReports As Short)
        FileName = GlobPushRPKFileName(GlobPushNumRPKs)
        NextCtr = GLobPushRPKNextCtr(GlobPushNumRPKs)
        NumReports = GlobPushRPKNumReports(GlobPushNumRPKs)
        GlobPushNumRPKs = GlobPushNumRPKs - 1
    End Sub

    ''' <summary>
    ''' For each 1-based variable index of the source matrix, the variable's name is fetched, its
    ''' value is read by that name with an empty default, and the value is set under the same name
    ''' on the target. Names and values come back as API pointers that GetAPIString turns into
    ''' strings. With a count of zero the loop never runs and the target is unchanged.
    ''' </summary>
    Public Sub CopyMatrixVars(ByVal FromMatrix As Long, ByVal ToMatrix As Long)
        Dim i As Short
        Dim n As Short
        Dim v As Integer
        Dim VarName, VarValue, VarValue2 As String
        n = GetMatrixVarCount(CInt(FromMatrix))
        For i = 1 To n
            v = GetMatrixVarName(CInt(FromMatrix), i)
            VarName = GetAPIString(v)
            v = GetMatrixVar(CInt(FromMatrix), VarName, "")
            VarValue2 = GetAPIString(v)
            SetMatrixVar(CInt(ToMatrix), VarName, VarValue2)
        Next i
    End Sub
    ''' <summary>
    ''' Chooses the decimals to show for a row from words in its name, tested in a fixed order so
    ''' the first match wins: "%" gives 1, "Ratio" 2, "Days" 1, "TurnOver" 2, anything else 0.
    ''' CompareMethod.Text makes each test case-insensitive. Example: "Days Sales %" contains "%",
    ''' so it gets 1 before "Days" is ever tested.
    ''' </summary>
    Public Function GetByRowDecimals(ByVal RowName As String) As Short
        GetByRowDecimals = 0
        If InStr(RowName, "%", CompareMethod.Text) > 0 Then
            GetByRowDecimals = 1
        ElseIf InStr(RowName, "Ratio", CompareMethod.Text) > 0 Then
            GetByRowDecimals = 2
        ElseIf InStr(RowName, "Days", CompareMethod.Text) > 0 Then
            GetByRowDecimals = 1
        ElseIf InStr(RowName, "TurnOver", CompareMethod.Text) > 0 Then
            GetByRowDecimals = 2
        End If
    End Function
    ''' <summary>
    ''' Gives the suffix to print after a row's values: "%" when the name contains a percent sign,
    ''' otherwise an empty string. Such rows also get 1 decimal from GetByRowDecimals.
    ''' </summary>
    Public Function GetByRowAfterChar(ByVal RowName As String) As String
        GetByRowAfterChar = ""
        If InStr(RowName, "%", CompareMethod.Text) > 0 Then
            GetByRowAfterChar = "%"
        End If
    End Function
    ''' <summary>
    ''' Each row of hMatrixByRow names a data file under GlobDataPath; from that file the single row
    ''' whose number matches ByRowName in hMatrixSales is copied, across all of its columns, into
    ''' the same row of hMatrixByRow. Rows with an entry in the consolidation list file are then
    ''' renamed to their short name, and rows whose file is missing are left untouched.
    ''' </summary>
    Public Sub GatherByRowData(ByVal hMatrixByRow As Long, ByVal ByRowName As String)
        Dim Lp1, NumCols, NumRows As Short
        Dim TempPtr As Integer
        Dim TempExtract As lpExtract
        Dim TempPSFName, TempRowName, NewRowName As String
        Dim TempSearchRow As Short
        ' The column count and the search row are taken from the sales matrix, so one extract
        ' description is reused for every file and each file is read with the sales matrix's row
        ' layout.
        NumCols = CShort(GetMatrixMetrics(hMatrixSales, 2))
        TempSearchRow = GetRowNum(hMatrixSales, ByRowName)
        ' The extract copies one row, starting at file column 1, into matrix column 1 for NumCols
        ' columns; only the destination row is changed inside the loop.
        TempExtract.FileFirstRow = TempSearchRow
        TempExtract.FileFirstCol = 1
        TempExtract.MtxFirstRow = Lp1
        TempExtract.MtxFirstCol = 1
        TempExtract.NumRows = 1
        TempExtract.NumCols = NumCols
        NumRows = CShort(GetMatrixMetrics(CInt(hMatrixByRow), 1))
        Dim TempRow As Short
        ' Rows from "~WorkRow" onward are left out: when that marker row exists, only the rows
        ' before it are processed. Example: 40 rows with "~WorkRow" at row 36 gives NumRows 35.
        TempRow = GetRowNum(CInt(hMatrixByRow), "~WorkRow")
        If TempRow > 0 Then
            NumRows = TempRow - 1
        End If
        For Lp1 = 1 To NumRows
            TempPtr = GetRowName(CInt(hMatrixByRow), Lp1, 0)
            ' The trimmed row name serves both as the file name under GlobDataPath and as the key
            ' looked up in the short-name list.
            TempRowName = Trim(GetAPIString(TempPtr))
            NewRowName = GetByColShortName(TempRowName, GlobConsolListFileName)
            TempPSFName = GlobDataPath & TempRowName
            If FileExists(TempPSFName) = True Then
                ' The destination row is set to the current loop row just before each extract, so
                ' each file's data lands on the row that named it.
                TempExtract.MtxFirstRow = CShort(Lp1)
                ExtractMatrixFile(CInt(hMatrixByRow), 1, TempPSFName, TempExtract, 0)
                If NewRowName <> "" Then
                    ' Renaming comes after the extract, because the file path has already been
                    ' built from the original row name.
                    SetFlexName(CInt(hMatrixByRow), Lp1, NewRowName)
                End If
            End If
        Next Lp1
    End Sub
    ''' <summary>
    ''' Maps a name's leading spaces to a hierarchy level in steps of three: 12 or more spaces is
    ''' level 4, 9 to 11 is level 3, 6 to 8 is level 2, 3 to 5 is level 1, and fewer than 3 is level
    ''' 0. The longest run is tested first, because a name starting with 12 spaces also starts with
    ''' each shorter run. Example: "      Sales" (6 spaces) fails the 12- and 9-space tests and
    ''' returns 2.
    ''' </summary>
    Public Function GetLevel(ByVal FileName As String) As Short

        If InStr(FileName, "            ", CompareMethod.Text) = 1 Then
            GetLevel = 4
        ElseIf InStr(FileName, "         ", CompareMethod.Text) = 1 Then
            GetLevel = 3
        ElseIf InStr(FileName, "      ", CompareMethod.Text) = 1 Then
            GetLevel = 2
        ElseIf InStr(FileName, "   ", CompareMethod.Text) = 1 Then
            GetLevel = 1
        Else
            GetLevel = 0
        End If

    End Function
    ''' <summary>
    ''' Looks up a short name in the [SHortNames] section of the list file, which holds a
    ''' NumShortNames count and numbered pairs ShortNameN and MtxFileNameN, and returns the paired
    ''' matrix file name. Entries are scanned from 1 upward and the first match wins; under Option
    ''' Compare Text the match ignores case. A missing count or no match returns an empty string.
    ''' </summary>
    Public Function GetByColMtxFileName(ByVal ShortName As String, ByVal SCLFileName As String) As String
        Dim TempStr, TempSnum As String
        Dim TempSectName As String = "SHortNames"
        Dim TempINIDef As String = ""
        Dim TempINIFN As Short
        Dim NumSNames As Short
        Dim Lp1 As Short
        GetByColMtxFileName = ""
        TempSnum = ReadINIString(TempSectName, "NumShortNames", SCLFileName, TempINIFN)
        ' When the count entry is empty, no entries are scanned.
        If TempSnum <> "" Then
            NumSNames = CShort(TempSnum)
            For Lp1 = 1 To NumSNames
                ' Format(Lp1, "") gives the bare number, so the keys read ShortName1, ShortName2
                ' and so on.
                TempStr = ReadINIString(TempSectName, "ShortName" & Format(Lp1, ""), SCLFileName, TempINIFN)
                If TempStr = ShortName Then
                    GetByColMtxFileName = ReadINIString(TempSectName, "MtxFileName" & Format(Lp1, ""), SCLFileName, TempINIFN)
                    Exit For
                End If
            Next Lp1
        End If
    End Function
    ''' <summary>
    ''' Works the other way round from GetByColMtxFileName over the same section. It scans the
    ''' MtxFileNameN entries and returns the ShortNameN of the first match, or an empty string when
    ''' the count is missing or nothing matches. Callers treat an empty result as "keep the full
    ''' name".
    ''' </summary>
    Public Function GetByColShortName(ByVal MtxFileName As String, ByVal SCLFileName As String) As String
        Dim TempStr, TempSnum As String
        Dim TempSectName As String = "SHortNames"
        Dim TempINIDef As String = ""
        Dim TempINIFN As Short
        Dim NumSNames As Short
        Dim Lp1 As Short
        GetByColShortName = ""
        TempSnum = ReadINIString(TempSectName, "NumShortNames", SCLFileName, TempINIFN)
        If TempSnum <> "" Then
            NumSNames = CShort(TempSnum)
            For Lp1 = 1 To NumSNames
                TempStr = ReadINIString(TempSectName, "MtxFileName" & Format(Lp1, ""), SCLFileName, TempINIFN)
                If TempStr = MtxFileName Then
                    GetByColShortName = ReadINIString(TempSectName, "ShortName" & Format(Lp1, ""), SCLFileName, TempINIFN)
                    Exit For
                End If
            Next Lp1
        End If
    End Function
    ''' <summary>
    ''' Each selected row of a logic file names a data file, and column FocusCol of that file is
    ''' copied into its own new column of hMatrixByCol. SmallMediumLarge picks the levels (from
    ''' GetLevel) to include: "Small" takes only level 2, "Medium" levels 0 to 2, "Large" every
    ''' level, and any other value none. Returns the number of columns added, or 0 when the logic
    ''' file does not exist.
    ''' </summary>
    Public Function GatherByColData(ByVal hMatrixByCol As Long, ByVal SmallMediumLarge As String, ByVal ByRowLogicFileName As String, ByVal FocusCol As Short, ByVal ListOrder As String, ByVal DataPath As String, ByVal SCLFileName As String) As Short
        Dim LogicPtr As Long
        Dim NumCols, NumRows As Short
        Dim ResizeVar As Long
        Dim Lp1, Lp2 As Short
        Dim TempExtract As lpExtract
        Dim TempPtr As Integer
        Dim TempStr, TempPSFName, TempShortName As String
        Dim TempAPIName, TempColName, TempRowName, NCLFileName As String
        Dim TempNum, NumAdded, TempLevel, ChosenLevel As Short
        Dim TempChar As String
        Dim TempInt As Short

        NumAdded = 0
        TempLevel = 0
        ChosenLevel = 0
        TempChar = ""
        GatherByColData = 0
        ' This exit comes before the temporary matrix is created, so nothing has to be freed on
        ' this path.
        If FileExists(ByRowLogicFileName) = False Then
            Exit Function
        End If
        ' The logic file, focus column number and that column's name in the sales matrix are kept
        ' in globals for use after this call.
        GlobCCFileName = ByRowLogicFileName
        GlobCCColNum = FocusCol
        TempPtr = GetColName(hMatrixSales, FocusCol)
        GlobCCColName = GetAPIString(TempPtr)

        ' A temporary matrix holds only the logic file's row names for the selection loop; it is
        ' destroyed just before returning.
        LogicPtr = CreateMatrix(1, 0, 0)
        AssociateLogicWithMatrix(CInt(LogicPtr), ByRowLogicFileName)

        ' When a custom definition file is set, the target matrix gets the model's consolidation
        ' logic; otherwise it gets the model's standard logic.
        If GlobCustDefFileName <> "" Then
            NCLFileName = GetConsolLogicFileName(GlobModelName)
        Else
            NCLFileName = GetLogicFileName(GlobModelName, 0)
        End If
        AssociateLogicWithMatrix(CInt(hMatrixByCol), NCLFileName)

        ' Uses the same "~WorkRow" cutoff as GatherByRowData, applied to the logic file's rows.
        NumRows = CShort(GetMatrixMetrics(CInt(LogicPtr), 1))
        Dim TempRow As Short
        TempRow = GetRowNum(CInt(LogicPtr), "~WorkRow")
        If TempRow > 0 Then
            NumRows = TempRow - 1
        End If
        ' Metric 1 is the row count everywhere in this module, so NumCols holds the target's rows;
        ' it is used both in the resize and as the height of every extract.
        NumCols = CShort(GetMatrixMetrics(CInt(hMatrixByCol), 1))

        ' The cell count is multiplied in Long before converting. Example: 120 logic rows and 60
        ' target rows give 7200 cells. Inserting NumRows - 1 columns at position 1 then turns a
        ' one-column matrix into one column per logic row.
        ResizeVar = CLng(NumRows) * CLng(NumCols)
        ResizeMatrix(CInt(hMatrixByCol), CInt(ResizeVar))
        InsertCols(CInt(hMatrixByCol), 1, NumRows - 1)

        ' Each extract copies a single column of NumCols rows from file row 1 to matrix row 1;
        ' only the source and destination columns change per file.
        TempExtract.FileFirstRow = 1
        TempExtract.MtxFirstRow = 1
        TempExtract.NumRows = NumCols
        TempExtract.NumCols = 1

        Lp1 = 1
        ' The loop ends after the last logic row or once NumAdded passes 500; because the test is
        ' "<= 500", up to 501 columns can be added.
        Do While Lp1 <= NumRows And NumAdded <= 500
            ' With "ConsolNodesLast" the rows are read bottom-up; any other value reads them
            ' top-down. Example: with NumRows 10, Lp1 3 reads row 8.
            If ListOrder = "ConsolNodesLast" Then
                TempNum = NumRows - Lp1 + 1
            Else
                TempNum = Lp1
            End If
            TempPtr = GetRowName(CInt(LogicPtr), TempNum, 0)
            TempRowName = GetAPIString(TempPtr)
            ' The level is read before trimming, because the leading spaces are what encode it.
            TempLevel = GetLevel(TempRowName)
            ChosenLevel = 0
            If SmallMediumLarge = "Small" Then
                If TempLevel = 2 Then
                    ChosenLevel = -1
                End If
            ElseIf SmallMediumLarge = "Medium" Then
                If TempLevel <= 2 Then
                    ChosenLevel = -1
                End If
            ElseIf SmallMediumLarge = "Large" Then
                ChosenLevel = -1
            End If
            ' NumAdded goes up for every selected row, even when its data file is missing, so that
            ' column keeps its heading but gets no data, and columns stay in selection order.
            If ChosenLevel = -1 Then
                NumAdded = NumAdded + 1
                TempRowName = Trim(TempRowName)
                ' The column is headed by its short name when the list has one, otherwise by the
                ' trimmed row name.
                TempColName = GetByColShortName(TempRowName, SCLFileName)
                If TempColName <> "" Then
                    SetColName(CInt(hMatrixByCol), NumAdded, TempColName)
                Else
                    SetColName(CInt(hMatrixByCol), NumAdded, TempRowName)
                End If
                TempPSFName = DataPath & TempRowName
                If FileExists(TempPSFName) = True Then
                    TempExtract.FileFirstCol = FocusCol
                    TempExtract.MtxFirstCol = NumAdded
                    ExtractMatrixFile(CInt(hMatrixByCol), 1, TempPSFName, TempExtract, 0)
                End If
            End If
            Lp1 = Lp1 + 1
        Loop
        ' The result is set before the temporary logic matrix is freed.
        GatherByColData = NumAdded
        DestroyMatrix(CInt(LogicPtr))

    End Function
    ''' <summary>
    ''' Queues a ranked-rows report against the sales matrix. Execution variables are reset and then
    ''' filled from the SRR file, the matrix extent and the report variables. A single queue entry
    ''' is then added, using either the given spec or the model's "RankedRows-Generic.Rep".
    ''' GlobJustDoingReport is raised for the duration of the call.
    ''' </summary>
    Public Sub DoPrintRankReport(ByVal pd As PrintDocument, ByVal SRRFile As String, ByVal SpecFile As String, ByVal LastActMonth As Short)
        GlobJustDoingReport = True
        Dim OldMatrix As Long
        OldMatrix = hMatrix
        hMatrix = CInt(hMatrixSales)

        GlobSaveCompName = GlobCompName
        InitExecVars()
        ' hMatrix is assigned again after InitExecVars, so the steps below always work on the
        ' sales matrix whatever that call left in it.
        hMatrix = CInt(hMatrixSales)


        ' The SRR settings are loaded after InitExecVars, so the reset does not wipe the variables
        ' they set.
        InitPrepSRRFile(SRRFile, LastActMonth, GlobCurrFiscalYear)
        ' VLastCol takes metric 2 (columns) and VLastRow takes metric 1 (rows) of the sales
        ' matrix.
        VLastCol = GetMatrixMetrics(hMatrix, 2)
        VLastRow = GetMatrixMetrics(hMatrix, 1)
        If SpecFile = "" Then
            RepSpecFile = GetModelPath(GlobModelName) & "RankedRows-Generic.Rep"
        Else
            RepSpecFile = SpecFile
        End If
        SetReportVariables(hMatrixSales, LastActMonth)

        SetExecVariable("PageNum", Format(PageNum, ""))

        ' Only the spec file and comparison group carry values here; the other arguments are zero
        ' or empty, and True passed to the Short FirstTime parameter becomes -1, which is how it
        ' is written to the queue.
        AddReportToQueue(RepSpecFile, GlobComparisonGroup, 0, "", 0, "", 0, 0, "", "", "", "", 0, "", True, "", 1, "", 0, 0, 0, "", "")
        hMatrix = CInt(OldMatrix)
        GlobJustDoingReport = 0

    End Sub

    ''' <summary>
    ''' Reads the [Overall] and [Columns] sections of a ranked-report settings file, normalises each
    ''' value and publishes it as an execution variable, which report specs can then use.
    ''' </summary>
    Public Sub InitPrepSRRFile(ByVal TempSRRFile As String, ByVal CurrMonth As Short, ByVal CurrYear As Short)

        Dim TempINIDef, TempStr, TempSection, TempEntry As String
        Dim TempINIFN As Short
        Dim Lp1, NumCols As Short

        SetExecVariable("SRRFileName", TempSRRFile)

        TempSection = "Overall"
        SetExecVariable("FirstPrintRow", "1")
        ' A missing RankCol is stored as "0"; text that is not numeric is stored as it stands
        ' while RankColInt stays 0.
        TempINIDef = ReadINIString(TempSection, "RankCol", TempSRRFile, TempINIFN)

        Dim RankColInt As Short = 0

        If TempINIDef = "" Then
            TempINIDef = "0"
        Else
            If IsNumeric(TempINIDef) = True Then
                RankColInt = CShort(TempINIDef)
            End If
        End If
        SetExecVariable("RankCol", TempINIDef)

        ' The sort direction is read only when the rank column is positive; otherwise it is
        ' Ascending. Short forms are normalised ("A" or "Asc" to Ascending, "D", "Des" or "Desc"
        ' to Descending), ignoring case under Option Compare Text, and any other text, empty
        ' included, passes through unchanged.
        If RankColInt > 0 Then
            TempINIDef = ReadINIString(TempSection, "RankType", TempSRRFile, TempINIFN)
        Else
            TempINIDef = "Ascending"
        End If

        If TempINIDef = "A" Or TempINIDef = "Asc" Then
            TempINIDef = "Ascending"
        End If
        If TempINIDef = "D" Or TempINIDef = "Des" Or TempINIDef = "Desc" Then
            TempINIDef = "Descending"
        End If
        SetExecVariable("AscDesc", TempINIDef)

        TempINIDef = ReadINIString(TempSection, "Description", TempSRRFile, TempINIFN)
        ' Description and Line2 are passed through ExpandArgument with the given month and year
        ' before they are stored.
        TempINIDef = ExpandArgument(TempINIDef, CurrMonth, CurrYear)
        SetExecVariable("ReportName", TempINIDef)
        TempINIDef = ReadINIString(TempSection, "Line2", TempSRRFile, TempINIFN)
        TempINIDef = ExpandArgument(TempINIDef, CurrMonth, CurrYear)
        SetExecVariable("Line2", TempINIDef)

        ' read column width from ini file
        TempINIDef = ReadINIString(TempSection, "RankColWidth", TempSRRFile, TempINIFN)
        ' The rank column width defaults to 12 when the entry is missing.
        Dim RankColWidthInt As Short = 0
        If TempINIDef <> "" Then
            RankColWidthInt = CShort(TempINIDef)
        Else
            RankColWidthInt = 12
        End If
        SetExecVariable("RankColWidth", Format(RankColWidthInt))

        ' Print U.data before real data
        SetExecVariable("PrintUdata", "Udata")

        ' Rename Total to Total/Average
        SetExecVariable("PrintTotal", "Rename 'Total','Total/Average'")

        TempSection = "Columns"
        ' NumColumns is stored as the raw text, and ColSelection becomes "1-" followed by it, for
        ' example "1-8". When the entry is missing, NumCols stays 0 and no column settings are
        ' read.
        TempINIDef = ReadINIString(TempSection, "NumColumns", TempSRRFile, TempINIFN)
        If TempINIDef <> "" Then
            NumCols = CShort(TempINIDef)
        End If

        SetExecVariable("NumCols", TempINIDef)
        SetExecVariable("ColSelection", "1-" & TempINIDef)
        Dim TempColCount As Short = 0

        ' Hidden columns are skipped and the remaining ones renumbered, so Dec and Aft variables
        ' follow the visible position. Example: with 5 columns and column 2 hidden, column 3's
        ' settings go to Dec2 and Aft2 and column 5's to Dec4 and Aft4. Only the value "Yes", in
        ' any case, hides a column.
        For Lp1 = 1 To NumCols
            TempEntry = ReadINIString(TempSection, "HideColumn" & Format(Lp1, ""), TempSRRFile, TempINIFN)
            If TempEntry <> "Yes" Then
                TempColCount += 1
                TempEntry = ReadINIString(TempSection, "ColDecimals" & Format(Lp1, ""), TempSRRFile, TempINIFN)
                SetExecVariable("Dec" & Format(TempColCount, ""), TempEntry)
                TempEntry = ReadINIString(TempSection, "ColAfterChar" & Format(Lp1, ""), TempSRRFile, TempINIFN)
                SetExecVariable("Aft" & Format(TempColCount, ""), TempEntry)
            End If
        Next Lp1

    End Sub

    ''' <summary>
    ''' Copies an SRR settings file and writes overrides into the [Overall] section of the copy
    ''' only, leaving the source file as it was. Empty arguments keep the copied values.
    ''' </summary>
    Public Sub CreateTempSrrFile(ByVal OldSrrFile As String, ByVal NewSrrFile As String, ByVal AliasStr As String, ByVal OverXLSFileName As String, ByVal OverFieldName As String, ByVal OverOperator As String, ByVal OverValue1 As String, ByVal OverValue2 As String)
        Dim TempSection As String

        ' The copy has to come first, since every write below targets the new file.
        CopyFile(OldSrrFile, NewSrrFile)

        TempSection = "Overall"

        ' "UseAlias" writes Yes and "UseReal" writes No; any other non-empty value changes
        ' nothing.
        If AliasStr <> "" Then
            If AliasStr = "UseAlias" Then
                WriteINIString(NewSrrFile, TempSection, "UseAlias", "Yes")
            ElseIf AliasStr = "UseReal" Then
                WriteINIString(NewSrrFile, TempSection, "UseAlias", "No")
            End If
        End If

        If OverXLSFileName <> "" Then
            WriteINIString(NewSrrFile, TempSection, "StoreTable", OverXLSFileName)
        End If

        ' A field name writes all four filter entries together, even empty ones, so a new field
        ' always replaces the copied operator and both values.
        If OverFieldName <> "" Then
            WriteINIString(NewSrrFile, TempSection, "FieldSelector", OverFieldName)
            WriteINIString(NewSrrFile, TempSection, "FieldOperator", OverOperator)
            WriteINIString(NewSrrFile, TempSection, "FieldValue1", OverValue1)
            WriteINIString(NewSrrFile, TempSection, "FieldValue2", OverValue2)
        End If


    End Sub

    ''' <summary>
    ''' Appends a "Graph" entry to the queue file. There, [Overall] NumReports holds the entry count
    ''' and each entry is a section ReportN numbered from 1, the scheme every queue routine below
    ''' shares. The count is read, raised and written back before the new section is filled.
    ''' Example: NumReports 3 becomes 4 and the settings go into [Report4]. The string arguments are
    ''' stored exactly as given.
    ''' </summary>
    Public Sub AddGraphToQueue(ByVal GraphLevelNoteStr As String, ByVal GraphNoteColorStr As String, ByVal UsingDualScaleStr As String, ByVal DailyRollStateStr As String, ByVal LagNumStr As String, ByVal ChartingMovAvg As String, ByVal GraphType As String, ByVal ViewState As String, ByVal RowName As String, ByVal AnchorRowname As String, ByVal PeriodType As String, ByVal SmallMediumLarge As String, ByVal ActProjBud As String, ByVal BudType As String, ByVal FirstColName As String, ByVal LastColName As String, ByVal ByColNumStr As String, ByVal ByRowName As String, ByVal ConsolListFileName As String, ByVal LockScaleStr As String, ByVal DoingOldForecastStr As String, ByVal OldForecastTargetFirstStr As String)
        Dim TempSection, TempStr, TempINIDef As String
        Dim TempINIFN As Short
        Dim NumRepsAlready As Short
        TempSection = "Overall"
        NumRepsAlready = 0
        ' A missing count is taken as an empty queue, so the first entry becomes Report1.
        TempINIDef = ReadINIString(TempSection, "NumReports", GlobReportQueueFilename, TempINIFN)
        If TempINIDef <> "" Then
            NumRepsAlready = CShort(TempINIDef)
        End If
        NumRepsAlready = NumRepsAlready + 1
        WriteINIString(GlobReportQueueFilename, TempSection, "NumReports", Format(NumRepsAlready, ""))
        TempSection = "Report" & Format(NumRepsAlready, "")
        WriteINIString(GlobReportQueueFilename, TempSection, "ReportType", "Graph")
        WriteINIString(GlobReportQueueFilename, TempSection, "GraphType", GraphType)
        WriteINIString(GlobReportQueueFilename, TempSection, "ViewState", ViewState)
        WriteINIString(GlobReportQueueFilename, TempSection, "RowName", RowName)
        WriteINIString(GlobReportQueueFilename, TempSection, "AnchorRowName", AnchorRowname)
        WriteINIString(GlobReportQueueFilename, TempSection, "PeriodType", PeriodType)
        WriteINIString(GlobReportQueueFilename, TempSection, "SmallMediumLarge", SmallMediumLarge)
        WriteINIString(GlobReportQueueFilename, TempSection, "ActProjBud", ActProjBud)
        WriteINIString(GlobReportQueueFilename, TempSection, "BudType", BudType)
        WriteINIString(GlobReportQueueFilename, TempSection, "FirstColName", FirstColName)
        WriteINIString(GlobReportQueueFilename, TempSection, "LastColName", LastColName)
        WriteINIString(GlobReportQueueFilename, TempSection, "ByColNum", ByColNumStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "ByRowName", ByRowName)
        WriteINIString(GlobReportQueueFilename, TempSection, "ConsolListFileName", ConsolListFileName)
        WriteINIString(GlobReportQueueFilename, TempSection, "ChartingMovAvg", ChartingMovAvg)
        WriteINIString(GlobReportQueueFilename, TempSection, "UsingDualScale", UsingDualScaleStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "DailyRollState", DailyRollStateStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "LagNum", LagNumStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "LockScale", LockScaleStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "OldForecast", DoingOldForecastStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "TargetFirst", OldForecastTargetFirstStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "GraphLevelNote", GraphLevelNoteStr)
        WriteINIString(GlobReportQueueFilename, TempSection, "GraphNoteColor", GraphNoteColorStr)

    End Sub

    ''' <summary>
    ''' Appends an entry holding only SpecFile set to the matrix file name. Unlike the other entry
    ''' kinds, it gets no ReportType key.
    ''' </summary>
    Public Sub AddGetMatrixToQueue(ByVal MtxFileName As String)
        Dim TempSection, TempStr, TempINIDef As String
        Dim TempINIFN, NumRepsAlready As Short
        TempSection = "Overall"
        NumRepsAlready = 0
        TempINIDef = ReadINIString(TempSection, "NumReports", GlobReportQueueFilename, TempINIFN)
        If TempINIDef <> "" Then
            NumRepsAlready = CShort(TempINIDef)
        End If
        NumRepsAlready = NumRepsAlready + 1
        WriteINIString(GlobReportQueueFilename, TempSection, "NumReports", Format(NumRepsAlready, ""))
        TempSection = "Report" & Format(NumRepsAlready, "")
        WriteINIString(GlobReportQueueFilename, TempSection, "SpecFile", MtxFileName)

    End Sub
    ''' <summary>
    ''' Appends a report entry under the same numbering scheme. Numeric settings are written as bare
    ''' numbers through Format(x, ""), and strings are written as given.
    ''' </summary>
    Public Sub AddReportToQueue(ByVal SpecFile As String, ByVal ComparisonGroup As String, ByVal FocusCol As Short, ByVal ConsolListFileName As String, ByVal ByRowDecimals As Short, ByVal ByROwAfterChar As String, ByVal ColumnsPerPage As Short, ByVal ByColWidth As Short, ByVal RepFile As String, ByVal RepName As String, ByVal ColSetFile As String, ByVal ColSetName As String, ByVal LastActMonth As Short, ByVal ColSetTitle As String, ByVal FirstTime As Short, ByVal PeriodType As String, ByVal HistViewState As Short, ByVal ConsolNodesFirst As String, ByVal FirstLevel As Short, ByVal LastLevel As Short, ByVal DoingByRow As Short, ByVal ReportType As String, ByVal CompNameOverride As String)
        Dim TempSection, TempStr, TempINIDef As String
        Dim TempINIFN As Short
        Dim NumRepsAlready As Short
        TempSection = "Overall"
        NumRepsAlready = 0
        TempINIDef = ReadINIString(TempSection, "NumReports", GlobReportQueueFilename, TempINIFN)
        If TempINIDef <> "" Then
            NumRepsAlready = CShort(TempINIDef)
        End If
        NumRepsAlready = NumRepsAlready + 1
        WriteINIString(GlobReportQueueFilename, TempSection, "NumReports", Format(NumRepsAlready, ""))
        TempSection = "Report" & Format(NumRepsAlready, "")
        WriteINIString(GlobReportQueueFilename, TempSection, "SpecFile", SpecFile)
        WriteINIString(GlobReportQueueFilename, TempSection, "FocusCol", Format(FocusCol, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "ByRowDecimals", Format(ByRowDecimals, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "ByRowAfterChar", ByROwAfterChar)
        WriteINIString(GlobReportQueueFilename, TempSection, "ColumnsPerPAge", Format(ColumnsPerPage, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "ByColWidth", Format(ByColWidth, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "ConsolListFileName", ConsolListFileName)
        WriteINIString(GlobReportQueueFilename, TempSection, "RepFile", RepFile)
        WriteINIString(GlobReportQueueFilename, TempSection, "RepName", RepName)
        WriteINIString(GlobReportQueueFilename, TempSection, "ColSetFile", ColSetFile)
        WriteINIString(GlobReportQueueFilename, TempSection, "ColSetName", ColSetName)
        WriteINIString(GlobReportQueueFilename, TempSection, "LastActMonth", Format(LastActMonth, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "ColSetTitle", ColSetTitle)
        WriteINIString(GlobReportQueueFilename, TempSection, "FirstTime", Format(FirstTime, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "PeriodType", PeriodType)
        WriteINIString(GlobReportQueueFilename, TempSection, "HistViewState", Format(HistViewState, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "ConsolNodesFirst", ConsolNodesFirst)
        WriteINIString(GlobReportQueueFilename, TempSection, "FirstLevel", Format(FirstLevel, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "LastLevel", Format(LastLevel, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "DoingByRow", Format(DoingByRow, ""))
        WriteINIString(GlobReportQueueFilename, TempSection, "ReportType", ReportType)
        WriteINIString(GlobReportQueueFilename, TempSection, "CompNameOverride", CompNameOverride)
        WriteINIString(GlobReportQueueFilename, TempSection, "ComparisonGroup", ComparisonGroup)

    End Sub
    ''' <summary>
    ''' Turns text into a Short, returning 0 when it is empty, blank after trimming, or not numeric.
    ''' Example: " 12 " gives 12 and "abc" gives 0. The trim affects only the local copy, since the
    ''' argument is passed ByVal.
    ''' </summary>
    Public Function ConvIfNonBlank(ByVal TempStr As String) As Short
        ConvIfNonBlank = 0
        If TempStr <> "" Then
            TempStr = Trim(TempStr)
        End If
        If TempStr <> "" Then
            If IsNumeric(TempStr) = True Then
                ConvIfNonBlank = CShort(TempStr)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads the ReportTypeN entry for the given number from the [RepPack1] section of a
    ''' report-pack file; no other pack section is consulted.
    ''' </summary>
    Public Function GetReportTypeInRPK(ByVal RepPackFile As String, ByVal RepNum As Short) As String
        Dim TempStr, TempINIDef As String
        Dim TempINIFN As Short
        TempStr = ReadINIString("RepPack1", "ReportType" & Format(RepNum, ""), RepPackFile, TempINIFN)
        GetReportTypeInRPK = TempStr
    End Function
    ''' <summary>
    ''' Gives the ReportType of queue entry RepNum only when RepNum is no greater than the stored
    ''' NumReports; otherwise it returns an empty string without reading the entry.
    ''' </summary>
    Public Function GetReportTypeInQueue(ByVal RepNum As Short) As String
        Dim TempSectName As String = "Overall"
        Dim TempStr, TempINIDef As String
        Dim TempINIFN As Short
        Dim NumReportsInQ As Short
        GetReportTypeInQueue = ""
        NumReportsInQ = 0
        TempStr = ReadINIString(TempSectName, "NumReports", GlobReportQueueFilename, TempINIFN)
        If TempStr <> "" Then
            NumReportsInQ = CShort(TempStr)
        End If
        If RepNum <= NumReportsInQ Then
            GetReportTypeInQueue = ReadINIString("Report" & Format(RepNum, ""), "ReportType", GlobReportQueueFilename, TempINIFN)
        End If
    End Function
    ''' <summary>
    ''' Appends a "Graph Control" entry of page-level graph settings taken from globals: both
    ''' titles, graphs per page, the title margin percentage, and three flags written as "Yes" or
    ''' "No". The next number is computed straight away as the stored count plus one, or 1 when no
    ''' count exists.
    ''' </summary>
    Public Sub AddGraphControlToQueue()
        Dim TempSectName As String = "Overall"
        Dim TempStr, TempINIDef As String
        Dim TempINIFN As Short
        Dim NumRepsAlready As Short
        TempStr = ReadINIString(TempSectName, "NumReports", GlobReportQueueFilename, TempINIFN)
        If TempStr <> "" Then
            NumRepsAlready = CShort(TempStr) + 1
        Else
            NumRepsAlready = 1
        End If
        WriteINIString(GlobReportQueueFilename, TempSectName, "NumReports", Format(NumRepsAlready, ""))
        TempSectName = "Report" & Format(NumRepsAlready, "")
        WriteINIString(GlobReportQueueFilename, TempSectName, "ReportType", "Graph Control")
        WriteINIString(GlobReportQueueFilename, TempSectName, "TitleOne", GlobTitle1)
        WriteINIString(GlobReportQueueFilename, TempSectName, "TitleTwo", GlobTitle2)
        WriteINIString(GlobReportQueueFilename, TempSectName, "GraphsPerPage", Format(GlobMaxGraphsOnPage, ""))
        WriteINIString(GlobReportQueueFilename, TempSectName, "GraphTitlePct", Format(GlobTitleMarginPCT, ""))
        If GlobIncludeLogoOnGraphs = True Then
            TempStr = "Yes"
        Else
            TempStr = "No"
        End If
        WriteINIString(GlobReportQueueFilename, TempSectName, "IncludeLogo", TempStr)
        If GlobShowingNotes = True Then
            TempStr = "Yes"
        Else
            TempStr = "No"
        End If
        WriteINIString(GlobReportQueueFilename, TempSectName, "ShowNotes", TempStr)
        If GlobDoing4QuadSpecial = True Then
            TempStr = "Yes"
        Else
            TempStr = "No"
        End If
        WriteINIString(GlobReportQueueFilename, TempSectName, "4QuadSpecial", TempStr)
    End Sub

End Module
