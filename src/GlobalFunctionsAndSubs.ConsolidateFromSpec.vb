Option Compare Text
Imports EncoreFunctions

Partial Module GlobalFunctionsAndSubs


    ''' <summary>
    ''' Walks the spec's File1..FileN entries in order. An entry not marked SaveAsThisFile is
    ''' extracted into hMatrixSales if the file exists. An entry marked "Yes" receives everything
    ''' extracted since the last save, is stamped with company and model variables, and is saved.
    ''' Between saves the matrix is zeroed. After the last saved entry it stays loaded, and
    ''' FMFileName points at it.
    ''' </summary>
    Sub DoConsolidate(ByVal ConsolSpecFileName As String, ByVal NewCompName As String, ByVal NewCompID As String, ByVal FirstRowNameStr As String, ByVal LastRowNameStr As String, ByVal FirstCol As Short, ByVal LastCol As Short, ByVal OverrideConsolLogicFile As String)
        Dim KeyName, IniText, FromStr, TestDir, ConsolLogicName As String
        Dim ii, NumColsToDo, ShortI As Short
        Dim SavDirector As String
        Dim ThisExtract As lpExtract
        Dim FirstRow, LastRow As Short
        Dim TempCSVExportFile, ExportConsolName As String
        Dim Dummy, DoingFMF As Short
        Dim TempBaseFileName, CYBudFile, NYBudFile As String
        Dim DoingCYBud, DoingNYBud As Short
        Dim DoingAppend As Short
        Dim ConsolLogicFile As String
        Dim ExportConsolDir As String = ""
        Dim TempMatrix As Long


        Dim CSStr As String
        ' The logic override folder is set to the model path for the whole run and reset to empty
        ' at the end of the method.
        CSStr = GetModelPath(GlobModelName)
        SetLogicOverrideDir(CSStr)

        KeyName = "Consolidation Params"
        ' Option Compare Text makes this test case-insensitive, so "yes" also selects the model's
        ' own logic (DoingFMF = -1) instead of a separate consolidation logic file.
        IniText = ReadINIString(KeyName, "CanForecastConsol", ConsolSpecFileName, 0)
        If IniText = "Yes" Then
            ConsolLogicName = GetLogicFileName(GlobModelName, 0)
            DoingFMF = -1
        Else
            DoingFMF = 0
        End If

        FromStr = GetUserProfileFile(GlobModelName, GlobUserName)
        TestDir = ReadINIString("Overall", "CustDefFile", FromStr, 0)

        ' Left at 0 for a full run. It becomes -1 when row names or a column range are given, and
        ' only then can a saved file merge into an existing target.
        DoingAppend = 0

        If FileExists(ConsolSpecFileName) Then
            ' Cleared before any extraction, so values from an earlier run never leak into the
            ' first saved file.
            ShortI = ZeroMatrix(hMatrixSales)
            KeyName = "Overall"
            ' NumColumns is the count of numbered File entries. When it is empty, nothing is
            ' extracted or saved, and only the override folder reset at the end runs.
            IniText = ReadINIString(KeyName, "NumColumns", ConsolSpecFileName, 0)
            If IniText <> "" Then
                NumColsToDo = IniText
                If OverrideConsolLogicFile <> "" Then
                    ' When DoingFMF is 0, the expanded override also replaces ConsolLogicName. The
                    ' FMF path keeps the model logic name and only uses the override through
                    ' ConsolLogicFile.
                    ConsolLogicFile = ExpandCSMatFileName(hMatrixSales, "", OverrideConsolLogicFile, 0, 0, 0, -1, 0)    'FMF
                    If (DoingFMF = 0) Then
                        ConsolLogicName = ConsolLogicFile
                    End If
                Else
                    ConsolLogicFile = GetConsolLogicFileName(GlobModelName)
                End If

                'first setup the logic file
                If DoingFMF <> 0 Then
                    ' In FMF mode the model logic is attached now and again before each save and
                    ' at the end. Otherwise the consolidation logic is attached once, and only if
                    ' a name was found.
                    ShortI = AssociateLogicWithMatrix(hMatrixSales, ConsolLogicName)
                ElseIf ConsolLogicFile <> "" Then
                    ShortI = AssociateLogicWithMatrix(hMatrixSales, ConsolLogicFile)
                End If

                'first get the rows to consolidate
                If FirstRowNameStr <> "" And LastRowNameStr <> "" Then
                    DoingAppend = -1   'MUST DO THIS FOR THE SetMatrixMetrics(4, 0) in the loop to work
                    ' Named rows give an explicit range. Because DoingAppend is also set, a saved
                    ' target that already exists is loaded and receives only these rows.
                    FirstRow = GetRowNum(hMatrixSales, FirstRowNameStr)
                    LastRow = GetRowNum(hMatrixSales, LastRowNameStr)
                Else
                    'must be CSV
                    FirstRow = GetRowNum(hMatrixSales, "First Consol Row") 'default to use for PBI and tableau
                    If FirstRow = 0 Then 'must be the default CSV or we are not using default
                        ' Falls back to the row after "Months per Col". For example, if that row
                        ' is 5, FirstRow becomes 6. If that lookup also gives 0, the +1 makes
                        ' FirstRow 1.
                        FirstRow = GetRowNum(hMatrixSales, "Months per Col") + 1
                    End If
                    LastRow = GetRowNum(hMatrixSales, "Last Consol Row") 'default to use for PBI and tableau
                    If LastRow = 0 Then
                        ' Falls back to the row before "ImportPL 001". For example, if that row is
                        ' 120, LastRow becomes 119. If that lookup gives 0, the result is -1, and
                        ' the check below switches to the matrix metric.
                        LastRow = GetRowNum(hMatrixSales, "ImportPL 001") - 1
                    End If
                    If LastRow <= 0 Then
                        LastRow = GetMatrixMetrics(hMatrixSales, 1) 'the maxer of these is always the last row of data in the matrix
                    End If
                End If

                'if we specify a col to do then we are doing only part of the cols. don't zap the logic ponters
                If FirstCol > 0 And LastCol > 0 Then
                    ' Only a range with both ends positive counts as partial. Such a range also
                    ' turns on the merge into an existing target.
                    DoingAppend = -1
                End If

                'sometimes you can make one of the consol sheets different than the default so its formatted differently
                'Combine Logic (the AddIn) then fails because the row numbers are different
                'In that case you will extract a smaller range of columns, compared to the size of the actuals file so the MonthlyID is different
                'All you have to do is NOT give the 5 and we set it to everything so its guaranteed to all get extracted
                If FirstCol = 0 And LastCol = 0 Then
                    FirstCol = 1
                    ' Both ends zero means every column of the loaded matrix, from 1 to metric 2.
                    LastCol = GetMatrixMetrics(hMatrixSales, 2) 'must due this instead of the global or wont get projections
                End If

                'you MUST specify this stuff here in case the file does not have the same # of rows as the consol spec file
                ThisExtract.FileFirstRow = FirstRow 'get from matrix after loaded
                ' File and matrix positions are the same, so each block lands where it sat in its
                ' source. For example, rows 6..119 and columns 1..24 give NumRows 114 and NumCols
                ' 24.
                ThisExtract.MtxFirstRow = FirstRow 'get from matrix after loaded
                ThisExtract.NumRows = (LastRow - FirstRow) + 1   'get from matrix after loaded
                ThisExtract.FileFirstCol = FirstCol
                ThisExtract.MtxFirstCol = FirstCol
                ThisExtract.NumCols = (LastCol - FirstCol) + 1

                'now work on saving it
                ExtractProjectParts(ConsolSpecFileName, ExportConsolDir, IniText)

                CYBudFile = GlobDataPath & "TempBud.NYBUD" 'weird but actually the previous fiscal years budget on a year end file
                NYBudFile = GlobDataPath & "TempBud.CYBUD" 'weird but actually the just ended fiscal years budget on a year end file
                ' Stale temp budget files from an earlier run are deleted so the copy steps inside
                ' the loop can only pick up files made during this run.
                If FileExists(CYBudFile) Then
                    Kill(CYBudFile)
                End If
                If FileExists(NYBudFile) Then
                    Kill(NYBudFile)
                End If

                ' Order matters. Unsaved entries accumulate into the next saved entry. For
                ' example, with File1 and File2 not marked and File3 marked "Yes", File3 is saved
                ' holding whatever File1 and File2 extracted.
                For ii = 1 To NumColsToDo
                    'first extract the file name and create a matrix
                    IniText = ReadINIString(KeyName, "File" & Format(ii), ConsolSpecFileName, 0)

                    'IniText$ contains the file name to extract and possibly destination
                    If InStr(IniText, ":") = 0 And InStr(IniText, "\\") = 0 Then
                        'Must be reading from default dir
                        TempCSVExportFile = ExportConsolDir & IniText
                    Else
                        ' An entry containing a colon or a double backslash is taken as a full
                        ' path. Anything else, such as "Div1", is joined to ExportConsolDir.
                        TempCSVExportFile = IniText
                    End If

                    'just force a MTX if user did not do it for us
                    If InStr(IniText, ".") = 0 Then
                        ' The dot test looks at the whole entry text. "Div1" becomes "Div1.MTX",
                        ' but "C:\My.Data\Div1" gets no extension because of the dot in its
                        ' folder.
                        TempCSVExportFile = TempCSVExportFile & ".MTX"
                    End If

                    ' IniText now holds the save flag, not the file name. Only an exact "Yes",
                    ' compared case-insensitively, makes the entry a save target.
                    IniText = ReadINIString(KeyName, "SaveAsThisFile" & Format(ii), ConsolSpecFileName, 0)

                    'if its set to not save it then extract it and use it, but do not save it.
                    If Dir(TempCSVExportFile) <> "" And IniText <> "Yes" Then
                        ' A save target is never extracted into itself here. A source file that
                        ' does not exist is skipped with no message.
                        Dummy = ExtractMatrixFile(hMatrixSales, 2, TempCSVExportFile, ThisExtract, 16)

                        TempBaseFileName = GetBaseFileName(TempCSVExportFile)
                    End If

                    'now save the file if specified in the Ini file or command line

                    If IniText = "Yes" Then
                        ' For a partial run, the existing target is loaded into a new matrix, and
                        ' the current rows and columns are copied over it. The old handle is then
                        ' destroyed and replaced, so the saved file keeps its other data.
                        If DoingAppend <> 0 Then
                            If FileExists(TempCSVExportFile) Then
                                'This files is being appended if it exists
                                TempMatrix = CreateMatrix(1, 0, 0)
                                GetMatrix(TempMatrix, TempCSVExportFile)
                                ExtractActiveMatrix(TempMatrix, 1, hMatrixSales, ThisExtract, 16)
                                DestroyMatrix(hMatrixSales)
                                hMatrixSales = TempMatrix
                                GetMatrixVarsFromFile(hMatrixSales)
                            End If
                        End If
                        ' Recalculated before stamping the variables so the saved file holds
                        ' computed values.
                        UpdateCurrentMonthOnly() 'also synchs bud if selected
                        CalcMatrix(hMatrixSales)

                        ' NewCompName is a ByVal copy. Once it is filled, from the argument or
                        ' from the first non-empty CompName entry, every later saved entry reuses
                        ' that value.
                        If NewCompName = "" Then
                            'It seems the user wants to do it himself
                            NewCompName = ReadINIString(KeyName, "CompName" & Format(ii), ConsolSpecFileName, 0)
                        End If
                        If NewCompName <> "" Then
                            ShortI = SetMatrixVar(hMatrixSales, "CompName", NewCompName)
                            GlobCompName = NewCompName
                        End If

                        ' NewCompID follows the same rule as the name: the first value found
                        ' carries on to all later saved entries.
                        If NewCompID = "" Then
                            'It seems the user wants to do it himself
                            NewCompID = ReadINIString(KeyName, "CompID" & Format(ii), ConsolSpecFileName, 0)
                        End If
                        If NewCompID <> "" Then
                            ShortI = SetMatrixVar(hMatrixSales, "CompID", NewCompID)
                            GlobCompID = NewCompID
                        End If

                        ShortI = SetMatrixVar(hMatrixSales, "ModelName", GlobModelName)
                        ShortI = SetMatrixVar(hMatrixSales, "FYEnd", GlobFYEnd)
                        ShortI = SetMatrixVar(hMatrixSales, "LastActMonth", Format(GlobLastActMonth))

                        ' Whether the saved file is flagged as a consolidation depends on the
                        ' mode. FMF files are marked "No" because they run the model logic.
                        If DoingFMF <> 0 Then
                            'need to do the consol. thing last because the user might have the wrong version of the logic in their dir
                            ShortI = SetMatrixVar(hMatrixSales, "Consol", "No")
                        Else
                            ShortI = SetMatrixVar(hMatrixSales, "Consol", "Yes")
                        End If

                        ' Records the global GlobConsolSpecFile, not the ConsolSpecFileName
                        ' argument.
                        ShortI = SetMatrixVar(hMatrixSales, "ConsolSpecFile", GlobConsolSpecFile)

                        IniText = ReadINIString(KeyName, "BigLogoFile" & Format(ii), ConsolSpecFileName, 0)
                        If IniText <> "" Then
                            ShortI = SetMatrixVar(hMatrixSales, "BigLogoFileName", IniText)
                        End If
                        IniText = ReadINIString(KeyName, "SmallLogoFile" & Format(ii), ConsolSpecFileName, 0)
                        If IniText <> "" Then
                            ShortI = SetMatrixVar(hMatrixSales, "SmallLogoFileName", IniText)
                        End If

                        ShortI = SetMatrixVar(hMatrixSales, "CurrFiscalYear", Format(GlobCurrFiscalYear))

                        If DoingFMF <> 0 Then
                            ' The FMF logic is reattached after the variables are set, so it is in
                            ' place when the file is saved.
                            ShortI = AssociateLogicWithMatrix(hMatrixSales, ConsolLogicName)
                        End If

                        'WOW! this should be in common.vb but for some reason may not compile anymore if I put it there. 
                        If DoingCYBud <> 0 Then
                            'save the budget file for the next fiscal year. This one is actually for the just ended fiscal year.
                            ExportConsolName = GetBaseFileName(TempCSVExportFile) & ".CYBUD"
                            ' The .CYBUD output is copied from the file held in NYBudFile, and the
                            ' temp copy is then deleted so a later save target cannot reuse it.
                            My.Computer.FileSystem.CopyFile(NYBudFile, ExportConsolName, True) 'the true is the overwrite flag
                            Kill(NYBudFile)
                        End If

                        If DoingNYBud <> 0 Then
                            'save the budget file for the just ended fiscal year so we can consolidate it later for next year
                            ExportConsolName = GetBaseFileName(TempCSVExportFile) & ".NYBUD"
                            ' The .NYBUD output is copied from the file held in CYBudFile, and
                            ' that temp copy is then deleted in the same way.
                            My.Computer.FileSystem.CopyFile(CYBudFile, ExportConsolName, True) 'the true is the overwrite flag
                            Kill(CYBudFile)
                        End If

                        ' Saved under the resolved path, and the DMF, zip and projection log are
                        ' written alongside it afterwards.
                        ShortI = SaveMatrix(hMatrixSales, TempCSVExportFile, 1)

                        'now I am going to copy the dmf of the first so all the mods are there for the appended file
                        If GlobSaveDMF <> 0 Then
                            ' GlobSaveDMF and GlobSaveZip come from the model settings loaded in
                            ' DoBatchConsolidate.
                            SaveDMF(hMatrixSales, TempCSVExportFile)
                        End If

                        If GlobSaveZip <> 0 Then
                            SaveZip(TempCSVExportFile)
                        End If

                        'need to do this incase the first month of the super consol is not the month to sync on to display bud/proj
                        SaveProjLoggingFile(TempCSVExportFile, GLobLoggingProjections, "")

                        'this has to be zeroed whenever a file is saved ok?? So we lose it over multiple files what to do??
                        SetMatrixMetrics(hMatrixSales, 4, 0)

                        ' Zeroing between save targets starts each group of extractions from
                        ' empty. The last target is left loaded for the steps after the loop.
                        If ii < NumColsToDo Then
                            ShortI = ZeroMatrix(hMatrixSales)
                        Else
                            'this is the last one we need it for conolW for PBI/tableau, so must be the last one
                            FMFileName = TempCSVExportFile
                        End If
                    End If
                Next ii

                ' The final recalculation acts on the last saved matrix. In FMF mode the
                ' consolidation flag is cleared afterwards and the model logic is reattached.
                UpdateCurrentMonthOnly() 'also synchs bud if selected
                CalcMatrix(hMatrixSales)
                If DoingFMF <> 0 Then
                    GlobDoingConsol = 0
                    ShortI = SetMatrixVar(hMatrixSales, "Consol", "No")
                    ShortI = AssociateLogicWithMatrix(hMatrixSales, ConsolLogicName)
                End If
            End If
        End If
        SavDirector = ""
        ' Clears the logic override folder set at the start. This step runs whether or not the
        ' spec file existed.
        SetLogicOverrideDir(SavDirector)
    End Sub


    ''' <summary>
    ''' Defaults are reset before reading, so the globals always reflect the profile file or the
    ''' defaults. Only "No" turns DoingINPCols off, and only "Yes" (or "Records" for the style)
    ''' turns the others on, case-insensitively.
    ''' </summary>
    Public Sub ReadPBIStickyStuff()
        Dim IniFile As String
        Dim sec As String
        Dim TempStr As String
        Dim EValue As Short
        PBIDoingINPCols = True
        PBIDoingActuals = False
        PBIDoingCYBudget = False
        PBIDoingNYBudget = False
        PBIDoingProjections = False
        PBIRecordStyle = False
        PBIDoingAllTabs = False
        PBIDOingAppend = False

        IniFile = GetUserProfileFile(GlobModelName, GlobUserName)

        If FileExists(IniFile) Then
            sec = "PBIStickyStuff"
            TempStr = ReadINIString("PBIStickyStuff", "DoingINPCols", IniFile, EValue)
            If TempStr = "No" Then
                PBIDoingINPCols = False
            End If
            TempStr = ReadINIString(sec, "DoingActuals", IniFile, EValue)
            If TempStr = "Yes" Then
                PBIDoingActuals = True
            End If
            TempStr = ReadINIString(sec, "DoingProjections", IniFile, EValue)
            If TempStr = "Yes" Then
                PBIDoingProjections = True
            End If
            TempStr = ReadINIString(sec, "DoingCYBudget", IniFile, EValue)
            If TempStr = "Yes" Then
                PBIDoingCYBudget = True
            End If
            TempStr = ReadINIString(sec, "DoingNYBudget", IniFile, EValue)
            If TempStr = "Yes" Then
                PBIDoingNYBudget = True
            End If
            ' The two strings are assigned only when the profile file exists. If it is missing,
            ' they keep their earlier values.
            PBICSVFileName = ReadINIString(sec, "CSVFileName", IniFile, EValue)
            PBICompanyIdentifier = ReadINIString(sec, "CompanyIdentifier", IniFile, EValue)
            TempStr = ReadINIString(sec, "ExportStyle", IniFile, EValue)
            If TempStr = "Records" Then
                PBIRecordStyle = True
            End If
            TempStr = ReadINIString(sec, "DoingAllTabs", IniFile, EValue)
            If TempStr = "Yes" Then
                PBIDoingAllTabs = True
            End If
            TempStr = ReadINIString(sec, "DoingAppend", IniFile, EValue)
            If TempStr = "Yes" Then
                PBIDOingAppend = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes nothing when the user's profile file is absent, so it never creates one. Flags are
    ''' written as Yes/No and the style as Records/Rows, which ReadPBIStickyStuff reads back to the
    ''' same values.
    ''' </summary>
    Public Sub WritePBIStickyStuff()
        'default to the current SW user and let them change it
        Dim IniFile As String
        Dim sec As String
        Dim TempStr As String

        TempStr = ""
        IniFile = GetUserProfileFile(GlobModelName, GlobUserName)
        If FileExists(IniFile) Then
            sec = "PBIStickyStuff"
            TempStr = "No"
            If PBIDoingINPCols Then
                TempStr = "Yes"
            End If
            WriteINIString(IniFile, sec, "DoingINPCols", TempStr)
            TempStr = "No"
            If PBIDoingActuals Then
                TempStr = "Yes"
            End If
            WriteINIString(IniFile, sec, "DoingActuals", TempStr)
            TempStr = "No"
            If PBIDoingProjections Then
                TempStr = "Yes"
            End If
            WriteINIString(IniFile, sec, "DoingProjections", TempStr)
            TempStr = "No"
            If PBIDoingCYBudget Then
                TempStr = "Yes"
            End If
            WriteINIString(IniFile, sec, "DoingCYBudget", TempStr)
            TempStr = "No"
            If PBIDoingNYBudget Then
                TempStr = "Yes"
            End If
            WriteINIString(IniFile, sec, "DoingNYBudget", TempStr)
            WriteINIString(IniFile, sec, "CSVFileName", PBICSVFileName)
            WriteINIString(IniFile, sec, "CompanyIdentifier", PBICompanyIdentifier)
            TempStr = "Rows"
            If PBIRecordStyle Then
                TempStr = "Records"
            End If
            WriteINIString(IniFile, sec, "ExportStyle", TempStr)
            TempStr = "No"
            If PBIDoingAllTabs Then
                TempStr = "Yes"
            End If
            WriteINIString(IniFile, sec, "DoingAllTabs", TempStr)
            TempStr = "No"
            If PBIDOingAppend Then
                TempStr = "Yes"
            End If
            WriteINIString(IniFile, sec, "DoingAppend", TempStr)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the PBI reader, it resets nothing first. With no profile file, every import global
    ''' and DoingTreeView keeps its current value.
    ''' </summary>
    Public Sub ReadImportStickyStuff()
        'default to the current SW user and let them change it
        Dim IniFile As String
        Dim sec As String
        Dim TempStr As String
        Dim EValue As Short
        IniFile = GetUserProfileFile(GlobModelName, GlobUserName)
        If FileExists(IniFile) Then
            sec = "ImportStickyStuff"
            GlobImportExcelFilename = ReadINIString(sec, "ExcelFileName", IniFile, EValue)
            GlobImportWorksheet = ReadINIString(sec, "WorkSheet", IniFile, EValue)
            GlobImportTimePeriod = ReadINIString(sec, "TimePeriods", IniFile, EValue)
            TempStr = ReadINIString(sec, "AddNotes", IniFile, EValue)
            If TempStr = "Yes" Then
                GlobImportAddNotes = True
            Else
                GlobImportAddNotes = False
            End If

            ' Tree view state lives in its own TreeView section of the same profile file.
            TempStr = ReadINIString("TreeView", "TreeViewOn", IniFile, EValue)
            If TempStr = "Yes" Then
                DoingTreeView = -1
            Else
                DoingTreeView = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ReadImportStickyStuff section for section. It is skipped when the profile file does
    ''' not exist.
    ''' </summary>
    Public Sub WriteImportStickyStuff()
        'default to the current SW user and let them change it
        Dim IniFile As String
        Dim sec As String
        IniFile = GetUserProfileFile(GlobModelName, GlobUserName)
        If FileExists(IniFile) Then
            sec = "ImportStickyStuff"
            WriteINIString(IniFile, sec, "ExcelFileName", GlobImportExcelFilename)
            WriteINIString(IniFile, sec, "WorkSheet", GlobImportWorksheet)
            WriteINIString(IniFile, sec, "TimePeriods", GlobImportTimePeriod)
            If GlobImportAddNotes Then
                WriteINIString(IniFile, sec, "AddNotes", "Yes")
            Else
                WriteINIString(IniFile, sec, "AddNotes", "No")
            End If

            sec = "TreeView"
            ' A Short used as a condition, so any nonzero value, not only -1, is saved as "Yes".
            If DoingTreeView Then
                WriteINIString(IniFile, sec, "TreeViewOn", "Yes")
            Else
                WriteINIString(IniFile, sec, "TreeViewOn", "No")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a full run (both columns 0) rebuilds the matrices and clears the per-company import
    ''' globals. A partial column run keeps the current matrix and settings, so its data merges into
    ''' an existing target.
    ''' </summary>
    Sub DoBatchConsolidate(ByVal GlobConsolSpecFile As String, ByVal NewCompName As String, ByVal NewCompID As String, ByVal FirstRowNameStr As String, ByVal LastRowNameStr As String, ByVal FirstCol As Short, ByVal LastCol As Short, ByVal OverrideConsolLogicFile As String)
        Dim RevenueStreamNum As Short
        Dim ErrCode As Short
        Dim FName As String = ""
        Dim SavConsolSpecFile As String

        SavConsolSpecFile = GlobConsolSpecFile
        If FirstCol = 0 And LastCol = 0 Then
            GlobDoingConsol = -1
            ' Creates the matrices with no file name, giving DoConsolidate an empty hMatrixSales
            ' to build into.
            ErrCode = SetupMatrices(hMatrixSales, "", FName$, 0)
            For RevenueStreamNum = 1 To MaxRevenueStreams
                GlobRevStreamName(RevenueStreamNum) = ""
            Next RevenueStreamNum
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
            GlobImportTimeStamp = ""
            GlobImportDefFile = ""
            GlobCompName = ""
            GlobCase = ""
            GlobCompID = ""
            ' Reloaded from the model on every full run, because DoConsolidate reads these flags
            ' to decide on DMF and zip output for each saved file.
            GlobSaveDMF = GetGlobSaveDMF(GlobModelName)
            GlobSaveZip = GetGlobSaveZip(GlobModelName)

            GlobSynchHistAlways = 0
        End If

        Module2.GlobConsolSpecFile = SavConsolSpecFile
        GlobDoingConsol = -1
        DoConsolidate(GlobConsolSpecFile, NewCompName, NewCompID, FirstRowNameStr, LastRowNameStr, FirstCol, LastCol, OverrideConsolLogicFile)

        ' hMatrixSales now holds the last saved target, so the last-actual-month variables are
        ' written into that file.
        SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")
    End Sub

    ''' <summary>
    ''' Splits a path and returns one part. For "C:\Data\Div1.MTX": PathOnly gives "C:\Data\",
    ''' FileOnly gives "Div1.MTX", ExtensionOnly gives ".MTX" and BaseFileOnly gives "DIV1". An
    ''' empty name or an unknown command gives "".
    ''' </summary>
    Function DoBatchFileParsing(CommandStr As String, FileName As String) As String
        Dim LastChar, FilePathPos As Short
        Dim ExtensionStr, SubExtensionStr, TempStr, TempFileName, BaseFileName, FileNameOnlyStr, PathOnlyStr As String

        BaseFileName = ""
        FileNameOnlyStr = ""
        SubExtensionStr = ""
        PathOnlyStr = ""
        DoBatchFileParsing = ""
        TempFileName = ""

        If FileName <> "" Then
            LastChar = InStrRev(FileName, ".")
            ' A dot at position 1, as in ".cfg", is not an extension, so the whole text becomes
            ' the name and the extension stays empty.
            If LastChar > 1 Then
                TempFileName = Mid(FileName, 1, LastChar - 1)
                SubExtensionStr = Mid(FileName, LastChar)
            Else
                TempFileName = FileName
            End If

            FilePathPos = InStrRev(TempFileName, "\")
            ' Splits at the last backslash. For "C:\Data\Div1", FilePathPos is 8, giving base
            ' "Div1" and path "C:\Data\", which keeps its trailing backslash.
            If FilePathPos > 0 And FilePathPos < Len(TempFileName) Then
                BaseFileName = Mid(TempFileName, FilePathPos + 1)
                PathOnlyStr = Mid(TempFileName, 1, FilePathPos)
            Else
                ' For "C:\Data\" the backslash is the final character, so the base is empty and
                ' the whole text is the path.
                If FilePathPos = Len(TempFileName) Then
                    'here the path has a trailing \ but the name is root only so null it out
                    BaseFileName = ""
                    PathOnlyStr = TempFileName
                Else
                    'here there is no path, just a file name
                    BaseFileName = TempFileName
                    PathOnlyStr = ""
                End If
            End If
            FileNameOnlyStr = BaseFileName & SubExtensionStr

        End If

        ' Under Option Compare Text, command names match case-insensitively, and each part accepts
        ' both its plain and its Get-prefixed name.
        Select Case CommandStr
            Case "BaseFileOnly", "GetBaseFileOnly"
                DoBatchFileParsing = UCase(BaseFileName)
            Case "FileOnly", "GetFileOnly"
                DoBatchFileParsing = FileNameOnlyStr
            Case "ExtensionOnly", "GetExtensionOnly"
                DoBatchFileParsing = SubExtensionStr
            Case "PathOnly", "GetPathOnly"
                DoBatchFileParsing = PathOnlyStr
        End Select
    End Function

End Module
