Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO


Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Walks the node tree in the consolidation list file depth first and writes one quoted row per
    ''' node to the logic file, then passes that file to DoCompileLogic. Each INI section lists its
    ''' children as "ChildnameN" keys, and the child count for the child in slot N is stored as
    ''' "NumChildrenN" in that same parent section. When the root has no NumChildren value, no file
    ''' is written and nothing is compiled.
    ''' </summary>
    Public Sub CreateByRowLogic(ByVal ConsolListFileName As String, ByVal LogicFileName As String, _
                                ByVal AvgType As String, ByVal ShowTopLevelForecast As Int16)
        '*********************************************************************************************
        '*******This sub assumes the SCL FileName is set to what it SHOULD BE or has been set to******
        '*********************************************************************************************
        '*********************************************************************************************
        '*******For Forecast Preparation, the AvgType parameter controls what is put into the logic****
        '*******The different levels for which an Avg Node can be calculated are done on consol nodes*
        '*******Avg Type can be: "Consol" - Average just those nodes which consolidate--Aug 2012*****
        '*******Avg Type can be: "Avg" - Average just those nodes which do NOT consolidate***************
        '*******Avg type can be: "Both" - Do both avg types "Avg" and "Consol"*****************************
        '*******A level designation, however, assumes that the children of a given level must take  *****
        '*******The same average type. Ex. All children at level 4 will be of the same avg type,******
        '*******Although all children at different levels could be different*************************************
        '*********************************************************************************************
        Dim iError As Int16
        Dim IniPath As String
        Dim NChildren As String
        Dim i As Int16
        Dim fnum As Int16
        Dim CurrentParent, CurrentParentParent, CurrentChild As String
        ' NChildArray, NChildThisLevelArray and NChildrenArray form a stack indexed by
        ' ParentLevel. They hold the parent section name at each level, the slot being visited
        ' there, and how many slots that parent has.
        Dim NChildArray() As String
        Dim NChildrenArray() As Int16
        Dim NChildThisLevelArray() As Int16
        Dim ChildNum As Int16
        Dim ParentLevel As Int16
        Dim NumChildrenThisLvl As Int16
        Dim ParentPeriod As Int16
        Dim LevelSpaceArray() As String
        Dim ConsolListFullPath As String
        Dim KeepLooping As Int16

        ConsolListFullPath = ConsolListFileName

        CurrentParent = ReadINIString("Root", "Name", ConsolListFullPath, iError)
        ' Index 0 is used only as the stop signal and the upper bound is 5, so the walk can go at
        ' most five levels deep with the root at level 1. A deeper tree would index past the end
        ' of these arrays.
        ReDim NChildArray(5)
        ReDim NChildrenArray(5)
        ReDim NChildThisLevelArray(5)
        ReDim LevelSpaceArray(5)

        ' LevelSpaceArray(i) holds 3*i spaces. A row at level 2 therefore gets six leading spaces
        ' inside its quotes, and this indentation is how depth is recorded in the logic file.
        LevelSpaceArray(0) = ""
        For i = 1 To 5
            LevelSpaceArray(i) = LevelSpaceArray(i - 1) & Space(3)
        Next i
        ParentLevel = 1
        NChildThisLevelArray(ParentLevel) = 1
        NChildArray(ParentLevel) = CurrentParent
        ' The root's own count is read without a slot suffix, as the plain "NumChildren" key in
        ' the section named after the root.
        NChildren = ReadINIString(NChildArray(ParentLevel), "NumChildren", ConsolListFullPath, iError)
        If NChildren <> "" Then
            ' CInt throws if the root's NumChildren value is not numeric.
            NChildrenArray(1) = CInt(NChildren)

            ' Creating and closing the file first leaves it present and empty before the writer
            ' opens it.
            File.Create(LogicFileName).Close()
            Dim SW As New System.IO.StreamWriter(LogicFileName)
            ' Under Consol or Both, the root itself is written first with no indentation.
            If AvgType = "Consol" Or AvgType = "Both" Then
                SW.WriteLine("""" & CurrentParent & """")
            End If

            '-------------------------------------------------------------------------
            'CHANGES 1/28/09
            CurrentChild = CurrentParent
            '-------------------------------------------------------------------------

            If ShowTopLevelForecast Then
                Dim dotfcstpos As Int16
                ' The suffix must end the name and have something before it. For "East.CON.MTX"
                ' (12 characters), the position is 5 = 12 - 8 + 1, so "East.TopLevelFcst.MTX" is
                ' written. A bare ".CON.MTX" gives position 1 and is skipped.
                dotfcstpos = InStrRev(CurrentChild, ".CON.MTX", , CompareMethod.Text)
                If dotfcstpos > 1 And dotfcstpos = Len(CurrentChild) - Len(".CON.MTX") + 1 Then
                    Dim TLfile As String
                    TLfile = Mid(CurrentChild, 1, dotfcstpos - 1) & ".TopLevelFcst.MTX"
                    SW.WriteLine("""" & TLfile & """")
                End If
            End If

            ' Uses the same suffix test as above but emits the ".AVG.MTX" name, and only for Avg
            ' or Both. A root name without the ".CON.MTX" ending gets no average row.
            If AvgType = "Avg" Or AvgType = "Both" Then
                Dim amposc As Int16
                Dim AvgFilec As String
                amposc = InStrRev(CurrentChild, ".CON.MTX", , CompareMethod.Text)
                If amposc > 1 And amposc = Len(CurrentChild) - Len(".CON.MTX") + 1 Then
                    AvgFilec = Mid(CurrentChild, 1, amposc - 1) & ".AVG.MTX"
                    SW.WriteLine("""" & AvgFilec & """")
                End If
            End If

            ' The outer loop runs while KeepLooping is -1 and stops only when the stack pops below
            ' level 1.
            KeepLooping = -1
            Do While KeepLooping = -1
                ' Format(n, "") turns the slot number into plain digits. For example, slot 3 of
                ' parent "Total" reads key "Childname3" in section "Total".
                CurrentChild = ReadINIString(NChildArray(ParentLevel), "Childname" & Format(NChildThisLevelArray(ParentLevel), ""), ConsolListFullPath, iError)
                ' When IsConsol returns 0 for a non-empty name, the node is written as a plain row
                ' whatever AvgType is. Any other name goes to the Else branch, which writes the
                ' consolidated, top-level forecast and average rows that the settings call for.
                If IsConsol(CurrentChild) = 0 And CurrentChild <> "" Then
                    SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & CurrentChild & """")
                Else
                    If (AvgType = "Consol" Or AvgType = "Both") And CurrentChild <> "" Then
                        SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & CurrentChild & """")
                    End If
                    If ShowTopLevelForecast Then
                        Dim dotfcstpos As Int16
                        dotfcstpos = InStrRev(CurrentChild, ".CON.MTX", , CompareMethod.Text)
                        If dotfcstpos > 1 And dotfcstpos = Len(CurrentChild) - Len(".CON.MTX") + 1 Then
                            Dim TLfile As String
                            TLfile = Mid(CurrentChild, 1, dotfcstpos - 1) & ".TopLevelFcst.MTX"
                            SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & TLfile & """")
                        End If
                    End If
                    If AvgType = "Avg" Or AvgType = "Both" Then
                        Dim amposc As Int16
                        Dim AvgFilec As String
                        amposc = InStrRev(CurrentChild, ".CON.MTX", , CompareMethod.Text)
                        If amposc > 1 And amposc = Len(CurrentChild) - Len(".CON.MTX") + 1 Then
                            AvgFilec = Mid(CurrentChild, 1, amposc - 1) & ".AVG.MTX"
                            SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & AvgFilec & """")
                        End If
                    End If
                End If

                ' The child's count is taken from the parent's section under the child's slot
                ' number, not from the child's own section. A missing value counts as zero
                ' children.
                NChildren = ReadINIString(NChildArray(ParentLevel), "NumChildren" & Format(NChildThisLevelArray(ParentLevel), ""), ConsolListFullPath, iError)
                If NChildren <> "" Then
                    NumChildrenThisLvl = CInt(NChildren)
                Else
                    NumChildrenThisLvl = 0
                End If

                ' Each pass pushes the current child as the new parent, moves to its first slot
                ' and writes that node. This repeats while the first child also has children, so
                ' the walk goes straight down along first children until it reaches a zero or
                ' missing count.
                Do While NumChildrenThisLvl > 0
                    ParentLevel = ParentLevel + 1
                    NChildArray(ParentLevel) = CurrentChild
                    NChildThisLevelArray(ParentLevel) = 1
                    NChildrenArray(ParentLevel) = NumChildrenThisLvl
                    CurrentChild = ReadINIString(NChildArray(ParentLevel), "Childname" & Format(NChildThisLevelArray(ParentLevel), ""), ConsolListFullPath, iError)
                    If IsConsol(CurrentChild) = 0 And CurrentChild <> "" Then
                        SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & CurrentChild & """")
                    Else
                        If (AvgType = "Consol" Or AvgType = "Both") Then
                            SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & CurrentChild & """")
                        End If
                        If ShowTopLevelForecast Then
                            Dim dotfcstpos As Int16
                            dotfcstpos = InStrRev(CurrentChild, ".CON.MTX", , CompareMethod.Text)
                            If dotfcstpos > 1 And dotfcstpos = Len(CurrentChild) - Len(".CON.MTX") + 1 Then
                                Dim TLfile As String
                                TLfile = Mid(CurrentChild, 1, dotfcstpos - 1) & ".TopLevelFcst.MTX"
                                SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & TLfile & """")
                            End If
                        End If
                        If (AvgType = "Avg" Or AvgType = "Both") And CurrentChild <> "" Then
                            Dim amposc As Int16
                            Dim AvgFilec As String
                            amposc = InStrRev(CurrentChild, ".CON.MTX", , CompareMethod.Text)
                            If amposc = Len(CurrentChild) - Len(".CON.MTX") + 1 And amposc > 1 Then
                                AvgFilec = Mid(CurrentChild, 1, amposc - 1) & ".AVG.MTX"
                                SW.WriteLine("""" & LevelSpaceArray(ParentLevel) & AvgFilec & """")
                            End If
                        End If
                    End If
                    ' The count is read for slot 1 of the newly pushed parent, which decides
                    ' whether the descent continues one level further.
                    NChildren = ReadINIString(NChildArray(ParentLevel), "NumChildren" & Format(NChildThisLevelArray(ParentLevel), ""), ConsolListFullPath, iError)
                    If NChildren <> "" Then
                        NumChildrenThisLvl = CInt(NChildren)
                    Else
                        NumChildrenThisLvl = 0
                    End If
                Loop
                ' After the descent, the walk steps up one level when the current slot is the last
                ' one of its parent, then advances the slot. Example: root with C1 (2 leaves) and
                ' C2 (no children). Level 2 slot 1 < 2, so it moves to slot 2. On the next pass
                ' slot 2 >= 2, so it pops to level 1, which moves to slot 2 (C2). After C2, the
                ' walk pops to level 0.
                If NChildThisLevelArray(ParentLevel) >= NChildrenArray(ParentLevel) Then
                    ParentLevel = ParentLevel - 1
                End If
                NChildThisLevelArray(ParentLevel) = NChildThisLevelArray(ParentLevel) + 1
                ' Level 0 means every slot of the root has been visited.
                If ParentLevel = 0 Then
                    KeepLooping = 0
                End If
            Loop

            'ADD 9/21/12
            SW.WriteLine("""~WorkRow""")
            SW.WriteLine("""~WorkRow1""")
            ' The writer is closed before the file is handed to DoCompileLogic, so every buffered
            ' row is on disk by then.
            SW.Close()
            DoCompileLogic(LogicFileName, "")
        End If
    End Sub
    ''' <summary>
    ''' Saves a consolidated matrix in a fixed order: matrix variables are written first, then the
    ''' matrix file, then the optional DMF and zip copies, then the projection log, and finally the
    ''' metrics.
    ''' </summary>
    Public Sub DoSaveMatrixConsol(ByVal hMatrixSales As Long, ByVal MatrixFileName As String)
        'SubNote: This sub saves a matrix when doing a consolidation.
        'It also AUTOMATICALLY stores the metrics of the file saved to metric location 4
        GlobDoingConsol = -1
        ' GlobDoingConsol stays -1 only while SetMatrixVarsInFile runs and is reset to 0 right
        ' after. The extra parentheses pass a copy of the handle, so a ByRef parameter cannot
        ' change the caller's variable.
        SetMatrixVarsInFile((hMatrixSales), GlobLastActMonth, "")
        GlobDoingConsol = 0
        ' CInt throws an OverflowException if the Long handle lies outside the Int32 range.
        EncoreFunctions.SaveMatrix(CInt(hMatrixSales), MatrixFileName, 1)
        If GlobSaveDMF Then
            SaveDMF(hMatrixSales, MatrixFileName)
        End If
        If GlobSaveZip Then
            SaveZip(MatrixFileName)
        End If
        ' The log is written with whatever GLobLoggingProjections holds at save time; nothing in
        ' this module assigns it.
        SaveProjLoggingFile(MatrixFileName, GLobLoggingProjections, "")
        EncoreFunctions.SetMatrixMetrics(CInt(hMatrixSales), 4, 0)
    End Sub
    ''' <summary>
    ''' Returns the LastActMonth stored in the first existing data file found under the Level1
    ''' parent, skipping elimination nodes. For a child with children it checks its non-elims
    ''' grandchildren in order; for a childless child it checks the child itself. When no file is
    ''' found, it returns the current GlobLastActMonth.
    ''' </summary>
    Public Function GetFirstChildLastAstMonth(ByVal SCLFileName As String) As Int16
        '14MAR20 !Note: This works for a level 1 and 2 SCL file only !!!!!!!!!!
        '---------------------------------------------------------------------
        '----------------DETERMINES LASTACTMONTH------------------------------
        '---------------------------------------------------------------------
        'Open the first child file and read the metrics to determine the     '
        'LastActMonth--Takes the Base Year LastActMonth for the first child -
        'in the SCL file                                                     '
        '---------------------------------------------------------------------

        Dim iError As Int16
        Dim L1Parent, NumChildrenThisLevel, ChildName As String
        Dim ChildNumThisLevel, ParentLevelArray(), NumChildrenThisLevelArray() As Short
        Dim ParentLevel, MaxLevel As Int16
        Dim ParentChildName As String
        Dim NewParent As String
        Dim ParentNumChildren, ParentChildNum, ChildNumChildren, ChildNum As Int16
        Dim FoundExistingDataFile As Boolean
        Dim FileName As String
        Dim hMtx1 As Int32
        Dim VarName, VarValue As String
        Dim VarSet As Int32

        FoundExistingDataFile = False
        FileName = ""
        L1Parent = "Level1"
        ' The "Parent1" key of section "Level1" names the top parent, and that parent's section
        ' lists the children to scan.
        L1Parent = ReadINIString(L1Parent, "Parent1", SCLFileName, iError)
        NumChildrenThisLevel = ReadINIString(L1Parent, "NumChildren", SCLFileName, iError)

        If NumChildrenThisLevel <> "" Then
            If IsNumeric(NumChildrenThisLevel) Then
                ' Under Option Strict Off the numeric string converts implicitly to Int16.
                ParentNumChildren = NumChildrenThisLevel
                For ParentChildNum = 1 To ParentNumChildren

                    ChildName = ReadINIString(L1Parent, "ChildName" & Format(ParentChildNum, ""), SCLFileName, iError)
                    ' Both substrings are tested because "Eliminations" does not contain "Elims".
                    ' Under CompareMethod.Text the match ignores case, so any name containing
                    ' either word is skipped.
                    If InStr(ChildName, "Elims", CompareMethod.Text) = 0 And InStr(ChildName, "Eliminations", CompareMethod.Text) = 0 Then
                        'This child is not an elims node
                        'Lets see if it has a consolidated file
                        NumChildrenThisLevel = ReadINIString(L1Parent, "NumChildren" & Format(ParentChildNum, ""), SCLFileName, iError)
                        ChildNumChildren = 0
                        If NumChildrenThisLevel <> "" Then
                            If IsNumeric(NumChildrenThisLevel) Then
                                ChildNumChildren = NumChildrenThisLevel
                                If ChildNumChildren > 0 Then
                                    'ChildName is now the NewParent
                                    NewParent = ChildName
                                    For ChildNum = 1 To ChildNumChildren
                                        ChildName = ReadINIString(NewParent, "ChildName" & Format(ChildNum, ""), SCLFileName, iError)
                                        If InStr(ChildName, "Elims", CompareMethod.Text) = 0 And InStr(ChildName, "Eliminations", CompareMethod.Text) = 0 Then
                                            'This child is not an elims node
                                            'lets see if it has a file
                                            FileName = GlobDataPath & ChildName
                                            ' Exit For leaves only the grandchild loop. Setting
                                            ' ParentChildNum to its last value makes the outer For
                                            ' end at its next Next, so the first existing file
                                            ' wins.
                                            If FileExists(FileName) Then
                                                FoundExistingDataFile = True
                                                ParentChildNum = ParentNumChildren
                                                Exit For
                                            End If
                                        End If
                                    Next ChildNum

                                Else
                                    'This is a level 1 SCL and the first child does not consolidate
                                    'So lets use it anyway
                                    FileName = GlobDataPath & ChildName
                                    ' Here Exit For leaves the outer child loop directly.
                                    If FileExists(FileName) Then
                                        FoundExistingDataFile = True
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next ParentChildNum
            End If
        End If

        If FoundExistingDataFile Then
            ' The found file is loaded into a new matrix and its LastActMonth variable is read.
            ' The string comes from GetAPIString applied to the value GetMatrixVar returns.
            hMtx1 = EncoreFunctions.CreateMatrix(1, 0, 0)
            EncoreFunctions.GetMatrix(hMtx1, FileName)
            VarName = "LastActMonth"
            VarValue = ""

            VarSet = EncoreFunctions.GetMatrixVar(hMtx1, VarName, VarValue)
            NumChildrenThisLevel = EncoreFunctions.GetAPIString(VarSet)
            ' An empty variable gives month 1. A value that is not numeric makes CInt throw.
            If NumChildrenThisLevel <> "" Then
                GetFirstChildLastAstMonth = CInt(NumChildrenThisLevel)
            Else
                GetFirstChildLastAstMonth = 1
            End If
        Else
            ' Without any existing child file, the global month is returned unchanged.
            GetFirstChildLastAstMonth = GlobLastActMonth
        End If

    End Function

    ''' <summary>
    ''' Finds the elimination child under the Level1 parent and builds its matrix from the other
    ''' children's files. The row mappings come from the model control file. The matrix is then
    ''' calculated and saved, and the result of DoConsolidateSCLFile for the whole node is returned.
    ''' It returns 0 when the file is missing or has no elims child.
    ''' </summary>
    Public Function DoCalcEliminations(ByVal FileName As String, ByVal DataPath As String, _
                                        ByVal ConsolType As String, ByVal CurrFiscalYear As Int16, _
                                        ByVal CreateLongRowNames As Int16, ByVal CountPref As String, _
                                        ByVal ConsolSetNodeNames As Int16, ByVal OverrideLogicFile As String) As Int16
        '----------------------------------------------------------------------------------------
        'CALCULATES ELIMINATIONS (SPECIALLY DEFINED CALCS) FOR A GIVEN CONSOLIDATION FILE. IT ALSO
        'CONSOLIDATES THE NODE AFTERWARDS USING THE sub DoConslidateSCLFile.  IT READS THE ELIMS
        'INFORMATION FOR A GIVEN ENTITY AFTER DETERMINING THAT IT HAS AN ELIMS NODE. IT WILL
        'TERMINATE IF NO ELIMS CHILD NODES ARE FOUND.  IT ASSUMES THAT THE ELIMS NODE IS A DIRECT
        'CHILD OF THE TOTAL NODE IN A LEVEL 2 SCL FILE.
        'AT PRESENT, THE ASSUMPTION IS MADE THAT THE SCL FILENAME HAS NOT BEEN SET YET--MEANING
        'IT IS SET TO THE DESIRED VALUE (ACTUAL v. BUDGET) BEFORE THIS SUB IS CALLED.
        'NOTE: IT IS NOT RESET IN THIS SUB

        'Specific Changes:
        'FileName is the name of the SCL node being consolidated and Elims is calculated
        'for FileName AFTER its children have been calculated and saved as .CON.MTX files.  This program
        'will open the .CON.MTX file (DataPath & ChildName) and apply eliminations (specifically
        'defined calcs) and save the .MTX file back to DataPath & ChildName.
        '-------------------------------------------------------------------------------------------
        Dim iError As Int16
        Dim ElimsChildname As String
        '

        Dim IniSection As String
        Dim ElimsSection As String
        Dim NumElims As String
        Dim ChildName As String
        Dim AvgFilec As String
        Dim ElimsFileName As String
        Dim NumChildrenThisLevel As String
        Dim CFileName As String
        Dim fnum_Renamed, i, NumElimsInt, ChildNum As Int16
        Dim foundElimsnode As Boolean
        Dim ConsolType1 As String
        Dim FromRow, ToRow As String
        Dim ReverseSign As String
        Dim hInfoBlock As Long
        Dim BuildString As String
        Dim StopConsol As Int16
        Dim FromRowNum, ToRowNum, ReverseSignOK As Int16
        Dim FullChildFileName, ConsolFileName As String
        Dim ElimsMtx As EncoreFunctions.lpExtract

        ElimsChildname = ""
        ' A missing consolidation file returns 0 before any INI reads or matrix work.
        If Not FileExists(FileName) Then
            DoCalcEliminations = 0
            Exit Function
        End If

        'find the elims pattern to search on
        IniSection = "Level1"
        IniSection = ReadINIString(IniSection, "Parent1", FileName, iError)
        NumElims = ReadINIString(IniSection, "NumChildren", FileName, iError)

        If NumElims <> "" Then
            If IsNumeric(NumElims) Then
                NumElimsInt = NumElims
                For ChildNum = 1 To NumElimsInt
                    ChildName = ReadINIString(IniSection, "ChildName" & Format(ChildNum, ""), FileName, iError)

                    ' The first child whose name contains either word, ignoring case, becomes the
                    ' elims node. Its name is used directly as the file name under DataPath.
                    If InStr(ChildName, "Elims", CompareMethod.Text) > 0 Or InStr(ChildName, "Eliminations", CompareMethod.Text) > 0 Then
                        foundElimsnode = True
                        ElimsChildname = ChildName
                        Exit For
                    End If
                Next ChildNum
            End If
        End If

        If foundElimsnode Then
            '***********************************************************************************************
            '****************FIND ALL OF THE CHILDREN IN THE FILE------------------------------------------
            '***********************************************************************************************
            '----------------GET THE FIRST CHILD TO BE CONSOLIDATED FILENAME NOT ELIMS--------------------
            '----------------------------------------------------------------------------------------------

            GlobLastActMonth = GetFirstChildLastAstMonth(FileName)

            ElimsFileName = DataPath & ElimsChildname

            ' The elims file is loaded into the shared hMatrixSales matrix to take its layout and
            ' variables. The matrix is then zeroed so only the extracted rows carry values.
            EncoreFunctions.GetMatrix(hMatrixSales, ElimsFileName)
            GetMatrixVarsFromFile(hMatrixSales)
            EncoreFunctions.ZeroMatrix(hMatrixSales)
            ' Column names are set from the global GlobCurrFiscalYear, not from the CurrFiscalYear
            ' parameter.
            fnum_Renamed = GlobCurrFiscalYear
            SetFMColNames(hMatrixSales, fnum_Renamed, GlobModelName, GlobFYEnd)
            DoSetLastActMonth(Format(GlobLastActMonth, ""), "")
            CFileName = GetControlFileName(GlobModelName)

            'SET THE EXTRACT VARIABLE
            ElimsMtx.MtxFirstCol = 1
            ElimsMtx.FileFirstCol = 1
            ElimsMtx.NumCols = EncoreFunctions.VLastCol
            ElimsMtx.NumRows = 1
            '********************************************************************************************
            '*************LOOP THROUGH EACH CHILD NODE AND BRING INTO ELIMS MATRIX*****************************
            '*************CALCULATES THE ELIMINATIONS NODE***********************************************
            'Note: The layout assumes that a consolidated MATRIX FILE EXISTS FOR THIS SCL FILE.
            '*******************************************************************************************
            For ChildNum = 1 To NumElimsInt
                ChildName = ReadINIString(IniSection, "ChildName" & Format(ChildNum, ""), FileName, iError)
                ' Option Compare Text makes this name test ignore case, so only the elims node
                ' itself is excluded.
                If ChildName <> ElimsChildname Then
                    FullChildFileName = DataPath & ChildName
                    If FileExists(FullChildFileName) Then
                        'Now bring in all of the children into the elims matrix or add them into
                        'the elims matrix depending on whether it is a plug or difsp calc
                        ElimsSection = "ElimCalcs"
                        ' The rules are reread from the control file's ElimCalcs section for every
                        ' child. NumElims is reused for the rule count, while the child loop keeps
                        ' its bound in NumElimsInt.
                        NumElims = ReadINIString(ElimsSection, "NumElims", CFileName, iError)
                        If NumElims <> "" Then
                            If IsNumeric(NumElims) Then
                                For i = 1 To NumElims
                                    FromRow = ReadINIString(ElimsSection, "FromRow" & Format(i, ""), CFileName, iError)
                                    ToRow = ReadINIString(ElimsSection, "ToRow" & Format(i, ""), CFileName, iError)
                                    ReverseSign = ReadINIString(ElimsSection, "ReverseSign" & Format(i, ""), CFileName, iError)
                                    ' Row names are resolved in hMatrixSales, and a rule is
                                    ' skipped unless both rows are found (number above 0).
                                    FromRowNum = EncoreFunctions.GetRowNum(hMatrixSales, FromRow)
                                    ToRowNum = EncoreFunctions.GetRowNum(hMatrixSales, ToRow)
                                    If FromRowNum > 0 And ToRowNum > 0 Then
                                        ElimsMtx.MtxFirstRow = ToRowNum
                                        ElimsMtx.FileFirstRow = FromRowNum
                                        ' ReverseSign "Yes", compared ignoring case, selects
                                        ' extract mode 3; any other value selects mode 2. Example:
                                        ' children A and B plus Elims with 2 rules gives 4
                                        ' extracts, each child's FromRow landing on the same
                                        ' ToRow.
                                        If ReverseSign = "Yes" Then
                                            EncoreFunctions.ExtractMatrixFile(hMatrixSales, 3, FullChildFileName, ElimsMtx, 0)
                                        Else
                                            EncoreFunctions.ExtractMatrixFile(hMatrixSales, 2, FullChildFileName, ElimsMtx, 0)
                                        End If
                                    End If
                                Next i
                            End If
                        End If
                    End If
                End If
            Next ChildNum

            '*****************************************************************************************************************
            '--------------------------CALC ELIMS MATRIX---------------------------------
            CalcMatrix(hMatrixSales)
            ' The calculated elims matrix is saved back over the file it was loaded from before
            ' the node is consolidated.
            DoSaveMatrixBatch(ElimsFileName, "")

            'Now lets DoConsolidate the topmost node in the current SCL file,
            'folling the same pattern as processing ELimsChildname

            DoCalcEliminations = DoConsolidateSCLFile(FileName, DataPath, ConsolType, CurrFiscalYear, CreateLongRowNames, CountPref, ConsolSetNodeNames, OverrideLogicFile, "")
        Else
            ' StopConsol is never assigned here, so a file without an elims child returns 0, the
            ' same as a missing file.
            DoCalcEliminations = StopConsol
        End If

    End Function
End Module
