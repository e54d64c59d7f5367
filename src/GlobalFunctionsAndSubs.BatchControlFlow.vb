Option Compare Text

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Handles one WHILE line of a batch script and returns the index of the next line to run. A
    ''' true condition falls through to Ctr + 1 and leaves GlobWhileLevel raised. A false one jumps
    ''' past the matching EndWhile and lowers the level again. Keyword tests are case-insensitive
    ''' because of Option Compare Text.
    ''' </summary>
    Function DoBatchParseWhile(ByVal Linestr As String, ByVal Ctr As Short, ByVal CurrMonth As Short, ByVal CurrYear As Short, ByVal BatchLineStr() As String, ByVal NumBatchLines As Short) As Short
        Dim ResumeLine As Short
        Dim StartPos As Short
        Dim Keyword As String
        Dim ConditionClause As String
        Dim BpVarNum As Short
        Dim subctr As Short
        Dim NestedWhileCount As Short
        Dim LookAheadKeyword As String
        Dim LookAheadStartPos As Short

        ' Default next line. It stays Ctr + 1 for non-WHILE lines, for lines with no space, and
        ' when no matching EndWhile is found.
        ResumeLine = Ctr + 1
        StartPos = InStr(Linestr, " ", CompareMethod.Text)
        If StartPos > 0 Then
            ' The keyword is the text before the first space, so a bare "WHILE" with no condition
            ' is not treated as a loop.
            Keyword = Mid(Linestr, 1, StartPos - 1)
            If Keyword = "WHILE" Then
                GlobWhileLevel = GlobWhileLevel + 1
                ' Each nesting level keeps the index of its WHILE line, so GlobWhileStartCode must
                ' be sized for the deepest nesting used.
                GlobWhileStartCode(GlobWhileLevel) = Ctr
                ConditionClause = Mid(Linestr, StartPos + 1)

                If Mid(Linestr, 1, 1) <> "(" Then
                    BpVarNum = GetBatchVarNum("WHILE1")
                    ' The condition is evaluated into the batch variable WHILE1 and its result is
                    ' read back as text. Only the text "True", compared case-insensitively, runs
                    ' the body.
                    DoBatchParseExpressionOnly(ConditionClause, BpVarNum, CurrMonth, CurrYear)
                    If BatchTxtVal(BpVarNum) = "True" Then
                        ' Do nothing because already done
                        ResumeLine = Ctr + 1
                    Else
                        '
                        ' not True, so must skip over code down to after ENDWHILE
                        '
                        NestedWhileCount = GlobWhileLevel
                        For subctr = Ctr + 1 To NumBatchLines
                            ' BatchLineStr must hold entries up to NumBatchLines. Lines are
                            ' trimmed, so indented blocks are still recognised.
                            LookAheadKeyword = Trim(BatchLineStr(subctr))
                            LookAheadStartPos = InStr(LookAheadKeyword, " ", CompareMethod.Text)
                            If LookAheadStartPos > 0 Then
                                LookAheadKeyword = Mid(LookAheadKeyword, 1, LookAheadStartPos - 1)
                            End If
                            If LookAheadKeyword = "While" Then
                                '
                                ' Have found another While nested in current
                                '
                                NestedWhileCount = NestedWhileCount + 1
                            ElseIf LookAheadKeyword = "EndWhile" Then
                                If NestedWhileCount = GlobWhileLevel Then
                                    '
                                    ' Have found performing range code
                                    '
                                    GlobWhileLevel = GlobWhileLevel - 1
                                    ' Resume on the line after EndWhile. The level was already
                                    ' lowered because the skipped loop never ran.
                                    ResumeLine = subctr + 1
                                    Exit For
                                Else
                                    NestedWhileCount = NestedWhileCount - 1
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If
        DoBatchParseWhile = ResumeLine
    End Function
    ''' <summary>
    ''' Handles one IF line and returns the next line index to run. The expected layout is IF cond
    ''' [Then] / body / END / ELSE / body / END, with ELSE on the line right after the IF block's
    ''' END. The line ranges found are stored per level in IfEndCtr, ElseStartCtr and ElseEndCtr.
    ''' GlobIfLevel is raised here but not lowered.
    ''' </summary>
    Function DoBatchParseIF(ByVal Linestr As String, ByVal Ctr As Short, ByVal CurrMonth As Short, ByVal CurrYear As Short, ByRef BatchLineStr() As String, ByVal NumBatchLines As Short) As Short
        Dim ResumeLine As Short
        Dim StartPos As Short
        Dim Keyword As String
        Dim ThenStartPos As Short
        Dim ConditionClause As String
        Dim PreThenCondition As String
        Dim BpVarNum As Short
        Dim subctr As Short
        Dim ElseCtr As Short
        Dim EndCtr As Short
        Dim LookAheadKeyword As String
        Dim LookAheadStartPos As Short

        ResumeLine = Ctr + 1
        StartPos = InStr(Linestr, " ", CompareMethod.Text)
        If StartPos > 0 Then
            Keyword = Mid(Linestr, 1, StartPos - 1)
            If Keyword = "IF" Then
                GlobIfLevel = GlobIfLevel + 1
                ConditionClause = Mid(Linestr, StartPos + 1)

                If Mid(Linestr, 1, 1) = "(" Then
                Else
                    ' Then is found anywhere in the clause, case-insensitively, and everything
                    ' before its first occurrence is the condition. Without Then the whole clause
                    ' is used.
                    ThenStartPos = InStr(ConditionClause, "Then", CompareMethod.Text)
                    If ThenStartPos = 0 Then
                        PreThenCondition = ConditionClause
                    Else
                        PreThenCondition = Trim(Mid(ConditionClause, 1, ThenStartPos - 1))
                    End If

                    ' The condition is evaluated into batch variable IF1, whose result is read
                    ' only after the block bounds are known.
                    BpVarNum = GetBatchVarNum("IF1")
                    DoBatchParseExpressionOnly(PreThenCondition, BpVarNum, CurrMonth, CurrYear)

                    '
                    ' Scan for needed Else or EndIf
                    '
                    ElseCtr = GlobIfLevel
                    ' ElseCtr starts at the current level. A nested IF or ELSE opens a block that
                    ' its own END closes, so the END that brings the counter back to the level
                    ' closes this IF. IfEndCtr stores the last body line, one before that END.
                    For subctr = Ctr + 1 To NumBatchLines
                        LookAheadKeyword = Trim(BatchLineStr(subctr))
                        LookAheadStartPos = InStr(LookAheadKeyword, " ", CompareMethod.Text)
                        If LookAheadStartPos > 0 Then
                            LookAheadKeyword = Mid(LookAheadKeyword, 1, LookAheadStartPos - 1)
                        End If
                        If LookAheadKeyword = "IF" Or LookAheadKeyword = "ELSE" Then
                            '
                            ' Just increment ELSE Counter
                            '
                            ElseCtr = ElseCtr + 1
                        ElseIf LookAheadKeyword = "END" Then
                            If ElseCtr = GlobIfLevel Then
                                '
                                ' Have found performing range code
                                '
                                IfEndCtr(ElseCtr) = subctr - 1
                                ElseCtr = ElseCtr - 1
                                Exit For
                            Else
                                ElseCtr = ElseCtr - 1
                            End If
                        End If
                    Next

                    '
                    ' Check for Else
                    '
                    ElseStartCtr(GlobIfLevel) = 0
                    ElseEndCtr(GlobIfLevel) = 0
                    If subctr < NumBatchLines Then
                        ' After an Exit For, subctr still points at the END line, so the line
                        ' after it is tested for ELSE. When END is the last line, or no END was
                        ' found, this check is skipped and the ELSE slots for this level stay
                        ' at zero.
                        EndCtr = subctr + 1
                        LookAheadKeyword = Trim(BatchLineStr(EndCtr))
                        ' The ELSE line must be exactly ELSE after trimming, in any case. "ELSE IF
                        ' ..." or trailing text does not count.
                        If LookAheadKeyword = "ELSE" Then
                            ' ElseCtr was dropped to GlobIfLevel - 1 when the END matched, so this
                            ' brings it back and the ELSE line is stored under the current level.
                            ElseCtr = ElseCtr + 1
                            ElseStartCtr(ElseCtr) = EndCtr
                            ' The same nesting count finds the END that closes the ELSE block, and
                            ' ElseEndCtr gets the line before it.
                            For subctr = EndCtr + 1 To NumBatchLines
                                LookAheadKeyword = Trim(BatchLineStr(subctr))
                                LookAheadStartPos = InStr(LookAheadKeyword, " ", CompareMethod.Text)
                                If LookAheadStartPos > 0 Then
                                    LookAheadKeyword = Mid(LookAheadKeyword, 1, LookAheadStartPos - 1)
                                End If
                                If LookAheadKeyword = "IF" Or LookAheadKeyword = "ELSE" Then
                                    ElseCtr = ElseCtr + 1
                                ElseIf LookAheadKeyword = "END" Then
                                    If ElseCtr = GlobIfLevel Then
                                        '
                                        ' Have found performing range code
                                        '
                                        ElseEndCtr(ElseCtr) = subctr - 1
                                        ElseCtr = ElseCtr - 1
                                        Exit For
                                    Else
                                        ElseCtr = ElseCtr - 1
                                    End If
                                End If
                            Next
                        Else
                            ' Zero marks "no ELSE" for this level, which the resume choice below
                            ' relies on.
                            ElseStartCtr(GlobIfLevel) = 0
                            ElseEndCtr(GlobIfLevel) = 0
                        End If
                    End If

                    ' True runs the body from the next line. False jumps to the line after ELSE,
                    ' or, with no ELSE, to IfEndCtr + 1, which is the END line itself. With IF at
                    ' 10, END at 13, ELSE at 14 and END at 16, IfEndCtr is 12, ElseStartCtr 14 and
                    ' ElseEndCtr 15, so false resumes at 15; without the ELSE it resumes at 13.
                    If BatchTxtVal(BpVarNum) = "True" Then
                        ResumeLine = Ctr + 1
                    Else
                        If ElseStartCtr(GlobIfLevel) = 0 Then
                            ResumeLine = IfEndCtr(GlobIfLevel) + 1
                        Else
                            ResumeLine = ElseStartCtr(GlobIfLevel) + 1
                        End If

                    End If
                End If
            End If
        End If

        DoBatchParseIF = ResumeLine
    End Function
    ''' <summary>
    ''' Records one imported GL line against a sales-matrix row. It finds or creates a flexible row
    ''' for the line's name inside the row's import group (PL, BS, Other or Sales), writes the cell
    ''' value, and adds the name to that row's item list in the .DDT file. Returns -1 when the group
    ''' has no free row left, otherwise 0.
    ''' </summary>
    Function DoBatchUpdateDDTable(ByVal FMFileName As String, ByVal GLLineStr As String, ByVal RowName As String, ByVal ColNum As Short, ByVal CellVal As Double, ByVal FlexRowNum As Short) As Short
        Dim ReturnVal As Short
        Dim DDTFileName As String
        Dim MatrixRowNum As Short
        Dim DotPos As Short
        Dim Section As String
        Dim KeyVal As Short
        Dim RowClass As Short
        Dim ClassName As String = Space(20)
        Dim subctr As Short
        Dim RetStr As String = ""
        Dim CountVarName As String = ""
        Dim NumImportPLRows As Short
        Dim FirstImportPLRow As Short
        Dim LastImportPLRowNum As Short
        Dim ImportPLRowNum As Short
        Dim CurrField As Short
        Dim NumItems As Short
        Dim FoundNamed As Short
        Dim FoundItem As Short
        Dim TestStr As String = ""
        ReturnVal = 0

        ' The .DDT file sits beside FMFileName with its last extension replaced, so Data\Co1.fm
        ' gives Data\Co1.DDT. A name with no dot just gets .DDT appended.
        DotPos = InStrRev(FMFileName, ".", -1, CompareMethod.Text)
        If DotPos > 0 Then
            DDTFileName = Mid$(FMFileName, 1, DotPos - 1) & ".DDT"
        Else
            DDTFileName = FMFileName & ".DDT"
        End If

        ' The trimmed line text is the key for both flex-row names and DDT item names.
        TestStr = Trim(GLLineStr)

        MatrixRowNum = GetRowNum(hMatrixSales, RowName)
        ' An unknown RowName makes the function return 0 with nothing changed.
        If MatrixRowNum <> 0 Then
            RowClass = RCGetRowClass(hMatrixSales, MatrixRowNum, 1)
            If RowClass > 0 Then
                ' ClassName is a 20-space buffer for RCGetClassName, and only its first 8
                ' characters are compared below.
                RCGetClassName(hMatrixSales, 1, RowClass, ClassName, 20)
            End If
            ' Each group has rows named "... 001" to "... 999" and a matrix variable counting how
            ' many are used. A class matching none of these leaves the bounds and count at zero.
            If Mid(ClassName, 1, 8) = "ImportPL" Then
                FirstImportPLRow = GetRowNum(hMatrixSales, "ImportPL 001")
                LastImportPLRowNum = GetRowNum(hMatrixSales, "ImportPL 999")
                CountVarName = "NumImportPLRows"
            ElseIf Mid(ClassName, 1, 8) = "ImportBS" Then
                FirstImportPLRow = GetRowNum(hMatrixSales, "ImportBS 001")
                LastImportPLRowNum = GetRowNum(hMatrixSales, "ImportBS 999")
                CountVarName = "NumImportBSRows"
            ElseIf Mid(ClassName, 1, 8) = "ImportOt" Then
                FirstImportPLRow = GetRowNum(hMatrixSales, "ImportOther 001")
                LastImportPLRowNum = GetRowNum(hMatrixSales, "ImportOther 999")
                CountVarName = "NumImportOthRows"
            ElseIf Mid(ClassName, 1, 8) = "ImportSa" Then
                FirstImportPLRow = GetRowNum(hMatrixSales, "ImportSales 001")
                LastImportPLRowNum = GetRowNum(hMatrixSales, "ImportSales 999")
                CountVarName = "NumImportSalesRows"
            End If
            If CountVarName <> "" Then RetStr = GetAPIString(GetMatrixVar(hMatrixSales, CountVarName, ""))
            ImportPLRowNum = 0
            If RetStr <> "" Then
                ' The last used row is first + count - 1, so a first row of 200 with a count of 3
                ' gives 202. A negative count is treated as 0, which gives first - 1 and an empty
                ' search range.
                NumImportPLRows = CShort(RetStr)
                If NumImportPLRows < 0 Then NumImportPLRows = 0
                ImportPLRowNum = FirstImportPLRow + NumImportPLRows - 1
            End If

            '
            ' Check to see if an changes need to be done to the DDTs flexible lines
            '
            TestStr = Trim(GLLineStr)
            If FlexRowNum = 0 Then
                CurrField = 0
                ' Without a flex row number, the used rows are searched by name,
                ' case-insensitively after trimming. CurrField stays 0 if none match.
                For subctr = FirstImportPLRow To ImportPLRowNum

                    RetStr = GetAPIString(GetFlexName(hMatrixSales, subctr))
                    RetStr = Trim(RetStr)
                    If RetStr = TestStr Then
                        CurrField = subctr
                        Exit For
                    End If

                Next
            Else
                ' A given flex row is used directly. If it lies past the used range, the count is
                ' extended to cover it, and that count is written to the variable of the row's
                ' own group.
                CurrField = FlexRowNum
                '
                'First check to see if we need to adjust ImportPL Num
                '
                If CurrField > ImportPLRowNum Then
                    ImportPLRowNum = CurrField
                    If CountVarName <> "" Then SetMatrixVar(hMatrixSales, CountVarName, Format(ImportPLRowNum - FirstImportPLRow + 1))
                End If
            End If

            '
            ' Two cases - existing DDT item or new DDT item
            '
            FoundNamed = 0
            If CurrField = 0 Then
                ' Covers an empty count variable, where ImportPLRowNum was left at 0, so the first
                ' new row is the group's first row.
                If ImportPLRowNum = 0 Then ImportPLRowNum = FirstImportPLRow - 1
                ' A new name takes the next free row only while it stays below the ...999 row.
                ' With first row 200 and last used row 202, the name goes to row 203 and the count
                ' becomes 4.
                If ImportPLRowNum < LastImportPLRowNum Then
                    CurrField = ImportPLRowNum + 1
                    SetFlexName(hMatrixSales, CurrField, TestStr)
                    ImportPLRowNum = ImportPLRowNum + 1
                    ' The count goes back to the variable of the row's own group, so the next call
                    ' sees the new row.
                    If CountVarName <> "" Then SetMatrixVar(hMatrixSales, CountVarName, Format(ImportPLRowNum - FirstImportPLRow + 1))
                Else
                    ' not able to add new line
                    FoundNamed = -1
                End If
            End If

            If CurrField > 0 Then
                ' The cell is written only when the row was found or created by name. A
                ' caller-supplied flex row is not written here.
                If FlexRowNum = 0 Then PutCell(hMatrixSales, CellVal, CurrField, ColNum)
                '
                ' DDT Table Update
                '
                Section = RowName
                ' Projected columns keep their item list in a separate "Proj: " section, so one
                ' row can hold separate actual and projected lists.
                If IsProjectedMonth(ColNum) Then Section = "Proj: " & Section

                RetStr = ReadINIString(Section, "NumItems", DDTFileName, KeyVal)
                NumItems = 0
                If RetStr <> "" Then NumItems = CShort(RetStr)
                FoundItem = 0
                If NumItems > 0 Then
                    ' Items are stored as ItemName1..ItemNameN under NumItems. A name already
                    ' present, compared case-insensitively, is not added twice.
                    For subctr = 1 To NumItems
                        RetStr = ReadINIString(Section, "ItemName" & Format$(subctr, ""), DDTFileName, KeyVal)
                        RetStr = Trim(RetStr)
                        If RetStr = TestStr Then
                            FoundItem = -1
                            Exit For
                        End If
                    Next
                End If
                If FoundItem = 0 Then
                    NumItems = NumItems + 1
                    ' The new name is written before the count is raised, so the count only grows
                    ' after its name exists. For NumItems 2 this writes ItemName3, then NumItems =
                    ' 3.
                    WriteINIString(DDTFileName, Section, "ItemName" & Format$(NumItems, ""), TestStr)
                    WriteINIString(DDTFileName, Section, "NumItems", Format$(NumItems, ""))
                End If
            End If
            ' FoundNamed is -1 only when no free row was left. An existing or newly added item
            ' returns 0.
            ReturnVal = FoundNamed
        End If

        DoBatchUpdateDDTable = ReturnVal

    End Function
    ''' <summary>
    ''' Expands &lt;token&gt; placeholders in an import file name and puts a folder in front of it.
    ''' Tokens are replaced left to right, with each pass restarting at the first remaining "&lt;".
    ''' Unknown or empty tokens are removed, and token names match case-insensitively.
    ''' </summary>
    Function ExpandImportFileName(ByVal IDFFile As String, ByVal RawFileName As String, ByVal CurrMonth As Short, ByVal CurrYear As Short) As String
        Dim FileStr As String
        Dim DefStartPos As Short
        Dim DefEndPos As Short
        Dim PrePortion As String
        Dim PostPortion As String
        Dim ExpandedDefinition As String
        Dim Definition As String
        Dim PathString As String
        Dim RetStr As String

        FileStr = RawFileName
        DefStartPos = InStr(FileStr, "<", CompareMethod.Text)
        Do While DefStartPos > 0
            ' The ">" is the first one in the whole string, so a ">" before the "<" stops
            ' expansion and leaves the rest of the name as it is.
            DefEndPos = InStr(FileStr, ">", CompareMethod.Text)
            If DefEndPos > DefStartPos Then
                If DefStartPos > 1 Then
                    PrePortion = Mid(FileStr, 1, DefStartPos - 1)
                Else
                    PrePortion = ""
                End If
                If DefEndPos - DefStartPos > 1 Then
                    Definition = Mid(FileStr, DefStartPos + 1, DefEndPos - DefStartPos - 1)
                Else
                    Definition = ""
                End If
                ' Mon/MMM and Month/MMMM give the calendar month name via
                ' GetCalMonthFromFiscalMonth. MM and M use CurrMonth as given, while CYMM and CYM
                ' use the calendar month number. With CurrMonth 3 and CurrYear 2024,
                ' "Sales<MM><YY>.csv" becomes "Sales0324.csv".
                If Definition = "Mon" Or Definition = "MMM" Then
                    ExpandedDefinition = Mid(LongMONTHNAMES(GetCalMonthFromFiscalMonth(CurrMonth)), 1, 3)
                ElseIf Definition = "Month" Or Definition = "MMMM" Then
                    ExpandedDefinition = LongMONTHNAMES(GetCalMonthFromFiscalMonth(CurrMonth))
                ElseIf Definition = "MM" Then
                    ExpandedDefinition = Format$(CurrMonth, "00")
                ElseIf Definition = "CYMM" Then
                    ExpandedDefinition = Format(GetCalMonthFromFiscalMonth(CurrMonth), "00")
                ElseIf Definition = "M" Then
                    ExpandedDefinition = Format$(CurrMonth, "")
                ElseIf Definition = "CYM" Then
                    ExpandedDefinition = Format(GetCalMonthFromFiscalMonth(CurrMonth), "")
                ElseIf Definition = "YYYY" Then
                    ExpandedDefinition = Format$(CurrYear, "")
                ElseIf Definition = "YY" Then
                    ' YY and FY take characters 3-4 of the four-digit year, so 2024 gives "24".
                    ExpandedDefinition = Mid(Format$(CurrYear, ""), 3, 2)
                ElseIf Definition = "FiscalYear" Then
                    ExpandedDefinition = Format$(GlobCurrFiscalYear, "")
                ElseIf Definition = "FY" Then
                    ExpandedDefinition = Mid(Format$(GlobCurrFiscalYear, ""), 3, 2)
                ElseIf Definition = "CompID" Then
                    ExpandedDefinition = GetAPIString(GetMatrixVar(hMatrixSales, "CompID", ""))
                ElseIf Definition = "DataPath" Then
                    ExpandedDefinition = GlobDataPath
                ElseIf Definition = "ImportPath" Then
                    ExpandedDefinition = GlobImportPath
                ElseIf Definition = "CustIconPath" Then
                    ExpandedDefinition = GlobCustIconPath
                ElseIf Definition = "ArchivePath" Then
                    ExpandedDefinition = GlobArchivePath
                ElseIf Definition = "UserPath" Then
                    ExpandedDefinition = GlobUserPath
                ElseIf Definition = "LogoPath" Then
                    ExpandedDefinition = GlobLogoPath
                ElseIf Definition = "ComparisonGroupPath" Then
                    ExpandedDefinition = GlobComparisonGroupPath
                ElseIf Definition = "ComparisonGroupName" Then
                    ExpandedDefinition = CheckForRMALongName(GlobComparisonGroup)
                ElseIf Definition = "ModelPath" Then
                    ExpandedDefinition = GetModelPath(GlobModelName)
                ElseIf Definition = "SurvWareImagesPath" Then
                    ' Folder tokens built on AppPath end in a backslash, ready for a file name to
                    ' follow.
                    ExpandedDefinition = AppPath & "\images\"
                ElseIf Definition = "SystemAppletsPath" Then
                    ExpandedDefinition = AppPath & "\SystemApplets\"
                ElseIf Definition = "AppPath" Then
                    ExpandedDefinition = AppPath & "\"
                Else
                    ExpandedDefinition = ""
                End If
                If Len(FileStr) > DefEndPos Then
                    PostPortion = Mid(FileStr, DefEndPos + 1)
                Else
                    PostPortion = ""
                End If
                ' Since the search restarts from the start, any "<" brought in by an expanded
                ' value is expanded on the next pass.
                FileStr = PrePortion & ExpandedDefinition & PostPortion
                DefStartPos = InStr(FileStr, "<", CompareMethod.Text)
            Else
                DefStartPos = 0
            End If
        Loop
        ' PathString takes the position of the last backslash in IDFFile. The IDF file's own
        ' folder, with its trailing backslash, is the default prefix, and GlobDataPath is used
        ' when IDFFile has no folder.
        PathString = InStrRev(IDFFile, "\", -1, CompareMethod.Text)
        If PathString > 0 Then
            RetStr = Mid(IDFFile, 1, PathString)
        Else
            RetStr = GlobDataPath

        End If
        ' A name that already has a drive colon or a "\\" network prefix after expansion is used
        ' without any prefix.
        If InStr(FileStr, ":", CompareMethod.Text) <> 0 Or InStr(FileStr, "\\", CompareMethod.Text) <> 0 Then
            RetStr = ""
        End If

        ExpandImportFileName = RetStr & FileStr

    End Function
    ''' <summary>
    ''' Returns -1 when ColNum falls in the projected range, from CYActMon + 1 to LastProjMon, else
    ''' 0. With CYActMon 6 and LastProjMon 12, columns 7-12 are projected. If CYActMon is unset both
    ''' bounds stay 0, so only column 0 matches. If only LastProjMon is unset, no positive column
    ''' matches.
    ''' </summary>
    Function IsProjectedMonth(ByVal ColNum As Short) As Short
        Dim Retstr As String
        Dim CYActMonth As Short
        Dim LastPrjMon As Short

        CYActMonth = 0
        LastPrjMon = 0
        Retstr = GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", ""))
        If Retstr <> "" Then
            CYActMonth = CShort(Retstr) + 1
            Retstr = GetAPIString(GetMatrixVar(hMatrixSales, "LastProjMon", ""))
            If Retstr <> "" Then
                LastPrjMon = CShort(Retstr)
            End If
        End If
        If ColNum >= CYActMonth And ColNum <= LastPrjMon Then
            IsProjectedMonth = -1
        Else
            IsProjectedMonth = 0
        End If

    End Function
    ''' <summary>
    ''' Returns -1 for a named file lacking the SWVersion key in its [Version] section. Returns 0
    ''' for an empty name or a file that has the key.
    ''' </summary>
    Function IsLegacyRowMap(ByVal FileName As String) As Short
        Dim KeyVal As Short
        If FileName = "" Then
            IsLegacyRowMap = 0
        Else
            If ReadINIString("Version", "SWVersion", FileName, KeyVal) = "" Then
                IsLegacyRowMap = -1
            Else
                IsLegacyRowMap = 0
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns -1 when a tab-separated line has text only in its first field, else 0. "Revenue" +
    ''' tab + tab gives -1, while "Revenue" + tab + "100" gives 0. An empty line counts as a
    ''' heading.
    ''' </summary>
    Function JustAHeading(ByVal Linestr As String) As Short
        Dim DelStr As String
        Dim StillDoing As Short
        Dim CurrPos As Short
        Dim NextPos As Short
        Dim CurrField As Short
        Dim CurrFieldVal As String
        Dim NumRealCells As Short

        DelStr = vbTab
        StillDoing = 0
        CurrPos = 0
        CurrField = 0
        NumRealCells = 0
        Do While StillDoing <> -1
            ' InStr returns 0 when no tab remains, which is not past CurrPos. The rest of the line
            ' then becomes the last field and the loop ends.
            NextPos = InStr(CurrPos + 1, Linestr, DelStr, CompareMethod.Text)
            CurrField = CurrField + 1
            If NextPos > CurrPos Then
                If NextPos - CurrPos > 1 Then
                    CurrFieldVal = Mid(Linestr, CurrPos + 1, NextPos - CurrPos - 1)
                Else
                    CurrFieldVal = ""
                End If
            Else
                CurrFieldVal = Mid(Linestr, CurrPos + 1)
                StillDoing = -1
            End If
            If CurrField >= 2 Then
                If CurrFieldVal <> "" Then
                    NumRealCells = -1
                End If
            End If
            CurrPos = NextPos
        Loop
        ' Not on the Short flag turns -1 into 0 and 0 into -1.
        JustAHeading = Not NumRealCells

    End Function
    ''' <summary>
    ''' Turns a column heading into a month label such as "Jan 2024", adding " BUD" while
    ''' GlobImportingQBBudget is set. Headings containing "Bud" come back as they are after
    ''' apostrophe removal. Anything that doesn't parse as a date gives "".
    ''' </summary>
    Function GetMappedToColStr(ByVal BaseStr As String) As String
        Dim RetStr As String
        Dim TestStr As String
        Dim YearStr As String
        Dim RowMonth As Short
        Dim RowYear As Short
        Dim SpacePos As Short

        RetStr = ""
        TestStr = BaseStr
        SpacePos = InStr(TestStr, "'", CompareMethod.Text)
        ' Every apostrophe is removed, wherever it is, so "'Jan-24" becomes "Jan-24".
        Do While SpacePos > 0
            If TestStr = "'" Then
                TestStr = ""
            ElseIf SpacePos = 1 Then 'Strip From Left
                TestStr = Mid(TestStr, 2)
            ElseIf SpacePos = Len(TestStr) Then ' Strip from Right
                TestStr = Mid(TestStr, 1, Len(TestStr) - 1)
            Else
                TestStr = Mid(TestStr, 1, SpacePos - 1) & Mid(TestStr, SpacePos + 1) 'Strip
            End If
            SpacePos = InStr(TestStr, "'", CompareMethod.Text)
        Loop

        If TestStr <> "" Then
            ' Six-character labels starting with a letter are taken as month then two-digit year,
            ' so "Jan-24" becomes "Jan 1,24". The separator character itself is not checked.
            If Len(TestStr) = 6 And Not IsNumeric(Mid(TestStr, 1, 1)) Then
                Dim TempStr As String = Mid(TestStr, 1, 3)
                YearStr = Mid(TestStr, 5, 2)
                TestStr = TempStr & " 1," & YearStr
            ElseIf InStr(TestStr, "-", CompareMethod.Text) > 0 And IsNumeric(Mid(TestStr, 1, 1)) And Not IsNumeric(Mid(TestStr, Len(TestStr), 1)) Then
                ' This is to accommodate Month - Month label
                SpacePos = InStr(TestStr, "-", CompareMethod.Text)
                ' Labels like "24-Jan" or "5-Mar" put the year first and become "Jan 1,24" and
                ' "Mar 1,05". A dash at either end yields a non-date, so the result is "".
                If SpacePos > 1 And SpacePos < Len(TestStr) Then
                    YearStr = Mid(TestStr, 1, SpacePos - 1)
                    If Len(YearStr) = 1 Then
                        YearStr = "0" & YearStr
                    End If
                    TestStr = Mid(TestStr, SpacePos + 1) & " 1," & YearStr
                Else
                    TestStr = "ABC"
                End If
            ElseIf InStr(TestStr, "Bud", CompareMethod.Text) > 0 Then
                ' Reached only when the earlier patterns don't apply. The "Bud" test is
                ' case-insensitive, so "BUDGET" also comes back unchanged.
                GetMappedToColStr = TestStr
                Exit Function
            End If

            ' Month and year come from CDate under the current culture, which also resolves
            ' two-digit years. The label uses the first three letters of MONTHNAMES for that
            ' month.
            If IsDate(TestStr) Then
                Dim TestDate As Object = CDate(TestStr)
                RowMonth = Month(CDate(TestDate))
                RowYear = Year(CDate(TestDate))
                If GlobImportingQBBudget Then
                    RetStr = Mid(MONTHNAMES(RowMonth), 1, 3) & " " & Format$(RowYear, "") & " BUD"
                Else
                    RetStr = Mid(MONTHNAMES(RowMonth), 1, 3) & " " & Format$(RowYear, "")
                End If

            End If

        End If

        GetMappedToColStr = RetStr
    End Function

    ''' <summary>
    ''' Reads one cell from a matrix file through a temporary one-cell matrix, returning 0 when the
    ''' file is missing. A 0 result therefore doesn't tell a missing file from a zero cell.
    ''' </summary>
    Function ReadCell(ByVal FileName As String, ByVal RowNum As Short, ByVal ColNum As Short) As Double
        Dim MatHand As Long
        Dim CellVal As Double
        Dim ext As EncoreFunctions.lpExtract

        CellVal = 0
        If FileExists(FileName) Then
            MatHand = CreateMatrix(1, 0, 0)
            ' The extract copies the file's cell at RowNum, ColNum into cell 1,1 of the temporary
            ' matrix.
            ext.MtxFirstCol = 1
            ext.MtxFirstRow = 1
            ext.FileFirstRow = RowNum
            ext.FileFirstCol = ColNum
            ext.NumRows = 1
            ext.NumCols = 1
            ExtractMatrixFile(MatHand, 1, FileName, ext, 0)
            GetCell(MatHand, CellVal, 1, 1)

            ' The temporary matrix is destroyed only after GetCell has read the value.
            DestroyMatrix(MatHand)
        Else
            CellVal = 0
        End If
        ReadCell = CellVal

    End Function

End Module
