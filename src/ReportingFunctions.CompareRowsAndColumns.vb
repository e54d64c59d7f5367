Option Compare Text
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Math
Partial Module ReportingFunctions


    ''' <summary>
    ''' Sets up a column comparison from a spec file named in RepSpecArg, swaps in a fresh matrix
    ''' for it and publishes its first page of columns, description, column names and extra
    ''' variables as exec variables; later calls while the comparison is active only republish the
    ''' current FirstCol/LastCol.
    ''' </summary>
    Public Sub PrintCompareColumns(ByVal RepSpecArg As String)

        Dim hMatrixLocal As Integer = hMatrix
        Dim GlobColFileNumber As Short
        Dim GlobColFile As String
        Dim strPos As Short
        Dim ConsolidationSpecFileName As String
        Dim strPos2 As Short
        Dim CSFFileName As String
        Dim NumFiles As Short
        Dim NumItems As Short
        Dim ColumnsPerFile As Short
        Dim ColumnsPerFileSpec As Short
        Dim CCFileName As String
        Dim TmpString As String
        Dim SearchString As String
        Dim ItemName As String
        Dim ItemNumber As Short
        Dim ItemText As String
        Dim ArgText As String
        Dim BigLogoFile, SmallLogoFile As String
        Dim CommaPosition, HasColorFlag As Short
        Dim NumArgs As Short

        SearchString = "ConsolSpecFile"
        TmpString = ""
        ItemText = GetAPIString(GetMatrixVar(hMatrixLocal, SearchString, TmpString))
        ' Once a comparison is set up, GlobDoingCC is nonzero or further column pages remain, so
        ' repeat calls skip all parsing and only refresh the column range for the current page.
        If (StillMoreColumnsToPrint = -1) Or (GlobDoingCC <> 0) Then
            SetExecVariable("FirstCol", Format(GlobFirstByCol))
            SetExecVariable("LastCol", Format(GlobLastByCol))
            Exit Sub
        End If

        ' The logo names are read from the sales matrix before hMatrix is replaced, and are
        ' written back onto the new matrix at the end so logos still print.
        Dim hMatrixSalesLocal As Integer = hMatrixSales

        SearchString = "BigLogoFileName"
        TmpString = ""
        BigLogoFile = GetAPIString(GetMatrixVar(hMatrixSalesLocal, SearchString, TmpString))
        SearchString = "SmallLogoFileName"
        TmpString = ""
        SmallLogoFile = GetAPIString(GetMatrixVar(hMatrixSalesLocal, SearchString, TmpString))

        ' check first to see if there is a color argument
        CommaPosition = InStr(RepSpecArg, "'", CompareMethod.Text)
        strPos = InStr(RepSpecArg, Chr(34), CompareMethod.Text)
        If (strPos < CommaPosition And strPos <> 0) Or (strPos > 0 And CommaPosition = 0) Then
            CommaPosition = strPos
            HasColorFlag = -1
        End If
        ' With "3'Sales.CSF", the delimiter is at position 2, so the column file number is 3 and
        ' ArgText is "Sales.CSF"; a leading delimiter, or no delimiter at all, gives number 0 and
        ' drops only the first character.
        If CommaPosition > 1 Then
            ' 8/24/05
            GlobColFileNumber = Val(Mid(RepSpecArg, 1, CommaPosition - 1))
            ArgText = Mid(RepSpecArg, CommaPosition + 1)
        Else
            GlobColFileNumber = 0
            ArgText = Mid(RepSpecArg, 2)
        End If
        '10/19/01 See if there is also a folder item for the column comparison being passed in the options
        ' 3/18/14 Fixed to handle case where filename and extension are specified without a wildcard (Main_File.FP)
        ' and a possible Folder Item doesn't appear before a non-filtered set of columns ('5,'SurvivalCent)
        If HasColorFlag = 0 Then
            CommaPosition = InStr(ArgText, "'", CompareMethod.Text)
        Else
            CommaPosition = 0
        End If
        strPos = InStr(ArgText, Chr(34), CompareMethod.Text)
        If (strPos < CommaPosition And strPos <> 0) Or (strPos > 0 And CommaPosition = 0) Then
            CommaPosition = strPos
        End If
        ColumnsPerFile = 0

        ' For "Sales.CSF'Region,4", the delimiter is at 10 and the comma at 17, so the file name
        ' is "Sales.CSF" and ColumnsPerFile becomes 4; a non-numeric value after the comma leaves
        ' it 0.
        If CommaPosition = 0 Then
            ConsolidationSpecFileName = ArgText
        Else
            ConsolidationSpecFileName = Mid(ArgText, 1, CommaPosition - 1)
            If Len(ArgText) > CommaPosition Then
                ' Check if there is a columns per file item, if not don't proceed 1/18/02
                strPos2 = InStr(ArgText, ",", CompareMethod.Text)
                If (strPos2 > CommaPosition) And (Len(ArgText) > strPos2) Then
                    ArgText = Mid(ArgText, strPos2 + 1)
                    If IsNumeric(ArgText) Then ColumnsPerFile = Val(ArgText)
                End If
            End If
        End If

        '8/10/00
        If GlobColFileNumber > 0 Then
            ' 8/24/05
            GlobColFile = GetAPIString(GetColName(hMatrix, GlobColFileNumber))
        Else
            GlobColFile = ""
        End If
        ' Option Compare Text makes the ".CSF" test below case-insensitive, so ".csf" takes the
        ' same branch.
        ItemText = ExpandArgument(ConsolidationSpecFileName, GlobLastActMonth, GlobCurrFiscalYear)
        CSFFileName = ItemText
        ' figure out if the file has what kind of extension has been specified in 
        ' the function name after the $
        TmpString = DoBatchFileParsing("ExtensionOnly", CSFFileName)
        ' if no directory given then add path of directory of report spec file (a full path has a drive, a "\\"
        ' share or, under Mono, a leading "/")
        If InStr(CSFFileName, ":", CompareMethod.Text) = 0 And InStr(CSFFileName, "\\", CompareMethod.Text) = 0 And Left(CSFFileName, 1) <> "/" Then
            CSFFileName = ExtractPath(RepSpecFile) & CSFFileName
        End If 'files from the current directory will not have : as second character.

        ' If the file is missing, nothing is set up and no exec variables change.
        If FileExists(CSFFileName) Then
            ' The current matrix is kept in GlobSavehMatrixSales before hMatrix is replaced by an
            ' empty one that the comparison call fills.
            GlobSavehMatrixSales = hMatrix
            GlobDoingCC = -1 '6/21/00 will be turned off in Get Matrix.
            hMatrix = CreateMatrix(1, 0, 0)

            If TmpString = ".CSF" Then
                GlobColCount = CSFByColComparison(hMatrix, CSFFileName, GlobColFileNumber, GlobColFile, 0, -1, ColumnsPerFile)
                ' 8/24/05
                SetExecVariable("LastCol", Format(VLastCol))
            Else
                Dim SavFirstLevel As Short
                Dim SavLastLevel As Short
                Dim ConsolNodesFirstFlag As Short
                ' 8/24/05
                SavFirstLevel = 0
                SavLastLevel = 5
                GetExecVariable("FirstLevel", ItemText)
                If ItemText <> "" Then
                    SavFirstLevel = CType(ItemText, System.Int16)
                End If
                GetExecVariable("LastLevel", ItemText)
                If ItemText <> "" Then
                    SavLastLevel = CType(ItemText, System.Int16)
                End If
                GetExecVariable("ConsolNodesFirst", ItemText)
                If ItemText = "Yes" Then
                    ConsolNodesFirstFlag = -1
                Else
                    ConsolNodesFirstFlag = 0
                End If

                GlobColCount = SCLByColComparison(hMatrix, CSFFileName, GlobColFileNumber, GlobColFile, 0, -1, SavFirstLevel, SavLastLevel, ConsolNodesFirstFlag)
                ' 8/24/05
                SetExecVariable("LastCol", Format(GlobColCount))
            End If
            GlobMaxByCol = GlobColCount
            GlobFirstByCol = 1
            GlobLastByCol = GlobColCount

            ' With 30 columns and 12 per page, this publishes columns 1 to 12 and sets
            ' StillMoreColumnsToPrint to -1, so later calls take the early exit.
            If GlobLastByCol > GlobColumnsPerPage Then
                GlobLastByCol = GlobColumnsPerPage
                StillMoreColumnsToPrint = -1
            Else
                StillMoreColumnsToPrint = 0
            End If
            SetExecVariable("FirstCol", Format(GlobFirstByCol))
            SetExecVariable("LastCol", Format(GlobLastByCol))
            GlobPagesToPrint = 0
            GlobDidCCInReport = -1
            SetExecVariable("DoingColumnComparison", "1")
            ' A ColumnsPerFile value other than 1 makes the name count come from NumFiles instead
            ' of NumColumns and turns DoingColumnComparison back off; if neither key exists,
            ' NumFiles stays 0 and no ColName variables are set.
            ColumnsPerFileSpec = 1

            ItemText = ReadINIString("ColumnsPerFile", "ColumnsPerFile", CSFFileName, NumArgs)
            If ItemText <> "" Then ColumnsPerFileSpec = CType(ItemText, System.Int16)
            ItemName = "Overall"
            If ColumnsPerFileSpec = 1 Then
                ItemText = ReadINIString(ItemName, "NumColumns", CSFFileName, NumArgs)
            Else
                SetExecVariable("DoingColumnComparison", "0")
                ItemText = ReadINIString(ItemName, "NumFiles", CSFFileName, NumArgs)
            End If
            If ItemText <> "" Then NumFiles = CType(ItemText, System.Int16)

            ItemText = ReadINIString(ItemName, "Description", CSFFileName, NumArgs)
            If ItemText = "" Then ItemText = "Column Comparison"
            SetExecVariable("Description", ItemText)
            SetExecVariable("CCFileName", CSFFileName)

            ' ColName1 to ColNameN take the column names of the newly built matrix, not of the
            ' saved one.
            For ItemNumber = 1 To NumFiles
                CCFileName = GetAPIString(GetColName(hMatrix, ItemNumber))
                SetExecVariable("ColName" & Format(ItemNumber), CCFileName)
            Next ItemNumber

            ' 6/30/04 - Support "other variables for any other kind of
            ' Consolidation (not just DATCL)
            ItemName = "OtherVariables"
            ' Each NameN/ValueN pair becomes an exec variable, with the value expanded first;
            ' entries with an empty name are skipped.
            ItemText = ReadINIString(ItemName, "NumOtherVariables", CSFFileName, NumArgs)
            If ItemText <> "" Then
                For ItemNumber = 1 To CInt(ItemText)
                    SearchString = ReadINIString(ItemName, "Name" & Format(ItemNumber), CSFFileName, NumArgs)
                    CCFileName = ExpandExecVariable(ReadINIString(ItemName, "Value" & Format(ItemNumber), CSFFileName, NumArgs))
                    ' 6/30/04
                    If SearchString <> "" Then SetExecVariable(SearchString, CCFileName)
                Next ItemNumber
            End If

            ' 3/3/04 Restore the saved logo file names
            SetMatrixVar(hMatrix, "BigLogoFileName", BigLogoFile)
            SetMatrixVar(hMatrix, "SmallLogoFileName", SmallLogoFile)
        End If

    End Sub

    ''' <summary>
    ''' Sets up a ranked row comparison once per report from the quoted spec file in RepSpecArg and
    ''' publishes its row range, column names, extra variables and footnotes.
    ''' </summary>
    Public Sub PrintCompareRows(ByVal RepSpecArg As String)

        Dim TotalColumns As Short
        Dim ColumnSeqNumber As Short
        Dim TopBottomStr As String
        Dim TopBottomNum As Short
        Dim GlobColFileNumber As Short
        Dim GlobColFile As String
        Dim strPos As Short
        Dim RowSpecFileName As String
        Dim RCFileName As String
        Dim NumItems As Short
        Dim TmpString As String
        Dim SearchString As String
        Dim ItemName As String
        Dim ItemNumber As Short
        Dim ItemText As String
        Dim CommaPosition As Short
        Dim FirstByRowGlob, LastByRowGlob As Short
        Dim NumArgs As Short

        ' GlobDidRankedRowsInReport is set to -1 below, so later calls in the same report do
        ' nothing, as do calls made while a comparison matrix is active.
        If Not ((GlobDidRankedRowsInReport = -1) Or (GlobDoingCC <> 0)) Then

            CommaPosition = InStr(RepSpecArg, "'", CompareMethod.Text)

            strPos = InStr(RepSpecArg, Chr(34), CompareMethod.Text)
            If (strPos < CommaPosition And strPos <> 0) Or (strPos > 0 And CommaPosition = 0) Then CommaPosition = strPos
            If CommaPosition > 1 Then
                ' 8/24/05
                GlobColFileNumber = Val(Mid(RepSpecArg, 1, CommaPosition - 1))
                ' The last character of the argument is dropped as well: "2'Rank.RCS'" gives
                ' number 2 and file "Rank.RCS", while "'Rank.RCS'" gives number 0 and the same
                ' file. Unlike the column version, no folder item or ColumnsPerFile is parsed.
                RowSpecFileName = Mid(RepSpecArg, (CommaPosition + 1), Len(RepSpecArg) - CommaPosition - 1)
            Else
                GlobColFileNumber = 0
                RowSpecFileName = Mid(RepSpecArg, 2, Len(RepSpecArg) - 2)
            End If


            If GlobColFileNumber > 0 Then
                ' 8/24/05
                GlobColFile = GetAPIString(GetColName(hMatrix, GlobColFileNumber))
            Else
                GlobColFile = ""
            End If

            ' if no directory given then add path of directory of report spec file
            If InStr(RowSpecFileName, ":", CompareMethod.Text) = 0 And InStr(RowSpecFileName, "\\", CompareMethod.Text) = 0 Then
                RowSpecFileName = ExtractPath(RepSpecFile) & RowSpecFileName
            End If 'files from the current directory will not have : as second character.
            RCFileName = RowSpecFileName

            If FileExists(RCFileName) Then
                ' As with column comparisons, the current matrix is saved and replaced by an empty
                ' one that ByRowComparison fills.
                GlobSavehMatrixSales = hMatrix
                GlobDoingCC = -1 '6/21/00 will be turned off in GetMatrix.
                GlobDoingRankRep = -1 '6/21/00 turned off in GetMatrix.
                hMatrix = CreateMatrix(1, 0, 0)

                GlobRowCount = ByRowComparison(hMatrix, RCFileName, GlobColFileNumber, GlobColFile, -1)
                GlobDidRankedRowsInReport = -1
                ' VLastRow is one past the last ranked row, so LastRow publishes the row count
                ' itself.
                VLastRow = GlobRowCount + 1
                SetExecVariable("DoingColumnComparison", "1")
                SetExecVariable("LastCol", Format(VLastCol))
                SetExecVariable("LastRow", Format(VLastRow - 1))

                ItemName = "Overall"
                ItemText = ReadINIString(ItemName, "Description", RCFileName, NumArgs)
                If ItemText = "" Then ItemText = "Column Comparison"
                SetExecVariable("Description", ItemText)
                SetExecVariable("RCFileName", RCFileName)
                TopBottomStr = ReadINIString(ItemName, "TopBottom", RCFileName, NumArgs)
                FirstByRowGlob = 1
                LastByRowGlob = VLastRow - 1
                If TopBottomStr = "" Then TopBottomStr = "All"

                ' In this branch, Top N prints rows 1 to N, and any other value prints the last N
                ' rows: with 50 rows (VLastRow 51) and N = 10, that is rows 41 to 50.
                If TopBottomStr <> "All" Then
                    ItemText = ReadINIString(ItemName, "NumTopBottom", RCFileName, NumArgs)
                    If ItemText <> "" Then
                        TopBottomNum = CType(ItemText, System.Int16)
                        If TopBottomStr = "Top" Then
                            FirstByRowGlob = 1
                            LastByRowGlob = TopBottomNum
                        Else
                            FirstByRowGlob = VLastRow - TopBottomNum
                            LastByRowGlob = VLastRow - 1
                        End If
                    End If
                End If
                SetExecVariable("FirstPrintRow", Format(FirstByRowGlob))
                SetExecVariable("LastPrintRow", Format(LastByRowGlob))


                ' now clear any extra variables not used
                ItemName = "Columns"
                ItemText = ReadINIString(ItemName, "NumColumns", RCFileName, NumArgs)
                If ItemText <> "" Then TotalColumns = CType(ItemText, System.Int16)
                ColumnSeqNumber = 0
                ' Only columns whose HideColumnN is not "Yes" (compared without case) are counted;
                ' with 8 columns and 2 hidden, ColName7 to ColName20 are cleared so names from an
                ' earlier comparison do not print.
                For ItemNumber = 1 To TotalColumns

                    ItemText = ReadINIString(ItemName, "HideColumn" & Format(ItemNumber), RCFileName, NumArgs)
                    If ItemText <> "Yes" Then ColumnSeqNumber += 1
                Next ItemNumber
                For ItemNumber = ColumnSeqNumber + 1 To 20
                    SetExecVariable("ColName" & Format(ItemNumber), "")
                Next ItemNumber

                ' 6/30/04 - Support "other variables for any other kind of
                ' Consolidation (not just DATCL)
                ItemName = "OtherVariables"
                ' Values here are set exactly as written in the spec, without the exec-variable
                ' expansion used for column comparisons.
                ItemText = ReadINIString(ItemName, "NumOtherVariables", RCFileName, NumArgs)
                If ItemText <> "" Then
                    NumItems = CType(ItemText, System.Int16)
                    For ItemNumber = 1 To NumItems
                        SearchString = ReadINIString(ItemName, "Name" & Format(ItemNumber), RCFileName, NumArgs)
                        TmpString = ReadINIString(ItemName, "Value" & Format(ItemNumber), RCFileName, NumArgs)
                        ' 6/30/04
                        If SearchString <> "" Then SetExecVariable(SearchString, TmpString)
                    Next ItemNumber
                End If

                ItemName = "Footnotes"
                ItemText = ReadINIString(ItemName, "NumFootNotes", RCFileName, NumArgs)
                ' A missing or non-numeric NumFootNotes leaves the count at 0, so only the cleared
                ' slots remain.
                RepNumFootNotes = 0
                If ItemText <> "" Then
                    If IsNumeric(ItemText) Then
                        RepNumFootNotes = CType(ItemText, System.Int16)
                    End If
                End If
                ' RepFootNote is reallocated and slots 1 to 8 are blanked on every setup, so
                ' footnotes from an earlier spec never carry over.
                ReDim RepFootNote(Max(8, RepNumFootNotes))
                For ItemNumber = 1 To 8
                    RepFootNote(ItemNumber) = ""
                Next ItemNumber

                If RepNumFootNotes > 0 Then
                    For ItemNumber = 1 To RepNumFootNotes
                        RepFootNote(ItemNumber) = ReadINIString(ItemName, "FootNote" & Format(ItemNumber), RCFileName, NumArgs)
                    Next ItemNumber
                End If
                RepFootnoteStyle = ReadINIString(ItemName, "FootNoteStyle", RCFileName, NumArgs)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Parses a box specification into BoxCornerData, stores the box's column span, line width,
    ''' shade and color under its box number, and records the vertical position where the box
    ''' starts, marking it active.
    ''' </summary>
    Public Sub PrintStartBoxColumns(ByVal RepSpecArg As String)

        ' Pt9 2 x y z'R'W'S print box with top at line 2 bottom at line 9 left at column x, right at column y. Lines are R pt wide
        ' 2/24/04 Wide boxes "W" (within column)
        ' and shaded boxes "S" can now be specified in any order.

        ' Doesn't yet handle rows printed on different pages.
        ' But does handle case of printing multiple report-spec groups of columns all with box around them.

        Dim BoxIndex, BoxCornerData(5) As Short
        Dim ArgValue As Short
        Dim NumChars, NumBCItem As Short
        Dim NumericArgs, StringArgs As String
        NumericArgs = ""
        Dim Pos3 As Short

        NumChars = 1
        BoxCornerData(1) = 0
        BoxCornerData(2) = 0
        BoxCornerData(3) = 0
        BoxCornerData(4) = 0
        BoxCornerData(5) = 0
        NumBCItem = 1

        Pos3 = 0
        ' Digits build up ArgValue, and a comma, a hyphen or the final character stores it into
        ' the next BoxCornerData slot; other characters are skipped. "2,3-7,1,4" gives box 2,
        ' columns 3 to 7, line width 1 and shade 4.
        Do While NumChars <= Len(RepSpecArg) And Pos3 = 0
            StringArgs = Mid(RepSpecArg, NumChars, 1)
            If (StringArgs >= "0") And (StringArgs <= "9") Then
                '  Get line number - a one or two digit numeric value following the Pt
                ArgValue = ArgValue * 10 + Asc(StringArgs) - Asc("0")
            ElseIf (StringArgs >= "A") And (StringArgs <= "Z") Then
                NumericArgs = Mid(RepSpecArg, NumChars, Len(RepSpecArg) - NumChars + 1)
                Pos3 = -1

            End If

            If (StringArgs = ",") Or (NumChars = Len(RepSpecArg)) Or (StringArgs = "-") Then
                BoxCornerData(NumBCItem) = ArgValue
                ArgValue = 0
                NumBCItem += 1
            End If

            NumChars += 1
        Loop

        ' The first number picks the box slot; the arrays grow, keeping existing boxes, only when
        ' a higher box number than any before appears.
        BoxIndex = BoxCornerData(1)
        If BoxIndex > BoxLastEntry Then
            BoxLastEntry = BoxIndex
            ReDim Preserve BoxFirstColumn(BoxLastEntry)
            ReDim Preserve BoxLastColumn(BoxLastEntry)
            ReDim Preserve BoxLineWidth(BoxLastEntry)
            ReDim Preserve BoxShadeFactor(BoxLastEntry)
            ReDim Preserve BoxStartY(BoxLastEntry)
            ReDim Preserve BoxActiveFlag(BoxLastEntry)
            ReDim Preserve BoxColorStr(BoxLastEntry)
        End If

        BoxFirstColumn(BoxIndex) = BoxCornerData(2)
        BoxLastColumn(BoxIndex) = BoxCornerData(3)
        BoxLineWidth(BoxIndex) = BoxCornerData(4)
        ' 4/24/03
        If GlobDoingColorSuppress = 0 Then
            BoxShadeFactor(BoxIndex) = BoxCornerData(5)
        End If

        ' Pos3 is -1 only when a letter started color text, so a box without one gets an empty
        ' color.
        If Pos3 And (GlobDoingColorSuppress = 0) Then
            NumericArgs = StripQuotes(NumericArgs)
            BoxColorStr(BoxIndex) = NumericArgs
        Else
            BoxColorStr(BoxIndex) = ""
        End If
        ' The box top is an Excel row number when printing to Excel, and otherwise the current
        ' printer Y position.
        If DoingPrintToExcel <> 0 Then
            BoxStartY(BoxIndex) = GlobExcelPrintRow
        Else
            BoxStartY(BoxIndex) = globprinterpos.Y
        End If

        ' -1 marks the box as open.
        BoxActiveFlag(BoxIndex) = -1

    End Sub

End Module
