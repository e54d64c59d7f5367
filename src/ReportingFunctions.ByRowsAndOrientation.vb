Option Compare Text
Imports System.Runtime.InteropServices
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Drawing.Printing
Imports System.IO.Compression
Partial Module ReportingFunctions
    ''' <summary>
    ''' First undoes any previous by-row run by restoring the saved sales matrix. Unless column
    ''' comparison is active, it then builds a new matrix from the consolidation list named in the
    ''' spec. It copies the sales column names and fills RowRanked, which PrintByRows later uses to
    ''' turn print positions into matrix rows.
    ''' </summary>
    Public Sub PrintPrepareByRow(RepSpecArg As String)

        Dim Zstr, Zstr2 As String

        Zstr2 = ""

        'GlobSaveCompName predates need for it. To avoid name conflict with colcomp routines, reinit GlobCompName
        If GlobDoingByrow <> 0 Then
            ' A previous by-row run left its own work matrix in hMatrix and saved the sales
            ' matrix. The work matrix is destroyed before hMatrix is reassigned, because after
            ' that the handle is no longer held here. The sales matrix, its counts and the mode
            ' flags are then restored, so a repeat call starts again from the sales data.
            DestroyMatrix(hMatrix)
            hMatrix = GlobSavehMatrixSales
            hMatrixSales = GlobSavehMatrixSales
            VLastCol = GetMatrixMetrics(hMatrix, 2)
            VLastRow = GetMatrixMetrics(hMatrix, 1)
            GlobDoingCC = 0
            GlobDidCCInReport = 0
            GlobDoingByrow = 0
            GlobDoingRankRep = 0
            SetExecVariable("DoingColumnComparison", "0")
            GlobCompName = GlobSaveCompName
        End If
        ' Or works on the numeric flags here, so any nonzero GlobDoingCC counts as true. Both
        ' flags are zero after the restore above, so the preparation is skipped only when column
        ' comparison was turned on without an earlier by-row run.
        If GlobDidCCInReport = -1 Or GlobDoingCC Then
            'Dont do pre prep stuff if doing cc in report
        Else
            Dim ByrowFirstRow As String
            Dim OneSupplierFileName As String
            Dim ByrowLabelFileName As String
            Dim StandardByrowLogicFileName As String
            Dim MatrixRows, MatrixCols As Short
            Dim RowNum As Short
            Dim ColTotal As Long
            Dim i As Short
            Dim RowName1 As String
            Dim GlobByrowLogicfilename As String
            Dim NameHandle As Integer
            Dim WorkRowNum As Integer

            ' Field 1 of the spec gives the starting row and field 2 gives the consolidation list
            ' file.
            ByrowFirstRow = GetCSVItem(RepSpecArg, 1)
            OneSupplierFileName = GetCSVItem(RepSpecArg, 2)

            ' A numeric value of at most five characters is taken as a row number, and its name is
            ' fetched from the sales matrix. Anything else is looked up as a row name, so "12"
            ' means row 12 while "North" or "123456" goes through GetRowNum.
            If IsNumeric(ByrowFirstRow) And Len(ByrowFirstRow) <= 5 Then
                RowNum = CShort(ByrowFirstRow)
                NameHandle = GetRowName(hMatrixSales, RowNum, 0)
                RowName1 = GetAPIString(NameHandle)
            Else
                RowNum = GetRowNum(hMatrixSales, ByrowFirstRow)
                RowName1 = ByrowFirstRow
            End If
            ' If the list file is missing or the row number is not positive, nothing is changed
            ' and the sub ends.
            If Not FileExists(OneSupplierFileName) Or Not RowNum > 0 Then

            Else
                ' The sales matrix is saved before hMatrix is replaced. The -1 flags mark by-row
                ' mode, which the restore block at the top of the next call depends on.
                GlobConsolListFileName = OneSupplierFileName
                GlobSavehMatrixSales = hMatrix
                GlobDoingCC = -1
                GlobDoingByrow = -1

                hMatrix = CreateMatrix(1, 0, 0)

                ' Both names are built from the data path plus the file part of the list name. The
                ' logic is created from the list only when the .XL file is absent, so an existing
                ' one is reused.
                ByrowLabelFileName = GetByRowFileName(GlobDataPath & GetFileOnly(OneSupplierFileName), ".LOG")
                StandardByrowLogicFileName = GetByRowFileName(GlobDataPath & GetFileOnly(OneSupplierFileName), ".XL")
                If Not (FileExists(StandardByrowLogicFileName)) Then
                    CreateByRowLogic(OneSupplierFileName, ByrowLabelFileName, GlobConsolPref, GlobShowTopLevelForecast)
                End If
                Call AssociateLogicWithMatrix(hMatrix, StandardByrowLogicFileName)

                ' Rows come from the logic attached to the new matrix and columns from the sales
                ' matrix. The cell count is worked out in Long, so 300 rows times 200 columns
                ' gives 60000 without passing the Short range.
                MatrixRows = GetMatrixMetrics(hMatrix, 1)
                MatrixCols = GetMatrixMetrics(hMatrixSales, 2)
                ColTotal = CLng(MatrixCols) * CLng(MatrixRows)

                Call ResizeMatrix(hMatrix, ColTotal)
                Call SetMatrixMetrics(hMatrix, 2, MatrixCols)

                ' If a row named "~WorkRow" exists, it and the rows after it are left out of the
                ' count. For example, ~WorkRow at row 41 gives 40 rows.
                WorkRowNum = GetRowNum(hMatrix, "~WorkRow")

                If WorkRowNum > 0 Then
                    MatrixRows = WorkRowNum - 1
                End If

                Call SetMatrixVar(hMatrix, "LastRow", Format(MatrixRows))

                ' columns are same as sales print, so copy names
                For i = 1 To MatrixCols
                    ' Column names are copied by index, so column i here lines up with column i of
                    ' the sales report.
                    NameHandle = GetColName(hMatrixSales, i)
                    Zstr = GetAPIString(NameHandle)
                    Call SetColName(hMatrix, i, Zstr)
                Next

                ' This runs only after the matrix is sized and its columns are named.
                Call GatherByRowData(hMatrix, RowName1)
                ' A long-named logic file, if present, is attached after the data is gathered, on
                ' top of the standard logic attached earlier.
                GlobByrowLogicfilename = GetLongByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")

                If FileExists(GlobByrowLogicfilename) Then
                    Call AssociateLogicWithMatrix(hMatrix, GlobByrowLogicfilename)
                End If

                Call SetMatrixVar(hMatrix, "ByRowDecimals", Format(GlobByRowDecimals))

                ' RowRanked maps print position to matrix row, with index 0 unused. Unless
                ' ConsolNodesFirst is "Yes", the order is reversed: with 5 rows it holds
                ' 5,4,3,2,1, and with "Yes" it holds 1,2,3,4,5.
                ReDim RowRanked(MatrixRows)

                Call GetExecVariable("ConsolNodesFirst", Zstr2)

                If Zstr2 <> "Yes" Then
                    For RowNum = 1 To MatrixRows
                        RowRanked(RowNum) = MatrixRows - RowNum + 1
                    Next
                Else
                    For RowNum = 1 To MatrixRows
                        RowRanked(RowNum) = RowNum
                    Next
                End If

                ' The column and row counts are published, and the print range is set to 1 through
                ' the last kept row.
                VLastRow = MatrixRows

                Call SetExecVariable("DoingColumnComparison", "1")
                Call SetExecVariable("LastCol", Format(VLastCol))
                Call SetExecVariable("LastRow", Format(VLastRow))
                Call SetExecVariable("PrintFirstRow", "1")
                Call SetExecVariable("PrintLastRow", Format(VLastRow))

            End If
        End If
    End Sub

    ''' <summary>
    ''' Indents the trimmed name by three spaces for each level below MaxLevel. For example, with
    ''' MaxLevel 4, a level 1 row gets 9 leading spaces and a level 4 row gets none.
    ''' </summary>
    Public Function GetReverseLevelStr(RowName As String, LevelNum As Short, MaxLevel As Short) As String

        Dim ReverseLevel As Short
        Dim tempstr As String

        ReverseLevel = MaxLevel - LevelNum

        tempstr = Trim(RowName)

        GetReverseLevelStr = Space(ReverseLevel * 3) & tempstr

    End Function
    ''' <summary>
    ''' Called once per page. When StillMoreRowsToPrint is 0, it builds a list of entries from the
    ''' spec: a positive value is a matrix row printed with its prepared name, 0 is a skip and -1 is
    ''' an underline. It then prints from GlobPrintRowIndex until the list ends or the page is full.
    ''' It returns -1 while entries remain and 0 when all are done.
    ''' </summary>
    Public Function PrintByRows(pd As PrintDocument, ev As PrintPageEventArgs, RepSpecArg As String) As Short

        Dim i, j As Short
        Dim RowName As String
        Dim ByrowItem As Object
        Dim LastRowNum As Short
        Dim GlobPrintRowsIndex As Short
        Dim DoingUnderline As Object
        Dim StartUnderline As Short
        Dim tempstr As String
        Dim NdxCurRow As Short
        Dim ByRowLogicFileName As String
        Dim MaxLevel As Short
        Dim NameHandle As Integer

        Dim CurLevel As Short
        Dim ReversePrint As String

        Dim NodesFirst As Short
        Dim LastLevel As Short
        Dim FirstLevel As Short

        Dim LastPrintLevel As Short

        tempstr = ""

        PrintByRows = 0

        ' This local counter differs by one letter from the module's GlobPrintRowIndex, which
        ' keeps the resume position between pages.
        GlobPrintRowsIndex = 0

        If StillMoreRowsToPrint = 0 Then
            ' Resetting to one element throws away the previous list; entries are stored from
            ' index 1 upward.
            ReDim GlobPrintRows(1)
            ReDim GlobPrintRowNames(1)

            Call GetExecVariable("ConsolNodesFirst", tempstr)

            If tempstr = "Yes" Then
                NodesFirst = -1
            Else
                NodesFirst = 0
            End If

            FirstLevel = 0
            LastLevel = 0

            ' A missing or non-numeric FirstLevel or LastLevel stays 0, and then only level 0 rows
            ' pass the level filter.
            Call GetExecVariable("FirstLevel", tempstr)
            If tempstr <> "" Then
                If IsNumeric(tempstr) Then
                    FirstLevel = CShort(tempstr)
                End If
            End If

            Call GetExecVariable("LastLevel", tempstr)
            If tempstr <> "" Then
                If IsNumeric(tempstr) Then
                    LastLevel = CShort(tempstr)
                End If
            End If

            Call GetExecVariable("LongByRowNames", tempstr)
            If tempstr = "Yes" Then
                ByRowLogicFileName = GetLongByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")
            Else
                ByRowLogicFileName = GetByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")
            End If

            If FileExists(ByRowLogicFileName) Then
                Call AssociateLogicWithMatrix(hMatrix, ByRowLogicFileName)
            End If

            MaxLevel = GetMaxLevel(GlobConsolListFileName)

            i = 1
            j = 0

            DoingUnderline = False
            ' Starting from this level means the first printed row at that level gets no separator
            ' entry before it.
            If NodesFirst Then
                LastPrintLevel = FirstLevel
            Else
                LastPrintLevel = LastLevel
            End If

            ' The upper bound of RowRanked equals the row count set by PrintPrepareByRow.
            LastRowNum = UBound(RowRanked)

            ' Digits build a number in j, and a comma or the last character ends an item. A "-"
            ' makes the number so far the start of a range. For example, "1,3-6,9" gives row 1,
            ' rows 3 through 6 and row 9. Other characters are ignored.
            Do While i <= Len(RepSpecArg)

                ByrowItem = Mid(RepSpecArg, i, 1)
                ' A digit is added before the end-of-string test below, so a final digit is
                ' counted. Subtracting 48 from Asc turns "7" into 7.
                If ByrowItem >= "0" And ByrowItem <= "9" Then
                    j = j * 10 + Asc(ByrowItem) - 48
                End If
                If ByrowItem = "," Or i = Len(RepSpecArg) Then
                    If j > 0 Then
                        If DoingUnderline = True Then
                            ' The start of a range is checked against 1..LastRowNum, its end is
                            ' limited to LastRowNum, and the range is used only when its end is
                            ' not below its start.
                            If StartUnderline > 0 And StartUnderline <= LastRowNum And j >= StartUnderline Then
                                For NdxCurRow = StartUnderline To Math.Min(j, LastRowNum)
                                    NameHandle = GetRowName(hMatrix, RowRanked(NdxCurRow), 0)
                                    RowName = GetAPIString(NameHandle)

                                    CurLevel = GetLevel(RowName)
                                    ' Rows outside FirstLevel..LastLevel are skipped and do not
                                    ' update LastPrintLevel.
                                    If CurLevel >= FirstLevel And CurLevel <= LastLevel Then
                                        ' In nodes-first order, names print unindented with a skip
                                        ' whenever the level changes. Otherwise, a drop in level
                                        ' adds an underline entry and a rise adds a skip before
                                        ' the indented name. For example, levels 2,2,1 give row,
                                        ' row, underline, row.
                                        If NodesFirst Then
                                            ReversePrint = RowName
                                            If CurLevel <> LastPrintLevel Then
                                                GlobPrintRowsIndex = GlobPrintRowsIndex + 1
                                                ReDim Preserve GlobPrintRows(GlobPrintRowsIndex)
                                                ReDim Preserve GlobPrintRowNames(GlobPrintRowsIndex)
                                                GlobPrintRows(GlobPrintRowsIndex) = 0
                                                GlobPrintRowNames(GlobPrintRowsIndex) = ""
                                            End If
                                        Else
                                            If CurLevel < LastPrintLevel Then
                                                GlobPrintRowsIndex = GlobPrintRowsIndex + 1
                                                ReDim Preserve GlobPrintRows(GlobPrintRowsIndex)
                                                ReDim Preserve GlobPrintRowNames(GlobPrintRowsIndex)
                                                GlobPrintRows(GlobPrintRowsIndex) = -1
                                                GlobPrintRowNames(GlobPrintRowsIndex) = ""
                                            ElseIf CurLevel > LastPrintLevel Then
                                                GlobPrintRowsIndex = GlobPrintRowsIndex + 1
                                                ReDim Preserve GlobPrintRows(GlobPrintRowsIndex)
                                                ReDim Preserve GlobPrintRowNames(GlobPrintRowsIndex)
                                                GlobPrintRows(GlobPrintRowsIndex) = 0
                                                GlobPrintRowNames(GlobPrintRowsIndex) = ""
                                            End If
                                            ReversePrint = GetReverseLevelStr(RowName, CurLevel, MaxLevel)

                                        End If
                                        GlobPrintRowsIndex = GlobPrintRowsIndex + 1
                                        ReDim Preserve GlobPrintRows(GlobPrintRowsIndex)
                                        ReDim Preserve GlobPrintRowNames(GlobPrintRowsIndex)
                                        GlobPrintRows(GlobPrintRowsIndex) = RowRanked(NdxCurRow)
                                        GlobPrintRowNames(GlobPrintRowsIndex) = ReversePrint
                                        LastPrintLevel = CurLevel
                                    End If
                                Next
                            End If
                        Else
                            ' A single item is only filtered by level and indented; it never gets
                            ' separator entries.
                            If j > 0 And j <= LastRowNum Then
                                NameHandle = GetRowName(hMatrix, RowRanked(j), 0)
                                RowName = GetAPIString(NameHandle)

                                CurLevel = GetLevel(RowName)
                                If CurLevel >= FirstLevel And CurLevel <= LastLevel Then
                                    If NodesFirst Then
                                        ReversePrint = RowName
                                    Else
                                        ReversePrint = GetReverseLevelStr(RowName, CurLevel, MaxLevel)

                                    End If
                                    GlobPrintRowsIndex = GlobPrintRowsIndex + 1
                                    ReDim Preserve GlobPrintRows(GlobPrintRowsIndex)
                                    ReDim Preserve GlobPrintRowNames(GlobPrintRowsIndex)
                                    GlobPrintRows(GlobPrintRowsIndex) = RowRanked(j)
                                    GlobPrintRowNames(GlobPrintRowsIndex) = ReversePrint
                                End If
                            End If
                        End If
                        j = 0
                        DoingUnderline = False
                    End If
                ElseIf ByrowItem = "-" Then
                    StartUnderline = j
                    DoingUnderline = True
                    j = 0
                End If
                i = i + 1
            Loop
            ' Printing starts at entry 1, and the number of entries built is stored for later
            ' pages.
            GlobPrintRowIndex = 1
            GlobNumPrintRows = GlobPrintRowsIndex
        End If

        GlobPrintRowsIndex = GlobPrintRowIndex
        Do While GlobPrintRowsIndex <= GlobNumPrintRows
            ' Entries are dispatched by their value: a positive value calls PrintReName with the
            ' name and matrix row, 0 calls PrintSkip and -1 calls PrintUdata with "-".
            If GlobPrintRows(GlobPrintRowsIndex) > 0 Then
                Call PrintReName(ev, "", GlobPrintRowNames(GlobPrintRowsIndex), 0, GlobPrintRows(GlobPrintRowsIndex))
            ElseIf GlobPrintRows(GlobPrintRowsIndex) = 0 Then
                Call PrintSkip(ev, "1")
            ElseIf GlobPrintRows(GlobPrintRowsIndex) = -1 Then
                Call PrintUdata(ev, "-")
            End If
            GlobPrintRowsIndex = GlobPrintRowsIndex + 1
            ' The check runs after each entry. If the page is full and entries remain, the next
            ' index is saved for the following call. If the last entry was just printed, the loop
            ' ends and 0 is returned even on a full page.
            If NearBottom(pd) Then
                If GlobPrintRowsIndex <= GlobNumPrintRows Then
                    GlobPrintRowIndex = GlobPrintRowsIndex
                    StillMoreRowsToPrint = -1
                    PrintByRows = -1
                    Exit Function
                End If
            End If
        Loop
        ' Clearing the flag makes the next call rebuild the list from the spec.
        PrintByRows = 0
        StillMoreRowsToPrint = 0

    End Function
    Public Sub PrintLandscape(pd As PrintDocument)
        ' In spreadsheet mode only the fixed 51 by 15 page size is set, and the PrintDocument is
        ' left alone. Otherwise, the printable width comes from the paper height minus the top and
        ' bottom margins, and the height from the paper width minus the left and right margins,
        ' since PaperSize keeps its portrait measures.
        If DoingPrintToExcel Then
            GlobExcelPageLength = 51
            GlobExcelPageWidth = 15
        Else
            pd.DefaultPageSettings.Landscape = True
            GlobPageWidth = pd.DefaultPageSettings.PaperSize.Height - pd.DefaultPageSettings.Margins.Bottom - pd.DefaultPageSettings.Margins.Top
            GlobPageHeight = pd.DefaultPageSettings.PaperSize.Width - pd.DefaultPageSettings.Margins.Right - pd.DefaultPageSettings.Margins.Left
        End If
    End Sub
    Public Sub PrintPortrait(pd As PrintDocument)
        ' Spreadsheet mode uses a fixed 66 by 10 page. Otherwise, the printable height comes from
        ' the paper height and the width from the paper width, each less its margins.
        If DoingPrintToExcel Then
            GlobExcelPageLength = 66
            GlobExcelPageWidth = 10
        Else
            pd.DefaultPageSettings.Landscape = False
            GlobPageHeight = pd.DefaultPageSettings.PaperSize.Height - pd.DefaultPageSettings.Margins.Bottom - pd.DefaultPageSettings.Margins.Top
            GlobPageWidth = pd.DefaultPageSettings.PaperSize.Width - pd.DefaultPageSettings.Margins.Right - pd.DefaultPageSettings.Margins.Left
        End If

    End Sub
    ''' <summary>
    ''' Returns -1 when one more line at the active font height would reach the limit. That limit is
    ''' the paper width less the right margin in landscape, and the paper height less the bottom
    ''' margin in portrait. For example, in portrait with height 1100, bottom margin 100 and font
    ''' height 20, a Y of 980 gives 1000, which is not below 1000, so the result is -1.
    ''' </summary>
    Public Function NearBottom(pd As PrintDocument) As Short

        If pd.DefaultPageSettings.Landscape Then
            'print landscape, so only care about print page width
            If globprinterpos.Y + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height >= pd.DefaultPageSettings.PaperSize.Width - pd.DefaultPageSettings.Margins.Right Then
                NearBottom = -1
            Else
                NearBottom = 0
            End If
        Else
            'print portrait, so only care about print page height
            If globprinterpos.Y + globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height >= pd.DefaultPageSettings.PaperSize.Height - pd.DefaultPageSettings.Margins.Bottom Then
                NearBottom = -1
            Else
                NearBottom = 0
            End If
        End If

    End Function
End Module
