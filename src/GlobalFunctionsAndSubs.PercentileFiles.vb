Option Compare Text

Imports System
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Data.SqlTypes
Imports System.Security.Principal
Imports EncoreFunctions
Imports Microsoft.TeamFoundation
Imports Microsoft.TeamFoundation.WorkItemTracking
Imports Microsoft.VisualBasic
Imports System.IO.Compression
Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Returns the number of comparison group members, or 0 if an exception is raised before that
    ''' count is assigned near the end. The work runs in one pass: rows are handled in blocks of 20.
    ''' For each block, every member file is loaded and its values are copied into CalcValues. Each
    ''' row and column is then ranked, and 21 percentile matrices are filled. These matrices are
    ''' saved as .DPF files and zipped.
    ''' </summary>
    Public Function CreatePercentileFiles(ByVal CogFileName As String,
                                           ByVal OriginalhMatrixSales As Long,
                                           ByVal FileNames() As String) As Short


        Dim hTmpMatrix As Long

        Dim segstart As Short,
            segend As Short,
            NumFutRows As Short,
            LastCalcRow As Short,
            FirstCalCol As Short

        Dim FirstCalcRow As Short,
            I As Short,
            J As Short,
            K As Short,
            RefRow As Short,
            NumMonths As Short,
            HistOpenBalCols As Short,
            LastCalCol As Short,
            ColName As String,
            NumComparisonGroupFiles As Short

        Dim LogicFileName As String,
            NumRows As Long,
            CalcVal As Double,
            FileName As String,
            PercentileCode As String

        Dim NumNotNAFiles As Short
        Dim ConsolidateOverall As Short, TmpStr As String,
                NumSpares As Short,
                PlanningYears6_10 As Short,
                PlanningYears6_10_Last As Short,
                BenchMark As Short, ZipFileName As String

        Dim FileNum As Short, FileIndex As Short, CompIndex As Short, ColCounter As Short
        ' Slots 1 to 21 are used, one matrix handle per percentile; slot 0 is never touched.
        Dim hMatrixPerc(21) As Long

        ' After the ReDim below, the indexes are member file number (from 1), column, and slot
        ' within the row block. Slot 0 holds the member's inclusion value from the "Count" row,
        ' and slots 1 to 20 hold the block's rows.
        Dim CalcValues(,,) As Double

        ' Has the same shape as CalcValues, but the first index is a rank. After sorting,
        ' CompIndexLookup(rank, column, slot) is read as the member number holding that rank's
        ' value.
        Dim CompIndexLookup(,,) As Short
        ' A column shift per member. Column J of the base layout is read from column J + offset in
        ' that member's file.
        Dim FileColOffset() As Short
        ' Counts, per column, the members whose "Count" value is non-zero. It is only filled when
        ' inclusion checking is on.
        Dim ColSums() As Short
        Dim Blocknum As Short
        Dim iStr As Short
        ' These are placeholder sizes; the real sizes are set once the member count and column
        ' count are known.
        ReDim CalcValues(1, 1, 1)
        ReDim CompIndexLookup(1, 1, 1)

        Try

            Dim PercentileCodes(21) As Short

            ' Builds percentile codes 0, 5, 10 … 100 in slots 1 to 21, so PercIndex 3 means the
            ' 10th percentile.
            For I = 1 To 21
                PercentileCodes(I) = (I - 1) * 5
            Next

            TmpStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(Module2.hMatrixSales, "LastActCol", ""))
            Dim LastActualCol As Short = 0
            If TmpStr <> "" Then
                LastActualCol = CType(TmpStr, Short)
            Else
                LastActualCol = EncoreFunctions.VLastCol
            End If

            NumMonths = GetNumHistMonths(Module2.GlobModelName)
            HistOpenBalCols = GetHistOpenBalCols(Module2.GlobModelName)
            Dim MonthOffset As Short = NumMonths + HistOpenBalCols + 1 - 12

            LastCalCol = MonthOffset - 1

            If IsConsol(CogFileName) Then
                ' For a consolidation, FileNames is taken to run from 1 to its upper bound, and
                ' slot 0 is never read.
                NumComparisonGroupFiles = FileNames.GetUpperBound(0)
            Else
                NumComparisonGroupFiles = GetNumComparisonGroupFiles(CogFileName, FileNames)
            End If

            'Get total rows
            LastCalcRow = EncoreFunctions.GetRowNum(Module2.hMatrixSales, "Budget") - 1
            ' If there is no "Budget" row, every row of the sales matrix is processed.
            If LastCalcRow <= 0 Then LastCalcRow = EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 1)
            NumSpares = GetNumSpares(Module2.GlobModelName)

            PlanningYears6_10 = 0
            'Assume all historical and 5 budget yr cols
            NumFutRows = EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2) - NumSpares

            ' Column loops run from 1 to NumFutRows, which is the sales matrix's column count
            ' minus the spare columns.
            FirstCalCol = 1

            'Pass original data forward as-is to get the basic structure copied into each
            'of the percentile files
            NumRows = LastCalcRow * EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2)

            ' All 21 matrices share one logic file and the sales matrix's column count, so their
            ' cells line up with the sales layout.
            LogicFileName = GetLogicFileName(Module2.GlobModelName, -1)

            BenchMark = -1
            Dim PercIndex As Short
            For PercIndex = 1 To 21
                ' Each matrix is sized to LastCalcRow rows times the column count. This uses
                ' LastCalcRow before any LastRow override from the group file below.
                hMatrixPerc(PercIndex) = EncoreFunctions.CreateMatrix(1, 0, 0)

                EncoreFunctions.ResizeMatrix(hMatrixPerc(PercIndex), NumRows)
                EncoreFunctions.SetMatrixMetrics(hMatrixPerc(PercIndex), 2, EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2))
                EncoreFunctions.AssociateLogicWithMatrix(hMatrixPerc(PercIndex), LogicFileName)
                SetFMColNames(hMatrixPerc(PercIndex), GlobCurrFiscalYear, GlobModelName, GlobFYEnd)
                EncoreFunctions.SetMatrixVar(hMatrixPerc(PercIndex), "ModelName", Module2.GlobModelName)
                SetUpNewMatrixVars(hMatrixPerc(PercIndex))
                'Set the benchmark = -1 to denote percentile data
                EncoreFunctions.SetMatrixVar(hMatrixPerc(PercIndex), "BenchMark", Format(BenchMark, ""))

            Next

            Dim BlockSize As Short

            ' For a non-consolidation, the group file's "Overall" settings choose the row range
            ' and whether inclusion checking applies.
            If IsConsol(CogFileName) Then
                FirstCalcRow = 1
                ConsolidateOverall = -1
            Else
                Dim rCol As Short, TmpStr2 As String
                TmpStr = "Overall"
                TmpStr2 = ReadINIString(TmpStr, "AllVariables", CogFileName, rCol)
                If TmpStr2 = "Yes" Then
                    'All vars
                    FirstCalcRow = 1
                Else
                    FirstCalcRow = 1
                    TmpStr2 = ReadINIString(TmpStr, "FirstRow", CogFileName, rCol)
                    ' FirstRow does not limit which rows are processed, because blocks still start
                    ' at row 1. It only picks the row at which each member's column offset is
                    ' taken again, to the value it got when the member was loaded.
                    If TmpStr2 <> "" Then FirstCalcRow = CType(TmpStr2, Short)
                    TmpStr2 = ReadINIString(TmpStr, "LastRow", CogFileName, rCol)
                    If TmpStr2 <> "" Then LastCalcRow = CType(TmpStr2, Short)
                End If

                TmpStr2 = ReadINIString(TmpStr, "InclusionChecking", CogFileName, rCol)
                If TmpStr2 = "Yes" Then
                    ' True stored in a Short is -1 and False is 0, so later tests treat any
                    ' non-zero value as "on".
                    ConsolidateOverall = True
                Else
                    ConsolidateOverall = False
                End If
            End If

            ' The third bound of 20 matches BlockSize, giving slot 0 plus one slot per row in a
            ' block.
            ReDim CalcValues(NumComparisonGroupFiles, EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2), 20)
            ReDim CompIndexLookup(NumComparisonGroupFiles, EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2), 20)
            ReDim FileColOffset(NumComparisonGroupFiles)

            'In case groups have different numbers of rows, this will be used to use the right row from each
            ReDim ColSums(EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2))
            For J = 1 To EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2)
                ColSums(J) = 0
            Next

            ' One scratch matrix is reused for every member file load and destroyed after saving.
            hTmpMatrix = EncoreFunctions.CreateMatrix(1, 0, 0)

            'Get previously calculated percentile values
            BlockSize = 20

            ' Blocks cover rows 1–20, 21–40, and so on. For example, LastCalcRow = 45 gives 45/20
            ' + 1 = 3.25, so 3 blocks; the third covers rows 41–45 after segend is clamped.
            For Blocknum = 1 To (LastCalcRow / BlockSize) + 1
                segstart = ((Blocknum - 1) * BlockSize) + 1

                segend = segstart + BlockSize - 1

                ' If segstart passes LastCalcRow, the row loops below simply do not run.
                If segend > LastCalcRow Then segend = LastCalcRow

                'Load product block into memory
                EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(OriginalhMatrixSales, segend, 0))

                ' Every member file is reloaded in each block, so the loads total roughly blocks ×
                ' members.
                For FileNum = 1 To NumComparisonGroupFiles
                    FileName = ExpandCSMatFileName(hTmpMatrix, "", FileNames(FileNum), 0, GlobCurrFiscalYear, -1, 0, 0)
                    If FileExists(FileName) Then
                        EncoreFunctions.GetMatrix(hTmpMatrix, FileName)
                        ' The member's column offset is taken at once, as the "Count" row read below
                        ' and any rows before FirstRow use it too.
                        ColName = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(OriginalhMatrixSales, 12))
                        FileColOffset(FileNum) = LookupColumnVariable(hTmpMatrix, ColName, 0) - 12

                        ' Slot 0 is filled only in the first block. Later blocks write slots 1 to
                        ' 20 only, so the inclusion values persist for the whole run.
                        If ConsolidateOverall And (Blocknum = 1) Then
                            'copy down historical column data (used for included vs excluded)
                            RefRow = EncoreFunctions.GetRowNum(hMatrixSales, "Count")

                            For J = FirstCalCol To NumFutRows Step 1 'copy down out historical column data
                                CompIndex = J + FileColOffset(FileNum)
                                If CompIndex > 0 Then
                                    CalcVal = GetCleanCellVal(hTmpMatrix, RefRow, CompIndex)
                                    ' An NA count becomes 999999999, which is non-zero, so that
                                    ' member still counts as included below.
                                    If CalcVal = EncoreFunctions.NAConst Then
                                        CalcVal = 999999999
                                    ElseIf CalcVal <> 0 Then
                                        ColSums(J) += 1 'count # of comparison group members with non-zero values in the historical columns
                                    End If
                                    CalcValues(FileNum, J, 0) = CalcVal
                                End If
                            Next

                            If PlanningYears6_10 > 0 Then
                                For J = PlanningYears6_10 To PlanningYears6_10_Last Step 1 'copy down out historical column data
                                    CompIndex = J + FileColOffset(FileNum)
                                    If CompIndex > 0 Then
                                        CalcVal = GetCleanCellVal(hTmpMatrix, K, CompIndex)
                                        If CalcVal = EncoreFunctions.NAConst Then
                                            CalcVal = 999999999
                                        ElseIf CalcVal <> 0 Then
                                            ColSums(J) += 1 'count # of comparison group members with non-zero values in the historical columns
                                        End If
                                        CalcValues(FileNum, J, 0) = CalcVal
                                    End If
                                Next

                            End If

                        End If
                        'Load current bottom-level cell values to memory
                        ColCounter = 0
                        ' ColCounter maps row K to its slot in the block. For example, K = 45 in
                        ' the block starting at 41 goes to slot 5.
                        For K = segstart To segend Step 1 'load next Data Block into memory
                            ColCounter = ColCounter + 1

                            ' The offset is found by looking up the name of column 12 of the
                            ' original matrix in the member file. If it sits at member column 14,
                            ' the offset is 2. The offset is kept for all later rows and blocks.
                            If K = FirstCalcRow Then 'calculate row offset
                                ColName = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(OriginalhMatrixSales, 12))
                                CompIndex = LookupColumnVariable(hTmpMatrix, ColName, 0)
                                FileColOffset(FileNum) = CompIndex - 12
                            End If

                            For J = FirstCalCol To NumFutRows Step 1 'load next Data Block into memory
                                CompIndex = J + FileColOffset(FileNum)
                                ' Columns that map before the member's first column are skipped,
                                ' leaving whatever value that slot already held.
                                If CompIndex > 0 Then
                                    ' When inclusion checking is on, a member whose "Count" value
                                    ' for this column was 0 gets the NA marker. It is therefore
                                    ' treated like a missing value.
                                    If ConsolidateOverall Then
                                        'See if the file is to be included
                                        If CalcValues(FileNum, J, 0) = 0 Then
                                            'Not included
                                            CalcVal = 999999999
                                        Else
                                            CalcVal = GetCleanCellVal(hTmpMatrix, K, CompIndex)
                                        End If
                                    Else
                                        CalcVal = GetCleanCellVal(hTmpMatrix, K, CompIndex)
                                    End If
                                    CalcValues(FileNum, J, ColCounter) = CalcVal
                                End If
                            Next

                            If PlanningYears6_10 > 0 Then
                                For J = PlanningYears6_10 To PlanningYears6_10_Last Step 1
                                    CompIndex = J + FileColOffset(FileNum)
                                    If CompIndex > 0 Then
                                        If ConsolidateOverall Then
                                            If CalcValues(FileNum, J, 0) = 0 Then
                                                CalcVal = 999999999
                                            Else
                                                CalcVal = GetCleanCellVal(hTmpMatrix, K, CompIndex)
                                            End If
                                        Else
                                            CalcVal = GetCleanCellVal(hTmpMatrix, K, CompIndex)
                                        End If
                                        If CalcVal = EncoreFunctions.NAConst Then
                                            CalcVal = 999999999
                                        End If
                                        CalcValues(FileNum, J, ColCounter) = CalcVal
                                    End If
                                Next
                            End If

                        Next

                    Else 'File Name doesn't exsist
                        'Fill in with 999999999 as N.A. vals
                        ColCounter = 0
                        ' A member whose file is absent gets the NA marker in every row slot, so
                        ' it ranks as NA in every block.
                        For K = segstart To segend Step 1 'load next Data Block into memory
                            ColCounter = ColCounter + 1
                            For J = FirstCalCol To NumFutRows Step 1 'load next Data Block into memory
                                CalcValues(FileNum, J, ColCounter) = 999999999
                            Next
                            If PlanningYears6_10 > 0 Then
                                For J = PlanningYears6_10 To PlanningYears6_10_Last Step 1
                                    CalcValues(FileNum, J, ColCounter) = 999999999
                                Next
                            End If
                        Next


                    End If
                Next FileNum

                'Now have all values for current block loaded into memory
                'Sort the values
                ColCounter = 0
                ' Each row of the block is ranked column by column before any percentile is read.
                For K = segstart To segend Step 1 'load next Data Block into memory
                    EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(OriginalhMatrixSales, K, 0))
                    ColCounter = ColCounter + 1
                    For J = FirstCalCol To NumFutRows Step 1
                        ' This fills CompIndexLookup for this column and slot, which the
                        ' percentile lookup depends on.
                        Call ShellSort3d(J, CalcValues, CompIndexLookup, ColCounter)
                    Next
                    If PlanningYears6_10 > 0 Then
                        For J = PlanningYears6_10 To PlanningYears6_10_Last Step 1
                            Call ShellSort3d(J, CalcValues, CompIndexLookup, ColCounter)
                        Next
                    End If

                    ' This loop runs 21 times, once per percentile, writing row K of each
                    ' percentile matrix.
                    PercIndex = 1
                    Do

                        For J = FirstCalCol To NumFutRows Step 1
                            ' This count is the number of members with usable values for this
                            ' column and row, and it is the base for the rank.
                            NumNotNAFiles = GetNumNotNAFiles(CalcValues, CompIndexLookup, NumComparisonGroupFiles, J, ColCounter)
                            'Grab the appropriate value in the current column block & load into percentile matrix
                            'Note: Index woutld be 1 to perform the exact percentile so have to add ROUND
                            FileIndex = Int(PercentileCodes(PercIndex) / 100 * NumNotNAFiles + 0.5)

                            ' The rank is rounded to the nearest member. With 7 usable members,
                            ' the 25th percentile gives Int(1.75 + 0.5) = 2. The 0th percentile
                            ' gives 0, clamped to 1, and the 100th gives Int(7.5) = 7.
                            If FileIndex <= 0 Then FileIndex = 1
                            CalcVal = CalcValues(CompIndexLookup(FileIndex, J, ColCounter), J, ColCounter)
                            ' The NA marker is never written out. If the chosen member has no
                            ' value, the cell becomes 0.
                            If CalcVal = 999999999 Then
                                CalcVal = 0
                            End If

                            ' Row K and column J of the percentile matrix match the same cell in
                            ' the sales layout.
                            EncoreFunctions.PutCell(hMatrixPerc(PercIndex), CalcVal, K, J)
                        Next J

                        If PlanningYears6_10 > 0 Then
                            For J = PlanningYears6_10 To PlanningYears6_10_Last Step 1
                                NumNotNAFiles = GetNumNotNAFiles(CalcValues, CompIndexLookup, NumComparisonGroupFiles, J, ColCounter)
                                FileIndex = Int(PercentileCodes(PercIndex) / 100 * NumNotNAFiles + 0.5)
                                If FileIndex <= 0 Then FileIndex = 1
                                CalcVal = CalcValues(CompIndexLookup(FileIndex, J, ColCounter), J, ColCounter)
                                EncoreFunctions.PutCell(hMatrixPerc(PercIndex), CalcVal, K, J)
                            Next J
                        End If

                        PercIndex = PercIndex + 1
                    Loop While PercIndex <= 21
                Next K
            Next Blocknum

            'Save each of the percentile matrices
            If IsConsol(CogFileName) Then
                ' For example, "C:\G\Peers.COG" gives the base "C:\G\Peers", so the outputs are
                ' "C:\G\Peers-<code>.DPF" and "C:\G\Peers.zip". Without the expected extension,
                ' iStr is 0 and Mid raises an exception, which the Catch reports.
                iStr = InStr(CogFileName, ".CON.MTX", CompareMethod.Text)
                TmpStr = Mid(CogFileName, 1, iStr - 1)        'also strip out the .CON.MTX
            Else
                iStr = InStr(CogFileName, ".COG", CompareMethod.Text)
                TmpStr = Mid(CogFileName, 1, iStr - 1)        'also strip out the .COG
            End If

            ZipFileName = TmpStr & ".zip"
            For PercIndex = 1 To 21
                PercentileCode = GlobPercentileCode(PercIndex)
                FileName = TmpStr & "-" & PercentileCode & ".DPF"

                ' When inclusion checking is on, the "Count" row is overwritten in every
                ' percentile file with the member counts from ColSums.
                If (ConsolidateOverall) Then
                    'Save out the "number of past comparisons" row
                    For J = 1 To EncoreFunctions.GetMatrixMetrics(Module2.hMatrixSales, 2)
                        EncoreFunctions.PutCell(hMatrixPerc(PercIndex), ColSums(J) * 1, RefRow, J)
                    Next

                End If

                ' Each matrix is saved and then destroyed, so its handle is invalid after this
                ' loop.
                EncoreFunctions.SaveMatrix(hMatrixPerc(PercIndex), FileName, 1)
                EncoreFunctions.DestroyMatrix(hMatrixPerc(PercIndex))
            Next

            EncoreFunctions.DestroyMatrix(hTmpMatrix)

            ' The count is assigned here, before NumComparisonGroupFiles is reused as a counter
            ' during zipping. That later change does not alter the returned value.
            CreatePercentileFiles = NumComparisonGroupFiles

            'Zip files with name of parent COG file
            Dim addedPath As String = ""

            'Starting in .net 4.5, can zip a .DPF file at a time with ziparchive.createentryfromfile(file, entry)

            ' A zip left by an earlier run is replaced, as ZipFile.Open in Create mode needs a new file.
            If FileExists(ZipFileName) Then Kill(ZipFileName)
            Using Archive As ZipArchive = ZipFile.Open(ZipFileName, ZipArchiveMode.Create)
                ' The first entry is the group file itself: the .COG, or the consolidation's .CON.MTX.
                TmpStr = CogFileName
                ZipFileExtensions.CreateEntryFromFile(Archive, TmpStr, GetFileAndExtension(TmpStr), CompressionLevel.Fastest)
                addedPath = GetPathOnly(Mid(CogFileName, 1, iStr - 1))
                'get all of the files from the path
                TmpStr = Dir(Mid(CogFileName, 1, iStr - 1) & "-*.DPF") 'get all percentile files associated with this COG file
                NumComparisonGroupFiles = 0
                Do While TmpStr <> ""
                    TmpStr = addedPath & TmpStr
                    NumComparisonGroupFiles = NumComparisonGroupFiles + 1
                    ZipFileExtensions.CreateEntryFromFile(Archive, TmpStr, GetFileAndExtension(TmpStr), CompressionLevel.Fastest)
                    TmpStr = Dir()
                Loop
            End Using

        Catch e As Exception
            ' Any exception is only shown to the user, not rethrown. FileName and Blocknum show
            ' where processing stopped.
            MsgBox("Error encountered when processing this File: " & FileName & " Blocknum: " & CStr(Blocknum))
        End Try

    End Function

#Region "Take the directory path out of a file name"
    ''' <summary>
    ''' Swaps the directory part of FileName for VarName when that directory equals PathName. The
    ''' comparison is case-insensitive under Option Compare Text. For example, "C:\Data\A.COG" with
    ''' PathName "C:\Data\" and VarName "%P%" gives "%P%A.COG".
    ''' </summary>
    Public Function SubVariableForPathName(ByVal FileName As String, ByVal PathName As String, ByVal VarName As String) As String
        Dim rCol As Short
        ' This is the position of the last backslash. If FileName ends with a backslash, rCol
        ' equals its length and FileName is returned unchanged.
        rCol = InStrRev(FileName, "\")
        SubVariableForPathName = FileName
        If rCol < Len(FileName) Then
            ' The compared prefix includes the trailing backslash, so PathName must end with one
            ' to match.
            If Mid(FileName, 1, rCol) = PathName Then
                SubVariableForPathName = VarName & Mid(FileName, rCol + 1)
            End If
        End If

    End Function
#End Region

End Module
