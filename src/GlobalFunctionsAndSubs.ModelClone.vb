Option Compare Text

Imports WindowsApplication1.SMMatrix
Imports System.IO
Imports System.IO.Compression


Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Builds a new model folder beside the old one under AppPath and copies the old model's
    ''' top-level, UserStuff and OriginalDocuments files into it. It writes the column layout and
    ''' file entries into the new FinMod.SMD. It then rebuilds the main logic file by interleaving
    ''' generated sections with spans copied from the old model's logic file. Only if that file
    ''' compiles with zero errors does it rebuild and compile the consol and benchmark files, pass
    ''' the paths to UpdateUserPreferences for Admin and save a blank matrix. Progress lines go to
    ''' txtCloneOutput throughout.
    ''' </summary>
    Public Sub DoCreateModelClone(txtCloneOutput As Object, OldModelName As String, NewModelName As String, NewModelDescription As String,
                                  NewModelLogoFileName As String, HistOpenBalCols As Short, NumHistMonths As Short,
                                  NumProjMonths As Short, NumBudMonths As Short, MovAvgCols As Short, NumAddlYears As Short, NumSpares As Short)

        'Called from Form frmCreateModelBatch

        'this sub assumes that we potentially add a number of forms to a logic file. At this time,
        'those would be: Horizontal formulas for Mov Avg, Hist Open Bals, Proj and Bud. Years and
        'YTDs are assumed to be horizontal.

        Dim CurrLine As String
        Dim i As Short
        ' Late-bound COM objects: FMFileSystemObject0 holds the Scripting.FileSystemObject, and
        ' FMFile0 holds the File handle for the old model logic file.
        Dim FMFile0 As Object
        Dim FMFileSystemObject0 As Object
        ' Writer for the regenerated main logic file. It must be closed before the file is
        ' compiled, so that buffered output reaches disk.
        Dim NewLogicWriter As System.IO.StreamWriter
        ' Every scan and copy loop below advances this one shared reader, so the old file's
        ' sections must appear in the order the loops expect.
        Dim OldLogicStream As Object
        Dim NewModelPath As String
        Dim ErrNumber As Short
        Dim ProjFileName As String
        Dim OldProjFileName As String
        Dim ConsolLogicFullFileName As String
        Dim BenchMarkLogicFullFileName As String
        Dim ModelLogicFileName As String
        Dim OldModelLogicFullName As String
        Dim NewModelLogicFullName As String
        Dim NewLogicFileName As String
        Dim OldModelPath As String
        Dim Section As String
        Dim lNumReps As Short
        Dim RepNum As Short

        Dim TotCols As Short

        ' Loop flag reused by every scan below: -1 means keep reading, and 0 means the wanted
        ' marker or the end of the file was reached.
        Dim IsPartOfCreatedSum As Short = -1
        Dim TempStr As String
        Dim NewModelLogoFileNameAndExt As String

        ErrNumber = 0
        Dim blankLine(1) As String

        WriteLineToOutput(txtCloneOutput, "Setting up Directory Structure..")
        ' Both model folders sit directly under AppPath and are named after the model, so
        ' OldModelName and NewModelName double as folder names.
        NewModelPath = AppPath + "\" + NewModelName

        'create directory for new model - check first for existence
        On Error Resume Next
        ' Under On Error Resume Next, a folder that already exists raises an error that is
        ' ignored. A clone into an existing model folder therefore carries on, and the copies
        ' below overwrite same-named files.
        MkDir(NewModelPath)    'if path exists, this will throw an exception
        WriteLineToOutput(txtCloneOutput, "    " + NewModelPath)

        'create dirs for UserStuff, Data, ArchiveData, OriginalDocuments and ForecastLog
        MkDir(NewModelPath + "\" + "ArchiveData")
        MkDir(NewModelPath + "\" + "Data")
        MkDir(NewModelPath + "\" + "ForecastLog")
        MkDir(NewModelPath + "\" + "UserStuff")
        MkDir(NewModelPath + "\" + "OriginalDocuments")
        On Error GoTo 0

        OldModelPath = AppPath + "\" + OldModelName
        WriteLineToOutput(txtCloneOutput, "  ")
        WriteLineToOutput(txtCloneOutput, "Copying files" + " from " + OldModelPath)

        ' Dir with a pattern starts a new enumeration, and each Dir() without arguments returns
        ' the next match, or an empty string when none remain. Subfolders are not walked, which is
        ' why UserStuff and OriginalDocuments get their own loops.
        TempStr = Dir(OldModelPath & "\*.*", FileAttribute.Normal)
        i = 0

        If TempStr <> "" Then
            i = 0

            Do While TempStr <> ""
                i = i + 1
                ' The True argument lets the copy overwrite a file of the same name already in the
                ' new folder.
                My.Computer.FileSystem.CopyFile(OldModelPath & "\" & TempStr, NewModelPath & "\" & TempStr, True)
                TempStr = Dir()
            Loop

        End If

        ' i counts the copies for one folder only and is reset to 0 before each folder's loop.
        WriteLineToOutput(txtCloneOutput, "    " + Format(i, "") + " files copied.")

        WriteLineToOutput(txtCloneOutput, "  ")
        WriteLineToOutput(txtCloneOutput, "  Copying from " + OldModelPath & "\UserStuff")

        TempStr = Dir(OldModelPath & "\UserStuff\*.*", FileAttribute.Normal)
        i = 0

        If TempStr <> "" Then
            Do While TempStr <> ""
                i = i + 1
                My.Computer.FileSystem.CopyFile(OldModelPath & "\UserStuff\" & TempStr, NewModelPath & "\UserStuff\" & TempStr, True)
                TempStr = Dir()
            Loop

        End If

        WriteLineToOutput(txtCloneOutput, "    " + Format(i, "") + " files copied.")

        WriteLineToOutput(txtCloneOutput, "  ")

        ' Reset here because the OriginalDocuments count is reported separately from UserStuff.
        i = 0

        WriteLineToOutput(txtCloneOutput, "  ")
        WriteLineToOutput(txtCloneOutput, "  Copying from " + OldModelPath & "\OriginalDocuments")

        TempStr = Dir(OldModelPath & "\OriginalDocuments\*.*", FileAttribute.Normal)
        If TempStr <> "" Then
            Do While TempStr <> ""
                i = i + 1
                My.Computer.FileSystem.CopyFile(OldModelPath & "\OriginalDocuments\" & TempStr, NewModelPath & "\OriginalDocuments\" & TempStr, True)
                TempStr = Dir()
            Loop
        End If

        WriteLineToOutput(txtCloneOutput, "    " + Format(i, "") + " files copied.")
        WriteLineToOutput(txtCloneOutput, "  ")

        'now calculate column info and put some basic info in the INI File. User can then go and modify column titles and properties
        'in the user interface.
        ProjFileName = NewModelPath + "\" + "FinMod.SMD"
        ' YTD counts mirror the month counts of each period. The current year is always taken as
        ' 12 months.
        Dim NumYTDMonthsHist As Short
        NumYTDMonthsHist = NumHistMonths

        Dim NumYTDMonthsCurr As Short
        NumYTDMonthsCurr = 12

        Dim NumYTDMonthsProj As Short
        NumYTDMonthsProj = NumProjMonths

        Dim NumBudYTDMonths As Short
        NumBudYTDMonths = NumBudMonths

        Dim NumHistAvgCols As Short
        Dim NumCurrAvgCols As Short
        Dim NumProjAvgCols As Short
        ' Moving-average columns are all or nothing. Any positive MovAvgCols gives one average
        ' column per historical, current and projected month, and zero or less gives none.
        If MovAvgCols > 0 Then
            NumHistAvgCols = NumHistMonths
            NumCurrAvgCols = 12
            NumProjAvgCols = NumProjMonths
        Else
            NumHistAvgCols = 0
            NumCurrAvgCols = 0
            NumProjAvgCols = 0
        End If

        Dim NumCurrMonths As Short
        Dim NumQtrs As Short
        Dim NumYears As Short
        Dim NumBudYears As Short
        Dim NumBudQtrs As Short

        NumCurrMonths = 12
        ' The / operator yields a Double that is rounded when stored in a Short, so totals not
        ' divisible by 3 or 12 round to the nearest count rather than truncate. Example: 24 hist +
        ' 12 curr + 12 proj = 48 months, which gives 16 quarters and 4 years.
        NumQtrs = ((NumHistMonths + NumCurrMonths) + NumProjMonths) / 3
        NumYears = ((NumHistMonths + NumCurrMonths) + NumProjMonths) / 12
        NumBudQtrs = NumBudMonths / 3
        NumBudYears = NumBudMonths / 12

        ' Each month counts twice, once as a month and once as YTD. Example: 1 open-bal col, 24
        ' hist, 12 curr, 12 proj and 12 bud months, MovAvgCols above 0, 2 additional years and 5
        ' spares give 1 + 2*60 + 48 + 16 + 4 + 4 + 1 + 2 + 5 = 201. Short arithmetic raises an
        ' overflow error above 32767.
        TotCols = HistOpenBalCols + (2 * (NumHistMonths + NumCurrMonths + NumProjMonths + NumBudMonths)) +
                    NumHistAvgCols + NumCurrAvgCols + NumProjAvgCols + NumQtrs + NumBudQtrs + NumYears + NumBudYears + NumAddlYears + NumSpares

        'add ColumnSpecs to INI File for the Model
        Section = "ColumnSpecs"
        ' WriteINIString takes the file first, while ReadINIString further down takes the section
        ' first. Keep the argument orders apart when editing.
        WriteINIString(ProjFileName, Section, "HistOpenBalCols", Format(HistOpenBalCols))
        WriteINIString(ProjFileName, Section, "NumHistMonths ", Format(NumHistMonths))
        WriteINIString(ProjFileName, Section, "NumCurrMonths ", Format(NumCurrMonths))
        WriteINIString(ProjFileName, Section, "NumProjMonths", Format(NumProjMonths))
        WriteINIString(ProjFileName, Section, "NumBudMonths", Format(NumBudMonths))
        WriteINIString(ProjFileName, Section, "NumHistYTD", Format(NumYTDMonthsHist))
        WriteINIString(ProjFileName, Section, "NumCurrYTD", Format(NumYTDMonthsCurr))
        WriteINIString(ProjFileName, Section, "NumProjYTD", Format(NumYTDMonthsProj))
        WriteINIString(ProjFileName, Section, "NumBudYTD", Format(NumBudYTDMonths))
        WriteINIString(ProjFileName, Section, "NumHistAvg", Format(NumHistAvgCols))
        WriteINIString(ProjFileName, Section, "NumCurrAvg", Format(NumCurrAvgCols))
        WriteINIString(ProjFileName, Section, "NumProjAvg", Format(NumProjAvgCols))
        WriteINIString(ProjFileName, Section, "MovAvgCols", Format(MovAvgCols))
        WriteINIString(ProjFileName, Section, "NumQtrs", Format(NumQtrs))
        WriteINIString(ProjFileName, Section, "NumBudQtrs", Format(NumBudQtrs))
        WriteINIString(ProjFileName, Section, "NumYears", Format(NumYears))
        WriteINIString(ProjFileName, Section, "NumBudYears", Format(NumBudYears))
        WriteINIString(ProjFileName, Section, "NumAddlYears", Format(NumAddlYears))
        WriteINIString(ProjFileName, Section, "NumSpares", Format(NumSpares))
        WriteINIString(ProjFileName, Section, "TotMatrixcols", Format(TotCols))

        ' These fixed values are written after the computed ones, so they win for any key they
        ' match.
        WriteINIString(ProjFileName, Section, "BudOpenBalCols", "0")
        WriteINIString(ProjFileName, Section, "NumCurrMonths", "12")
        WriteINIString(ProjFileName, Section, "NumCurrYTD", "12")

        ' Each UpdateFileNameAndCopy call receives one file-entry key in this section of the new
        ' FinMod.SMD, plus both model paths and names.
        Section = "Overall"

        'Main model logic file - all other files are copied the same and do not involve renaming a logic file. ModelLogic is different 
        ' because we always overlay the first part of the file using clone n generate.
        UpdateFileNameAndCopy(ProjFileName, Section, "ModelLogic", OldModelPath, NewModelPath, OldModelName, NewModelName)


        'Consol and Bench Mark files can simply be copied.
        UpdateFileNameAndCopy(ProjFileName, Section, "ConsolLogic", OldModelPath, NewModelPath, OldModelName, NewModelName)
        UpdateFileNameAndCopy(ProjFileName, Section, "BenchMarkLogic", OldModelPath, NewModelPath, OldModelName, NewModelName)
        UpdateFileNameAndCopy(ProjFileName, Section, "FMDataViewer", OldModelPath, NewModelPath, OldModelName, NewModelName)
        UpdateFileNameAndCopy(ProjFileName, Section, "FMProj", OldModelPath, NewModelPath, OldModelName, NewModelName)
        UpdateFileNameAndCopy(ProjFileName, Section, "FMBudget", OldModelPath, NewModelPath, OldModelName, NewModelName)
        UpdateFileNameAndCopy(ProjFileName, Section, "CFFocusRowsFile", OldModelPath, NewModelPath, OldModelName, NewModelName)
        UpdateFileNameAndCopy(ProjFileName, Section, "CFFocusRepFile", OldModelPath, NewModelPath, OldModelName, NewModelName)

        Section = "Excel"
        UpdateFileNameAndCopy(ProjFileName, Section, "ExcelFormulaTemplate", OldModelPath, NewModelPath, OldModelName, NewModelName)

        Section = "Reports"
        ' Only an empty result skips the loop, and CShort raises an error if the stored count is
        ' not numeric. Keys run Rep1 to RepN; for example, NumReps=3 handles Rep1, Rep2 and Rep3.
        TempStr = ReadINIString(Section, "NumReps", ProjFileName, ErrNumber)

        If TempStr <> "" Then
            lNumReps = CShort(TempStr)
            For RepNum = 1 To lNumReps
                UpdateFileNameAndCopy(ProjFileName, Section, "Rep" & Format(RepNum, ""), OldModelPath, NewModelPath, OldModelName, NewModelName)
            Next
        End If

        Section = "PercentileReports"
        ' Percentile reports follow the same pattern, using PctNumReps and the keys PctRep1 to
        ' PctRepN.
        TempStr = ReadINIString(Section, "PctNumReps", ProjFileName, ErrNumber)
        If TempStr <> "" Then
            lNumReps = CShort(TempStr)
            For RepNum = 1 To lNumReps
                UpdateFileNameAndCopy(ProjFileName, Section, "PctRep" & Format(RepNum, ""), OldModelPath, NewModelPath, OldModelName, NewModelName)
            Next
        End If

        Dim CurrDateAndTime As String
        ' One timestamp is shared by VersionDate, ModelCreatedDate and the header of the new logic
        ' file, so all three match.
        CurrDateAndTime = Format(Now)
        Section = "Overall"
        WriteINIString(ProjFileName, Section, "VersionDate", CurrDateAndTime)
        WriteINIString(ProjFileName, Section, "ModelCreatedDate", CurrDateAndTime)
        WriteINIString(ProjFileName, Section, "VersionNumber", "1.0")
        WriteINIString(ProjFileName, Section, "ModelName", NewModelName & " - " & NewModelDescription)
        ' Only the logo's file name and extension are stored in the INI. The logo itself is copied
        ' under that name into the new model folder's root.
        NewModelLogoFileNameAndExt = GetFileAndExtension(NewModelLogoFileName)
        WriteINIString(ProjFileName, Section, "ModelLogo", NewModelLogoFileNameAndExt)

        'copy over the logo file
        WriteLineToOutput(txtCloneOutput, "Copying logo file: " & NewModelLogoFileName & " to " & NewModelPath & "\" & NewModelLogoFileNameAndExt)
        CopyFile(NewModelLogoFileName, NewModelPath + "\" + NewModelLogoFileNameAndExt)

        'ok, now read the the logic filenames out of the existing model (cloned model might or might not
        'have the same names for the different logic files). Then we read logic file names from the new model's
        'INI file so we can find the previous file and the new file for clone n generate.

        OldProjFileName = OldModelPath & "\FinMod.SMD"
        ' These reads rely on Section having been set back to Overall above. The old and new INI
        ' may name the logic file differently, so the old path comes from the old FinMod.SMD and
        ' the new one from the new file. Both paths take the base name with a .LOG extension.
        ModelLogicFileName = ReadINIString(Section, "ModelLogic", OldProjFileName, ErrNumber)
        ModelLogicFileName = OldModelPath & "\" & GetBaseFileName(ModelLogicFileName) & ".LOG"
        NewModelLogicFullName = ReadINIString(Section, "ModelLogic", ProjFileName, ErrNumber)
        NewLogicFileName = NewModelPath & "\" & GetBaseFileName(NewModelLogicFullName) + ".LOG"

        'set up what we'll need to clone n generate the new model logic file
        FMFileSystemObject0 = CreateObject("Scripting.FileSystemObject")

        ' Get a handle to the existing file
        FMFile0 = FMFileSystemObject0.GetFile(ModelLogicFileName)
        ' Mode 1 is the FileSystemObject ForReading mode.
        OldLogicStream = FMFile0.OpenAsTextStream(1)

        WriteLineToOutput(txtCloneOutput, " ")
        WriteLineToOutput(txtCloneOutput, "Re-creating logic file: " + NewLogicFileName)
        If FileExists(NewLogicFileName) Then
            Kill(NewLogicFileName)
        End If

        NewLogicWriter = New System.IO.StreamWriter(NewLogicFileName)

        'Start writing logic file
        NewLogicWriter.WriteLine("// FILE NOTES")
        ' The header lines are the only text written before the generated part 1.
        NewLogicWriter.WriteLine("// BrisaTra Model: " & NewModelName & " - " & NewModelDescription)
        NewLogicWriter.WriteLine("// Date created: " & CurrDateAndTime)
        NewLogicWriter.WriteLine("// ")
        NewLogicWriter.WriteLine("//*************************************************************************")

        ' The generated section comes first. Everything the old file holds before its ByRow line
        ' is read below only to be discarded, so this output replaces it.
        CloneGeneratePart1(NewLogicWriter, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears, NumSpares, TotCols) '1. Number sums, standard ratios and column variables section.

        WriteLineToOutput(txtCloneOutput, "  Finished generating part 1.")

        ' Skip phase: lines are read and dropped until a trimmed line starts with ByRow, compared
        ' without regard to case. If the end of the file comes first, the loop stops and none of
        ' the copy phases below write anything from the old file.
        CurrLine = OldLogicStream.ReadLine
        TempStr = Trim(CurrLine)

        'find by row section

        While IsPartOfCreatedSum = -1
            ' InStr returning 1 means the match sits at the start; Trim lets indented ByRow lines
            ' count.
            If InStr(TempStr, "ByRow", vbTextCompare) = 1 Then
                IsPartOfCreatedSum = 0
            Else
                ' continue to analyze lines following Column ... files.
                CurrLine = OldLogicStream.ReadLine
                TempStr = Trim(CurrLine)

                If OldLogicStream.AtEndOfStream Then
                    IsPartOfCreatedSum = 0
                End If
            End If
        End While

        ' Write out lines 1 to end or end column...  section.
        WriteLineToOutput(txtCloneOutput, "  Now copying from original file.")

        'now write the rest from the original logic file until we get to a Column line or the End Bud marker

        If OldLogicStream.AtEndOfStream = False Then
            ' Writes the ByRow line itself, then copies lines until one starts with Column or
            ' contains End Bud. That stopping line is consumed but not written.
            NewLogicWriter.WriteLine(CurrLine)
            IsPartOfCreatedSum = -1

            Do While (IsPartOfCreatedSum = -1) And (OldLogicStream.Atendofstream = False)
                CurrLine = OldLogicStream.Readline()
                If LineStartsWith(CurrLine, "Column ") Or
                   ContainsMarker(CurrLine, "End Bud") Then
                    'new section header found in logic file. set flag to stop loop
                    IsPartOfCreatedSum = 0
                Else
                    NewLogicWriter.WriteLine(CurrLine)
                End If
            Loop

        End If

        ' Generated sums come next, taking the place of the old file's lines between that stopping
        ' line and ByColumn.
        NewLogicWriter.WriteLine("//**************  Sum months into years in prep for Proj Years calcs *****************************")
        CloneGenerateInitialColCalcs(NewLogicWriter, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears, NumSpares, TotCols)

        ' Discards the old lines up to the ByColumn header. They are dropped rather than copied
        ' because the generated sums above replace them.
        If OldLogicStream.AtEndOfStream = False Then
            NewLogicWriter.WriteLine("//**************  Proj Years *****************************")
            IsPartOfCreatedSum = -1
            Do While (IsPartOfCreatedSum = -1) And (OldLogicStream.AtendofStream = False)
                CurrLine = OldLogicStream.Readline()
                If LineStartsWith(CurrLine, "ByColumn") Then
                    'ByColumn header found in logic file. set flag to stop loop
                    IsPartOfCreatedSum = 0
                End If
            Loop
        End If

        'copy the ByColumn section of the original logic file up to and including EndByColumn.

        If OldLogicStream.AtEndOfStream = False Then
            ' CurrLine is the ByColumn header found above. The block through EndByColumn is copied
            ' verbatim with both ends included, since both branches write the line.
            NewLogicWriter.WriteLine(CurrLine)
            IsPartOfCreatedSum = -1
            Do While (IsPartOfCreatedSum = -1) And (OldLogicStream.AtendofStream = False)
                CurrLine = OldLogicStream.Readline()
                If LineStartsWith(CurrLine, "EndByColumn") Then
                    'EndByColumn found in logic file. set flag to stop loop
                    IsPartOfCreatedSum = 0
                    NewLogicWriter.WriteLine(CurrLine)
                Else
                    NewLogicWriter.WriteLine(CurrLine)
                End If
            Loop
        End If

        ' The generated column calcs, beginning balances and YOY calcs follow the copied ByColumn
        ' block in this fixed order. The old file's lines up to Begin Ratios are skipped
        ' afterwards.
        CloneGenerateColCalcs(NewLogicWriter, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears, NumSpares, TotCols)
        WriteLineToOutput(txtCloneOutput, "  Finished generating the column calculations.")

        '2b. Beginning Balance Calcs
        CloneBeginningBalanceCalcs(NewLogicWriter, ProjFileName, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumYears, NumAddlYears, NumSpares)
        NewLogicWriter.WriteLine("//**************  End of Beginning Balance Calculations *****************************")

        WriteLineToOutput(txtCloneOutput, "  Finished Beginning Balance Calcs")
        ' 3. Generate YOY calcs

        CloneGenerateYOYCalcs(NewLogicWriter, ProjFileName, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears)
        WriteLineToOutput(txtCloneOutput, "  FInished YOY Calcs")

        'skip the rest of the original file up to the Begin Ratios marker
        If OldLogicStream.AtEndOfStream = False Then
            ' Discards the old file up to the Begin Ratios line and echoes each skipped line to
            ' the output box, so the user can see what was dropped.
            IsPartOfCreatedSum = -1
            Do While (IsPartOfCreatedSum = -1) And (OldLogicStream.AtendofStream = False)
                CurrLine = OldLogicStream.Readline()
                WriteLineToOutput(txtCloneOutput, CurrLine)
                If ContainsMarker(CurrLine, "Begin Ratios") Then
                    WriteLineToOutput(txtCloneOutput, "Found Begin Ratios.")
                    'Begin Ratios marker found in logic file. set flag to stop loop
                    IsPartOfCreatedSum = 0
                End If
            Loop
        End If

        'output begin ratios marker
        NewLogicWriter.WriteLine(CurrLine)

        'output the rest of the original file
        Do While OldLogicStream.AtendofStream = False
            ' The line written just before this loop is the Begin Ratios line, or the last line
            ' read if no marker was found. From here on, the old file is copied unchanged and
            ' echoed.
            CurrLine = OldLogicStream.Readline
            WriteLineToOutput(txtCloneOutput, CurrLine)
            NewLogicWriter.WriteLine(CurrLine)
        Loop

        ' Both streams are closed before compiling, because the compiler reads the new file from
        ' disk.
        OldLogicStream.close()
        NewLogicWriter.Close()

        WriteLineToOutput(txtCloneOutput, "Done.")

        Dim numerrs As Short
        ' DoCompileLogic returns an error count. Any error stops the method here: the new folder
        ' and INI stay in place, but the consol and benchmark files are not rebuilt, preferences
        ' are not updated and no blank matrix is saved.
        numerrs = DoCompileLogic(NewLogicFileName, "")
        WriteLineToOutput(txtCloneOutput, "Number of Compile errors - main logic: " & CType(numerrs, String))

        If numerrs > 0 Then
            Exit Sub
        End If

        'now, do the same for the bench mark logic file, and the consol logic file.
        OldProjFileName = OldModelPath & "\FinMod.SMD"
        ' OldModelLogicFullName is reused here for the old consol logic path.
        ' NewModelLogicFullName holds the raw ModelLogic value from the INI rather than a built
        ' path, and it is what both !Names lines reference.
        Section = "Overall"
        OldModelLogicFullName = ReadINIString(Section, "ConsolLogic", OldProjFileName, ErrNumber)
        OldModelLogicFullName = OldModelPath & "\" & GetBaseFileName(OldModelLogicFullName) + ".LOG"
        NewModelLogicFullName = ReadINIString(Section, "ModelLogic", ProjFileName, ErrNumber)
        ConsolLogicFullFileName = ReadINIString(Section, "ConsolLogic", ProjFileName, ErrNumber)
        ConsolLogicFullFileName = NewModelPath & "\" & GetBaseFileName(ConsolLogicFullFileName) + ".LOG"
        BenchMarkLogicFullFileName = ReadINIString(Section, "BenchmarkLogic", ProjFileName, ErrNumber)
        BenchMarkLogicFullFileName = NewModelPath & "\" & GetBaseFileName(BenchMarkLogicFullFileName) + ".LOG"

        If FileExists(ConsolLogicFullFileName) Then
            Kill(ConsolLogicFullFileName)
        End If

        If FileExists(BenchMarkLogicFullFileName) Then
            Kill(BenchMarkLogicFullFileName)
        End If

        'benchMark file only needs the name of the model logic file
        Dim fwbench As New System.IO.StreamWriter(BenchMarkLogicFullFileName)
        ' The benchmark file is replaced entirely by this single line.
        fwbench.WriteLine("!Names '" & NewModelLogicFullName & "'")
        fwbench.Close()

        Dim FMFileSystemObject3 As Object
        FMFileSystemObject3 = CreateObject("Scripting.FileSystemObject")

        Dim FMFile3 As Object
        Dim fs4 As Object

        WriteLineToOutput(txtCloneOutput, " ")

        ' Get a handle to the existing consol file
        FMFile3 = FMFileSystemObject3.GetFile(OldModelLogicFullName)
        ' The old consol file is opened for reading in the same way as the main logic file.
        fs4 = FMFile3.OpenAsTextStream(1)

        'the first line of the original consol file is replaced by the Names line below
        CurrLine = fs4.ReadLine
        Dim fwconsol As New System.IO.StreamWriter(ConsolLogicFullFileName)

        fwconsol.WriteLine("!Names '" & NewModelLogicFullName & "'")

        ' As with the main logic, this generated part replaces everything in the old consol file
        ' between its first line and its Begin Ratios line.
        CloneGeneratePart1(fwconsol, HistOpenBalCols, NumHistMonths, NumProjMonths, NumBudMonths, MovAvgCols, NumAddlYears, NumSpares, TotCols) '1. Number sums, standard ratios and column variables section.

        'skip to the ratios part of the original consol file
        If fs4.AtEndOfStream = False Then
            IsPartOfCreatedSum = -1
            Do While (IsPartOfCreatedSum = -1) And (fs4.atendofstream = False)
                CurrLine = fs4.Readline()

                If ContainsMarker(CurrLine, "Begin Ratios") Then
                    'Begin Ratios marker found in logic file. set flag to stop loop
                    IsPartOfCreatedSum = 0
                End If
            Loop
        End If

        ' Writes the Begin Ratios line, or the last line read if none was found, then copies the
        ' rest of the old consol file unchanged.
        fwconsol.WriteLine(CurrLine)

        Do While fs4.atendofStream = False
            CurrLine = fs4.Readline()
            fwconsol.WriteLine(CurrLine)
        Loop

        fs4.close()
        fwconsol.Close()

        'compile consol logic file to load up consol formulas matrix
        numerrs = DoCompileLogic(ConsolLogicFullFileName, "")
        ' The consol and benchmark error counts are only reported; neither one stops the remaining
        ' steps.
        WriteLineToOutput(txtCloneOutput, "Number of Compile errors -  consol logic: " & CType(numerrs, String))

        'now compile bench mark logic file to create the formulasMatrix
        numerrs = DoCompileLogic(BenchMarkLogicFullFileName, "")
        WriteLineToOutput(txtCloneOutput, "Number of Compile errors -  benchmark logic: " & CType(numerrs, String))

        WriteLineToOutput(txtCloneOutput, " ")
        WriteLineToOutput(txtCloneOutput, "Updating path references is User Preferences for 'Admin'")
        ' Receives both the old and new paths and names, for the Admin user only.
        UpdateUserPreferences("Admin", OldModelPath, OldModelName, NewModelPath, NewModelName)

        'User Preferences are updated. Next, a blank matrix for the new model is created and saved
        'in the new model's data path for 'Admin'.

        Dim FinModPath As String
        FinModPath = GetDataPath(NewModelName, "Admin")
        WriteLineToOutput(txtCloneOutput, " ")
        WriteLineToOutput(txtCloneOutput, "Setting up a blank MTX file to get started with")
        ' Builds the new matrix from the globals GlobCurrFiscalYear and GlobFYEnd, passed as
        ' strings together with the new model name.
        DoNewMatrix(CType(GlobCurrFiscalYear, String), CStr(1), CType(GlobFYEnd, String), NewModelName, "Normal", "")

        'ZeroMatrix is in EncoreFunctions
        numerrs = ZeroMatrix(hMatrixSales)

        ' The ZeroMatrix result in numerrs is not tested before saving. FinModPath, the new
        ' model's data path from its profile, ends in a separator, so the name is joined on.
        FinModPath = GetDataPath(NewModelName, "Admin")
        'SaveMatrix files have an MTX Ext 
        DoSaveMatrixBatch(FinModPath & "Blank-" & NewModelName & ".MTX", "")

        ' Loads the matrix named by the global FMFileName, which this method never sets. It is not
        ' necessarily the blank matrix just saved.
        numerrs = DoGetMatrixBatch(FMFileName, "") 'load a matrix

    End Sub

End Module
