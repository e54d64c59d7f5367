Option Compare Text

Imports System.IO
Imports System.IO.Compression
Imports WindowsApplication1.EncoreFunctions

Partial Module GlobalFunctionsAndSubs

    '******************************************************************************************************************************
    '******************************************************************************************************************************
    Function GetInpFileName(ModelName As String, INPType As String) As String  'normally INPType = "Sales" or "Budget" or "Assumpt" or "DataViewer"
        ' Works in two stages. For a named model and any type other than "Sales", it first tries a
        ' type-specific override and returns it if that file exists. Otherwise it picks a
        ' control-file key from the type and the Bench/CC mode flags, and resolves that key's
        ' value against the model's SubDir. With an empty ModelName or type "Sales", it uses an
        ' .INP file named after the current project instead.
        Dim ProjPath As String = ""
        Dim ProjName As String = ""
        Dim Temp As String
        Dim Section, KeyName, KeyString As String
        Dim ReturnCode As Integer
        Dim TempLong As Long
        ' TempLong holds the metric read on entry; the SetMatrixMetrics call at the end writes it
        ' back. Paths that leave through an early Exit Function do not reach that call.
        Dim OverrideFileName As String

        'Retain the current matrix metric so it can be restored at the end
        TempLong = GetMatrixMetrics(hMatrixSales, 4)

        ' Option Compare Text makes these comparisons case-insensitive, so "sales" also goes to
        ' the project-file branch. An empty ModelName takes that branch whatever the type.
        If ModelName <> "" And INPType <> "Sales" Then
            If INPType = "ToolBox" Then
                'First check if OverrideToolboxInpFile exists and if it is a valid file
                OverrideFileName = GetAPIString(GetMatrixVar(hMatrixSales, "OverrideToolboxInpFile", ""))
                ' An empty override jumps straight to the control-file lookup. A non-empty
                ' override whose expanded file does not exist falls through the End If and reaches
                ' the same label.
                If OverrideFileName = "" Then GoTo NextStep1
                ' The name is expanded before the FileExists test, so only an override that
                ' resolves to a real file is returned; anything else falls back to the control
                ' file.
                Temp = ExpandCSMatFileName(hMatrixSales, "", OverrideFileName, 0, 0, 0, -1, 0)
                If FileExists(Temp) Then
                    GetInpFileName = Temp
                    Exit Function
                End If
            ElseIf INPType = "DataViewer" Then
                'First check if OverrideDataViewerInpFile exists and if it is a valid file
                OverrideFileName = GetAPIString(GetMatrixVar(hMatrixSales, "OverrideDataViewerInpFile", ""))
                If OverrideFileName = "" Then GoTo NextStep1
                Temp = ExpandCSMatFileName(hMatrixSales, "", OverrideFileName, 0, 0, 0, -1, 0)
                If FileExists(Temp) Then
                    GetInpFileName = Temp
                    Exit Function
                End If
            ElseIf INPType = "Budget" Or INPType = "DataViewerWeeks" Then
                'First check if OverrideBudgetInpFile exists and if it is a valid file
                OverrideFileName = GetAPIString(GetMatrixVar(hMatrixSales, "OverrideBudgetInpFile", ""))
                If OverrideFileName = "" Then GoTo NextStep1
                Temp = ExpandCSMatFileName(hMatrixSales, "", OverrideFileName, 0, 0, 0, -1, 0)
                If FileExists(Temp) Then
                    GetInpFileName = Temp
                    Exit Function
                End If
            ElseIf INPType = "Projections" Then
                'First check if OverrideProjectionsInpFile exists and if it is a valid file
                OverrideFileName = GetAPIString(GetMatrixVar(hMatrixSales, "OverrideProjectionsInpFile", ""))
                If OverrideFileName = "" Then GoTo NextStep1
                Temp = ExpandCSMatFileName(hMatrixSales, "", OverrideFileName, 0, 0, 0, -1, 0)
                If FileExists(Temp) Then
                    GetInpFileName = Temp
                    Exit Function
                End If
            ElseIf INPType = "ByColHist" Then
                'First check if DataViewerInp exists and if it is a valid file
                If GlobCustDefFileName <> "" Then
                    Section = "InputForms"
                    OverrideFileName = ReadINIString(Section, "DataViewerInp", GlobCustDefFileName, 0)
                    If OverrideFileName <> "" Then
                        Temp = ExpandCSMatFileName(hMatrixSales, "", OverrideFileName, 0, 0, 0, -1, 0)
                        If FileExists(Temp) Then
                            GetInpFileName = Temp
                            Exit Function
                        End If
                    End If
                End If
            End If
NextStep1:
            Dim ModelIniFile As String
            Dim ControlFile As String
            Dim ReturnStr As String
            Dim SubDir As String
            Dim IncludeFile As String
            ModelIniFile = AppPath & "\models.ini"
            Section = ModelName
            ' SubDir is read from the model's own section and defaults to the model name. It is
            ' therefore never empty here, and the final path is always built from SubDir.
            SubDir = ReadINIString(Section, "SubDir", ModelIniFile, 0)
            If SubDir = "" Then SubDir = ModelName
            ' Every key below is read from the "Overall" section of this control file.
            ControlFile = GetControlFileName(ModelName)
            Section = "Overall"
            ModelIniFile = ControlFile
            KeyName = ""
            ' Key choice: a non-zero GlobDoingCC picks the CC key, a GlobBenchMarkOnly of -1 picks
            ' the Bench key, and otherwise the FM key is used. Some FM keys fall back to another
            ' key when absent. The fallback probes only test whether a value is present; the
            ' chosen key is read again after the selection.
            If INPType = "Sales" Then
                KeyName = "ProSalesInpFile"
            ElseIf INPType = "Assumpt" Then
                If GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchAssumpt"
                    Else
                        KeyName = "FMAssumpt"
                    End If
                Else
                    KeyName = "CCAssumpt"
                End If
            ElseIf INPType = "DataViewer" Then
                'Check for specified User Actuals File in Profile for this model
                If GlobUserActInpFile <> "" Then
                    ' This returns before the include-file variable is written and before the
                    ' metric is restored.
                    GetInpFileName = GlobUserActInpFile
                    Exit Function
                ElseIf GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchHist"
                    Else
                        KeyName = "FMDataViewer"
                        ' An empty or missing FMDataViewer makes the DataViewer form fall back to
                        ' FMHist.
                        ReturnStr = ReadINIString(Section, "FMDataViewer", ModelIniFile, 0)
                        If ReturnStr = "" Then
                            KeyName = "FMHist"
                        End If
                    End If
                Else
                    KeyName = "CCHist"
                End If
            ElseIf INPType = "ToolBox" Then
                If GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchHist"
                    Else
                        KeyName = "FMToolBox"
                        ' ToolBox tries three keys in turn: FMToolBox if present, else
                        ' FMDataViewer, else FMHist.
                        ReturnStr = ReadINIString(Section, "FMToolBox", ModelIniFile, 0)
                        If ReturnStr = "" Then
                            KeyName = "FMDataViewer"
                            ReturnStr = ReadINIString(Section, "FMDataViewer", ModelIniFile, 0)
                            If ReturnStr = "" Then
                                KeyName = "FMHist"
                            End If
                        End If
                    End If
                Else
                    KeyName = "CCHist"
                End If
            ElseIf INPType = "ManualInput" Then
                If GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchHist"
                    Else
                        KeyName = "FMManualInput"
                        ' An empty or missing FMManualInput falls back to FMHist.
                        ReturnStr = ReadINIString(Section, "FMManualInput", ModelIniFile, 0)
                        If ReturnStr = "" Then
                            KeyName = "FMHist"
                        End If
                    End If
                Else
                    KeyName = "CCHist"
                End If
            ElseIf INPType = "Projections" Then
                'Check for specified User Projection File in Profile for this model
                If GlobUserProjInpFile <> "" Then
                    GetInpFileName = GlobUserProjInpFile
                    Exit Function
                ElseIf GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchProj"
                    Else
                        KeyName = "FMProj"
                        ' Projections with no FMProj entry fall back to the assumptions form named
                        ' by FMAssumpt.
                        ReturnStr = ReadINIString(Section, "FMProj", ModelIniFile, 0)
                        If ReturnStr = "" Then
                            KeyName = "FMAssumpt"
                        End If
                    End If
                Else
                    KeyName = "CCProj"
                End If
            ElseIf INPType = "Budget" Then
                'Check for specified User Budget File in Profile for this model
                If GlobUserBudInpFile <> "" Then
                    GetInpFileName = GlobUserBudInpFile
                    Exit Function
                ElseIf GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchBudget"
                    Else
                        KeyName = "FMBudget"
                        ' In CC mode, Budget uses the same CCProj key as Projections. In FM mode
                        ' it falls back to FMAssumpt when FMBudget is absent.
                        ReturnStr = ReadINIString(Section, "FMBudget", ModelIniFile, 0)
                        If ReturnStr = "" Then
                            KeyName = "FMAssumpt"
                        End If
                    End If
                Else
                    KeyName = "CCProj"
                End If
            ElseIf INPType = "Results" Then
                If GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchResults"
                    Else
                        KeyName = "FMResults"
                    End If
                Else
                    KeyName = "CCResults"
                End If
            ElseIf INPType = "Hist" Then
                'Check for specified User Actuals File in Profile for this model
                If GlobUserActInpFile <> "" Then
                    GetInpFileName = GlobUserActInpFile
                    Exit Function
                ElseIf GlobDoingCC = 0 Then
                    If GlobBenchMarkOnly = -1 Then
                        KeyName = "BenchHist"
                    Else
                        KeyName = "FMHist"
                    End If
                Else
                    KeyName = "CCHist"
                End If
            Else 'Just use whatever the sent string was???  Like COPADvars
                ' Any type not listed here, such as "ByColHist", "DataViewerWeeks" or other key
                ' names, is looked up as a key of that exact name.
                KeyName = INPType
            End If

            ' A missing key returns "". The include-file step below still runs in that case.
            ReturnStr = ReadINIString(Section, KeyName, ModelIniFile, 0)
            If ReturnStr = "" Then
                GetInpFileName = ""
            ElseIf SubDir = "" Then
                GetInpFileName = AppPath & "\" & ReturnStr
            ElseIf InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
                GetInpFileName = SubDir & "\" & ReturnStr
            Else
                GetInpFileName = AppPath & "\" & SubDir & "\" & ReturnStr
            End If

            ' The include file is keyed by the chosen key plus "_IncludeFile", for example
            ' "FMHist_IncludeFile", and uses the same path rule. When the key is missing, the path
            ' ends in a backslash with no file name.
            ReturnStr = ReadINIString(Section, KeyName & "_IncludeFile", ModelIniFile, 0)
            If SubDir = "" Then
                IncludeFile = AppPath & "\" & ReturnStr
            ElseIf InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
                IncludeFile = SubDir & "\" & ReturnStr
            Else
                IncludeFile = AppPath & "\" & SubDir & "\" & ReturnStr
            End If
            ' Stored in double quotes, replacing whatever IncludeFileName held before, on every
            ' call that reaches this point.
            SetMatrixVar(hMatrixSales, "IncludeFileName", Chr(34) & IncludeFile & Chr(34))

        Else
            ' The project name comes as a string handle from the matrix metrics and is split into
            ' folder and name. A same-named .INP in that folder is used if Dir finds it; otherwise
            ' the result is AppPath\Sales-P.INP.
            ReturnCode = GetMatrixMetrics(hMatrixSales, 6)
            Temp = GetAPIString(ReturnCode)
            ExtractProjectParts(Temp, ProjPath, ProjName)
            Temp = ProjPath & ProjName & ".INP"
            If Dir(Temp) <> "" Then
                GetInpFileName = Temp
            ElseIf ProjName = "SURV-SLS" Or ProjName = "SalesInv" Then
                GetInpFileName = AppPath & "\Sales-P.INP"
            Else
                GetInpFileName = AppPath & "\Sales-P.INP"
            End If
        End If
        SetMatrixMetrics(hMatrixSales, 4, CInt(TempLong))
    End Function
    '******************************************************************************************************************************
    '******************************************************************************************************************************
    Function GetCommandListFile(ModelName As String, FileType As String) As String
        'Function is used to retrieve the specified FileType as used in the variables FileType
        '*** Assume the file is in the ModelName Directory for now
        GetCommandListFile = ""
        ' Reads the FileType key from the control file's Overall section and appends its value to
        ' the model folder. For example, "cmds.csv" becomes AppPath\ModelA\cmds.csv. A missing key
        ' selects a default CSV in AppPath, and an unlisted FileType with no key returns "".
        Dim TempPath As String
        Dim ModelIniFile As String
        Dim Section, ReturnString As String
        ' GetModelPath always ends in a backslash, so the control-file value is appended with no
        ' separator. It returns "" for an empty ModelName, which leaves the value as it stands.
        TempPath = GetModelPath(ModelName)
        Section = "Overall"
        ModelIniFile = GetControlFileName(ModelName)
        ReturnString = ReadINIString(Section, FileType, ModelIniFile, 0)
        If ReturnString <> "" Then
            GetCommandListFile = TempPath + ReturnString
        Else
            Select Case FileType
                Case "AutomatorListFile"
                    GetCommandListFile = AppPath + "\Automator-Commands-Functions.csv"
                Case "RepSpecListFile"
                    GetCommandListFile = AppPath + "\Automator-Repspecs.csv"
                Case "RepVarListFile"
                    GetCommandListFile = AppPath + "\Automator-Reportvars.csv"
                Case "InpListFile"
                    GetCommandListFile = AppPath + "\Automator-InputForm-Functions.csv"
                Case "MatrixVarListFile"
                    GetCommandListFile = AppPath + "\Automator-MatrixVars.csv"
                Case "PathNameListFile"
                    GetCommandListFile = AppPath + "\Automator-PathNames.csv"
                Case "LogicListFile"
                    GetCommandListFile = AppPath + "\Automator-Logic-Functions.csv"
            End Select
        End If
    End Function
    '*****************************************************************************************************
    Function GetConsolLogicFileName(ModelName As String) As String
        Dim TempPath As String
        Dim Section, ReturnStr As String
        Dim ModelIniFile As String
        Dim CustDefFile As String
        Dim SubDir As String
        Dim ConsolLogicFile As String

        ' An empty model name returns "" before any settings file is read.
        GetConsolLogicFileName = ""
        If ModelName = "" Then Exit Function
        ModelIniFile = AppPath & "\models.ini"
        SubDir = ReadINIString(ModelName, "SubDir", ModelIniFile, 0)

        ModelIniFile = GetControlFileName(ModelName)

        ' SubDir defaults to the model name, so the path is always built either from an absolute
        ' SubDir or from a folder under AppPath.
        If SubDir = "" Then SubDir = ModelName
        Section = "Overall"  'Model Control File
        ' Without a ConsolLogic key, the default result is the model folder followed by a trailing
        ' backslash.
        ReturnStr = ReadINIString(Section, "ConsolLogic", ModelIniFile, 0)
        If SubDir = "" Then
            ConsolLogicFile = AppPath + "\" + ReturnStr
        ElseIf InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
            ConsolLogicFile = SubDir + "\" + ReturnStr
        Else
            ConsolLogicFile = AppPath & "\" & SubDir & "\" & ReturnStr
        End If
        Section = "Overall"
        ' The profile is looked up with the globals GlobModelName and GlobUserName, not the
        ' ModelName argument.
        CustDefFile = GetUserProfileFile(GlobModelName, GlobUserName)
        ReturnStr = ReadINIString(Section, "CustDefFile", CustDefFile, 0)

        ' A CustDefFile named in the profile that exists on disk takes precedence. Its
        ' Logic/ConsolLogic value is expanded and returned in place of the control-file path.
        If ReturnStr <> "" Then
            If FileExists(ReturnStr) Then
                Section = "Logic"
                ReturnStr = ReadINIString(Section, "ConsolLogic", ReturnStr, 0)
                GetConsolLogicFileName = ExpandCSMatFileName(hMatrixSales, "", ReturnStr, 0, 0, 0, -1, 0)
                Exit Function
            End If
        End If
        '******************************************************************************************************
        '*** This could also be put into the default user profile 
        '******************************************************************************************************
        GetConsolLogicFileName = ConsolLogicFile
    End Function
    '*****************************************************************************************************
    Function GetControlFileName(GlobModelName As String) As String
        'This function is used to create a variable the path and file name for the
        ' default ControlFile for the Active Model
        GetControlFileName = ""
        ' Both values come from the model's section of models.ini. An empty SubDir ignores
        ' ControlFile and gives AppPath\Model\Finmod.SMD. Otherwise SubDir and ControlFile are
        ' joined; for example, "ModelA" and "ModelA.SMD" give AppPath\ModelA\ModelA.SMD. The
        ' parameter hides the module-level GlobModelName, so the argument is what is used.
        Dim TempPath As String
        Dim TempName As String
        Dim ControlFile As String
        Dim ModelIniFile As String
        Dim Section, SubDir As String
        ModelIniFile = AppPath & "\models.ini"
        Section = GlobModelName
        SubDir = ReadINIString(Section, "SubDir", ModelIniFile, 0)
        ControlFile = ReadINIString(Section, "ControlFile", ModelIniFile, 0)
        If SubDir = "" Then
            TempPath = AppPath & "\" & GlobModelName & "\Finmod.SMD"
        ElseIf InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
            TempPath = SubDir & "\" & ControlFile
        Else
            TempPath = AppPath & "\" & SubDir & "\" & ControlFile
        End If
        GetControlFileName = TempPath
    End Function
    '*****************************************************************************************************
    Sub GetMatrixVarsFromFile(ByVal hMatrixSales As Long)
        ' Copies the model's stored matrix variables into module-level globals, substituting a
        ' default whenever a value is empty. Numeric values go through CShort or CInt, which throw
        ' on non-numeric text. It ends by writing GlobAutoCalc back to the matrix and resetting
        ' the zoom.
        Dim ControlFile As String
        Dim RowNum As Short
        Dim TempStr As String
        Dim ReturnCode As Integer
        'Get the fiscal year end month for the company's reporting period.
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "FYEnd", ""))
        If TempStr <> "" Then
            GlobFYEnd = CShort(TempStr)
        Else
            ' A missing FYEnd means a December year end.
            GlobFYEnd = 12
        End If

        'Get the last active month.  If last actual month is < FYEnd then we may be
        ' doing a fiscal YTD report.
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "LastActMonth", ""))
        If TempStr <> "" Then
            GlobLastActMonth = CInt(TempStr)
        Else
            ' A missing LastActMonth defaults to month 1.
            GlobLastActMonth = 1
        End If

        'Get the current fiscal year.
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "CurrFiscalYear", ""))
        If TempStr <> "" Then
            GlobCurrFiscalYear = CInt(TempStr)
        Else
            ' A missing CurrFiscalYear takes the calendar year from the system clock.
            GlobCurrFiscalYear = Year(Now())
        End If

        'Get the model name.
        ReturnCode = GetMatrixVar(hMatrixSales, "ModelName", "")
        ' Assigned unconditionally, so a missing ModelName variable clears GlobModelName.
        GlobModelName = GetAPIString(ReturnCode)
        ' GetAvgMonths runs after GlobModelName is reloaded from the matrix, so it sees the model
        ' being loaded.
        If GetAvgMonths(GlobModelName) > 0 Then
            GlobDoingMovAvg = True
        Else
            GlobDoingMovAvg = False
        End If

        'Check if the model is budgeted only 
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "BenchMark", ""))
        If TempStr <> "" Then
            ' A value of -1 makes GetInpFileName choose the Bench keys; a missing value gives 0,
            ' which selects the FM keys.
            GlobBenchMarkOnly = CInt(TempStr)
        Else
            GlobBenchMarkOnly = 0
        End If

        'Get the company name
        GlobCompName = GetAPIString(GetMatrixVar(hMatrixSales, "CompName", ""))

        'Get the company ID
        GlobCompID = GetAPIString(GetMatrixVar(hMatrixSales, "CompID", ""))

        'Get the Case (Scenario) Name
        GlobCase = GetAPIString(GetMatrixVar(hMatrixSales, "CaseName", ""))

        'Get the product line names.
        For RowNum = 1 To MaxRevenueStreams
            ' Variable names have no padding, for example ProdLineName3. GlobRevStreamName must
            ' hold at least MaxRevenueStreams entries above index 0.
            GlobRevStreamName(RowNum) = GetAPIString(GetMatrixVar(hMatrixSales, "ProdLineName" & Format(RowNum), ""))
        Next

        'Recall the name of the last used pl file.
        GlobPLImportFile = GetAPIString(GetMatrixVar(hMatrixSales, "PLImportFile", ""))

        'Recall the name of the last used bs file.
        GlobBSImportFile = GetAPIString(GetMatrixVar(hMatrixSales, "BSImportFile", ""))

        'Check if "do job class" has been selected.
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "PLDoingJobClass", ""))
        ' Only "Yes", in any case under Option Compare Text, turns job classes on; any other text
        ' turns them off.
        If TempStr = "Yes" Then
            GlobDoingJobClass = True
        Else
            GlobDoingJobClass = False
        End If

        'Determine the number of header lines at the start of a pl file.
        'The job class will be found by counting lines.
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "QBClassHeaderLines", ""))
        If TempStr = "" Then
            ' A missing QBClassHeaderLines value means one header line.
            GlobClassHeaderLines = 1
        Else
            GlobClassHeaderLines = CInt(TempStr)
        End If

        'Check if "do map rows omitted" has been selected.
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "MapRowsOmit", ""))
        ' Only "Yes" turns on row-map omission; any other value turns it off.
        If TempStr = "Yes" Then
            GlobMapRowsOmit = True
        Else
            GlobMapRowsOmit = False
        End If

        'Get the number of characters to group perfom account row by to create a "row map".
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "MapRowsNumChars", ""))
        If TempStr = "" Then
            ' A missing MapRowsNumChars value groups accounts by their first 6 characters.
            GlobMapRowsNumChars = 6
        Else
            GlobMapRowsNumChars = CInt(TempStr)
        End If

        'Get the row we are mapping as either an "Account Type" or "Account Name"
        GlobMapRowsType = GetAPIString(GetMatrixVar(hMatrixSales, "MapRowsType", ""))

        'Retrieve the worksheet name we are using for pl import.
        GlobPLWorkSheetName = GetAPIString(GetMatrixVar(hMatrixSales, "PLWorkSheetName", ""))

        'Retrieve the worksheet name we are using for bs import.
        GlobBSWorkSheetName = GetAPIString(GetMatrixVar(hMatrixSales, "BSWorkSheetName", ""))

        'Get the Last Month Loaded into the current sales file
        GlobLastMonthLoadedStr = GetAPIString(GetMatrixVar(hMatrixSales, "LastMonthLoaded", ""))

        'Get the Import Type to get the correct INI values for the Row Map file, etc.
        GLobImportType = GetAPIString(GetMatrixVar(hMatrixSales, "ImportType", ""))

        'Retrieve the forecast import mapping file name.
        GlobForecastMapFileName = GetAPIString(GetMatrixVar(hMatrixSales, "ForecastMapFileName", ""))

        'Retrieve the row mapping file name.
        GlobRowMapFileName = GetAPIString(GetMatrixVar(hMatrixSales, "RowMapFileName", ""))

        'Retrieve the column mapping file name.
        GlobColMapFileName = GetAPIString(GetMatrixVar(hMatrixSales, "ColMapFileName", ""))

        'Retrieve the Import Definition Format file name.
        GlobIDFFileName = GetAPIString(GetMatrixVar(hMatrixSales, "IDFFileName", ""))

        'Retrieve the Automator Definition/Command file name.
        GlobADLFileName = GetAPIString(GetMatrixVar(hMatrixSales, "ADLFileName", ""))
        ' GlobImportDefFile always mirrors the IDF file name just read.
        GlobImportDefFile = GlobIDFFileName

        'Retrieve the Import Date/Time stamp of the IDF file
        GlobImportTimeStamp = GetAPIString(GetMatrixVar(hMatrixSales, "ImportTimeStamp", ""))

        'Check whether Consolidated TOtal tabs are wanted
        TempStr = GetAPIString(GetMatrixVar(hMatrixSales, "Consol", ""))
        ' Only "Yes" sets consolidation on; any other value sets it off.
        If TempStr = "Yes" Then
            GlobDoingConsol = True
        Else
            GlobDoingConsol = False
        End If

        'Retrieve the Consolidation Spec file name.
        GlobConsolSpecFile = GetAPIString(GetMatrixVar(hMatrixSales, "ConsolSpecFile", ""))

        'Store state of AutoRecalc
        Call SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)

        'Reset Zoom to 100% at Zoom Calculation
        Call DoTheZoomCalc(100.0#)
    End Sub

    '******************************************************************
    '* Function Name:  GetMappedToRow
    '* Purpose:        Return the Mapped To account name for a given
    '*                 account name.
    '* Arguments:      RowName is the account name.
    '*                 AcctType determines the type of account to be
    '*                 seached.  It can be either "PL" or "BS".
    '* Returns:        Returns the account name being mapped to given the
    '*                 account name.
    '* Called by:      GetRepString()
    Function GetMappedToRow(ByVal RowName As String, ByVal AcctType As String) As String
        ' Rows 1 to GlobLastPLRowNum hold PL accounts, and rows GlobLastPLRowNum+1 to NumRowNames
        ' hold BS accounts; any other AcctType searches all rows. For example, with 40 PL rows and
        ' NumRowNames 90, "BS" searches rows 41 to 90. The first case-insensitive name match wins.
        ' No match returns "".
        Dim Row As Short
        Dim TempStr As String = ""
        If AcctType = "PL" Then
            For Row = 1 To GlobLastPLRowNum
                If GLRowNames(Row) = RowName Then
                    TempStr = GLMappedTo(Row)
                    ' A matching row flagged as omitted returns "Omitted" instead of its
                    ' GLMappedTo value.
                    If GLOmitted(Row) = False Then Exit For
                    TempStr = "Omitted"
                    Exit For
                End If
            Next
        ElseIf AcctType = "BS" Then
            For Row = GlobLastPLRowNum + 1 To NumRowNames
                If GLRowNames(Row) = RowName Then
                    TempStr = GLMappedTo(Row)
                    If GLOmitted(Row) = False Then Exit For
                    TempStr = "Omitted"
                    Exit For
                End If
            Next
        Else
            For Row = 1 To NumRowNames
                If GLRowNames(Row) = RowName Then
                    TempStr = GLMappedTo(Row)
                    If GLOmitted(Row) = False Then Exit For
                    TempStr = "Omitted"
                    Exit For
                End If
            Next
        End If
        GetMappedToRow = TempStr
    End Function
    '*****************************************************************************************************
    Function GetModelPath(ModelName As String) As String
        '*** Assumes that if the SubDir Name is not present in models.ini then the directory 
        '***    is present in the Encore\ directory
        GetModelPath = ""
        ' An empty ModelName returns "". The result otherwise always ends with a backslash, so
        ' callers append file names directly.
        Dim SubDir, ModelIniFile, Section As String
        If ModelName <> "" Then
            ModelIniFile = AppPath & "\models.ini"
            Section = ModelName
            SubDir = ReadINIString(Section, "SubDir", ModelIniFile, 0)
            ' A model without a SubDir entry takes the ModelName argument as its folder, giving
            ' AppPath\ModelName\.
            If SubDir = "" Then SubDir = ModelName
            If SubDir = "" Then
                GetModelPath = AppPath + "\" + ModelName + "\"
            ElseIf InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
                GetModelPath = SubDir + "\"
            Else
                GetModelPath = AppPath + "\" + SubDir + "\"
            End If
        End If
    End Function
End Module
