' Holds program-wide shared state and helpers: many public globals, a lookup that pulls a row's
' formula out of the loaded logic text LogicStr, text encryption and license-file reading, lock
' files for model files, tab-name scanning and per-quadrant settings in the user profile INI file.
' The two logic lookups share LastRowStart, LastRowShowLogic and LogicInstanceNum, so
' ShowLineOfLogic steps through repeated definitions of one row across calls. GetLogicPeriodType
' labels a match by its position against the First/Last...RowStart bounds, which should be set
' before either lookup runs. License checks read a file, decrypt it with DecryptText and pass the
' text to GetLicenseStatus. Option Compare Text makes every = and <> on strings here
' case-insensitive, so LicType = "Pro" also matches "pro".
Option Compare Text

Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' These three are replaced on every EncryptText or DecryptText call, so they hold whatever
    ''' transforms the last call created.
    ''' </summary>
    Public enc As UTF8Encoding
    Public encryptor As ICryptoTransform
    Public decryptor As ICryptoTransform

#Region "Declarations"
    Public DoneWithFindRow As Boolean = True
    ''' <summary>
    ''' Text that the logic lookups search; every position kept below is a 1-based InStr position
    ''' into it.
    ''' </summary>
    Public LogicStr As String
    ''' <summary>
    ''' Row name from the last lookup; ShowLineOfLogic compares against it to decide whether to step
    ''' to the next definition or start over.
    ''' </summary>
    Public LastRowShowLogic As String = ""
    ''' <summary>
    ''' 1-based count of which definition of LastRowShowLogic is shown, used in the heading
    ''' ShowLineOfLogic writes.
    ''' </summary>
    Public LogicInstanceNum As Short
    ''' <summary>
    ''' Start position of the last match; later searches begin one character after it.
    ''' </summary>
    Public LastRowStart As Integer = 0
    ''' <summary>
    ''' Inclusive position ranges in LogicStr for each period section; with every bound left at 0,
    ''' any positive position falls through to "ALL TIME PERIODS".
    ''' </summary>
    Public FirstHistMonRowStart As Integer = 0
    Public LastHistMonRowStart As Integer = 0
    Public FirstProjMonRowStart As Integer = 0
    Public LastProjMonRowStart As Integer = 0
    Public FirstBudMonRowStart As Integer = 0
    Public LastBudMonRowStart As Integer = 0
    Public FirstProjYearRowStart As Integer = 0
    Public LastProjYearRowStart As Integer = 0
    Public GlobEarliestPossibleCol As Short = 1
    Public GlobLatestPossibleCol As Short = 2
    Public MasterGridRow As Short = 0
    Public GlobNumGridRPKRows As Short = 0
    Public GlobBudgetGrText As String = "Budget"
    Public GlobArticleNum As Integer = 0
    Public GlobArticleAnchor As String = ""
    Public GlobLikesRPKFile As String = ""
    Public GlobNumTabs As Short = 0
    ''' <summary>
    ''' Filled by PrepTabNames from index 1 to GlobNumTabs; index 0 stays unused.
    ''' </summary>
    Public GlobCurrTabNames(0) As String
    Public GlobDateIndicatorStr As String = "*** Date Indicator ***"
    Public PBICompanyIdentifier As String = "None"
    Public PBIRecordStyle As Boolean = False
    Public PBIDOingAppend As Boolean = False
    Public PBIDoingAllTabs As Boolean = False
    Public PBIDoingINPCols As Boolean
    Public PBIDoingActuals As Boolean
    Public PBIDoingCYBudget As Boolean
    Public PBIDoingNYBudget As Boolean
    Public PBIDoingProjections As Boolean
    Public PBICSVFileName As String
    Public GlobRPKNumSelected() As Short
    Public GlobRecentSearchStr() As String
    Public GlobHelpSearchStr() As String
    Public GlobCurrDDFileName As String
    Public GlobDDIncludeFileName As String
    Public GlobAutoGraphRefresh As Boolean = False
    Public GlobAutoCalc As String = "AutoCalc"
    Public GlobProjLoggingPath As String
    Public DoingFileLocking As Boolean = True
    Public GlobDependentRow() As Short
    Public GlobInputRows() As Short
    Public GlobNumInputRows As Short
    Public GlobReportMtxNum As Short
    Public GlobDoingReadOnly As Boolean = False
    Public GlobZoomPct As Integer = 75
    Public InputForm As InputFormStruct
    Public GlobRPKIncludeFilename As String = ""
    Public GlobMaxRecentSearches As Short = 10
    Public GlobNumRecentSearches As Short = 0
    Public GlobMaxHelpSearches As Short = 10
    Public GlobNumHelpSearches As Short = 0
    Public DoingTreeView As Short = 0
    Public GlobOldForecastTargetFirst As Boolean = False
    Public GlobDoingOldForecast As Boolean = False
    Public GlobNumOldForecastCols As Short = 0
    Public GlobDoingRepList As Boolean = True
    Public GlobColSetRequired As Boolean = True
    Public GLobLoggingProjections As String = "Yes"
    Public globProjLoggingFileName As String = ""
    Public GlobRankCol As Short = 1
    Public GlobRankStopAtZero As Boolean = False
    Public GlobRankType As String = "Descending"
    Public GlobSpecialProfileFileName As String
    Public GlobLocalPath As String
    Public GlobSaveAsNeedToSaveOtherFiles As Boolean = True
    Public GlobDoingDebug As Boolean = False
    Public GlobUseGrAnchorOffset As Boolean = False
    Public GlobGrAnchorOffset As Short = 1
    Public hInput As Short = 0
    Public GlobViewModeStr As String = "Split"
    Public GlobSlideShowDelay As Double = 3
    Public GlobUserProjInpFile As String = ""
    Public GlobUserBudInpFile As String = ""
    Public GlobUserActInpFile As String = ""
    Public GlobDoingBoomerMode As Boolean = False
    Public GlobCurrTabNum As Short = 0
    Public GlobMaxTabNum As Short = 0
    Public GlobMaxTabRows As Short = 1
    Public GlobCurrRowInTab As Short = 1
    Public GlobCommandLineMTXFileName As String
    Public GlobDoingSpecialProfileFile As Boolean = False
    Public GlobDoingCommandLineMTX As Boolean = False
    Public GlobRepFieldColNum() As Short
    Public GlobNumRepFields As Short = 0
    Public GlobRepFieldValue(0, 0) As String
    Public GlobRepFieldName() As String
    Public GlobTimer1Enabled As Short = 0
    Public GlobDefFontSize As Short = 12
    Public GlobNumViewed2MD As Integer = 0
    Public GlobDoing2MD As Boolean = False
    Public GlobNotesFileInMemory As String = ""
    Public GlobNoteRowName() As String
    Public GlobNoteColName() As String
    Public GlobNoteDesc() As String
    Public GlobNoteTimeStamp() As String
    Public GlobNumNotes As Integer
    Public GlobFirstForecastMonthName As String
    Public GlobLastForecastMonthName As String
    Public GlobFirstForecastYearName As String
    Public GlobLastForecastYearName As String
    Public GlobImportExcelFilename As String
    Public GlobImportWorksheet As String
    Public GlobImportTimePeriod As String
    Public GlobImportExpandPercentages As Boolean
    Public GlobImportAddNotes As Boolean
    Public GlobSmallMediumLarge As String = "Medium"
    Public GlobBudType As String = "CY"
    Public GlobPeriodType As String = "Months"
    Public GlobFirstColName As String = ""
    Public GlobLastColName As String = ""
    Public GlobActProjBud As String = "Act"
    Public GlobDoing4QuadSpecial As Boolean = False
    Public Glob4QuadTitleStr As String = ""

#End Region

#Region "Important Definitions"

#If ENGINE_DLL Then
    ''' <summary>
    ''' Both declarations exist only when ENGINE_DLL is defined; this one is the ANSI Windows call
    ''' that reads one value from an INI file.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Copies cbCopy bytes from the address in hpvSource into the string buffer hpvDest.
    ''' </summary>
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As String, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
#End If
#End Region


    ''' <summary>
    ''' Operands are Object, so the &lt; compare and the conversion to Long are late-bound; on a tie
    ''' Val2 is returned.
    ''' </summary>
    Public Function MinLong(ByVal Val1 As Object, ByVal Val2 As Object) As Long
        If Val1 < Val2 Then
            MinLong = Val1
        Else
            MinLong = Val2
        End If
    End Function

    ''' <summary>
    ''' Finds where the current line ends: the earlier of the next CR or LF at or after StartPos. A
    ''' break that is absent counts as one past the end of LogicStr, and Math.Max keeps the result
    ''' at least StartPos so the length the callers pass to Mid is never negative.
    ''' </summary>
    Private Function GetLineEndPos(ByVal StartPos As Integer) As Integer
        Dim CrPos As Integer = InStr(StartPos, LogicStr, vbCr, vbTextCompare)
        Dim LfPos As Integer = InStr(StartPos, LogicStr, vbLf, vbTextCompare)
        If CrPos = 0 Then CrPos = Math.Max(Len(LogicStr) + 1, StartPos)
        If LfPos = 0 Then LfPos = Math.Max(Len(LogicStr) + 1, StartPos)
        Return MinLong(CrPos, LfPos)
    End Function

    ''' <summary>
    ''' Ranges are tested in this order and the first inclusive match wins, so overlapping ranges
    ''' resolve to the earlier label; the returned strings are what GetLineOfLogic compares against
    ''' CalcType.
    ''' </summary>
    Private Function GetLogicPeriodType(ByVal RowStart As Integer) As String
        If RowStart >= FirstHistMonRowStart And RowStart <= LastHistMonRowStart Then
            GetLogicPeriodType = "HIST MONTHS"
        ElseIf RowStart >= FirstProjMonRowStart And RowStart <= LastProjMonRowStart Then
            GetLogicPeriodType = "PROJ MONTHS"
        ElseIf RowStart >= FirstBudMonRowStart And RowStart <= LastBudMonRowStart Then
            GetLogicPeriodType = "BUDGET"
        ElseIf RowStart >= FirstProjYearRowStart And RowStart <= LastProjYearRowStart Then
            GetLogicPeriodType = "PROJ YEARS"
        Else
            GetLogicPeriodType = "ALL TIME PERIODS"
        End If
    End Function

    ''' <summary>
    ''' Encrypts TextStr with RijndaelManaged in CBC mode using a 32-byte key and a 16-byte IV built
    ''' the same way as in DecryptText, so the two round-trip; the result is Base64 of the cipher
    ''' bytes, and a Nothing or empty input returns "".
    ''' </summary>
    Public Function EncryptText(ByVal TextStr As String) As String
        Dim key As Byte() = New Byte(31) {}

        Dim IV As Byte() = New Byte(15) {}

        Dim rijAlg As New  _
               System.Security.Cryptography.RijndaelManaged()
        rijAlg.Mode =  _
            System.Security.Cryptography.CipherMode.CBC

        enc = New System.Text.UTF8Encoding()
        encryptor = rijAlg.CreateEncryptor(key, IV)
        decryptor = rijAlg.CreateDecryptor(key, IV)

        Dim EncryptedString As String = ""
        If String.IsNullOrEmpty(TextStr) = False Then
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
            Dim TextBytes As Byte() = enc.GetBytes(TextStr)
            cs.Write(TextBytes, 0, TextBytes.Length)
            ' Writes the padded last block into ms; reading ms before this would drop the final
            ' block and DecryptText could not undo it.
            cs.FlushFinalBlock()

            EncryptedString = Convert.ToBase64String(ms.ToArray())
            ms.Close()
            cs.Close()
        End If
        EncryptText = EncryptedString

    End Function

    ''' <summary>
    ''' Reverses EncryptText. Input that is not valid Base64, including Nothing, and any failure
    ''' while decrypting, such as bad padding, all end in "" rather than an exception.
    ''' </summary>
    Public Function DecryptText(ByVal TextStr As String) As String
        Dim key As Byte() = New Byte(31) {}

        Dim IV As Byte() = New Byte(15) {}

        Dim rijAlg As New  _
      System.Security.Cryptography.RijndaelManaged()
        rijAlg.Mode =  _
            System.Security.Cryptography.CipherMode.CBC
        DecryptText = ""
        enc = New System.Text.UTF8Encoding()
        encryptor = rijAlg.CreateEncryptor(key, IV)
        decryptor = rijAlg.CreateDecryptor(key, IV)

        Dim IsBase64 As Boolean
        Try
            ' Used only as a test: a parse failure throws, is caught and marks the input as not
            ' Base64.
            Convert.FromBase64String(TextStr)
            IsBase64 = True
        Catch ex As Exception
            IsBase64 = False
        End Try
        If IsBase64 = True Then
            Try
                'decrypt
                Dim TextBytes As Byte() = Convert.FromBase64String(TextStr)
                Dim ms2 As New MemoryStream(TextBytes)
                Dim cs2 As New CryptoStream(ms2, decryptor, CryptoStreamMode.Read)
                ' VB upper bound 16 gives TextBytes.Length + 1 bytes; the plain text is never
                ' longer than the cipher text, so one Read fits it.
                Dim plainTextBytes As Byte() = New Byte(TextBytes.Length) {}
                ' The count returned, not the buffer size, bounds the decode below, so unused
                ' buffer bytes never reach the string.
                Dim decryptedByteCount As Integer = cs2.Read(plainTextBytes, 0, plainTextBytes.Length)
                If String.IsNullOrEmpty(TextStr) = False Then
                    ms2.Close()
                    cs2.Close()
                    DecryptText = enc.GetString(plainTextBytes, 0, decryptedByteCount)
                End If
            Catch ex As Exception
            End Try
        Else
            DecryptText = ""
        End If
    End Function

    Public Sub WriteLicenseFile(ByVal FileName As String, ByVal OutputStr As String)
        If FileExists(FileName) = True Then Kill(FileName)
        ' ASCII turns any non-ASCII character into "?"; the Base64 text EncryptText produces is
        ' pure ASCII, so it is written unchanged.
        Dim ByteArrayToWrite As Byte() = System.Text.Encoding.ASCII.GetBytes(OutputStr)
        My.Computer.FileSystem.WriteAllBytes(FileName, ByteArrayToWrite, False)
    End Sub

    ''' <summary>
    ''' Returns the whole file as ASCII text, or "" when the file does not exist.
    ''' </summary>
    Public Function ReadLicenseFile(ByVal FileName As String) As String
        Dim LicenseFullFileName As String = AppPath & "\FreeTrial.Lic"
        If FileExists(FileName) = True Then
            Dim BytesRead As Byte() = My.Computer.FileSystem.ReadAllBytes(FileName)
            ReadLicenseFile = System.Text.Encoding.ASCII.GetString(BytesRead)
        Else
            ReadLicenseFile = ""
        End If
    End Function

    ''' <summary>
    ''' Returns the decrypted license text, not a flag: "" when the file is missing or empty or
    ''' cannot be decrypted, so callers pass the result to GetLicenseStatus.
    ''' </summary>
    Public Function IsLicensed(ByVal FileName As String) As String
        Dim DateTime1 As Date = Now
        Dim EncryptedLicString As String = ReadLicenseFile(FileName)
        IsLicensed = ""
        If EncryptedLicString <> "" Then
            IsLicensed = DecryptText(EncryptedLicString)
        End If
    End Function

    Public Function GetLicenseStatus(ByVal DescryptedLicenseStr As String) As Integer
        'Meaning = 2 if ProPlus and current or 1 if Pro and current or 0 if not a valid license or -1 if pro or min expired or -2 if ProPlus and expired
        GetLicenseStatus = 0
        Dim DateTime1 As Date = Now
        If DescryptedLicenseStr <> "" Then
            ' CSV field 5 holds the type and field 1 the expiry; a type other than Pro or ProPlus
            ' takes the last branch and gets the Pro codes, 1 or -1.
            Dim LicType As String = Trim(GetCSVItem(DescryptedLicenseStr, 5))
            ' Implicit String-to-Date conversion uses the current culture and throws if field 1
            ' does not parse; the compare with Now includes the time, so a date-only expiry counts
            ' as midnight at the start of that day.
            Dim LicExpireDate As Date = Trim(GetCSVItem(DescryptedLicenseStr, 1))
            If LicType = "Pro" Then
                If LicExpireDate >= DateTime1 Then
                    GetLicenseStatus = 1
                Else
                    GetLicenseStatus = -1
                End If
            ElseIf LicType = "ProPlus" Then
                If LicExpireDate >= DateTime1 Then
                    GetLicenseStatus = 2
                Else
                    GetLicenseStatus = -2
                End If
            ElseIf LicExpireDate >= DateTime1 Then
                GetLicenseStatus = 1
            Else
                GetLicenseStatus = -1
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the first definition of RowName whose period section equals CalcType, or the first
    ''' one at all when CalcType is "". Continuation lines are joined, and "" is returned when
    ''' nothing matches. It also sets the shared lookup state, so a following ShowLineOfLogic for
    ''' the same row continues after this match.
    ''' </summary>
    Public Function GetLineOfLogic(ByVal RowName As String, ByVal CalcType As String) As String
        Dim CarrRetPos As Integer
        Dim RowStartPos As Integer
        Dim TotalSearch As Short
        Dim FunctionStr As String

        FunctionStr = ""
        LastRowStart = 0
        Dim PeriodType As String = CalcType
        LastRowStart = 0
        LogicInstanceNum = 1
        LastRowShowLogic = RowName

        ' Tries four header forms in turn: the name in double or single quotes, followed by "=" or
        ' " =". The first form with any match is used, even if another form occurs earlier in the
        ' text.
        RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """" & "=", vbTextCompare)
        If RowStartPos = 0 Then
            RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """ =", vbTextCompare)
            If RowStartPos = 0 Then
                RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "'" & "=", vbTextCompare)
                If RowStartPos = 0 Then
                    RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "' =", vbTextCompare)
                End If
            End If
        End If
        If RowStartPos = 0 Then
            GetLineOfLogic = ""

        Else
            LastRowStart = RowStartPos
            ' Walks successive matches until one lies in the wanted period; setting RowStartPos
            ' past the end is how each branch stops the loop.
            Do While RowStartPos <= Len(LogicStr)
                If GetLogicPeriodType(RowStartPos) = PeriodType Or PeriodType = "" Then
                    If RowStartPos > 0 Then
                        TotalSearch = -1
                        FunctionStr = ""
                        Do While TotalSearch = -1
                            CarrRetPos = GetLineEndPos(RowStartPos)
                            ' Text is taken from the opening quote, so the result starts with the
                            ' quoted row name and "=", not just the formula.
                            FunctionStr = FunctionStr & Mid(LogicStr, RowStartPos, (CarrRetPos - RowStartPos))
                            TotalSearch = 0 'False
                            If Len(FunctionStr) > 1 Then
                                ' A trailing "&" marks a continued formula: it is removed and the
                                ' next line is appended. For example, with LogicStr = "X=1&" + CR
                                ' + LF + "+2", the first pass takes "X=1&", trims it to "X=1",
                                ' jumps from 5 to 7 and appends "+2", returning "X=1+2".
                                If Mid(FunctionStr, Len(FunctionStr), 1) = "&" Then
                                    FunctionStr = Mid(FunctionStr, 1, (Len(FunctionStr) - 1))
                                    ' The +2 steps over a two-character CR LF break; it assumes
                                    ' that line ending.
                                    RowStartPos = CarrRetPos + 2
                                    TotalSearch = -1
                                End If
                            End If

                        Loop
                        GetLineOfLogic = FunctionStr
                        RowStartPos = Len(LogicStr) + 1  'quit find
                    End If
                Else
                    ' Period did not match, so search again starting after the last match, with
                    ' the same four header forms in the same order.
                    RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """" & "=", vbTextCompare)
                    If RowStartPos = 0 Then
                        RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """ =", vbTextCompare)
                        If RowStartPos = 0 Then
                            RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "'" & "=", vbTextCompare)
                            If RowStartPos = 0 Then
                                RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "' =", vbTextCompare)
                            End If
                        End If
                    End If
                    LastRowStart = RowStartPos
                    If RowStartPos = 0 Then
                        RowStartPos = Len(LogicStr) + 1  'quit find
                        GetLineOfLogic = ""
                    End If
                End If

            Loop

        End If

    End Function

    ''' <summary>
    ''' Each call with the same RowName shows the next definition, wrapping to the first after the
    ''' last; a new RowName starts at the first. It writes "N. PERIOD: RowName" and the joined
    ''' formula to txtFunction, or " INPUT " when the row has no definition.
    ''' </summary>
    Public Sub ShowLineOfLogic(ByVal txtFunction As System.Windows.Forms.Control, ByVal RowName As String)
        Dim CarrRetPos As Integer
        Dim RowStartPos As Integer
        Dim TotalSearch As Short
        Dim FunctionStr As String

        FunctionStr = ""

        If RowName = LastRowShowLogic Then
            LogicInstanceNum += 1
        Else
            LastRowStart = 0
            LogicInstanceNum = 1
        End If
        LastRowShowLogic = RowName


        RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """" & "=", vbTextCompare)
        If RowStartPos = 0 Then
            RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """ =", vbTextCompare)
            If RowStartPos = 0 Then
                RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "'" & "=", vbTextCompare)
                If RowStartPos = 0 Then
                    RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "' =", vbTextCompare)
                End If
            End If
        End If
        ' No match after the last one: if this was not already a search from the start, restart
        ' from the top and reset the count, which gives the wrap-around.
        If RowStartPos = 0 Then
            If LastRowStart > 0 Then
                LastRowStart = 0
                LogicInstanceNum = 1
                RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """" & "=", vbTextCompare)
                If RowStartPos = 0 Then
                    RowStartPos = InStr(LastRowStart + 1, LogicStr, """" & RowName & """ =", vbTextCompare)
                    If RowStartPos = 0 Then
                        RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "'" & "=", vbTextCompare)
                        If RowStartPos = 0 Then
                            RowStartPos = InStr(LastRowStart + 1, LogicStr, "'" & RowName & "' =", vbTextCompare)
                        End If
                    End If
                End If
            End If

            If RowStartPos = 0 Then
                txtFunction.Text = " INPUT "
            End If
        End If

        ' Saved before the continuation loop moves RowStartPos, so the next call searches from the
        ' definition's start.
        LastRowStart = RowStartPos
        ' The period label comes from the definition's start position, not from any continuation
        ' line.
        Dim PeriodType As String = GetLogicPeriodType(RowStartPos)
        If RowStartPos > 0 Then
            TotalSearch = -1
            FunctionStr = ""
            Do While TotalSearch = -1
                CarrRetPos = GetLineEndPos(RowStartPos)
                FunctionStr = FunctionStr & Mid(LogicStr, RowStartPos, (CarrRetPos - RowStartPos))
                TotalSearch = 0 'False
                If Len(FunctionStr) > 1 Then
                    If Mid(FunctionStr, Len(FunctionStr), 1) = "&" Then
                        FunctionStr = Mid(FunctionStr, 1, (Len(FunctionStr) - 1))
                        RowStartPos = CarrRetPos + 2
                        TotalSearch = -1
                    End If
                End If

            Loop

            ' Format with "" gives the plain number; e.g. the third call for a row with three
            ' definitions in projected months shows "3. PROJ MONTHS: " and the row name, and the
            ' fourth call shows "1. ...".
            txtFunction.Text = Format(LogicInstanceNum, "") & ". " & PeriodType & ": " & RowName & vbCrLf & FunctionStr
        End If
    End Sub

    ''' <summary>
    ''' Returns "" when the row is free to open: no lock file, no User entry, or the lock belongs to
    ''' the current Windows user. Otherwise it returns the other user's name and the lock time.
    ''' </summary>
    Public Function IsLocked(ByVal MTXFileName As String) As String
        Dim UserNameStr As String = Environment.UserName
        Dim LockUPStr As String = ""
        ' The lock file name drops the last four characters of the model file name, a dot and
        ' three-letter extension, and adds ".LCK"; LockUp and UnLock build the same name.
        Dim LockFileName As String = Mid(MTXFileName, 1, (Len(MTXFileName) - 4)) & ".LCK"
        Dim DefaultStr As Short
        Dim TimeStampStr As String
        If FileExists(LockFileName) Then
            LockUPStr = ReadINIString("LockStatus", "User", LockFileName, DefaultStr)
            If LockUPStr <> "" And LockUPStr <> UserNameStr Then
                TimeStampStr = ReadINIString("LockStatus", "TimeStamp", LockFileName, DefaultStr)
                LockUPStr = LockUPStr & " " & TimeStampStr
            Else
                LockUPStr = ""
            End If
        End If
        IsLocked = LockUPStr
    End Function

    ''' <summary>
    ''' Rebuilds GlobCurrTabNames from the input file chosen by ActProjBudStr: "Act" and "Proj" pick
    ''' their own files and any other value picks the Budget file.
    ''' </summary>
    Public Sub PrepTabNames(ByVal ActProjBudStr As String)
        Dim TestStr As String
        GlobNumTabs = 0
        ReDim GlobCurrTabNames(0)
        Dim InpFileName As String
        If ActProjBudStr = "Act" Then
            InpFileName = GetInpFileName(GlobModelName, "DataViewer")
        ElseIf ActProjBudStr = "Proj" Then
            InpFileName = GetInpFileName(GlobModelName, "Projections")
        Else
            InpFileName = GetInpFileName(GlobModelName, "Budget")
        End If

        Dim TabPos As Short
        Dim WbStr As String
        Dim HowFarIn As Short
        Using reader As New System.IO.StreamReader(InpFileName)
            Dim line As String = ""
            ' The final ReadLine returns Nothing; Trim turns that into "", which matches no
            ' pattern, and the loop then ends.
            Do Until line Is Nothing
                line = reader.ReadLine
                TestStr = Trim(line)
                ' Accepts Tab "Name", Tab  "Name" with two spaces, or Tab"Name", case-insensitive;
                ' HowFarIn is the length of the text before the opening quote.
                TabPos = InStr(1, TestStr, "Tab """, vbTextCompare)
                HowFarIn = 4
                If TabPos = 0 Then
                    TabPos = InStr(1, TestStr, "Tab  """, vbTextCompare)
                    HowFarIn = 5
                    If TabPos = 0 Then
                        HowFarIn = 3
                        TabPos = InStr(1, TestStr, "Tab""", vbTextCompare)
                    End If
                End If
                ' The match must be at position 1 of the trimmed line, so a "Tab" header elsewhere
                ' in the line is ignored.
                If TabPos = 1 Then
                    GlobNumTabs = GlobNumTabs + 1
                    ReDim Preserve GlobCurrTabNames(GlobNumTabs)
                    ' Takes the text after the opening quote and drops the last character: for Tab
                    ' "Revenue" (13 characters), HowFarIn 4 gives Mid(TestStr, 6, 7) = "Revenue".
                    WbStr = Mid(TestStr, HowFarIn + 2, (Len(TestStr) - HowFarIn - 2))
                    GlobCurrTabNames(GlobNumTabs) = WbStr
                End If
            Loop
        End Using

    End Sub

    ''' <summary>
    ''' Records the current Windows user and the general date-time string of Now under LockStatus,
    ''' the two keys IsLocked reads back.
    ''' </summary>
    Public Sub LockUp(ByVal MTXFileName As String)
        Dim UserNameStr As String = ""
        Dim LockFileName As String = Mid(MTXFileName, 1, (Len(MTXFileName) - 4)) & ".LCK"
        UserNameStr = Environment.UserName
        Dim TimeStampStr As String = Format(Now, "")
        WriteINIString(LockFileName, "LockStatus", "User", UserNameStr)
        WriteINIString(LockFileName, "LockStatus", "TimeStamp", TimeStampStr)
    End Sub

    ''' <summary>
    ''' Deletes the lock file whoever wrote it; no owner check is made.
    ''' </summary>
    Public Sub UnLock(ByVal MTXFileName As String)
        Dim LockFileName As String = Mid(MTXFileName, 1, (Len(MTXFileName) - 4)) & ".LCK"
        If FileExists(LockFileName) Then Kill(LockFileName)
    End Sub

    ''' <summary>
    ''' Returns FileName unchanged.
    ''' </summary>
    Public Function GetUserReplistsFile(ByVal FileName As String) As String
        Dim RetVal As String = FileName
        Return RetVal
    End Function

    ''' <summary>
    ''' Passes the message and a title built from SWTier to frmCustomMsgBox through GlobInsertStr
    ''' and GlobAddNewStr, which is why both are set before the modal ShowDialog.
    ''' </summary>
    Public Sub CustomMsgBox(ByVal MsgStr As String)
        GlobInsertStr = MsgStr
        GlobAddNewStr = " SurvivalWare " & SWTier & ": 2023.1.21"
        frmCustomMsgBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns ControlFile unchanged; ListType is not used.
    ''' </summary>
    Public Function GetSMDFileToUse(ByVal ControlFile As String, ByVal ListType As String) As String
        Return ControlFile
    End Function

    ''' <summary>
    ''' Reads the five settings for one quadrant from the user profile, with the quadrant number
    ''' added to each key, e.g. Quadrant 3 reads "PeriodType3". Any empty value falls back to the
    ''' matching global default.
    ''' </summary>
    Public Sub GetQuadrantSettings(ByVal Quadrant As Short, ByRef ActBudProj As String, ByRef SmallMediumLarge As String, ByRef PeriodType As String, ByRef FirstColName As String, ByRef LastColname As String)
        Dim Userfile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim IniDefault As Short
        Dim Section As String = "4QuadrantSettings"
        ActBudProj = ReadINIString(Section, "ActBudProj" & Format(Quadrant, ""), Userfile, IniDefault)
        If ActBudProj = "" Then ActBudProj = GlobActProjBud
        SmallMediumLarge = ReadINIString(Section, "SmallMediumLarge" & Format(Quadrant, ""), Userfile, IniDefault)
        If SmallMediumLarge = "" Then SmallMediumLarge = GlobSmallMediumLarge
        PeriodType = ReadINIString(Section, "PeriodType" & Format(Quadrant, ""), Userfile, IniDefault)
        If PeriodType = "" Then PeriodType = GlobPeriodType
        FirstColName = ReadINIString(Section, "FirstColName" & Format(Quadrant, ""), Userfile, IniDefault)
        If FirstColName = "" Then FirstColName = GlobFirstColName
        LastColname = ReadINIString(Section, "LastColName" & Format(Quadrant, ""), Userfile, IniDefault)
        If LastColname = "" Then LastColname = GlobLastColName
    End Sub

    ''' <summary>
    ''' Writes the same keyed values that GetQuadrantSettings reads, into the same user profile
    ''' file.
    ''' </summary>
    Public Sub SaveQuadrantSettings(ByVal Quadrant As Short, ByVal ActBudProj As String, ByVal SmallMediumLarge As String, ByVal PeriodType As String, ByVal FirstColName As String, ByVal LastColname As String)
        Dim Userfile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim Section As String = "4QuadrantSettings"
        WriteINIString(Userfile, Section, "ActBudProj" & Format(Quadrant, ""), ActBudProj)
        WriteINIString(Userfile, Section, "SmallMediumLarge" & Format(Quadrant, ""), SmallMediumLarge)
        WriteINIString(Userfile, Section, "PeriodType" & Format(Quadrant, ""), PeriodType)
        WriteINIString(Userfile, Section, "FirstColName" & Format(Quadrant, ""), FirstColName)
        WriteINIString(Userfile, Section, "LastColname" & Format(Quadrant, ""), LastColname)
    End Sub
End Module
