Option Compare Text

Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.IO


Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Expands one AutoRows line into logic for each row in its range. It reads a first quoted row
    ''' name and an optional second one, and looks both up as row numbers in the matrix held by
    ''' hMatrixSales. It then calls WriteLinesOfLogic for every row between the two, inclusive, so
    ''' the result depends on which matrix is loaded when this runs.
    ''' </summary>
    Public Sub ProcessAutoRowsLine(LineStr As String, WriteInfo As StreamWriter)
        '******This sub takes an autorows line and writes the logic for every row in its range.
        Dim RowName As String = ""
        Dim RowName2 As String = ""
        Dim i As Integer
        Dim i2 As Integer
        Dim RowNum1 As Short
        Dim RowNum2 As Short
        Dim RowNum As Short
        Dim RowNameLong As Integer
        Dim i3 As Integer
        Dim i4 As Integer

        ' Col B Nm1:Nm2
        ' values will be stored in RowName and RowName2

        i = InStr(1, LineStr, """")
        ' i2 is the closing quote of the first name; a first name is taken only when an opening
        ' quote exists and the quotes enclose at least one character.
        i2 = InStr(i + 1, LineStr, """")
        If i > 0 And i2 - i > 1 Then
            RowName = Mid(LineStr, i + 1, i2 - i - 1)
            ' With no second name the range is a single row, because both ends resolve to the same
            ' row number.
            RowName2 = RowName
            i3 = InStr(i2 + 1, LineStr, """")
            i4 = InStr(i2 + 1, LineStr, "-")
            ' The second name is read only when its opening quote comes after the dash, or when
            ' there is no dash (i4 is 0). For AutoRows "Sales" - "COGS", the next quote follows
            ' the dash, so RowName2 becomes COGS. If the next quote came before any dash, the
            ' range stays one row.
            If i3 > i4 Then
                i = InStr(i3 + 1, LineStr, """")
                ' i is reused here as the closing quote of the second name; an empty pair of
                ' quotes leaves RowName2 equal to RowName.
                If i3 > 0 And i - i3 > 1 Then RowName2 = Mid(LineStr, i3 + 1, i - i3 - 1)

            End If
        End If

        RowNum1 = GetRowNum(hMatrixSales, RowName)
        RowNum2 = GetRowNum(hMatrixSales, RowName2)
        ' If the second row number is below the first, the loop body never runs and nothing is
        ' written for this line.
        For RowNum = RowNum1 To RowNum2
            ' Each row's name is fetched from the matrix by number instead of being taken from the
            ' line, so rows lying between the two ends get their own names.
            RowNameLong = GetRowName(hMatrixSales, RowNum, 0)
            WriteLinesOfLogic(GetAPIString(RowNameLong), RowNum, WriteInfo)
        Next

    End Sub
    ''' <summary>
    ''' Writes the lead-in for one tab: a comment naming the tab, a Tab line carrying TabName, then
    ''' the lines after the first Tab line in BigStr up to the first AutoRows keyword. The copied
    ''' lines always come from the first tab in BigStr, whatever TabName is, so that block works as
    ''' a shared template for every tab.
    ''' </summary>
    Public Sub CreateCleaveTabHeader(BigStr As String, TabName As String, WriteInfo As StreamWriter)
        Dim LineStr As String
        Dim i As Integer
        Dim j As Integer

        WriteInfo.WriteLine("")
        WriteInfo.WriteLine("")
        WriteInfo.WriteLine("// from Tab: " & TabName)
        WriteInfo.WriteLine("")
        i = InStr(1, BigStr, "Tab """)
        ' j marks where the first Tab line ends, per MinLong of the CR and LF positions; that
        ' original line is not copied, because the next write puts TabName in its place.
        If i > 0 Then j = MinLong(InStr(i, BigStr, Chr(13)), InStr(i, BigStr, Chr(10)))
        WriteInfo.WriteLine("    Tab " & """" & TabName & """")
        ' Text with no Tab line, such as an empty or missing input file, has no lead-in to copy.
        If i = 0 Then Exit Sub
        ' Adding 2 steps over a two-character CR LF line break to reach the start of the next
        ' line.
        i = j + 2
        j = MinLong(InStr(i, BigStr, Chr(13)), InStr(i, BigStr, Chr(10)))
        ' k is the first AutoRows after the start of the text's first Tab line; when BigStr has
        ' none, k is 0 and the loop copies nothing.
        Dim k As Integer = InStr(i, BigStr, "AutoRows")

        Do While j < k

            ' A blank line makes j equal i, which ends the copy early by setting j to k.
            If j > i Then
                LineStr = Mid(BigStr, i, j - i)
                WriteInfo.WriteLine(LineStr)
                i = j + 2
                j = MinLong(InStr(i, BigStr, Chr(13)), InStr(i, BigStr, Chr(10)))
            Else
                j = k
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Copies the AutoRows block of the named tab from BigStr. It starts at the first AutoRows
    ''' after that tab's Tab line and writes whole lines until the next Tab line or the end of the
    ''' text.
    ''' </summary>
    Public Sub CreateCleaveTabBody(BigStr As String, TabName As String, WriteInfo As StreamWriter)
        Dim LineStr As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        i = InStr(1, BigStr, "Tab """ & TabName & """")
        ' Tab lines written with either one or two spaces before the quoted name are accepted.
        If i = 0 Then i = InStr(1, BigStr, "Tab  """ & TabName & """")    ' Try again with 2 spaces
        ' If neither search finds the tab, i stays 0 and nothing is copied.
        If i > 0 Then i = InStr(i + 1, BigStr, "AutoRows")
        If i > 0 Then
            k = InStr(i + 1, BigStr, "Tab """)
            ' With no later Tab line, the length of the text bounds the copy.
            If k = 0 Then k = Len(BigStr)
            Do While i < k And i > 0

                j = MinLong(InStr(i, BigStr, Chr(13)), InStr(i, BigStr, Chr(10)))
                If j > i Then
                    LineStr = Mid(BigStr, i, j - i)
                    WriteInfo.WriteLine(LineStr)
                    i = j + 2
                    j = MinLong(InStr(i, BigStr, Chr(13)), InStr(i, BigStr, Chr(10)))
                Else
                    ' A blank line stops the copy by moving i past k.
                    i = k + 1
                End If
            Loop
        End If

    End Sub
    ''' <summary>
    ''' Copies the preamble of BigStr, meaning every line before the first Tab line, so the new file
    ''' keeps the text that sits ahead of the tab sections.
    ''' </summary>
    Public Sub CreateCleaveInpFilePart1(BigStr As String, WriteInfo As StreamWriter)

        Dim LineStr As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        k = InStr(1, BigStr, "Tab """)
        i = 1
        j = MinLong(InStr(i, BigStr, Chr(13)), InStr(i, BigStr, Chr(10)))

        ' As in the tab lead-in, a blank line ends the copy early; if BigStr holds no Tab line, k
        ' is 0 and nothing is written.
        Do While j < k
            If j > i Then
                LineStr = Mid(BigStr, i, j - i)
                WriteInfo.WriteLine(LineStr)
                i = j + 2
                j = MinLong(InStr(i, BigStr, Chr(13)), InStr(i, BigStr, Chr(10)))
            Else
                j = k
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Each tab listed in the Overall section of the TabNameList settings file gets its lead-in
    ''' from BigStr1 and its AutoRows block from BigStr2. The two texts may therefore differ while
    ''' the output keeps a single tab order.
    ''' </summary>
    Public Sub CreateCleaveInpFilePart2(BigStr1 As String, BigStr2 As String, TabNameList As String, WriteInfo As StreamWriter)
        'Inputs:  3 strings: input file info for original; input file info for cloned version, and list of tabs to clone.
        'TabNameList should be taken from the original COBRA.INI file readily available for V6+ models. 

        Dim NumTabs As Short
        Dim TabNum As Short
        Dim TabName As String
        Dim NumTabsStr As String
        Dim Section As String
        Dim [Default] As Short

        NumTabs = 0
        Section = "Overall"
        NumTabsStr = ReadINIString(Section, "NumTabs", TabNameList, [Default])
        ' NumTabs stays 0 when the key is missing, and the loop then writes nothing; a non-numeric
        ' value fails in the implicit conversion to Short.
        If NumTabsStr <> "" Then NumTabs = NumTabsStr
        '***Loop through tabs to be cloned   
        For TabNum = 1 To NumTabs
            TabName = ReadINIString(Section, "TabName" & Format(TabNum), TabNameList, [Default])
            CreateCleaveTabHeader(BigStr1, TabName, WriteInfo)
            CreateCleaveTabBody(BigStr2, TabName, WriteInfo)
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds InpFileName from scratch. Any existing file is deleted first, then the preamble and
    ''' the per-tab sections are written in that order through one writer.
    ''' </summary>
    Public Sub CreateCleaveINPFile(InpFileName As String, BigStr1 As String, BigStr2 As String, TabNameList As String)

        Dim WriteInfo As StreamWriter

        If FileExists(InpFileName) Then Kill(InpFileName)

        WriteInfo = New StreamWriter(InpFileName)

        'Write part 1 - help text and tab definitions
        CreateCleaveInpFilePart1(BigStr1, WriteInfo)

        'Write part 2 - clone of original cobra logic
        Call CreateCleaveInpFilePart2(BigStr1, BigStr2, TabNameList, WriteInfo)

        ' Closing flushes buffered text, so the file is complete only after this call.
        WriteInfo.Close()
    End Sub
    ''' <summary>
    ''' Builds the new model folder in stages. First it writes the new FinMod.SMD settings file with
    ''' file names and column counts, then generates and compiles the projection logic. Only when
    ''' that compile reports no errors does it copy reports, column sets, the logo and preferences,
    ''' create a blank matrix and write the INP view files. Progress is reported through
    ''' txtCloneOutput.
    ''' </summary>
    Public Sub DoCreateModelCleave(ByVal txtCloneOutput As Object, OldModelName As String, NewModelName As String, INPFileName As String, TabNameList As String, RepList As String, NewModelLogoFileName As String, HistOpenBalCols As Short, NumHistMonths As Short,
                                   NumProjMonths As Short, NumBudMonths As Short, MovAvgCols As Short, NumAddlYears As Short, NumSpares As Short)

        Dim TabNum As Short
        Dim NumTabs As Short
        Dim NumTabsStr As String
        Dim AutoRowsPos As Integer
        Dim EndAutoRowsPos As Integer
        Dim BigStr As String
        Dim LineStr As String
        Dim Section As String
        Dim TabName As String
        Dim [Default] As Short
        Dim CompileErrors As Short
        Dim RepNum As Short
        Dim NumReps As Short
        Dim NumRepsStr As String
        Dim k As Integer
        Dim Default2 As Boolean
        Dim Default3 As String
        Dim HistYTDcols As Short
        Dim AHistYTDcols As Short
        Dim CurrYTDcols As Short
        Dim ACurrYTDcols As Short
        Dim ProjYTDcols As Short
        Dim AProjYTDcols As Short
        Dim BudYTDcols As Short
        Dim ADocName As String
        Dim ATextFileName As String
        Dim ABenchFileName As String
        Dim ABenchTextFileName As String
        Dim DictOfCodesFile As String
        Dim CurrMonthCols As Short
        Dim Default4 As String
        Dim DefaultColSetNum As Short
        Dim DefaultColSetName As String
        Dim BudGetOldFilename As String
        Dim DefaultRepNum As Short
        Dim DefaultRepName As String
        Dim NewIniFilename As String
        Dim HistQtrs As Short
        Dim HistYears As Short
        Dim ARepName As String
        Dim ByPassColSet As String
        Dim TempModelLogoFileName As String
        Dim FYCols As Short
        Dim FYColsBud As Short
        Dim BalCols As Short
        Dim newpath As String
        Dim AbpOldFilename As String
        Dim ADdvOldFileName As String
        Dim AddlYearsAndSpares As Short
        Dim DirName As String
        Dim AFmtOldFileName As String
        Dim AProjOldFileName As String
        Dim ABudOldFileName As String
        Dim TotMatrixcols As Short
        Dim WriteInfo As StreamWriter
        Dim BTextFilename As String
        Dim LogicErrors As Short
        Dim ANewIniFileName As String
        Dim FilePath As String
        Dim DataViewerINPFileName As String
        Dim ProjINPFileName As String
        Dim BudINPFileName As String
        Dim BigStr2 As String
        Dim PathAndFileName As String
        Dim UpdatedPath As String
        Dim APathAndFileName As String
        Dim ATabNameList As String
        Dim TabNameList2 As String
        Dim boolresult As Boolean
        Dim LogoFileName As String


        '*****first read the INI file and all tab names and tab info thus far already cleaved.
        BigStr = ""
        ' BigStr holds the whole input file and supplies every tab's AutoRows lines and the INP
        ' views. If the file is missing, BigStr stays empty, no tab is found, and only the
        ' generated parts are written.
        If FileExists(INPFileName) Then Call GetINPFile(INPFileName, BigStr)
        NumTabs = 0
        NumReps = 0

        'D.setup all file paths of original model and NEW MODEL!
        DirName = NewModelName
        newpath = AppPath & "\" & DirName
        ' MkDir raises an error when a folder already exists. Resuming past errors lets the clone
        ' run into an existing folder, and normal error handling returns right after the
        ' subfolders are made.
        On Error Resume Next
        MkDir(newpath)
        WriteLineToOutput(txtCloneOutput, "    " & newpath)

        MkDir(newpath & "\ArchiveData")
        MkDir(newpath & "\Data")
        MkDir(newpath & "\ForecastLog")
        MkDir(newpath & "\UserStuff")
        MkDir(newpath & "\OriginalDocuments")
        On Error GoTo 0
        UpdatedPath = AppPath & "\" & OldModelName
        ' ADocName is the old model's settings file and the source of most keys read below;
        ' ANewIniFileName is the new settings file being written.
        ADocName = UpdatedPath & "\FinMod.SMD"
        ANewIniFileName = newpath & "\FinMod.SMD"
        Section = "Overall"


        ABenchFileName = ReadINIString(Section, "ModelLogic", ADocName, Default4)
        ABenchFileName = UpdatedPath & "\" & GetBaseFileName(ABenchFileName) & ".LOG"
        BTextFilename = newpath & "\" & NewModelName & "-Proj" & ".LOG"
        ATextFileName = newpath & "\" & NewModelName & "-Proj.XL"
        ABenchTextFileName = newpath & "\" & NewModelName & "-Proj-Cleaved.XL"
        ABenchFileName = newpath & "\" & NewModelName & "-Bench.XL"
        DictOfCodesFile = newpath & "\" & NewModelName & "-Bench.LOG"
        DataViewerINPFileName = newpath & "\" & NewModelName & "-Dataviewer.INP"
        ProjINPFileName = UpdatedPath & "\" & OldModelName & "-Projections.INP"
        ATabNameList = UpdatedPath & "\Cobra.INI"
        TabNameList2 = newpath & "\Cobra.INI"
        AProjOldFileName = newpath & "\" & NewModelName & "-Projections.INP"
        BudINPFileName = UpdatedPath & "\" & OldModelName & "-Budget.INP"
        BudGetOldFilename = newpath & "\" & NewModelName & "-Budget.INP"

        ' Each file key in the new Overall section stores only a file name and extension, relative
        ' to the new folder.
        WriteINIString(ANewIniFileName, Section, "ModelName", NewModelName)
        WriteINIString(ANewIniFileName, Section, "Version Date", CStr(Format(Now)))
        WriteINIString(ANewIniFileName, Section, "ModelLogic", GetFileAndExtension(ATextFileName))
        WriteINIString(ANewIniFileName, Section, "Benchmarklogic", GetFileAndExtension(ABenchFileName))
        ' ConsolLogic points at the same -Proj.XL file as ModelLogic.
        WriteINIString(ANewIniFileName, Section, "ConsolLogic", GetFileAndExtension(ATextFileName))
        WriteINIString(ANewIniFileName, Section, "FMDataViewer", GetFileAndExtension(DataViewerINPFileName))
        WriteINIString(ANewIniFileName, Section, "FMProj", GetFileAndExtension(AProjOldFileName))
        WriteINIString(ANewIniFileName, Section, "FMBudget", GetFileAndExtension(BudGetOldFilename))
        WriteINIString(ANewIniFileName, Section, "SaveDMF", "Yes")
        WriteINIString(ANewIniFileName, Section, "SaveZip", "No")
        WriteINIString(ANewIniFileName, Section, "UserProfileFile", "UserProfile")

        '*****Start changing the new INI file

        '*****update columnspecs

        Section = "Overall"
        ' TabNameList is replaced by the old model's Cobra.INI, so the caller's value is not used;
        ' tab names for the logic and the INP views always come from that file.
        TabNameList = UpdatedPath & "\Cobra.INI"
        TabNameList2 = newpath & "\Cobra.INI"
        ATabNameList = UpdatedPath & "\Cobra.INI"
        ADdvOldFileName = ReadINIString(Section, "DrillDownDataViewer", ADocName, Default4)   'Need to use finmod doc in order to get key model parameters: #hist,#proj,#bud columns...
        AbpOldFilename = ReadINIString(Section, "DrillDownProjections", ADocName, Default4)
        ABudOldFileName = ReadINIString(Section, "DrillDownBudget", ADocName, Default4)
        BudINPFileName = UpdatedPath & "\" & OldModelName & "-Budget.INP"

        NumTabsStr = ReadINIString(Section, "NumTabs", TabNameList, [Default])
        If NumTabsStr <> "" Then NumTabs = CInt(NumTabsStr)

        CurrMonthCols = 12
        ' The / operator divides in floating point, and CInt rounds a .5 tie to the even integer.
        ' So 24 history months give 8 quarters and 2 years, while 30 months give 10 quarters and 2
        ' years (2.5 rounds to 2).
        HistQtrs = CInt(NumHistMonths / 3)
        HistYears = CInt(NumHistMonths / 12)

        BalCols = 12
        ' The fiscal-year block spans history, 12 balance months and the projection months; 24
        ' history and 12 projection months give FYCols = 48.
        FYCols = CInt(NumHistMonths + BalCols) + NumProjMonths

        FYColsBud = NumBudMonths
        ' The fiscal-year and budget blocks are each counted twice, then quarters and years are
        ' added. With one opening balance column and 24 history, 12 projection and 12 budget
        ' months, the monthly part is 1 + 96 + 24, and quarters and years add 8 + 4 + 2 + 1,
        ' before extra years and spares. The divisions make the sum a Double, which is rounded
        ' when stored in the Short.
        TotMatrixcols = HistOpenBalCols + FYCols * 2 + FYColsBud * 2 + AHistYTDcols + ACurrYTDcols + AProjYTDcols + BudYTDcols + HistQtrs + FYColsBud / 3 + HistYears + FYColsBud / 12 + NumAddlYears + NumSpares

        Section = "ColumnSpecs"
        WriteINIString(ANewIniFileName, Section, "HistOpenBalCols", CStr(HistOpenBalCols))
        WriteINIString(ANewIniFileName, Section, "NumHistMonths ", CStr(NumHistMonths))
        WriteINIString(ANewIniFileName, Section, "NumCurrMonths ", CStr(CurrMonthCols))
        WriteINIString(ANewIniFileName, Section, "NumProjMonths", CStr(NumProjMonths))
        WriteINIString(ANewIniFileName, Section, "NumBudMonths", CStr(NumBudMonths))
        WriteINIString(ANewIniFileName, Section, "NumHistYTD", CStr(HistYTDcols))
        WriteINIString(ANewIniFileName, Section, "NumCurrYTD", CStr(CurrYTDcols))
        WriteINIString(ANewIniFileName, Section, "NumProjYTD", CStr(ProjYTDcols))
        WriteINIString(ANewIniFileName, Section, "NumBudYTD", CStr(BudYTDcols))
        WriteINIString(ANewIniFileName, Section, "NumHistAvg", CStr(AHistYTDcols))
        WriteINIString(ANewIniFileName, Section, "NumCurrAvg", CStr(ACurrYTDcols))
        WriteINIString(ANewIniFileName, Section, "NumProjAvg", CStr(AProjYTDcols))
        WriteINIString(ANewIniFileName, Section, "MovAvgCols", CStr(MovAvgCols))
        WriteINIString(ANewIniFileName, Section, "NumQtrs", CStr(HistQtrs))
        WriteINIString(ANewIniFileName, Section, "NumBudQtrs", CStr(FYColsBud / 3))
        WriteINIString(ANewIniFileName, Section, "NumYears", CStr(HistYears))
        WriteINIString(ANewIniFileName, Section, "NumBudYears", CStr(FYColsBud / 12))
        WriteINIString(ANewIniFileName, Section, "NumAddlYears", CStr(NumAddlYears))
        WriteINIString(ANewIniFileName, Section, "NumSpares", CStr(NumSpares))
        WriteINIString(ANewIniFileName, Section, "TotMatrixcols", CStr(TotMatrixcols))
        ' These final writes set the current-year month, average and YTD counts to 12, whatever
        ' was written for them above.
        WriteINIString(ANewIniFileName, Section, "BudOpenBalCols", "0")
        WriteINIString(ANewIniFileName, Section, "NumCurrMonths", "12")
        WriteINIString(ANewIniFileName, Section, "NumCurrAvg", "12")
        WriteINIString(ANewIniFileName, Section, "NumCurrYTD", "12")

        '*****update column-sets
        Section = "Overall"

        ' Each call names one Overall key of the old settings file and passes both folders and
        ' both model names along with it.
        UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "DrillDownDataViewer", UpdatedPath, newpath, OldModelName, NewModelName)
        UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "DrillDownProjections", UpdatedPath, newpath, OldModelName, NewModelName)
        UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "DrillDownBudget", UpdatedPath, newpath, OldModelName, NewModelName)
        UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "ByColHist", UpdatedPath, newpath, OldModelName, NewModelName)
        UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "ByRowHist", UpdatedPath, newpath, OldModelName, NewModelName)
        UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "ByRowProj", UpdatedPath, newpath, OldModelName, NewModelName)
        UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "ByRowBud", UpdatedPath, newpath, OldModelName, NewModelName)

        '*****now write a new projections logic file with title page...


        If FileExists(BTextFilename) Then Kill(BTextFilename)
        ' The logic source goes to the new folder's -Proj.LOG file, replacing any earlier one;
        ' this is the file compiled below.
        WriteInfo = New StreamWriter(BTextFilename)

        WriteInfo.WriteLine("// FILE NOTES")
        WriteInfo.WriteLine("// BrisaTra Model: " & NewModelName)
        WriteInfo.WriteLine("// Date created: " & Now)
        WriteInfo.WriteLine("// ")
        WriteInfo.WriteLine("//*************************************************************************")

        '************************************************************************make modifications to master matrix.
        Call CloneGeneratePart1(WriteInfo, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears, NumSpares, TotMatrixcols)
        WriteLineToOutput(txtCloneOutput, "  Finished generating part 1.")


        WriteInfo.WriteLine("// ")
        WriteInfo.WriteLine("// Core Logic for " & NewModelName)
        For TabNum = 1 To NumTabs
            TabName = ReadINIString(Section, "TabName" & Format(TabNum), TabNameList, [Default])
            WriteInfo.WriteLine("// from Tab: " & TabName)

            ' A tab's section in BigStr runs from its Tab line to the next Tab line or the end of
            ' the text; tabs that are not found get only the "from Tab" comment.
            k = InStr(1, BigStr, "Tab " & """" & TabName & """")
            If k = 0 Then k = InStr(1, BigStr, "Tab  " & """" & TabName & """")    ' Try again with 2 spaces
            If k > 0 Then
                AutoRowsPos = InStr(k + 1, BigStr, "Tab """)
                ' The position of the next Tab line is also written into the logic file as a
                ' comment.
                WriteInfo.WriteLine("// Next Tab: " & Format(AutoRowsPos))
                If AutoRowsPos = 0 Then AutoRowsPos = Len(BigStr)
                Do
                    ' Each pass finds the next AutoRows line after k. Only lines that start before
                    ' the next tab are processed, and the loop ends once the search passes the
                    ' section end or finds nothing.
                    k = InStr(k + 1, BigStr, "AutoRows """)
                    If k < AutoRowsPos And k > 0 Then
                        EndAutoRowsPos = MinLong(InStr(k, BigStr, Chr(13)), InStr(k, BigStr, Chr(10)))
                        If EndAutoRowsPos > k Then
                            LineStr = Mid(BigStr, k, EndAutoRowsPos - k)
                            Call ProcessAutoRowsLine(LineStr, WriteInfo)
                        End If
                    End If
                Loop While k < AutoRowsPos And k > 0

            End If
        Next

        WriteInfo.WriteLine("//")
        WriteInfo.WriteLine("//**************  Sum months into years in prep for Proj Years calcs *****************************")

        ' The year-summing column calculations are written after all the per-tab row logic, and
        ' the initial column sums come before the general ones.
        Call CloneGenerateInitialColCalcs(WriteInfo, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears, NumSpares, TotMatrixcols)
        Call CloneGenerateColCalcs(WriteInfo, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears, NumSpares, TotMatrixcols)
        WriteLineToOutput(txtCloneOutput, "  Finished generating the column calculations.")

        WriteInfo.close()

        ' Everything after this depends on the main logic compiling with no errors: reports,
        ' column sets, logo, preferences, the blank matrix and the INP views. Otherwise the user
        ' sees a message and the clone stops after the logic file.
        LogicErrors = DoCompileLogic(BTextFilename, Default3)
        WriteLineToOutput(txtCloneOutput, "Number of Compile errors - main logic: " & LogicErrors)
        If LogicErrors > 0 Then
            MsgBox("Number of Compile errors - main logic: " & LogicErrors)
        Else

            If FileExists(DictOfCodesFile) Then Kill(DictOfCodesFile)
            WriteInfo = New StreamWriter(DictOfCodesFile)
            ' The -Bench.LOG source is a single directive naming the -Proj.XL file, and it is
            ' compiled on its own.
            WriteInfo.WriteLine("!Names '" & ATextFileName & "'")
            WriteInfo.Close()
            LogicErrors = DoCompileLogic(DictOfCodesFile, Default3)
            ' Order matters: -Proj.XL is first saved as -Proj-Cleaved.XL and only then overwritten
            ' with -Bench.XL. FileCopy throws if a source file does not exist.
            FileSystem.FileCopy(ATextFileName, ABenchTextFileName)
            FileSystem.FileCopy(ABenchFileName, ATextFileName)

            'Copy each part...
            ' now update reports...and colsets and all file names...copy them...

            Section = "Reports"
            ' Report entries come from RepList, the caller's report settings file, while the
            ' master report keys below come from the old model's settings file.
            NumRepsStr = ReadINIString(Section, "NumReps", RepList, [Default])
            WriteINIString(ANewIniFileName, Section, "NumReps", NumRepsStr)
            ' NumReps stays 0 when the key is missing, so no report entries are copied, though the
            ' empty NumReps value is still written.
            If NumRepsStr <> "" Then NumReps = NumRepsStr
            For RepNum = 1 To NumReps
                UpdateFileNameAndCleave(RepList, ANewIniFileName, Section, "Rep" & Format(RepNum), UpdatedPath, newpath, OldModelName, NewModelName)
                NumRepsStr = ReadINIString(Section, "RepName" & Format(RepNum), RepList, Default3)
                WriteINIString(ANewIniFileName, Section, "RepName" & Format(RepNum), NumRepsStr)
                NumRepsStr = ReadINIString(Section, "ByPassColSets" & Format(RepNum), RepList, Default3)
                WriteINIString(ANewIniFileName, Section, "ByPassColSets" & Format(RepNum), NumRepsStr)
            Next
            UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "ByColMaster", UpdatedPath, newpath, OldModelName, NewModelName)
            UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "ByRowMaster", UpdatedPath, newpath, OldModelName, NewModelName)

            ' These two report files are copied by full old and new path, whether or not the
            ' settings mention them.
            CopyFile(UpdatedPath & "\FMMaster.Rep", newpath & "\FMMaster.Rep")
            CopyFile(UpdatedPath & "\Clr-Set.Rep", newpath & "\Clr-Set.Rep")

            Section = "ColSets"
            APathAndFileName = ReadINIString(Section, "NumColSets", ADocName, Default4)
            WriteINIString(ANewIniFileName, Section, "NumColSets", APathAndFileName)
            ' DefaultColSetNum first holds the column-set count. The For statement evaluates its
            ' upper bound once, so reusing the same variable as the counter still runs from 1 to
            ' that count. A missing key leaves it at 0, and no column sets are copied.
            If APathAndFileName <> "" Then DefaultColSetNum = APathAndFileName
            For DefaultColSetNum = 1 To DefaultColSetNum
                UpdateFileNameAndCleave(ADocName, ANewIniFileName, Section, "Colset" & Format(DefaultColSetNum), UpdatedPath, newpath, OldModelName, NewModelName)
                APathAndFileName = ReadINIString(Section, "ColSetName" & Format(DefaultColSetNum), ADocName, Default3)
                WriteINIString(ANewIniFileName, Section, "ColSetName" & Format(DefaultColSetNum), APathAndFileName)
            Next

            LogoFileName = GetFileAndExtension(NewModelLogoFileName)
            ' Section still holds ColSets here, so ModelLogo is written under that section of the
            ' new settings file.
            WriteINIString(ANewIniFileName, Section, "ModelLogo", LogoFileName)
            ' Only the logo's file name is stored in the settings; the file itself is copied into
            ' the new folder.
            CopyFile(NewModelLogoFileName, newpath & "\" & LogoFileName)

            CleaveUserPreferences("Admin", UpdatedPath, OldModelName, newpath, NewModelName)
            AFmtOldFileName = GetDataPath(NewModelName, "Admin")
            WriteLineToOutput(txtCloneOutput, " ")
            WriteLineToOutput(txtCloneOutput, "Setting up a blank MTX file to get started with")
            ' The new matrix is built from the current global fiscal year and year end, and
            ' ZeroMatrix is run on hMatrixSales before the matrix is saved.
            Call DoNewMatrix(GlobCurrFiscalYear, 1, GlobFYEnd, NewModelName, "Normal", "")
            CompileErrors = ZeroMatrix(hMatrixSales)
            AFmtOldFileName = GetDataPath(NewModelName, "Admin")
            ' FMFileName is a shared field; it is set to the blank matrix path, Blank-<new
            ' model>.MTX in the new model's data path, and then passed to DoSaveMatrixBatch.
            FMFileName = AFmtOldFileName & "Blank-" & NewModelName & ".MTX"
            Call DoSaveMatrixBatch(FMFileName, Default3)


            '4.  do views of INP files...change labels and remove info for data not applicable to this model....
            '*******now create the dataviewerINP file from the app path model. 
            Call CreateCleaveINPFile(DataViewerINPFileName, BigStr, BigStr, TabNameList)
            ' The projections and budget views are written only when the old model has the
            ' matching INP file. That file supplies the preamble and tab lead-ins, while the
            ' AutoRows blocks come from BigStr.
            boolresult = FileExists(ProjINPFileName)
            If boolresult = True Then
                BigStr2 = ""
                Call GetINPFile(ProjINPFileName, BigStr2)
                Call CreateCleaveINPFile(AProjOldFileName, BigStr2, BigStr, TabNameList)
            End If

            boolresult = FileExists(BudINPFileName)
            If boolresult = True Then
                BigStr2 = ""
                Call GetINPFile(BudINPFileName, BigStr2)
                Call CreateCleaveINPFile(BudGetOldFilename, BigStr2, BigStr, TabNameList)
            End If


        End If

    End Sub

End Module
