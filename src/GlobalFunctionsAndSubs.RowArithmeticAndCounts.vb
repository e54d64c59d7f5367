Option Compare Text

Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Data.OleDb

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Counts, per cell, how many source matrices had a non-zero value. For each row in
    ''' FirstRow..LastRow of column Col, a non-zero test cell adds one to the same cell of the count
    ''' matrix. So test values 0, 5 and -2 in rows 3 to 5 raise the counts only in rows 4 and 5.
    ''' Both matrices are addressed with the same row and column numbers.
    ''' </summary>
    Sub UpdateCountMatrix(ByVal hMatrixTest As Long, ByVal hMatrixCount As Long, ByVal FirstRow As Short, ByVal LastRow As Short, ByVal Col As Short)
        Dim i As Short, TestCellVal As Double, CountCellVal As Double


        For i = FirstRow To LastRow
            GetCell(hMatrixTest, TestCellVal, i, Col)
            ' Math.Abs makes negative values count too; only an exact zero is skipped.
            If Math.Abs(TestCellVal) > 0 Then
                GetCell(hMatrixCount, CountCellVal, i, Col)
                PutCell(hMatrixCount, CountCellVal + 1, i, Col)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads a child model file into a temporary matrix and copies its data into the sales matrix
    ''' in two passes. The month columns are always taken, while each later column is taken only
    ''' when the child's CountRow holds a usable value there. When DoUpdateCountMatrix is -1 (VB
    ''' True), the count matrix is raised for every non-zero child cell that was copied.
    ''' </summary>
    Sub AddIfCountNonZero(ByVal ChildFileName As String, ByVal CountRow As Short, ByVal ExtractStruct As lpExtract, ByVal hMatrixCount As Long, ByVal DoUpdateCountMatrix As Short)
        Dim i As Short, TestCellVal As Double
        Dim FileFirstRow As Short, NumRows As Short, LastFileRow As Short
        Dim LastCol As Short, PlugToMatrix As Long
        Dim FirstCol As Short, NumMonths As Short

        FileFirstRow = ExtractStruct.FileFirstRow
        NumRows = ExtractStruct.NumRows
        ' One past the last data row. This row of the sales matrix is overwritten with the child's
        ' CountRow and then used as the per-column test below.
        LastFileRow = FileFirstRow + NumRows

        ' The month span covers both the actual and the budget months, so with 12 of each FirstCol
        ' becomes 25 and the second pass starts at column 25.
        NumMonths = GetNumMonths(GlobModelName) + GetBudMonths(GlobModelName)
        FirstCol = NumMonths + 1

        LastCol = GetMatrixMetrics(hMatrixSales, 2)

        ' The temporary matrix holds the child's data only for this call and is destroyed at the
        ' end, so every path through the sub must reach DestroyMatrix.
        PlugToMatrix = CreateMatrix(1, 0, 0)
        GetMatrix(PlugToMatrix, ChildFileName)


        ' First pass: all data rows of columns 1..NumMonths, kept at the same row and column
        ' positions in the file and the matrix.
        ExtractStruct.MtxFirstCol = 1
        ExtractStruct.FileFirstCol = 1
        ExtractStruct.numcols = NumMonths

        ExtractActiveMatrix(hMatrixSales, 2, PlugToMatrix, ExtractStruct, 0)

        ' -1 is how VB stores True in a Short, so passing 1 here skips the count update.
        If DoUpdateCountMatrix = -1 Then
            For i = 1 To NumMonths
                UpdateCountMatrix(PlugToMatrix, hMatrixCount, FileFirstRow, FileFirstRow + NumRows - 1, i)
            Next
        End If

        ' Reuses the same structure for a one-row copy: the child's CountRow, columns
        ' FirstCol..LastCol, lands in row LastFileRow of the sales matrix. With LastCol 30 and
        ' FirstCol 25 that is 6 columns.
        ExtractStruct.FileFirstRow = CountRow      'added this so group ids columns don't come over
        ExtractStruct.MtxFirstRow = LastFileRow
        ExtractStruct.numrows = 1
        ExtractStruct.MtxFirstCol = FirstCol
        ExtractStruct.FileFirstCol = FirstCol
        ExtractStruct.numcols = LastCol - FirstCol + 1

        ' This copy passes 1 where the data copies pass 2.
        ExtractActiveMatrix(hMatrixSales, 1, PlugToMatrix, ExtractStruct, 0)

        ' Second pass copies one column at a time over the original data rows, so the row fields
        ' changed by the count-row copy are restored first.
        ExtractStruct.FileFirstRow = FileFirstRow
        ExtractStruct.MtxFirstRow = FileFirstRow
        ExtractStruct.numrows = NumRows
        ExtractStruct.numcols = 1
        For i = FirstCol To LastCol
            GetCell(hMatrixSales, TestCellVal, LastFileRow, i)
            ' A column is copied only when the child's count-row value is neither zero nor
            ' NAConst; other columns of the sales matrix keep their current values.
            If TestCellVal <> 0 And TestCellVal <> NAConst Then
                ExtractStruct.MtxFirstCol = i
                ExtractStruct.FileFirstCol = i
                ExtractActiveMatrix(hMatrixSales, 2, PlugToMatrix, ExtractStruct, 0)
                If DoUpdateCountMatrix = -1 Then
                    UpdateCountMatrix(PlugToMatrix, hMatrixCount, FileFirstRow, FileFirstRow + NumRows - 1, i)
                End If
            End If
        Next
        DestroyMatrix(PlugToMatrix)
    End Sub

    ''' <summary>
    ''' Writes GlobLastActMonth into column 1 of the Current Month and YTD Month rows. Then, when
    ''' the name of column 1 parses as a date, it writes the first day of that month as a yyyymmdd
    ''' number into column 1 of the Column Date and Beginning Date of Column rows. Rows that
    ''' GetRowNum does not find (0) are skipped.
    ''' </summary>
    Sub UpdateCurrentMonthOnly()

        Dim CurrentMonthRn As Short, YtdMonthRn As Short, ColDateRn As Short, BeginColDateRn As Short
        Dim CurrentMonth As Double, NewMonth As Double, CurrentYear As Short, CurrentMonthNum As Short
        Dim ColDateStr As String, ColDate As Date

        CurrentMonth = GlobLastActMonth

        With hMatrixSales
            CurrentMonthRn = GetRowNum(hMatrixSales, "Current Month")    ' mo row num
            If CurrentMonthRn > 0 Then PutCell(hMatrixSales, CurrentMonth, CurrentMonthRn, 1)
            YtdMonthRn = GetRowNum(hMatrixSales, "YTD Month")   'YTD mo row num
            If YtdMonthRn > 0 Then PutCell(hMatrixSales, CurrentMonth, YtdMonthRn, 1)

            ' The column name comes back as a string handle and is turned into text by
            ' GetAPIString. An empty or non-date name leaves the two date rows untouched.
            ColDateStr = GetAPIString(GetColName(hMatrixSales, 1))

            If ColDateStr <> "" Then
                If IsDate(ColDateStr) Then
                    ColDate = CDate(ColDateStr)
                    CurrentYear = Year(ColDate)
                    CurrentMonthNum = Month(ColDate)
                    ' Packs year, month and day 1 into one number: year times 10000 plus month
                    ' times 100 plus 1. For month 7 of year Y, the digits read Y0701.
                    NewMonth = CurrentYear * 10000.0 + CurrentMonthNum * 100.0 + 1.0

                    ColDateRn = GetRowNum(hMatrixSales, "Column Date")  'col date row num
                    If ColDateRn > 0 Then PutCell(hMatrixSales, NewMonth, ColDateRn, 1)

                    BeginColDateRn = GetRowNum(hMatrixSales, "Beginning Date of Column")  'begin col date row num
                    If BeginColDateRn > 0 Then PutCell(hMatrixSales, NewMonth, BeginColDateRn, 1)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the full path of a model's plug-logic file from two INI lookups. The first is the
    ''' model's SubDir in models.ini under AppPath; the second is the PlugLogic key of the Overall
    ''' section in the model's control file. An empty model name returns "".
    ''' </summary>
    Function GetPlugLogicFileName(ByVal ModelName As String) As String
        Dim Plugdir As String
        Dim AppendStuff As String
        Dim iniFileNameAndPath As String
        Dim MasterPlugName As String

        GetPlugLogicFileName = ""

        If ModelName <> "" Then

            iniFileNameAndPath = AppPath + "\models.ini"
            Plugdir = ReadINIString(ModelName, "SubDir", iniFileNameAndPath, 0)
            ' With no SubDir entry the model name itself becomes the folder, so a model named
            ' Retail resolves to AppPath\Retail\ plus the plug-logic file name.
            If Plugdir = "" Then Plugdir = ModelName    'use the model name as a default for the sub dir

            AppendStuff = GetControlFileName(ModelName)
            MasterPlugName = ReadINIString("Overall", "PlugLogic", AppendStuff, 0)    ' get the plugin file name

            If Plugdir = "" Then
                GetPlugLogicFileName = AppPath & "\" & MasterPlugName
            ElseIf InStr(Plugdir, ":") > 0 Or InStr(Plugdir, "\\") > 0 Then   'this is a full path name
                GetPlugLogicFileName = Plugdir & "\" & MasterPlugName
                'Specify a complete UNC (Universal Naming Convention) path, such as \\server_name\path\file.ext.
                'If you specify a drive only, such as "\\server", success depends on whether the root directory of the server or the current directory of the process.
            Else    'this is not a full path, so append data path at front
                GetPlugLogicFileName = AppPath & "\" & Plugdir & "\" & MasterPlugName
            End If
        End If

    End Function

    ''' <summary>
    ''' Multiplies every cell in the row and column range, in place, by the cell of row MultRowNum
    ''' in the same column. With 0.5 in the multiplier row and 10 in a target row, the target
    ''' becomes 5.
    ''' </summary>
    Sub MultRowsByRownum(ByVal hMatrixSales As Long, ByVal MultRowNum As Short, ByVal FirstRow As Short, ByVal LastRow As Short, ByVal FirstCol As Short, ByVal LastCol As Short)
        Dim i As Short, j As Short, CellVal As Double, MultVal As Double

        For i = FirstRow To LastRow
            ' The multiplier row is skipped so it is not squared, which keeps its values intact
            ' for the rows processed after it.
            If i <> MultRowNum Then
                For j = FirstCol To LastCol
                    GetCell(hMatrixSales, MultVal, MultRowNum, j)
                    GetCell(hMatrixSales, CellVal, i, j)
                    PutCell(hMatrixSales, MultVal * CellVal, i, j)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scales every cell of the rectangle FirstRow..LastRow by FirstCol..LastCol by one constant,
    ''' in place.
    ''' </summary>
    Sub MultRowsByValue(ByVal hMatrixSales As Long, ByVal MultVal As Double, ByVal FirstRow As Short, ByVal LastRow As Short, ByVal FirstCol As Short, ByVal LastCol As Short)
        Dim i As Short, j As Short, CellVal As Double

        For i = FirstRow To LastRow
            For j = FirstCol To LastCol
                GetCell(hMatrixSales, CellVal, i, j)
                PutCell(hMatrixSales, CellVal * MultVal, i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Resolves text arguments into row and column numbers, then multiplies the row range by the
    ''' multiplier row. A numeric row string is used directly as a row number; any other string is
    ''' looked up as a row name.
    ''' </summary>
    Sub DoRowArithmeticByRow(ByVal hMatrixSales As Long, ByVal MultRowStr As String, ByVal FirstRowStr As String, ByVal LastRowStr As String, _
                       ByVal FirstColStr As String, ByVal LastColStr As String)
        Dim FirstRow As Short, LastRow As Short, MultRow As Short, FirstCol As Short, LastCol As Short

        If IsNumeric(MultRowStr) Then
            MultRow = CShort(MultRowStr)    ' this has to be a row number
        Else
            MultRow = GetRowNum(hMatrixSales, MultRowStr)   'get the row num of the row name stored in Mat Name.
        End If

        If IsNumeric(FirstRowStr) Then
            FirstRow = CShort(FirstRowStr)    ' this has to be a row number
        Else
            FirstRow = GetRowNum(hMatrixSales, FirstRowStr)   'get the row num of the row name stored in Mat Name.
        End If

        If IsNumeric(LastRowStr) Then
            LastRow = CShort(LastRowStr)    ' this has to be a row number
        Else
            LastRow = GetRowNum(hMatrixSales, LastRowStr)   'get the row num of the row name stored in Mat Name.
        End If

        ' An empty column string defaults to the full width: column 1 up to the column count that
        ' GetMatrixMetrics returns for 2. A non-empty, non-numeric column string makes CShort
        ' throw.
        If FirstColStr = "" Then
            FirstCol = 1
        Else
            FirstCol = CShort(FirstColStr)
        End If

        If LastColStr = "" Then
            LastCol = GetMatrixMetrics(hMatrixSales, 2)
        Else
            LastCol = CShort(LastColStr)
        End If

        MultRowsByRownum(hMatrixSales, MultRow, FirstRow, LastRow, FirstCol, LastCol)    ' hmatrixsales is both source and dest matrix

    End Sub

    ''' <summary>
    ''' Same argument handling as DoRowArithmeticByRow, but the rows are scaled by a constant parsed
    ''' from MultValueStr.
    ''' </summary>
    Sub DoRowArithmeticByValue(ByVal hMatrixSales As Long, ByVal MultValueStr As String, ByVal FirstRowStr As String, ByVal LastRowStr As String, _
                       ByVal FirstColStr As String, ByVal LastColStr As String)
        Dim FirstRow As Short, LastRow As Short, FirstCol As Short, LastCol As Short
        Dim MultVal As Double = 0.0

        ' A non-numeric multiplier leaves MultVal at 0, so the whole range is set to zero.
        If IsNumeric(MultValueStr) Then
            MultVal = CDbl(MultValueStr)    ' this has to be a value
        End If

        If IsNumeric(FirstRowStr) Then
            FirstRow = CShort(FirstRowStr)    ' this has to be a row number
        Else
            FirstRow = GetRowNum(hMatrixSales, FirstRowStr)   'get the row num of the row name stored in Mat Name.
        End If

        If IsNumeric(LastRowStr) Then
            LastRow = CShort(LastRowStr)    ' this has to be a row number
        Else
            LastRow = GetRowNum(hMatrixSales, LastRowStr)   'get the row num of the row name stored in Mat Name.
        End If

        If FirstColStr = "" Then
            FirstCol = 1
        Else
            FirstCol = CShort(FirstColStr)
        End If

        If LastColStr = "" Then
            LastCol = GetMatrixMetrics(hMatrixSales, 2)
        Else
            LastCol = CShort(LastColStr)
        End If

        MultRowsByValue(hMatrixSales, MultVal, FirstRow, LastRow, FirstCol, LastCol)

    End Sub

    ''' <summary>
    ''' Multiplies one row across FirstCol..LastCol by MultNum. When DoingRand is non-zero, each
    ''' cell is first moved by a random factor of up to RandFactor percent either way.
    ''' </summary>
    Sub MultRowNumDisguise(ByVal hMatrixSales As Long, ByVal RowNum As Short, ByVal MultNum As Double, ByVal DoingRand As Short, ByVal RandFactor As Double, ByVal FirstCol As Short, ByVal LastCol As Short)
        Dim i As Short, CellVal As Double

        With hMatrixSales
            For i = FirstCol To LastCol
                GetCell(hMatrixSales, CellVal, RowNum, i)
                ' Any non-zero Short counts as True here. Rnd returns a value in [0, 1), so with
                ' RandFactor 10 the factor is 0.9 plus up to 0.2, from 0.9 up to but not including
                ' 1.1.
                If DoingRand Then
                    'this will make the value between -range to range of the original value
                    CellVal = CellVal * (1 - (RandFactor / 100.0) + Rnd() * (2 * RandFactor / 100.0))
                End If
                PutCell(hMatrixSales, CellVal * MultNum, RowNum, i)
            Next
        End With
    End Sub

    ' changes the model version names to Name 2, etc for fm flex
    Sub UpdateFMFlexNames(ByVal hMatrixSales As Long)
        Dim Count As Short, ChildName As String
        Dim SalesRow As Short, COSRow As Short, GpRow As Short, GMPercentRow As Short, SalesUnitsRow As Short, SalesPerUnitRow As Short, GPPerUnitRow As Short

        ' Each label row found is the first of a block of MaxRevenueStreams rows, one per revenue
        ' stream. A row that is not found returns 0, and its whole block is skipped.
        SalesRow = GetRowNum(CInt(hMatrixSales), "Sales 1 - $")
        COSRow = GetRowNum(CInt(hMatrixSales), "Cost of Sales 1")
        GpRow = GetRowNum(CInt(hMatrixSales), "Gross Profit 1")
        GMPercentRow = GetRowNum(CInt(hMatrixSales), "Gross Margin % 1")
        SalesUnitsRow = GetRowNum(CInt(hMatrixSales), "Sales 1 - Units")
        SalesPerUnitRow = GetRowNum(CInt(hMatrixSales), "Sales per Unit 1")
        GPPerUnitRow = GetRowNum(CInt(hMatrixSales), "GP per Unit 1")

        ' Stream Count is labelled in row base + Count - 1. With Sales 1 - $ at row 40 and stream
        ' 3 named East, row 42 becomes "Sales - East". An empty stream name clears the label
        ' instead.
        For Count = 1 To MaxRevenueStreams
            ChildName = GlobRevStreamName(Count)
            If SalesRow > 0 Then
                If ChildName <> "" Then
                    SetFlexName(CInt(hMatrixSales), CShort(SalesRow + Count - 1), "Sales - " & ChildName)
                Else
                    SetFlexName(CInt(hMatrixSales), CShort(SalesRow + Count - 1), "")
                End If
            End If
            If COSRow > 0 Then
                If ChildName <> "" Then
                    SetFlexName(CInt(hMatrixSales), CShort(COSRow + Count - 1), "COS - " & ChildName)
                Else
                    SetFlexName(CInt(hMatrixSales), CShort(COSRow + Count - 1), "")
                End If
            End If
            If GpRow > 0 Then
                If ChildName <> "" Then
                    SetFlexName(CInt(hMatrixSales), CShort(GpRow + Count - 1), "GP - " & ChildName)
                Else
                    SetFlexName(CInt(hMatrixSales), CShort(GpRow + Count - 1), "")
                End If
            End If
            If GMPercentRow > 0 Then
                If ChildName <> "" Then
                    SetFlexName(CInt(hMatrixSales), CShort(GMPercentRow + Count - 1), "GM% - " & ChildName)
                Else
                    SetFlexName(CInt(hMatrixSales), CShort(GMPercentRow + Count - 1), "")
                End If
            End If
            If SalesUnitsRow > 0 Then
                If ChildName <> "" Then
                    SetFlexName(CInt(hMatrixSales), CShort(SalesUnitsRow + Count - 1), "Units - " & ChildName)
                Else
                    SetFlexName(CInt(hMatrixSales), CShort(SalesUnitsRow + Count - 1), "")
                End If
            End If
            If SalesPerUnitRow > 0 Then
                If ChildName <> "" Then
                    SetFlexName(CInt(hMatrixSales), CShort(SalesPerUnitRow + Count - 1), "Sales per Unit - " & ChildName)
                Else
                    SetFlexName(CInt(hMatrixSales), CShort(SalesPerUnitRow + Count - 1), "")
                End If
            End If
            If GPPerUnitRow > 0 Then
                If ChildName <> "" Then
                    SetFlexName(CInt(hMatrixSales), CShort(GPPerUnitRow + Count - 1), "GP per Unit - " & ChildName)
                Else
                    SetFlexName(CInt(hMatrixSales), CShort(GPPerUnitRow + Count - 1), "")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns -1 when the file name ends with .CON.MTX, compared without regard to case, and 0
    ''' otherwise.
    ''' </summary>
    Function IsConsol(ByVal FileName As String) As Short
        Dim ConsFound As Short
        IsConsol = 0
        If FileName <> "" Then
            ConsFound = InStrRev(FileName, ".CON.MTX", -1, CompareMethod.Text)
            ' The match must start exactly where the suffix would begin: for A.CON.MTX, length 9,
            ' the match at 2 equals 9 - 8 + 1. The non-zero test stops a 7-character name with no
            ' match, where 7 - 8 + 1 is 0, from counting.
            If ConsFound = Len(FileName) - Len(".CON.MTX") + 1 And ConsFound <> 0 Then
                IsConsol = True 'True = -1 does not return -1 at times in vb
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads the MTX file into a temporary matrix, reads its CompName variable through a string
    ''' handle, frees the matrix and returns the text. A missing file returns "" without creating a
    ''' matrix.
    ''' </summary>
    Function GetCompNameFromMTX(ByVal MtxFileName As String) As String
        Dim MtxNum As Long
        Dim MtxNumIndex As Integer
        Dim Varname As String, strvalue As String

        If FileExists(MtxFileName) = True Then
            MtxNum = CreateMatrix(1, 0, 0)
            GetMatrix(CInt(MtxNum), MtxFileName)
            Varname = "CompName"
            strvalue = ""
            MtxNumIndex = GetMatrixVar(CInt(MtxNum), Varname, strvalue)
            GetCompNameFromMTX = GetAPIString(MtxNumIndex)
            DestroyMatrix(MtxNum)
        Else
            GetCompNameFromMTX = ""
        End If
    End Function

    ''' <summary>
    ''' Walks a consolidation tree stored in an INI file depth-first and writes one quoted, indented
    ''' line per node to LogicFileName, then compiles that file. Each node is a section named after
    ''' its file. It holds NumChildren, Childname1, Childname2 and so on, and NumChildrenK for the
    ''' children of child K.
    ''' </summary>
    Sub CreateLongByRowLogic(ByVal ConsolListFileName As String, ByVal LogicFileName As String, ByVal AvgType As String, ByVal ShowTopLevelForecast As Short)
        Dim iniFileNameAndPath As String
        Dim tLevel() As String, tChildNode() As Short, tChildCount() As Short
        Dim tChildChildCount As String, tChildName As String, LastFileNum As Short, FileNum As Short, CurrentLevel As Short
        Dim NumChildren As Short, ScreenLabel As String
        Dim ReadThis As String, ConsolLabel As String, AvgLabel As String, TopLevelFcstLabel As String, CompName As String, IndentStr() As String
        Dim Lvl As Short

        iniFileNameAndPath = ConsolListFileName

        ReadThis = ReadINIString("Root", "Name", iniFileNameAndPath, 0)
        ' Arrays sized 0 to 5 give a stack of levels 1 to 5; reaching level 0 marks the end of the
        ' walk.
        ReDim tLevel(5), tChildCount(5), tChildNode(5), IndentStr(5)
        IndentStr(0) = ""
        For Lvl = 1 To 5
            ' Each level adds three spaces, so a node at level 2 is written with six leading
            ' spaces.
            IndentStr(Lvl) = IndentStr(Lvl - 1) & Space(3)
        Next

        CurrentLevel = 1
        tChildNode(CurrentLevel) = 1
        tLevel(CurrentLevel) = ReadThis   'this has to be the child name at the first level

        ' gets the number of children at this level
        tChildChildCount = ReadINIString(tLevel(CurrentLevel), "NumChildren", iniFileNameAndPath, 0)
        ' Without a NumChildren entry for the root, nothing is written and nothing is compiled.
        If tChildChildCount <> "" Then
            tChildCount(1) = CInt(tChildChildCount)
            ' Creating and closing the file first leaves an empty file in place before the writer
            ' opens it.
            IO.File.Create(LogicFileName).Close()
            Dim SW As StreamWriter = New StreamWriter(LogicFileName)
            CompName = GetCompNameFromMTX(GlobDataPath + ReadThis)
            If CompName = "" Then
                ConsolLabel = ReadThis
            Else
                ' A label is the bare file name plus " - " and the company name when the file has
                ' one; otherwise it is the name as stored in the INI.
                ConsolLabel = GetFileOnly(ReadThis) + " - " + CompName
            End If
            ' AvgType picks the lines written for a consolidation: Consol writes its own label,
            ' Avg writes an "Avg for" line, and Both writes both. Top-level forecast lines depend
            ' only on ShowTopLevelForecast.
            If AvgType = "Consol" Or AvgType = "Both" Then
                SW.WriteLine("""" & ConsolLabel & """")
            End If
            TopLevelFcstLabel = ReadThis   'this has to be the child name at the first level
            If ShowTopLevelForecast Then
                FileNum = InStrRev(TopLevelFcstLabel, ".CON.MTX", -1, CompareMethod.Text)
                ' FileNum > 1 requires at least one character before the .CON.MTX suffix, so only
                ' a named consolidation file gets these extra lines.
                If FileNum > 1 And FileNum = Len(TopLevelFcstLabel) - Len(".CON.MTX") + 1 Then
                    ScreenLabel = "Top Level Fcst for " & ConsolLabel
                    SW.WriteLine("""" & ScreenLabel & """")
                End If
            End If
            If AvgType = "Avg" Or AvgType = "Both" Then
                FileNum = InStrRev(TopLevelFcstLabel, ".CON.MTX", -1, CompareMethod.Text)
                If FileNum > 1 And FileNum = Len(TopLevelFcstLabel) - Len(".CON.MTX") + 1 Then
                    AvgLabel = "Avg for " & ConsolLabel
                    SW.WriteLine("""" & AvgLabel & """")
                End If
            End If

            ' -1 keeps the outer loop running; it becomes 0 once the walk climbs back to level 0.
            LastFileNum = -1
            Do While LastFileNum = -1
                ' Reads the child at the current index of the current level, which is the sibling
                ' step of the walk.
                tChildName = ReadINIString(tLevel(CurrentLevel), "Childname" & Format(tChildNode(CurrentLevel)), iniFileNameAndPath, 0)   ' gets the first child at this level
                CompName = GetCompNameFromMTX(GlobDataPath + tChildName)
                If CompName = "" Then
                    ConsolLabel = tChildName
                Else
                    ConsolLabel = GetFileOnly(tChildName) + " - " + CompName
                End If
                ' A plain model file is always listed. An empty name is written by none of the
                ' branches below, because IsConsol gives 0 for it and neither suffix test matches.
                If IsConsol(tChildName) = False And tChildName <> "" Then
                    SW.WriteLine("""" & IndentStr(CurrentLevel) & ConsolLabel & """")
                Else
                    If (AvgType = "Consol" Or AvgType = "Both") And tChildName <> "" Then
                        SW.WriteLine("""" & IndentStr(CurrentLevel) & ConsolLabel & """")
                    End If
                    If ShowTopLevelForecast Then
                        FileNum = InStrRev(tChildName, ".CON.MTX", -1, CompareMethod.Text)
                        If FileNum > 1 And FileNum = Len(tChildName) - Len(".CON.MTX") + 1 Then
                            ScreenLabel = "Top Level Fcst for " & ConsolLabel
                            SW.WriteLine("""" & IndentStr(CurrentLevel) & ScreenLabel & """")
                        End If
                    End If
                    If AvgType = "Avg" Or AvgType = "Both" Then
                        FileNum = InStrRev(tChildName, ".CON.MTX", -1, CompareMethod.Text)
                        If FileNum > 1 And FileNum = Len(tChildName) - Len(".CON.MTX") + 1 Then
                            AvgLabel = "Avg for " & ConsolLabel
                            SW.WriteLine("""" & IndentStr(CurrentLevel) & AvgLabel & """")
                        End If
                    End If
                End If
                ' The child's own child count lives in the parent's section, under NumChildren
                ' plus the child's index.
                tChildChildCount = ReadINIString(tLevel(CurrentLevel), "NumChildren" & Format(tChildNode(CurrentLevel)), iniFileNameAndPath, 0)
                If tChildChildCount <> "" Then
                    NumChildren = CShort(tChildChildCount)
                Else
                    NumChildren = 0
                End If
                ' Descends through first children. Each pass pushes a level, takes Childname1 of
                ' the node just written, writes it and reads its child count, stopping at a node
                ' without children.
                Do While NumChildren > 0
                    CurrentLevel = CurrentLevel + 1
                    tLevel(CurrentLevel) = tChildName
                    tChildNode(CurrentLevel) = 1
                    tChildCount(CurrentLevel) = NumChildren
                    tChildName = ReadINIString(tLevel(CurrentLevel), "Childname" & Format(tChildNode(CurrentLevel)), iniFileNameAndPath, 0)  'get first file at this level
                    CompName = GetCompNameFromMTX(GlobDataPath + tChildName)
                    If CompName = "" Then
                        ConsolLabel = tChildName
                    Else
                        ConsolLabel = GetFileOnly(tChildName) + " - " + CompName
                    End If
                    If IsConsol(tChildName) = False And tChildName <> "" Then
                        SW.WriteLine("""" & IndentStr(CurrentLevel) & ConsolLabel & """")
                    Else
                        If AvgType = "Consol" Or AvgType = "Both" Then
                            SW.WriteLine("""" & IndentStr(CurrentLevel) & ConsolLabel & """")
                        End If
                        If ShowTopLevelForecast Then
                            FileNum = InStrRev(tChildName, ".CON.MTX", -1, CompareMethod.Text)
                            If FileNum > 1 And FileNum = Len(tChildName) - Len(".CON.MTX") + 1 Then
                                ScreenLabel = "Top Level Fcst for " & ConsolLabel
                                SW.WriteLine("""" & IndentStr(CurrentLevel) & ScreenLabel & """")
                            End If
                        End If
                        If (AvgType = "Avg" Or AvgType = "Both") And tChildName <> "" Then
                            FileNum = InStrRev(tChildName, ".CON.MTX", -1, CompareMethod.Text)
                            If FileNum > 1 And FileNum = Len(tChildName) - Len(".CON.MTX") + 1 Then
                                AvgLabel = "Avg for " & ConsolLabel
                                SW.WriteLine("""" & IndentStr(CurrentLevel) & AvgLabel & """")
                            End If
                        End If
                    End If
                    tChildChildCount = ReadINIString(tLevel(CurrentLevel), "NumChildren" & Format(tChildNode(CurrentLevel)), iniFileNameAndPath, 0)
                    If tChildChildCount <> "" Then
                        NumChildren = CShort(tChildChildCount)
                    Else
                        NumChildren = 0
                    End If
                Loop
                ' After the last sibling of a level, the walk climbs one level. The index of the
                ' level it then stands on moves to the next sibling.
                If tChildNode(CurrentLevel) >= tChildCount(CurrentLevel) Then CurrentLevel = CurrentLevel - 1
                tChildNode(CurrentLevel) = tChildNode(CurrentLevel) + 1
                If CurrentLevel = 0 Then LastFileNum = 0
            Loop
            ' The writer is closed before DoCompileLogic so the compiler reads the complete,
            ' flushed file.
            SW.Close()
            DoCompileLogic(LogicFileName, "")
        End If
    End Sub

End Module
