Option Compare Text

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Splits an optional signed numeric suffix off VarName and returns the slot for the bare name
    ''' in ExecVarName, adding it when new. For "Sales-2" Offset is -2 and the stored name is
    ''' "Sales". For "Sales+3" Offset is 3. The "-" test wins over "+", so in "A-B+1" only the text
    ''' after "-" is checked; "B+1" is not numeric, so the whole name is kept and Offset stays 0.
    ''' </summary>
    Sub GetNewExecVarNum(VarName As String, ByRef VarIndex As Short, ByRef Offset As Short)

        Dim TempName, TempOffsetStr As String
        Dim IncrPos, DecrPos As Short

        TempName = VarName

        ' Only the first "-" or "+" is found. Under Option Compare Text, InStr compares without
        ' regard to case.
        DecrPos = InStr(TempName, "-")
        IncrPos = InStr(TempName, "+")

        Offset = 0

        If DecrPos > 0 Then
            TempOffsetStr = Mid(TempName, DecrPos + 1)
            ' A non-numeric suffix leaves TempName whole, so names such as "Net-Profit" pass
            ' through unchanged.
            If IsNumeric(TempOffsetStr) Then
                Offset = -CShort(TempOffsetStr)
                TempName = Mid(TempName, 1, DecrPos - 1)
            End If
        ElseIf IncrPos > 0 Then
            TempOffsetStr = Mid(TempName, IncrPos + 1)
            If IsNumeric(TempOffsetStr) Then
                ' The suffix string is converted to Short by assignment, which gives the same
                ' magnitude as the CShort on the minus branch.
                Offset = TempOffsetStr
                TempName = Mid(TempName, 1, IncrPos - 1)
            End If
        End If

        ' An empty table starts at slot 1. Slot 0 of ExecVarName is never used by this routine.
        If VlastExecVar = 0 Then
            VarIndex = 1
            VlastExecVar = 1
            ExecVarName(VarIndex) = TempName
        Else
            ' This is a linear search over the used slots. If nothing matches, the For loop leaves
            ' VarIndex at VlastExecVar + 1, which is the next free slot.
            For VarIndex = 1 To VlastExecVar
                If ExecVarName(VarIndex) = TempName Then
                    Exit For          'found it
                End If
            Next VarIndex
            ' A new name is stored only while the array has room. When it is full, nothing is
            ' stored and VarIndex comes back one past VlastExecVar.
            If (VarIndex > VlastExecVar) And (VarIndex <= UBound(ExecVarName)) Then
                VlastExecVar = VarIndex
                ExecVarName(VarIndex) = TempName
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the parallel 1-based arrays GLRowNames, GLRowDesc, GLMappedTo and GLOmitted from
    ''' either a CSV file or an INI file, chosen by extension. Omitted rows are flagged -1 and kept
    ''' rows 0.
    ''' </summary>
    Sub GetRowMap(ByVal RowMapFileName As String)

        Dim CurLineStr, key As String
        Dim i, RowIdx, DotPos As Short
        Dim CurLine As Short
        Dim RowMapNameCommaPos, RowMapDescCommaPos, _
            RowMapMappedToCommaPos, RowMapOmittedCommaPos, _
            GLDescCommaPos, GLMapCommaPos, GLOmitCommaPos, FileExt, MapMode As String
        Dim LastCurCommaPos, NextCurCommaPos, ItemNum, GLNameCommaPos As Short
        Dim oFS, oFSTextStream, oFSDict As Object

        FileExt = ""

        ' InStrRev finds the last dot, so "map.v2.csv" yields ".csv". Option Compare Text makes
        ' the ".CSV" test match any case. Any other extension, or no dot at all, is read as INI.
        DotPos = InStrRev(RowMapFileName, ".")

        If DotPos > 0 Then
            FileExt = Mid(RowMapFileName, DotPos)
        End If

        If FileExt = ".CSV" Then

            ' The CSV branch reads the file twice. The first pass only counts lines, including
            ' blank ones, so the arrays can be sized before the second pass fills them.
            NumRowNames = 0
            oFS = CreateObject("Scripting.FileSystemObject")
            oFSTextStream = oFS.GetFile(RowMapFileName).openastextstream(1)
            Do While Not oFSTextStream.AtEndOfStream
                CurLineStr = oFSTextStream.ReadLine
                NumRowNames = NumRowNames + 1
            Loop
            oFSTextStream.close()
            ' ReDim to NumRowNames gives indexes 0..NumRowNames. Rows are stored from 1, leaving
            ' index 0 empty.
            ReDim GLRowNames(NumRowNames)
            ReDim GLRowDesc(NumRowNames)
            ReDim GLMappedTo(NumRowNames)
            ReDim GLOmitted(NumRowNames)
            CurLine = 0

            oFS = CreateObject("Scripting.FileSystemObject")
            oFSTextStream = oFS.GetFile(RowMapFileName).openastextstream(1)
            Do While Not oFSTextStream.AtEndOfStream
                CurLineStr = oFSTextStream.ReadLine
                CurLine = CurLine + 1
                LastCurCommaPos = 0
                NextCurCommaPos = 0
                ItemNum = 0
                ' Every row is cleared first, so a blank or short line still leaves defined empty
                ' values and a 0 omit flag.
                GLRowNames(CurLine) = ""
                GLRowDesc(CurLine) = ""
                GLMappedTo(CurLine) = ""
                GLOmitted(CurLine) = 0

                ' LastCurCommaPos serves only as the stop flag. It becomes -1 once the final field
                ' of the line has been taken.
                Do While Not LastCurCommaPos = -1
                    GLNameCommaPos = GetNextDelimPos((NextCurCommaPos + 1), CurLineStr, ",")
                    ItemNum = ItemNum + 1
                    ' A delimiter position past the current one means another field follows. Any
                    ' other result means the rest of the line is the last field. Two adjacent
                    ' commas give a length of 1 and an empty key.
                    If GLNameCommaPos > NextCurCommaPos Then
                        If GLNameCommaPos - NextCurCommaPos > 1 Then
                            key = StripQuotes(Mid(CurLineStr, NextCurCommaPos + 1, GLNameCommaPos - NextCurCommaPos - 1))
                        Else
                            key = ""
                        End If
                    Else
                        key = StripQuotes(Mid(CurLineStr, NextCurCommaPos + 1))
                        LastCurCommaPos = -1
                    End If
                    ' Fields map by position: name, description, mapped-to, omit flag. Any fields
                    ' after the fourth are read but discarded.
                    If ItemNum = 1 Then
                        GLRowNames(CurLine) = key
                    ElseIf ItemNum = 2 Then
                        GLRowDesc(CurLine) = key
                    ElseIf ItemNum = 3 Then
                        GLMappedTo(CurLine) = key
                    ElseIf ItemNum = 4 Then
                        ' With Option Compare Text, "omit" or "OMIT" also sets the flag. Any other
                        ' text, including an empty field, clears it.
                        If key = "Omit" Then
                            GLOmitted(CurLine) = -1
                        Else
                            GLOmitted(CurLine) = 0
                        End If
                    End If
                    ' The next field search starts one character after this delimiter.
                    NextCurCommaPos = GLNameCommaPos
                Loop
            Loop
            oFSTextStream.close()

        Else
            'INI File

            MapMode = "GLRowMapping"
            ' The INI branch expects section GLRowMapping with NumItems, then GLLine<n>,
            ' MappedTo<n> and Omitted<n> for n = 1..NumItems. When NumItems is missing or empty,
            ' the arrays and NumRowNames are left as they were.
            key = ReadINIString(MapMode, "NumItems", RowMapFileName, i)
            If key <> "" Then
                NumRowNames = CInt(key)
                ' Only the INI branch sets GlobLastPLRowNum. The CSV branch leaves it unchanged.
                key = ReadINIString(MapMode, "LastPLItem", RowMapFileName, i)
                If key <> "" Then
                    GlobLastPLRowNum = CInt(key)
                Else
                    GlobLastPLRowNum = 0
                End If
                ' No description key is read here, so GLRowDesc stays empty for every row loaded
                ' from INI.
                ReDim GLRowNames(NumRowNames)
                ReDim GLRowDesc(NumRowNames)
                ReDim GLMappedTo(NumRowNames)
                ReDim GLOmitted(NumRowNames)

                For RowIdx = 1 To NumRowNames
                    GLRowNames(RowIdx) = ReadINIString(MapMode, "GLLine" & Format(RowIdx), RowMapFileName, i)
                    GLMappedTo(RowIdx) = ReadINIString(MapMode, "MappedTo" & Format(RowIdx), RowMapFileName, i)
                    ' Only "Yes", in any case, marks a row omitted.
                    If ReadINIString(MapMode, "Omitted" & Format(RowIdx), RowMapFileName, i) = "Yes" Then
                        GLOmitted(RowIdx) = -1
                    Else
                        GLOmitted(RowIdx) = 0
                    End If
                Next RowIdx
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the value of ChildName&lt;ChildNumStr&gt; from the section named ParentName, or an
    ''' empty string when the file does not exist.
    ''' </summary>
    Function GetSCLChild(ByVal FileName As String, ByVal ParentName As String, ByVal ChildNumStr As String) As String

        Dim ChildName As String = ""
        Dim i As Short

        If FileExists(FileName) Then
            ChildName = ReadINIString(ParentName, "ChildName" & ChildNumStr, FileName, i)
        End If

        GetSCLChild = ChildName

    End Function

    ''' <summary>
    ''' Looks up a node in an INI category tree and returns it through ConvertToAvgFile. The tree
    ''' starts at section Root with keys Name, Numchildren and NumLevels. Each node's section lists
    ''' ChildName&lt;k&gt;, and NumChildren&lt;k&gt; gives the child count of that k-th child.
    ''' Returns "" when the file is missing and "NotFound" when the search fails.
    ''' </summary>
    Function GetSCLItem(ByVal FileName As String, ByVal ItemSpec As String, ByVal MtxFileName As String, _
                        ByVal ItemType As String) As String

        Dim i, FullPathPos, NumChildren, MaxLevel, RowNum As Short
        Dim RootName, NumChildrenStr, NumLevelsStr, ChildName, CalcStr, VarToFind, QuintileSearchStr, QuintileAdderStr As String
        Dim NameArray() As String
        Dim NumChildArray(), CurNameIndexArray() As Short
        Dim CurNameIndex, NameIndex, Level, ItemNum, QuintileVal, CheckType As Short
        Dim AdderSearchPos As Short
        QuintileAdderStr = ""
        GetSCLItem = ""

        If FileExists(FileName) Then

            RootName = ReadINIString("Root", "Name", FileName, i)

            If ItemSpec = "Root" Then
                GetSCLItem = ConvertToAvgFile(RootName, ItemType)
            Else
                ' In the general case the target is the name returned by GetFileAndExtension for
                ' MtxFileName.
                VarToFind = GetFileAndExtension(MtxFileName)
                NumChildrenStr = ReadINIString("Root", "Numchildren", FileName, i)
                If NumChildrenStr <> "" Then
                    NumChildren = CInt(NumChildrenStr)
                End If
                NumLevelsStr = ReadINIString("Root", "NumLevels", FileName, i)
                If NumLevelsStr <> "" Then
                    ' MaxLevel is NumLevels + 1 because level 1 of the stacks holds the root
                    ' itself.
                    MaxLevel = CInt(NumLevelsStr) + 1
                End If

                ' These arrays form an explicit stack for the depth-first walk. NameArray(L) is
                ' the node being listed at level L, CurNameIndexArray(L) is the child number
                ' reached there, and NumChildArray(L) is that node's child count.
                ReDim NameArray(MaxLevel)
                ReDim NumChildArray(MaxLevel)
                ReDim CurNameIndexArray(MaxLevel)
                NameArray(1) = RootName
                NumChildArray(1) = NumChildren
                NameIndex = 1
                ' CurNameIndex only acts as the loop flag. -1 keeps the walk going, and 0 means
                ' the walk has backed out past the root.
                CurNameIndex = -1
                CurNameIndexArray(1) = 1
                GetSCLItem = "NotFound"

                'check for quintile
                CheckType = 0
                QuintileSearchStr = "Quintile"
                AdderSearchPos = InStr(ItemSpec, QuintileSearchStr)
                If AdderSearchPos > 0 Then
                    ' True only when at least one character follows the word. "Quintile3" gives
                    ' the adder "3" and the target "Quintile 3". A bare "Quintile" falls back to
                    ' "1".
                    If Len(ItemSpec) >= AdderSearchPos + Len(QuintileSearchStr) Then
                        QuintileAdderStr = Mid(ItemSpec, AdderSearchPos + Len(QuintileSearchStr))
                    Else
                        QuintileAdderStr = "1"
                    End If
                    CheckType = -1
                Else
                    QuintileSearchStr = "Quartile"
                    AdderSearchPos = InStr(ItemSpec, QuintileSearchStr)
                    If AdderSearchPos > 0 Then
                        If Len(ItemSpec) >= AdderSearchPos + Len(QuintileSearchStr) Then
                            QuintileAdderStr = Mid(ItemSpec, AdderSearchPos + Len(QuintileSearchStr))
                        Else
                            QuintileAdderStr = "1"
                        End If
                        CheckType = -1
                    Else
                        QuintileSearchStr = "Dectile"
                        AdderSearchPos = InStr(ItemSpec, QuintileSearchStr)
                        If AdderSearchPos > 0 Then
                            If Len(ItemSpec) >= AdderSearchPos + Len(QuintileSearchStr) Then
                                QuintileAdderStr = Mid(ItemSpec, AdderSearchPos + Len(QuintileSearchStr))
                            Else
                                QuintileAdderStr = "1"
                            End If
                            CheckType = -1
                        End If
                    End If
                End If

                If CheckType = -1 Then
                    VarToFind = QuintileSearchStr & " " & QuintileAdderStr
                    ' A quantile search looks only at the root's direct children and takes the
                    ' first whose name contains the target, such as "Quartile 2". If none does,
                    ' the result stays "NotFound".
                    For ItemNum = 1 To NumChildren
                        ChildName = ReadINIString(RootName, "ChildName" & Format(ItemNum), FileName, i)
                        If InStr(ChildName, VarToFind) > 0 Then
                            ConvertToAvgFile(ChildName, ItemType)
                            GetSCLItem = ConvertToAvgFile(ChildName, ItemType)
                            Exit Function
                        End If
                    Next ItemNum
                    Exit Function
                End If

                ' Depth-first walk over the tree. Each pass reads the current child of the node on
                ' top of the stack and either matches it, descends into it, or moves to its next
                ' sibling. Example: Root R has children A and B, and A has A1 and A2. Searching
                ' for A2 reads A, finds NumChildren1 = 2 in R and descends, skips A1, then matches
                ' A2 with NameIndex 2.
                Do While CurNameIndex <> 0
                    ChildName = ReadINIString(NameArray(NameIndex), "ChildName" & Format(CurNameIndexArray(NameIndex)), FileName, i)
                    ' The match is by name only, case-insensitively, so the first node met in
                    ' depth-first order wins.
                    If ChildName = VarToFind Then
                        ' A match yields an ancestor. "Parent" or "Parent1" gives the node whose
                        ' list held the match (A in the example), "Parent2" the level above (R),
                        ' and so on. When the tree is too shallow, and for any other spec, the
                        ' root is returned.
                        If (ItemSpec = "Parent") Or (ItemSpec = "Parent1") Then
                            GetSCLItem = ConvertToAvgFile(NameArray(NameIndex), ItemType)
                            Exit Function
                        ElseIf ItemSpec = "Parent2" Then
                            If NameIndex > 1 Then
                                GetSCLItem = ConvertToAvgFile(NameArray(NameIndex - 1), ItemType)
                                Exit Function
                            Else
                                GetSCLItem = ConvertToAvgFile(RootName, ItemType)
                                Exit Function
                            End If
                        ElseIf ItemSpec = "Parent3" Then
                            If NameIndex > 2 Then
                                GetSCLItem = ConvertToAvgFile(NameArray(NameIndex - 2), ItemType)
                                Exit Function
                            Else
                                GetSCLItem = ConvertToAvgFile(RootName, ItemType)
                                Exit Function
                            End If
                        ElseIf ItemSpec = "Parent4" Then
                            If NameIndex > 3 Then
                                GetSCLItem = ConvertToAvgFile(NameArray(NameIndex - 3), ItemType)
                                Exit Function
                            Else
                                GetSCLItem = ConvertToAvgFile(RootName, ItemType)
                                Exit Function
                            End If
                        Else
                            GetSCLItem = ConvertToAvgFile(RootName, ItemType)
                            Exit Function
                        End If
                    Else
                        ' The child count is read from the current node's section under
                        ' NumChildren<k>. A missing or non-numeric value counts as a leaf.
                        CalcStr = ReadINIString(NameArray(NameIndex), "NumChildren" & Format(CurNameIndexArray(NameIndex)), FileName, i)
                        NumChildren = 0
                        If CalcStr <> "" Then
                            If IsNumeric(CalcStr) Then
                                NumChildren = CInt(CalcStr)
                            End If
                        End If
                        ' A child with children is pushed and its own list starts at 1. A leaf
                        ' just advances the current level to its next sibling.
                        NumChildArray(NameIndex + 1) = NumChildren
                        If NumChildArray(NameIndex + 1) > 0 Then
                            NameIndex = NameIndex + 1
                            NameArray(NameIndex) = ChildName
                            CurNameIndexArray(NameIndex) = 1
                        Else
                            CurNameIndexArray(NameIndex) = CurNameIndexArray(NameIndex) + 1
                        End If

                        ' When a level runs out of children, the walk pops back up and advances
                        ' the parent's index. This repeats for up to four levels in one pass.
                        ' Reaching level 0 ends the walk with the result still "NotFound".
                        If CurNameIndexArray(NameIndex) > NumChildArray(NameIndex) Then   'no more children at this level
                            NameIndex = NameIndex - 1   'back up one level
                            If NameIndex = 0 Then
                                CurNameIndex = 0
                            Else
                                CurNameIndexArray(NameIndex) = CurNameIndexArray(NameIndex) + 1
                                If CurNameIndexArray(NameIndex) > NumChildArray(NameIndex) Then   'no more children at this level
                                    NameIndex = NameIndex - 1   'back up one level
                                    If NameIndex = 0 Then
                                        CurNameIndex = 0
                                    Else
                                        CurNameIndexArray(NameIndex) = CurNameIndexArray(NameIndex) + 1
                                        If CurNameIndexArray(NameIndex) > NumChildArray(NameIndex) Then   'no more children at this level
                                            NameIndex = NameIndex - 1   'back up one level
                                            If NameIndex = 0 Then
                                                CurNameIndex = 0
                                            Else
                                                CurNameIndexArray(NameIndex) = CurNameIndexArray(NameIndex) + 1
                                                If CurNameIndexArray(NameIndex) > NumChildArray(NameIndex) Then   'no more children at this level
                                                    NameIndex = NameIndex - 1   'back up one level
                                                    If NameIndex = 0 Then
                                                        CurNameIndex = 0
                                                    Else
                                                        CurNameIndexArray(NameIndex) = CurNameIndexArray(NameIndex) + 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Loop
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the selector INI path, loads BaseFileName into a temporary matrix, then tests the
    ''' classes listed in [Overall] in order. It returns the first class name whose condition holds,
    ''' or "" when none does or the base file is missing.
    ''' </summary>
    Function GetSelectorFileName(ByVal hMatrixSales As Integer, ByVal BaseFileName As String, ByVal FieldName As String) As String

        Dim TempStr, FullSelectorName, SelectorSectionName, ClassStr, SpecStr, SpecYesStr As String
        Dim NumClassesStr, NumParamsStr, RowNameStr, TimePeriod, RowNameStr2, TimePeriod2, SpecialCalc As String
        Dim RowNameStr3, TimePeriod3 As String
        Dim SpecialCalc2, Operator1Str, Operator2Str, ValueStr, Connector, SecondValueStr As String
        Dim SpecVal, CompNumD As Double
        Dim i, NumClasses, NumParams As Short
        Dim ClassNum, ParamNum, RowNum, ColNum, AllCheck As Short
        Dim SpecYes, SecondYes As Short
        Dim hMatrixTemp, SecondColNum, SecondRowNum As Integer
        Dim SecondSpecVal, MonthsVal As Double
        Dim SecondSpec As String

        GetSelectorFileName = ""

        Dim PageOneFileName As String = AppPath & "\models.ini"

        SelectorSectionName = GlobModelName
        ' SubDir comes from the model's section of models.ini, with the model name as the
        ' fallback. A value containing ":" or "\\" is used as a full path, and anything else is
        ' taken as relative to AppPath.
        SpecYesStr = ReadINIString(SelectorSectionName, "SubDir", PageOneFileName, i)
        If SpecYesStr = "" Then SpecYesStr = GlobModelName
        If SpecYesStr = "" Then
            FullSelectorName = AppPath & "\" & FieldName
        ElseIf (InStr(SpecYesStr, ":") > 0) Or (InStr(SpecYesStr, "\\") > 0) Then
            FullSelectorName = SpecYesStr & "\" & FieldName
        Else
            FullSelectorName = AppPath & "\" & SpecYesStr & "\" & FieldName
        End If

        If FileExists(BaseFileName) Then
            ' The temporary matrix exists only inside this branch. The DestroyMatrix call at the
            ' end releases it, and Exit For still reaches that call.
            hMatrixTemp = EncoreFunctions.CreateMatrix(1, 0, 0)
            Try
            EncoreFunctions.GetMatrix(hMatrixTemp, BaseFileName)

            SelectorSectionName = "Overall"
            NumClassesStr = ReadINIString(SelectorSectionName, "NumClasses", FullSelectorName, i)
            If NumClassesStr <> "" Then
                NumClasses = CInt(NumClassesStr)
            End If

            AllCheck = 0

            ' Classes are tried in the order Class1..ClassN, so an earlier class wins when several
            ' would match.
            For ClassNum = 1 To NumClasses
                SpecYes = 0
                SecondYes = 0
                ClassStr = ReadINIString("Overall", "Class" & Format(ClassNum), FullSelectorName, i)
                SelectorSectionName = ClassStr
                RowNameStr = ReadINIString(SelectorSectionName, "Op1RowName", FullSelectorName, i)
                TimePeriod = ReadINIString(SelectorSectionName, "Op1TimePeriod", FullSelectorName, i)
                SpecialCalc = ReadINIString(SelectorSectionName, "Op1SpecialCalc", FullSelectorName, i)
                Operator1Str = ReadINIString(SelectorSectionName, "Operator1", FullSelectorName, i)
                ValueStr = ReadINIString(SelectorSectionName, "Op2Value", FullSelectorName, i)
                ' The column comes from the time-period code in the base matrix. The row is found
                ' by name in hMatrixSales, and that row number indexes the cell read from the base
                ' matrix. A class is skipped when either one is not found.
                ColNum = GetColNumFromCode(hMatrixTemp, TimePeriod)
                RowNum = EncoreFunctions.GetRowNum(hMatrixSales, RowNameStr)
                If (RowNum > 0) And (ColNum > 0) Then
                    EncoreFunctions.GetCell(hMatrixTemp, SpecVal, RowNum, ColNum)
                    ' The raw cell is scaled by the "Months per Col" value in the same column. For
                    ' example, 30000 over 3 months gives 120000 when Annualized and 10000 when
                    ' Average. The value stays raw if that row is missing or the months value is
                    ' below 1.
                    If (SpecialCalc = "Annualized") Or (SpecialCalc = "Average") Then
                        RowNum = EncoreFunctions.GetRowNum(hMatrixTemp, "Months per Col")
                        If RowNum > 0 Then
                            EncoreFunctions.GetCell(hMatrixTemp, MonthsVal, RowNum, ColNum)
                            If MonthsVal >= 1 Then
                                If SpecialCalc = "Annualized" Then
                                    SpecVal = (SpecVal / MonthsVal) * 12
                                Else
                                    SpecVal = SpecVal / MonthsVal
                                End If
                            End If
                        End If
                    End If
                    If ValueStr <> "" Then
                        ' The threshold text is converted to Double by assignment. Operators may
                        ' be given as mnemonics or symbols, and an unknown operator leaves the
                        ' test false.
                        CompNumD = ValueStr
                        Select Case Operator1Str
                            Case "GT", ">"
                                If SpecVal > CompNumD Then SpecYes = -1
                            Case "GE", ">="
                                If SpecVal >= CompNumD Then SpecYes = -1
                            Case "LT", "<"
                                If SpecVal < CompNumD Then SpecYes = -1
                            Case "LE", "<="
                                If SpecVal <= CompNumD Then SpecYes = -1
                            Case "EQ", "="
                                If SpecVal = CompNumD Then SpecYes = -1
                            Case "NE", "<>"
                                If SpecVal <> CompNumD Then SpecYes = -1
                        End Select
                    End If
                    Connector = ReadINIString(SelectorSectionName, "Connector", FullSelectorName, i)
                    ' With a connector, the same SpecVal is also compared against Op3Value using
                    ' Operator2. This allows range tests such as GE 1000 AND LT 5000. If either
                    ' second key is empty, SecondYes stays 0, so AND fails and OR falls back to
                    ' the first test.
                    If (Connector = "AND") Or (Connector = "OR") Then
                        SecondValueStr = ReadINIString(SelectorSectionName, "Op3Value", FullSelectorName, i)
                        SecondSpec = ReadINIString(SelectorSectionName, "Operator2", FullSelectorName, i)
                        If (SecondValueStr <> "") And (SecondSpec <> "") Then
                            SecondSpecVal = SecondValueStr
                            Select Case SecondSpec
                                Case "GT", ">"
                                    If SpecVal > SecondSpecVal Then SecondYes = -1
                                Case "GE", ">="
                                    If SpecVal >= SecondSpecVal Then SecondYes = -1
                                Case "LT", "<"
                                    If SpecVal < SecondSpecVal Then SecondYes = -1
                                Case "LE", "<="
                                    If SpecVal <= SecondSpecVal Then SecondYes = -1
                                Case "EQ", "="
                                    If SpecVal = SecondSpecVal Then SecondYes = -1
                                Case "NE", "<>"
                                    If SpecVal <> SecondSpecVal Then SecondYes = -1
                            End Select
                        End If
                        If Connector = "AND" Then
                            ' The flags are only -1 or 0, so the bitwise And and Or act as logical
                            ' operators.
                            AllCheck = SpecYes And SecondYes
                        Else
                            AllCheck = SpecYes Or SecondYes
                        End If
                    Else
                        AllCheck = SpecYes
                    End If
                    If AllCheck = -1 Then
                        GetSelectorFileName = ClassStr
                        Exit For
                    End If
                End If
            Next

            Finally
                EncoreFunctions.DestroyMatrix(hMatrixTemp)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Counts the non-overlapping runs of three spaces in FileOnlyStr, which is taken as the indent
    ''' level. "A   B   C" gives 2, six spaces in a row also give 2, and a string with no such run
    ''' gives 0.
    ''' </summary>
    Function GetThisLevel(ByVal FileOnlyStr As String) As Short

        Dim SpaceStr As String
        Dim SearchPos, NextSearchPos, LevelCount As Short

        SpaceStr = Space(3)
        SearchPos = InStr(FileOnlyStr, SpaceStr)

        NextSearchPos = SearchPos
        LevelCount = 0
        Do While SearchPos > 0
            ' Each later search starts just past the run already found, which keeps the runs from
            ' overlapping.
            SearchPos = InStr(NextSearchPos + Len(SpaceStr), FileOnlyStr, SpaceStr)
            NextSearchPos = SearchPos
            LevelCount = LevelCount + 1
        Loop

        GetThisLevel = LevelCount
    End Function

End Module
