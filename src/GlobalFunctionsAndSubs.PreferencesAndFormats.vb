Option Compare Text


Imports System.IO

Imports System.Math
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Module GlobalFunctionsAndSubs


    ''' <summary>
    ''' Turns the comma switch on only when the argument equals "ON"; under Option Compare Text the
    ''' match ignores case, so "on" works too, and any other text turns it off. The flag uses -1 for
    ''' on, which RedoFormats treats as True in a plain If, and formats are rebuilt at once with the
    ''' current bracket setting.
    ''' </summary>
    Sub PrintCommas(RepSpecArg As String)

        If StrComp(RepSpecArg, "ON") = 0 Then
            DoingCommas = -1
        Else
            DoingCommas = 0
        End If

        RedoFormats(DoingCommas, DoingBrackets)

    End Sub

    ''' <summary>
    ''' Same pattern for the bracket switch; the rebuild passes the current comma flag so the two
    ''' switches never undo each other.
    ''' </summary>
    Sub PrintBrackets(RepSpecArg As String)

        If StrComp(RepSpecArg, "ON") = 0 Then
            DoingBrackets = -1
        Else
            DoingBrackets = 0
        End If

        RedoFormats(DoingCommas, DoingBrackets)

    End Sub

    ''' <summary>
    ''' Takes either a bare count, applied to every column 1..TotCols when it lies in 0..16 and
    ''' otherwise ignored, or a count followed by FOR and a list of single columns and ranges. FOR
    ''' is found without regard to case.
    ''' </summary>
    Sub PrintDecimals(RepSpecArg As String)

        Dim ColNum As Short
        Dim N As Short
        Dim L2 As Short

        N = InStr(1, RepSpecArg, "FOR")
        If N = 0 Then
            L2 = Val(RepSpecArg)
            If L2 >= 0 And L2 <= 16 Then
                For ColNum = 1 To TotCols
                    ColDecimals(ColNum) = L2
                Next
            End If
        Else
            ' Val stops at the first non-numeric character, so "2 FOR 1-3,5" gives 2. Trace: "1"
            ' builds HighNum 1, "-" moves it into RangeStart, "3" builds 3, the comma applies 2 to
            ' columns 1 to 3, and the final "5" is added before the end-of-string check sets
            ' column 5.
            L2 = Val(Mid(RepSpecArg, 1, N - 1))
            Dim HighNum As Short = 0
            Dim Numeric As Short = 0
            Dim Hyphen As Short = 0
            Dim Ch
            Dim RangeStart As Short
            ' The loop variable reuses N, which still holds the position of the F, so scanning
            ' starts on the O; the O and R are skipped as non-digits.
            For N = (N + 1) To Len(RepSpecArg)
                Ch = Mid(RepSpecArg, N, 1)
                ' Digits accumulate in base ten, so "12" becomes 1*10+2; spaces and letters are
                ' ignored rather than ending a number.
                If (Ch >= "0") And (Ch <= "9") Then
                    HighNum = HighNum * 10 + Asc(Ch) - 48
                End If

                'Here's the end of an argument. a , a - or the end of the statement
                If (Ch = ",") Or (N = Len(RepSpecArg)) Then
                    ' A separator with no number before it is ignored and leaves any pending range
                    ' open, so "1-,3" still sets columns 1 to 3.
                    If HighNum > 0 Then
                        If Hyphen = -1 Then
                            ' A range is applied only when its start lies in 1..TotCols and its
                            ' end is not below its start; a reversed range such as "5-2" is
                            ' dropped.
                            If (RangeStart > 0) And (RangeStart <= TotCols) And (HighNum >= RangeStart) Then
                                For ColNum = RangeStart To Min(HighNum, TotCols)
                                    ColDecimals(ColNum) = L2
                                Next
                            End If
                        Else
                            ' A single column outside 1..TotCols is passed over.
                            If (HighNum > 0) And (HighNum <= TotCols) Then
                                ColDecimals(HighNum) = L2
                            End If

                        End If
                        ' Resetting both here starts each comma-separated item clean; RangeStart
                        ' is only overwritten by the next hyphen.
                        HighNum = 0
                        Hyphen = 0
                    End If
                Else
                    ' A hyphen closes the first half of a range: the number read so far becomes
                    ' the start and HighNum restarts for the end.
                    If Ch = "-" Then
                        RangeStart = HighNum
                        Hyphen = -1
                        HighNum = 0
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds all 17 entries of FmtString, one per decimal count 0..16, from the matching
    ''' BaseFmtString. "#," turns on thousands grouping, and the part after ";" is the section used
    ''' for negative numbers, printing them in parentheses without a minus sign. With a base such as
    ''' "0.00", both flags on give "#,0.00;(#,0.00)", so -1234.5 shows as (1,234.50). The parameters
    ''' shadow the module flags, so the values passed in are the ones applied.
    ''' </summary>
    Sub RedoFormats(DoingCommas As Short, DoingBrackets As Short)

        Dim Dec As Short

        If DoingCommas Then
            If DoingBrackets Then
                For Dec = 0 To 16
                    FmtString(Dec) = "#," & BaseFmtString(Dec) & ";(" &
                        "#," & BaseFmtString(Dec) & ")"
                Next
            Else
                For Dec = 0 To 16
                    FmtString(Dec) = "#," & BaseFmtString(Dec)
                Next
            End If
        Else
            If DoingBrackets Then
                For Dec = 0 To 16
                    FmtString(Dec) = "#" & BaseFmtString(Dec) & ";(" &
                        "#" & BaseFmtString(Dec) & ")"
                Next
            Else
                For Dec = 0 To 16
                    FmtString(Dec) = "#" & BaseFmtString(Dec)
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads one key through the Windows GetPrivateProfileString call into a 255-character buffer;
    ''' the call returns how many characters it copied, and Left trims the padding to that count. A
    ''' return of 0 covers both a missing key and an empty value, and both give "", so callers test
    ''' for "" rather than telling the two apart. Values longer than the buffer come back shortened.
    ''' </summary>
    Function ReadINIString(ApplicationName As String, KeyStr As String, FileName As String, Optional IniError As Short = 0) As String

        '** This function looks into the passed .INI file for the application and key string passed in to it
        '   If the string has no length then it returns an empty string
        ' Determine path and filename to send read to an .INI
        Dim DefaultStr As String = ""
        Dim OutStr As String = Space(255)
        Dim Nsize As Short = OutStr.Length
        Dim RetCode As Short
        RetCode = GetPrivateProfileString(ApplicationName, KeyStr, DefaultStr, OutStr, Nsize, FileName)
        If RetCode = 0 Then
            ReadINIString = ""
            IniError = -1
        Else
            ReadINIString = Left(OutStr, RetCode)
            IniError = 0
        End If

    End Function
    ''' <summary>
    ''' Returns the number of key lines and fills KeyLines(1..N), leaving index 0 empty; when no
    ''' file is found or NumRows is blank it returns 0 and leaves KeyLines as it was.
    ''' </summary>
    Function LoadKeyLines(ByRef KeyLines As String(), FileNameOverride As String) As Short

        Dim KeyLinesFileName As String
        Dim NumKeyLines As Short = 0

        ' Without an override the file is looked for in the user path, under GlobKeyLinesFileName
        ' or KeyLines.INI when that is blank, and then in the model folder. A blank global is set
        ' to KeyLines.INI as a side effect, so later calls use the same name.
        If FileNameOverride = "" Then
            If GlobKeyLinesFileName = "" Then
                KeyLinesFileName = GlobUserPath & "KeyLines.INI"
                GlobKeyLinesFileName = "KeyLines.INI"
            Else
                KeyLinesFileName = GlobUserPath & GlobKeyLinesFileName
            End If
            ' The model folder fallback always uses KeyLines.INI, whatever name the user path
            ' tried.
            If Not FileExists(KeyLinesFileName) Then
                KeyLinesFileName = GetModelPath(GlobModelName) & "KeyLines.INI"
            End If
        Else
            KeyLinesFileName = FileNameOverride
        End If

        If FileExists(KeyLinesFileName) Then
            Dim Il As Short
            Dim IniError As Short
            Dim NumKeyLinesStr As String

            NumKeyLinesStr = ReadINIString("Overall", "NumRows", KeyLinesFileName, IniError)
            If NumKeyLinesStr <> "" Then
                ' NumRows must be a whole number within Short range, as CShort raises an error
                ' otherwise.
                NumKeyLines = CShort(NumKeyLinesStr)
                ReDim KeyLines(NumKeyLines)
                For Il = 1 To NumKeyLines
                    ' Keys are Row1, Row2 and so on in the Overall section; a missing row key
                    ' leaves that entry "".
                    KeyLines(Il) = ReadINIString("Overall", "Row" & Format(Il), KeyLinesFileName, IniError)
                Next
            End If
        End If

        LoadKeyLines = NumKeyLines

    End Function
    ''' <summary>
    ''' Fills GlobPercentileCode(1..21) with fixed five-letter codes; the ReDim discards any earlier
    ''' contents and leaves index 0 empty.
    ''' </summary>
    Sub LoadPercentileCodes()

        '** These percentile codes are used in costing matrices to globally set the percentile code of
        '   non-cost data to be in the same state that the rest of the non-cost data in the row has
        '   generally been. This is needed because of how the MtxRestruct feature messes with percentile
        '   codes of rows. If a row does a totaling into a row (such as the Other Deductions row being summed
        '   into the Deductions row) the percentile code of the target row gets set to "Calculated" EVEN IN
        '   THE DETAIL COLUMNS.  This causes some major surprises and problems. (from the detail columns
        '   users would expect to see the original percentile code used (such as Actual), instead they
        '   get dropped down to projected!

        ReDim GlobPercentileCode(21)
        GlobPercentileCode(1) = "QETIP"
        GlobPercentileCode(2) = "WRYIP"
        GlobPercentileCode(3) = "ETUOA"
        GlobPercentileCode(4) = "RYIPS"
        GlobPercentileCode(5) = "TUOAD"
        GlobPercentileCode(6) = "YIPSF"
        GlobPercentileCode(7) = "UOADG"
        GlobPercentileCode(8) = "IPSFH"
        GlobPercentileCode(9) = "OADGJ"
        GlobPercentileCode(10) = "PSFHK"
        GlobPercentileCode(11) = "ADGJL"
        GlobPercentileCode(12) = "SFHKZ"
        GlobPercentileCode(13) = "DGJLX"
        GlobPercentileCode(14) = "FHKZC"
        GlobPercentileCode(15) = "GJLXV"
        GlobPercentileCode(16) = "HKZCB"
        GlobPercentileCode(17) = "JLXVN"
        GlobPercentileCode(18) = "KZCBM"
        GlobPercentileCode(19) = "LXVNQ"
        GlobPercentileCode(20) = "ZCBMW"
        GlobPercentileCode(21) = "XVNQE"

    End Sub
    ''' <summary>
    ''' Reads five path keys from the old model's profile for this user, rebases each from
    ''' OldModelPath to NewModelPath with GetNewPathName, and writes them into the new model's
    ''' profile under the same section. When the old profile does not exist nothing is written.
    ''' </summary>
    Sub CleaveUserPreferences(UserName As String, OldModelPath As String, OldModelName As String,
                              NewModelPath As String, NewModelName As String)
        '** This sub takes the path settings of the old model's preferences, changes them to the new
        '   model path and writes them to the new model's preferences file

        Dim OldUserProfilePrefFile As String
        Dim NewUserProfilePrefFile As String

        Dim SectionStr As String
        Dim OldDataPathStr As String = ""
        Dim OldImportPathStr As String = ""
        Dim OldArchivePathStr As String = ""
        Dim OldUserPathStr As String = ""
        Dim OldKeyLinesFileName As String = ""
        Dim OldProjLoggingPathStr As String = ""
        Dim NewDataPathStr As String
        Dim NewImportPathStr As String
        Dim NewArchivePathStr As String
        Dim NewUserPathStr As String
        Dim NewKeyLinesFileName As String
        Dim NewProjLoggingPathStr As String
        Dim IniError As Short

        OldUserProfilePrefFile = GetUserProfileFile(OldModelName, UserName)
        NewUserProfilePrefFile = GetUserProfileFile(NewModelName, UserName)

        'now create the new model user to keep the settings
        If FileExists(OldUserProfilePrefFile) Then
            SectionStr = "PathAssignments"
            OldDataPathStr = ReadINIString(SectionStr, "DataPath", OldUserProfilePrefFile, IniError)
            OldImportPathStr = ReadINIString(SectionStr, "ImportPath", OldUserProfilePrefFile, IniError)
            OldArchivePathStr = ReadINIString(SectionStr, "ArchivePath", OldUserProfilePrefFile, IniError)
            OldUserPathStr = ReadINIString(SectionStr, "UserPath", OldUserProfilePrefFile, IniError)
            OldProjLoggingPathStr = ReadINIString(SectionStr, "ProjLoggingPath", OldUserProfilePrefFile, IniError)

            NewDataPathStr = GetNewPathName(OldDataPathStr, OldModelPath, NewModelPath)
            NewImportPathStr = GetNewPathName(OldImportPathStr, OldModelPath, NewModelPath)
            NewArchivePathStr = GetNewPathName(OldArchivePathStr, OldModelPath, NewModelPath)
            NewUserPathStr = GetNewPathName(OldUserPathStr, OldModelPath, NewModelPath)
            NewKeyLinesFileName = GetNewPathName(OldKeyLinesFileName, OldModelPath, NewModelPath)
            NewProjLoggingPathStr = GetNewPathName(OldProjLoggingPathStr, OldModelPath, NewModelPath)

            WriteINIString(NewUserProfilePrefFile, SectionStr, "DataPath", NewDataPathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "ImportPath", NewImportPathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "ArchivePath", NewArchivePathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "UserPath", NewUserPathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "ProjLoggingPath", NewProjLoggingPathStr)

        End If

    End Sub
    ''' <summary>
    ''' Unlike CleaveUserPreferences, this reads and writes one file, the profile for the new model
    ''' name, so that file must already be in place, for example after a copy or rename; if it is
    ''' missing nothing happens. Six path keys plus MasterStoreTable are each rebased from
    ''' OldModelPath to NewModelPath.
    ''' </summary>
    Sub UpdateUserPreferences(UserName As String, OldModelPath As String, OldModelName As String,
                              NewModelPath As String, NewModelName As String)
        '** this sub updates the prefernces file to a file that is being transferred to new names or new paths
        '   The input parameters let one do any combination of renaming paths or new names for the file

        Dim NewUserProfilePrefFile As String

        Dim SectionStr As String
        Dim OldDataPathStr As String = ""
        Dim OldImportPathStr As String = ""
        Dim OldArchivePathStr As String = ""
        Dim OldUserPathStr As String = ""
        Dim OldKeyLinesFileName As String = ""
        Dim OldProjLoggingPathStr As String = ""
        Dim OldMasterStoreTable As String = ""
        Dim NewDataPathStr As String
        Dim NewImportPathStr As String
        Dim NewArchivePathStr As String
        Dim NewUserPathStr As String
        Dim NewKeyLinesFileName As String
        Dim NewProjLoggingPathStr As String
        Dim NewMasterStoreTable As String
        Dim IniError As Short

        NewUserProfilePrefFile = GetUserProfileFile(NewModelName, UserName)

        'now create the new model user to keep the settings
        If FileExists(NewUserProfilePrefFile) Then
            SectionStr = "PathAssignments"
            OldDataPathStr = ReadINIString(SectionStr, "DataPath", NewUserProfilePrefFile, IniError)
            OldImportPathStr = ReadINIString(SectionStr, "ImportPath", NewUserProfilePrefFile, IniError)
            OldArchivePathStr = ReadINIString(SectionStr, "ArchivePath", NewUserProfilePrefFile, IniError)
            OldUserPathStr = ReadINIString(SectionStr, "UserPath", NewUserProfilePrefFile, IniError)
            OldKeyLinesFileName = ReadINIString(SectionStr, "KeyLinesFileName", NewUserProfilePrefFile, IniError)
            OldProjLoggingPathStr = ReadINIString(SectionStr, "ProjLoggingPath", NewUserProfilePrefFile, IniError)

            NewDataPathStr = GetNewPathName(OldDataPathStr, OldModelPath, NewModelPath)
            NewImportPathStr = GetNewPathName(OldImportPathStr, OldModelPath, NewModelPath)
            NewArchivePathStr = GetNewPathName(OldArchivePathStr, OldModelPath, NewModelPath)
            NewUserPathStr = GetNewPathName(OldUserPathStr, OldModelPath, NewModelPath)
            NewKeyLinesFileName = GetNewPathName(OldKeyLinesFileName, OldModelPath, NewModelPath)
            NewProjLoggingPathStr = GetNewPathName(OldProjLoggingPathStr, OldModelPath, NewModelPath)

            WriteINIString(NewUserProfilePrefFile, SectionStr, "DataPath", NewDataPathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "ImportPath", NewImportPathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "ArchivePath", NewArchivePathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "UserPath", NewUserPathStr)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "KeyLinesFileName", NewKeyLinesFileName)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "ProjLoggingPath", NewProjLoggingPathStr)

            ' MasterStoreTable lives in the Overall section, not PathAssignments, so it is handled
            ' under its own section name.
            SectionStr = "Overall"
            OldMasterStoreTable = ReadINIString(SectionStr, "MasterStoreTable", NewUserProfilePrefFile, IniError)
            NewMasterStoreTable = GetNewPathName(OldMasterStoreTable, OldModelPath, NewModelPath)
            WriteINIString(NewUserProfilePrefFile, SectionStr, "MasterStoreTable", NewMasterStoreTable)

        End If

    End Sub
    ''' <summary>
    ''' Returns the raw DataPath value from the user's profile for that model, not passed through
    ''' ExpandArgument and "" if the key is missing. GlobDataPath is not changed.
    ''' </summary>
    Function GetDataPath(NewModelName As String, UserName As String) As String
        '** Read the current data path from the new user profile preference file
        '   Note this is NOT always GlobDataPath

        'This subroutine is needed so when a file is imported the macro has a place to move the imported data

        Dim NewUserProfilePrefFile As String
        Dim SectionStr As String
        Dim NewDataPathStr As String
        Dim IniError As Short

        NewUserProfilePrefFile = GetUserProfileFile(NewModelName, UserName)

        ' Set first so it stands when there is no profile: AppPath\ModelName, with no Data
        ' subfolder and no trailing separator.
        GetDataPath = AppPath & "\" & NewModelName

        If FileExists(NewUserProfilePrefFile) Then
            SectionStr = "PathAssignments"
            GetDataPath = ReadINIString(SectionStr, "DataPath", NewUserProfilePrefFile, IniError)
        End If

    End Function
    ''' <summary>
    ''' Fills the Glob path and option fields for GlobModelName from the user's profile, or from
    ''' defaults under the model's Data folder when there is no profile.
    ''' </summary>
    Sub ReadUserPreferences(UserName As String)
        '** This subroutine opens the user profile file and reads the users settings
        '   for the current model and expands out the variables in context to the actual values such as #Act#

        Dim UserProfilePrefFile As String
        Dim SectionStr As String
        Dim IniError As Short
        Dim ConfirmStr As String
        Dim DefModelName As String = ""
        Dim DefModelVersion As String = ""
        Dim LastActStr As String = ""
        Dim LastAct As Double
        Dim LastActCol As Short = 0
        Dim LastActRow As Short = 0

        UserProfilePrefFile = GetUserProfileFile(GlobModelName, UserName)

        If FileExists(UserProfilePrefFile) Then
            '** Chop off module definition from UserProfileName
            ExtractProjectParts(UserProfilePrefFile, DefModelName, DefModelVersion)

            SectionStr = "PathAssignments"
            GlobDataPath = ReadINIString(SectionStr, "DataPath", UserProfilePrefFile, IniError)
            GlobImportPath = ReadINIString(SectionStr, "ImportPath", UserProfilePrefFile, IniError)
            GlobCustIconPath = ReadINIString(SectionStr, "CustIconPath", UserProfilePrefFile, IniError)
            GlobArchivePath = ReadINIString(SectionStr, "ArchivePath", UserProfilePrefFile, IniError)
            GlobUserPath = ReadINIString(SectionStr, "UserPath", UserProfilePrefFile, IniError)
            GlobKeyLinesFileName = ReadINIString(SectionStr, "KeyLinesFileName", UserProfilePrefFile, IniError)
            GlobLogoPath = ReadINIString(SectionStr, "LogoPath", UserProfilePrefFile, IniError)
            GlobComparisonGroupPath = ReadINIString(SectionStr, "ComparisonGroupPath", UserProfilePrefFile, IniError)
            GlobProjLoggingPath = ReadINIString(SectionStr, "ProjLoggingPath", UserProfilePrefFile, IniError)

            ' Placeholders in the paths are expanded with GlobLastActMonth and GlobCurrFiscalYear,
            ' so those must be set before this runs or the paths pick up stale values.
            GlobDataPath = ExpandArgument(GlobDataPath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobImportPath = ExpandArgument(GlobImportPath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobCustIconPath = ExpandArgument(GlobCustIconPath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobArchivePath = ExpandArgument(GlobArchivePath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobUserPath = ExpandArgument(GlobUserPath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobKeyLinesFileName = ExpandArgument(GlobKeyLinesFileName, GlobLastActMonth, GlobCurrFiscalYear)
            GlobLogoPath = ExpandArgument(GlobLogoPath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobComparisonGroupPath = ExpandArgument(GlobComparisonGroupPath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobProjLoggingPath = ExpandArgument(GlobProjLoggingPath, GlobLastActMonth, GlobCurrFiscalYear)
            GlobDoingRelativePaths = 0

            SectionStr = "Overall"
            CSVSeparator = ReadINIString(SectionStr, "CSVSeparator", UserProfilePrefFile, IniError)
            GlobShowFootBall = ""
            GlobShowFootBall = ReadINIString(SectionStr, "ShowFootBall", UserProfilePrefFile, IniError)
            ' bring in the budget grand total label
            ConfirmStr = ReadINIString(SectionStr, "BudgetGrText", UserProfilePrefFile, IniError)
            If ConfirmStr <> "" Then GlobBudgetGrText = ConfirmStr
            GLobLoggingProjections = ReadINIString(SectionStr, "DoProjLogging", UserProfilePrefFile, IniError)
            ' BoomerStyle turns the mode on only for the value Yes; with Option Compare Text "yes"
            ' or "YES" also match, and a missing key leaves it off.
            GlobDoingBoomerMode = False
            ConfirmStr = ReadINIString(SectionStr, "BoomerStyle", UserProfilePrefFile, IniError)
            If ConfirmStr = "Yes" Then GlobDoingBoomerMode = True
            GlobAutoGraphRefresh = (ReadINIString(SectionStr, "AutoGraphRefresh", UserProfilePrefFile, IniError) = "Yes")
            GlobUseTeamLogo = ReadINIString(SectionStr, "UseTeamLogo", UserProfilePrefFile, IniError)

            ' The default is applied after reading, so a missing or blank separator key gives a
            ' comma.
            If CSVSeparator = "" Then CSVSeparator = ","

            GlobAutoSave = ReadINIString(SectionStr, "AutoSave", UserProfilePrefFile, IniError)

            GlobRollOverPref = ReadINIString(SectionStr, "RollOverPref", UserProfilePrefFile, IniError)

            GlobMasterStoreTable = ReadINIString(SectionStr, "MasterStoreTable", UserProfilePrefFile, IniError)

            GlobComparisonGroup = ReadINIString(SectionStr, "DefaultComparisonGroup", UserProfilePrefFile, IniError)

            ConfirmStr = ReadINIString(SectionStr, "DefaultAutomatorFile", UserProfilePrefFile, IniError)
            ' A blank DefaultAutomatorFile keeps the earlier GlobAutomatorFile, unlike most keys
            ' here, which overwrite with "".
            If ConfirmStr <> "" Then
                GlobAutomatorFile = ConfirmStr
            End If

            ConfirmStr = ReadINIString(SectionStr, "DefaultLikesFile", UserProfilePrefFile, IniError)
            If ConfirmStr <> "" Then
                GlobLikesRPKFile = ConfirmStr
            Else
                ' Without a DefaultLikesFile the name is built from the sales matrix: GetRowNum
                ' finds the "Last History Col" row, GetCell reads a number from it, and that
                ' number picks the column whose name goes into the file name. If the number were 9
                ' and column 9 were named Mar, the file is GlobUserPath & "Likes-Mar.RPK"; if
                ' either lookup gives 0 it is "Likes-.RPK". The result depends on what
                ' hMatrixSales holds when preferences are read.
                LastActCol = GetRowNum(hMatrixSales, "Last History Col")
                If LastActCol > 0 Then
                    GetCell(hMatrixSales, LastAct, LastActCol, 1)
                    ' CShort rounds the cell value, and a value outside Short range raises an
                    ' error.
                    LastActRow = CShort(LastAct)

                    If LastActRow > 0 Then
                        LastActStr = GetAPIString(GetColName(hMatrixSales, LastActRow))
                    End If
                End If
                GlobLikesRPKFile = GlobUserPath & "Likes-" & LastActStr & ".RPK"
            End If

            GlobComparanatorControlFile = ReadINIString(SectionStr, "ComparanatorControlFile", UserProfilePrefFile, IniError)
            GlobUserReportsList = ReadINIString(SectionStr, "UserReportsList", UserProfilePrefFile, IniError)
            GlobCustDefFileName = ReadINIString(SectionStr, "CustDefFile", UserProfilePrefFile, IniError)
            GlobAlmaLogoFileName = ReadINIString(SectionStr, "AlmaLogoFile", UserProfilePrefFile, IniError)
            ' A blank AlmaLogoFile falls back to a logo name looked up from the model and the
            ' sales matrix.
            If GlobAlmaLogoFileName = "" Then GlobAlmaLogoFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")


            ' The consolidation list name comes from the model, not from the profile.
            GlobConsolListFileName = GetGlobConsolListFileName(GlobModelName)
            GlobUserActInpFile = ReadINIString(SectionStr, "UserActInpFile", UserProfilePrefFile, IniError)
            GlobUserBudInpFile = ReadINIString(SectionStr, "UserBudInpFile", UserProfilePrefFile, IniError)
            GlobUserProjInpFile = ReadINIString(SectionStr, "UserProjInpFile", UserProfilePrefFile, IniError)

        Else
            'User preferences file located in the User's CustFiles directory does not
            '   exist. Use default settings based on the model's data directory
            If GlobModelName <> "" Then
                ' With no profile every path defaults to the model's Data folder, ending in a
                ' separator so file names can be appended directly. GlobKeyLinesFileName,
                ' GlobLikesRPKFile, CSVSeparator and the other unlisted fields keep their earlier
                ' values in this branch.
                GlobDataPath = AppPath & "\" & GlobModelName & "\Data\"
            Else
                ' With no model loaded the user is asked to open one and every global is left
                ' unchanged.
                MsgBox("Please do a 'File / New' or 'File / Open Existing Company' to read in a SurvivalWare Model (such as FortKnox)")
                Exit Sub
            End If
            GlobImportPath = GlobDataPath
            GlobCustIconPath = ""
            GlobArchivePath = GlobDataPath
            GlobUserPath = GlobDataPath
            GlobLogoPath = GlobDataPath
            GlobComparisonGroupPath = GlobDataPath
            GlobAutoSave = "Yes"
            GlobSoundPref = "Yes"
            GlobRollOverPref = ""
            GlobMasterStoreTable = ""
            GlobComparisonGroup = ""
            GlobAutomatorFile = ""
            GlobComparanatorControlFile = ""
            GlobUserReportsList = ""
            GlobCustDefFileName = ""

        End If

    End Sub
    ''' <summary>
    ''' Reads ModelMtxType from the model's own section in models.ini, giving "" when the model is
    ''' not registered or the key is missing.
    ''' </summary>
    Function GetModelMtxType(ModelName As String) As String

        Dim IniFileName As String
        Dim IniError As Short

        IniFileName = AppPath & "\models.ini"
        GetModelMtxType = ReadINIString(ModelName, "ModelMtxType", IniFileName, IniError)

    End Function
    Sub RegisterModel(ModelName As String, ModelMtxType As String)

        Dim IniFileName As String
        Dim SectionStr As String
        Dim ModelSubDir As String
        Dim IniError As Short
        Dim NumModels As Short
        Dim NumModelsStr As String

        '*** Create a Models.ini file under the AppPath if it doesn't exist
        IniFileName = AppPath & "\models.ini"

        SectionStr = ModelName
        ' A model counts as registered when its section has a non-blank SubDir; registering a
        ' known model again changes nothing, not even its ModelMtxType.
        ModelSubDir = ReadINIString(SectionStr, "SubDir", IniFileName, IniError)

        If ModelSubDir = "" Then
            'This model name is not yet registered. Register it in Models.Ini

            SectionStr = "Models"
            NumModelsStr = ReadINIString(SectionStr, "NumModels", IniFileName, IniError)
            NumModels = 0
            If NumModelsStr <> "" Then NumModels = CShort(NumModelsStr)
            ' The model is appended to the numbered list: if NumModels was 3 it becomes 4 and the
            ' name is stored as ModelName4. A missing count counts as 0, so the first model
            ' becomes ModelName1.
            NumModels = NumModels + 1
            WriteINIString(IniFileName, SectionStr, "NumModels", Format(NumModels))
            WriteINIString(IniFileName, SectionStr, "ModelName" & Format(NumModels), ModelName)

            SectionStr = ModelName
            ' The section records the model name itself as the subfolder and a fixed control file
            ' name.
            WriteINIString(IniFileName, SectionStr, "SubDir", ModelName)
            WriteINIString(IniFileName, SectionStr, "ControlFile", "FinMod.SMD")
            WriteINIString(IniFileName, SectionStr, "ModelMtxType", ModelMtxType)


        End If

    End Sub

    ''' <summary>
    ''' Rebuilds a matrix's layout from the DMF and FLX files sharing the matrix file's base name,
    ''' then reads the notes file, which happens whether or not a DMF exists. The hMatrixSales
    ''' parameter is the matrix passed in and shadows any module-level matrix of that name.
    ''' </summary>
    Sub RestoreDMF(hMatrixSales As Long, MatrixFileName As String)
        '** restore the developmnet format file if there is one

        Dim FullStop As Short
        Dim MatrixRootName As String
        Dim LayoutFile As String
        Dim DMFFileName As String
        Dim ColNum As Short
        Dim MaxColNum As Short

        ' The last dot marks the extension, so "Q1.Sales.MTX" gives the root "Q1.Sales" and the
        ' files Q1.Sales.FLX and Q1.Sales.DMF; a name with no dot is used whole.
        FullStop = InStrRev(MatrixFileName, ".", -1, vbTextCompare)

        If FullStop > 0 Then
            MatrixRootName = Mid(MatrixFileName, 1, FullStop - 1)
        Else
            MatrixRootName = MatrixFileName
        End If
        LayoutFile = MatrixRootName & ".FLX"
        DMFFileName = MatrixRootName & ".DMF"

        If FileExists(DMFFileName) Then
            Dim ErrorNum As Object

            ' The matrix is zeroed before loading, and the bound for the heading loop is taken
            ' from GetMatrixMetrics before GetMatrixDevFormat runs.
            ErrorNum = ZeroMatrix(hMatrixSales)
            MaxColNum = GetMatrixMetrics(hMatrixSales, 1)
            ErrorNum = GetMatrixDevFormat(hMatrixSales, DMFFileName, 1)

            ' restore the column headings from the DMF fil
            For ColNum = 1 To MaxColNum
                ' Every flex name is blanked first, so headings the FLX file does not set are left
                ' empty instead of keeping earlier values.
                SetFlexName(hMatrixSales, ColNum, "")
            Next

            ' read the FLEXIMEMO object with the headings line according to what has been read from the dmf file
            ' this occurs in GetFLXFile. this populates the fiedws into the matrix
            GetFLXFile(hMatrixSales, LayoutFile)
        End If

        ' read in the notes file for the matrix
        ReadNotesFile(MatrixFileName)

    End Sub
    ''' <summary>
    ''' Inverse transform: for U uniform on (0,1), -Mean*Log(U) is exponential with that mean.
    ''' Example: Mean 10 and U 0.5 give 10*0.693 = 6.93.
    ''' </summary>
    Function RvExp(ByVal Mean As Double) As Double

        'Uses the inverse transform method to generate a random variable from an
        '   Exponential distribution with mean MEAN

        Dim Lp As Short
        Dim Rv As Double

        Lp = 1
        ' Rnd can return 0 and Log(0) is minus infinity, so draws repeat until a non-zero value; a
        ' Double tests True when non-zero.
        Do While Lp
            Rv = Rnd()
            If Rv Then Lp = 0
        Loop

        RvExp = -Mean * Log(Rv)

    End Function
    Function RvNormal(ByVal Mean As Double, ByVal StdDev As Double) As Double

        '   Uses the rejection method with an underlying exponential distribution
        '   to generate a random variable from a Normal distribution with Mean 0
        '   and variance 1 and then converts it to a normal with mean MEAN and
        '   standard deviation STDDEV
        '

        Dim Rv1 As Double
        Dim Rv2 As Double
        Dim Lp As Short
        Dim Rv As Double

        Rv1 = 0
        Rv2 = 0
        ' The loop runs at least once, since the starting values give 0 < 0.5. Each pass draws two
        ' exponentials E1 and E2 and accepts E1 only when E2 >= (E1-1)^2/2, which gives |Z| a
        ' half-normal shape; a random sign then makes it standard normal. Example: E1 0.5 and E2
        ' 0.2 give (0.5-1)^2/2 = 0.125, so the pass is accepted and the result is Mean plus or
        ' minus 0.5*StdDev.
        Do While Rv2 < (Rv1 - 1) * (Rv1 - 1) / 2
            ' get RV from exponential
            Lp = 1
            Do While Lp
                Rv = Rnd()
                If Rv Then Lp = 0
            Loop
            Rv1 = -Log(Rv)

            'get RV from exponential
            Lp = 1
            Do While Lp
                Rv = Rnd()
                If Rv Then Lp = 0
            Loop
            Rv2 = -Log(Rv)

            ' The sign is chosen and the result stored on every pass, but only the value from the
            ' accepted pass is returned.
            If Rnd() < 0.5 Then
                RvNormal = Mean + Rv1 * StdDev
            Else
                RvNormal = Mean - Rv1 * StdDev
            End If
        Loop

    End Function
    ''' <summary>
    ''' Redraws until the normal value is non-negative, so the result follows the normal cut off at
    ''' zero rather than negatives being clamped to zero.
    ''' </summary>
    Function RVPosNormal(ByVal Mean As Double, ByVal StdDev As Double) As Double

        '   Returns a RVNormal such that the result is >=0

        Dim Rv As Double

        Rv = -1
        Do While Rv < 0
            Rv = RvNormal(Mean, StdDev)
        Loop
        RVPosNormal = Rv

    End Function

    ''' <summary>
    ''' Inverts the triangular distribution function; (MostLikely-Low)/(High-Low) is the chance of
    ''' landing below MostLikely. Example Low 0, MostLikely 5, High 10: the split is 0.5, U 0.2
    ''' gives 0+sqrt(0.2*5*10) = 3.16, and U 0.8 gives 10-sqrt(0.2*5*10) = 6.84.
    ''' </summary>
    Function RVTriang(ByVal Low As Double, ByVal MostLikely As Double, ByVal High As Double) As Double

        Dim Rv As Double

        ' invert the distribution function to find the triangular random value
        Rv = Rnd()
        ' Any error raised in the calculation jumps to Assign and returns MostLikely; the normal
        ' path leaves through Return and never reaches that label.
        On Error GoTo Assign

        If Rv < (MostLikely - Low) / (High - Low) Then
            ' the value is between Low and Mostlikely
            Return Low + (Rv * (MostLikely - Low) * (High - Low)) ^ 0.5
        Else
            ' the value is between Mostlikely and High
            Return High - ((1 - Rv) * (High - MostLikely) * (High - Low)) ^ 0.5
        End If

Assign:
        RVTriang = MostLikely

        Exit Function

    End Function
    ''' <summary>
    ''' Example: Low 2, High 6 and U 0.25 give 3. Rnd stays below 1, so Low can be returned but High
    ''' cannot.
    ''' </summary>
    Function RVUniform(ByVal Low As Double, ByVal High As Double) As Double

        'Returns a random variable distributed uniformally between Low and High

        Dim Rv As Double

        Rv = Rnd()
        RVUniform = Low + (High - Low) * Rv

    End Function
    ''' <summary>
    ''' Builds a new string character by character: "/", "\", "%", "*" and "?" become "-", while
    ''' "&lt;" and "&gt;" become "LT" and "GT", so the result can be longer than the input. Example:
    ''' "A/B&lt;C" gives "A-BLTC"; an empty input gives "".
    ''' </summary>
    Function SanitizedFieldValue(FV As String) As String
        '** replace characters that can't be used in a file name in the field value

        Dim I As Short
        Dim ThisChar As String

        SanitizedFieldValue = ""
        For I = 1 To Len(FV)
            ThisChar = Mid(FV, I, 1)
            Select Case ThisChar
                Case "/", "\", "%", "*", "?"
                    ThisChar = "-"
                Case "<"
                    ThisChar = "LT"
                Case ">"
                    ThisChar = "GT"
            End Select
            ' add the character to the sanitized string
            SanitizedFieldValue = SanitizedFieldValue & ThisChar
        Next I

    End Function
    ''' <summary>
    ''' Lists every .MTX file in PathName, then recalculates each into one throwaway matrix,
    ''' reporting progress in MsgOut and totalling the counts RecalcDetailFile returns. PathName is
    ''' joined to file names directly, so it must end with a separator.
    ''' </summary>
    Sub SetLastActInAllFiles(MsgOut As Control, PathName As String, LastActStr As String, LastActStr2 As String)

        '** For each MTX file in PathName forces a RecalcDetailFile() of them.
        '   The LastActStr allows knowledge of what the current last act is so the function can recalc
        '   all the actual data files but leave forecast files alone. LastActStr is not forced to the
        '   passed in value, but instead used in lieu of CurrMonthNum which may not be PriorMonth if
        '   when the file is calculated if the forecast is current

        Dim LastAct As Short
        Dim LastAct2 As Short
        Dim hMatrixThrow As Int64
        Dim MTXFileName As String
        Dim I As Short
        Dim SourceFileName As String
        Dim CRLF As String
        Dim SourceFileNames As String() = New String(0) {}
        Dim J As Short
        Dim K As Short
        Dim TransCount As Short = 0

        CRLF = vbCr & vbLf
        LastAct = 0
        ' A blank string becomes 0; the CInt result must fit in Short or the assignment raises an
        ' error.
        If LastActStr <> "" Then LastAct = CInt(LastActStr)
        LastAct2 = 0
        If LastActStr2 <> "" Then LastAct2 = CInt(LastActStr2)

        ' create a throwaway to avoid clobbering
        hMatrixThrow = CreateMatrix(1, 0, 0)

        ' get a list of MTX files
        MTXFileName = Dir(PathName & "*.MTX")
        ' All names are collected before any recalculation, since Dir() with no arguments
        ' continues the most recent search and any Dir call with a pattern made during the work
        ' would start a new one.
        I = 0    'I is the number of files to be calculated

        MsgOut.Text = MsgOut.Text & CRLF & "SetLastActInAllFiles for MTX files in " & GlobDataPath

        Do While MTXFileName <> ""
            I = I + 1
            SourceFileName = PathName & MTXFileName
            ' ReDim Preserve grows the list by one per file and leaves index 0 empty, so entries
            ' run 1..I.
            ReDim Preserve SourceFileNames(I)
            SourceFileNames(I) = SourceFileName

            MTXFileName = Dir()
        Loop


        For J = 1 To I
            MsgOut.Text = MsgOut.Text & CRLF & Format(J) & ": " & SourceFileNames(J)
            ' Refresh repaints the control after each line, so progress shows while the loop is
            ' still running.
            MsgOut.Refresh()
            ' The same throwaway matrix serves every file, so no existing matrix handle is passed
            ' into RecalcDetailFile; it is destroyed once after the loop.
            K = RecalcDetailFile(hMatrixThrow, SourceFileNames(J), -1, LastAct, LastAct2)
            ' add the number of columns read via detail file readw into the grand totals
            TransCount = TransCount + K
        Next

        MsgOut.Text = MsgOut.Text & CRLF & "Files calculated during SetLastActInAllFiles: " & Format(TransCount)

        DestroyMatrix(hMatrixThrow)

    End Sub
End Module
