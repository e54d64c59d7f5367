Option Compare Text

Imports Microsoft.Office.Interop

Partial Module GlobalFunctionsAndSubs

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<< ImportGLData >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
    Public Function ImportGLData(ByVal hMatrixSales As Long, ByVal ImportFile As String,
                ByVal DataWorkSheet As String, ByVal RowMapFileName As String,
                ByVal ColMapFileName As String, ByVal ZeroPL As Short, ByVal ZeroBS As Short,
                ByVal SaveDetailRows As Short, ByVal BuildDDTable As Short, ByVal ErrOut As Control,
                ByVal IDFFile As String, ByVal CurrMonth As Short, ByVal CurrYear As Short,
                ByVal NeedToRefresh As Short, ByVal DoingJobClass As Short,
                ByVal JobClassMappedToCol As Short, ByVal GlobClassHeaderLines As Short) As Short

        Dim Line As String
        Dim MapSection As String
        Dim NumRowMaps As Short
        Dim MapCtr As Short
        Dim TotCols As Short
        ' ItemList, QBHeaderName and OmitList become parallel 1-based arrays once the row map is
        ' read. For each map entry i they hold the GL line name, the name of the matrix row it
        ' feeds, and -1 when the entry is marked omitted or 0 otherwise. Index 0 is never filled.
        Dim ItemList() As String
        Dim QBItemList(NumRowMaps) As String
        Dim QBHeaderName() As String
        Dim OmitList() As Short
        Dim QBRowName As String = ""
        Dim QBHdrName As String
        Dim FMRowNum As Short
        Dim FMDetRowNum As Short
        Dim NewCellValue As Double
        Dim MaxNumImportCols As Short
        Dim ImportPLStartRow As Short
        Dim ImportPLEndRow As Short
        Dim ImportBSStartRow As Short
        Dim ImportBSEndRow As Short
        ' LookForHeader holds -1 (True) while the current imported row has no usable map entry.
        ' When it is still True after the lookup, the row is reported as unmapped.
        Dim LookForHeader As Short
        Dim BlankLineCount As Short
        ' MaxNumImportCols is still 0 at this point, so ColName, ImportColNum and IsIncome start
        ' with a single element. The Excel path re-dimensions them to 255 entries before use.
        Dim ColName(MaxNumImportCols) As String
        Dim ImportColNum(MaxNumImportCols) As Short
        Dim IsIncome(MaxNumImportCols) As Short
        Dim ImportDDTableName As String
        Dim ColCtr As Short
        Dim FMColNum As Short
        Dim Dummy As Short
        Dim TempStr As String
        Dim TempStr2 As String
        ' RowClassName is pre-filled with 20 spaces because it is passed to RCGetClassName as a
        ' 20-character buffer. Only its first 8 characters are compared against class prefixes.
        Dim RowClassName As String = Space(20)
        Dim NamesForClasses(255) As String
        Dim WorkStr As String
        Dim ImportedRowNames(0) As String
        Dim NumImportedRows As Short
        Dim ImportedRowName As String = ""
        Dim ImportedRowCtr As Short
        Dim GetValReturn As Double
        ' GetValStr is indexed (imported row, import column) and holds the raw text of each
        ' amount. ImportedRowNames holds the row name for the same row index.
        ' ReadAndPrepImportFile fills both.
        Dim GetValStr(0, 0) As String
        Dim ErrCount As Short
        Dim HaveHeaders As Short
        Dim HeaderRows(0) As Short
        Dim HeaderCols(0) As Short
        Dim NumHeaders As Short
        Dim UnmappedList As String
        Dim OtherErrList As String
        '-----------<<<<<<<<<<<<<<<<<<<<<<<<<<<< ImportGLData >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>

        Dim ExcelFileExt As String
        Dim FileNameStart As Short
        Dim RowNum As Short
        Dim ClassNum As Short
        Dim NumImportPLRows As Short
        Dim NumImportBSRows As Short
        Dim ColCount As Short
        Dim FMImportPLEndRow As Short
        Dim FMImportBSEndRow As Short
        Dim SaveOmitRow As Short
        Dim MapColNum As Short
        Dim RowCell As Excel.Range
        ' ExcelAppHndl has no declared type, so it is an Object bound late to the Excel
        ' application. It stays Nothing unless the Excel branch creates it, and the error handler
        ' checks for that.
        Dim ExcelAppHndl
        Dim SheetNum As Long
        Dim Ctr As Short
        Dim FirstRowCount As Short
        Dim FirstDataCol As Short
        Dim LastDataCol As Short
        Dim LegacyMapping As Short
        Dim GetName As Short
        Dim RowFound As Short
        Dim ColFound As Short
        Dim ExcelErr As Long
        Dim FirstSalesRow As Short
        Dim SalesRowNum As Short
        Dim SalesRowName As String
        Dim SortPosition() As Short

        ' Any run-time error jumps to Err_Handler, which shuts Excel down and returns 1. This
        ' includes a failed CShort conversion of a row-map or matrix value and an unknown
        ' worksheet name.
        On Error GoTo Err_Handler

        ' FirstRowCount is the number of header lines at the top of a worksheet. The direct
        ' cell-reading loop starts on the row after them.
        FirstRowCount = GlobClassHeaderLines
        UnmappedList = ""
        OtherErrList = ""
        ErrCount = 0

        ' An empty ImportFile skips the existence check. A named but missing file is reported to
        ' both the output control and GlobRCLOutputStr, and the import ends with 1.
        If ImportFile <> "" Then
            If Not FileExists(ImportFile) Then
                TempStr = vbCrLf + "Import file not found: " + ImportFile
                GlobRCLOutputStr = GlobRCLOutputStr + TempStr
                ErrOut.Text = ErrOut.Text + TempStr
                ImportGLData = 1
                Exit Function
            End If
        End If

        ' Everything from the last dot on is taken as the extension, so "C:\gl\PL.xlsx" gives
        ' ".xlsx". Option Compare Text makes the later comparisons with ".XLS", ".XLSX", ".txt"
        ' and ".CSV" ignore case. A name with no dot leaves the extension empty, and neither
        ' import branch runs.
        FileNameStart = InStrRev(ImportFile, ".",, CompareMethod.Text)
        ExcelFileExt = ""
        If FileNameStart > 0 Then
            ExcelFileExt = Mid(ImportFile, FileNameStart)
        End If

        ' The extension is taken from the name before expansion, so ExpandImportFileName changes
        ' which file is opened but not which branch reads it.
        If IDFFile <> "" Then
            ImportFile = ExpandImportFileName(IDFFile, ImportFile, CurrMonth, CurrYear)
        End If

        ' Each progress message is appended to both the visible control and GlobRCLOutputStr, so
        ' the two logs carry the same text. Refresh is forced only when the caller asks for it.
        TempStr = vbCrLf + vbCrLf + "  Opening row map file:"
        ErrOut.Text = ErrOut.Text + TempStr
        GlobRCLOutputStr = GlobRCLOutputStr + TempStr
        TempStr = vbCrLf + "      " + RowMapFileName
        ErrOut.Text = ErrOut.Text + TempStr
        GlobRCLOutputStr = GlobRCLOutputStr + TempStr
        If NeedToRefresh <> 0 Then ErrOut.Refresh()


        ' NumItems in the "GLRowMapping" section of the row-map INI file gives the number of map
        ' entries. Without it there is nothing to import, and the function returns 1 before
        ' touching the matrix.
        MapSection = "GLRowMapping"
        TempStr = ReadINIString(MapSection, "NumItems", RowMapFileName, Dummy)
        If TempStr <> "" Then
            NumRowMaps = CShort(TempStr)

            ' LastPLItem splits the entries: entries 1 through LastPLItem are searched for P&L
            ' imports and the rest for balance-sheet imports. For example, NumItems 40 and
            ' LastPLItem 25 make entries 1-25 P&L and 26-40 BS. A missing value makes every entry
            ' a BS entry.
            TempStr = ReadINIString(MapSection, "LastPLItem", RowMapFileName, Dummy)
            If TempStr <> "" Then
                GlobLastPLRowNum = CShort(TempStr)
            Else
                GlobLastPLRowNum = 0
            End If

            ' ReDim to NumRowMaps gives indexes 0..NumRowMaps, which matches the 1-based keys
            ' GLLine1, MappedTo1, Omitted1 and so on.
            ReDim ItemList(NumRowMaps)
            ReDim QBItemList(NumRowMaps)
            ReDim QBHeaderName(NumRowMaps)
            ReDim OmitList(NumRowMaps)

            For MapCtr = 1 To NumRowMaps
                ItemList(MapCtr) = ReadINIString(MapSection, "GLLine" + Format(MapCtr, ""), RowMapFileName, Dummy)
                QBHeaderName(MapCtr) = ReadINIString(MapSection, "MappedTo" + Format(MapCtr, ""), RowMapFileName, Dummy)

                ' Only the value "Yes" (in any case, because of Option Compare Text) marks an
                ' entry omitted. OmitList uses -1 so that Not OmitList gives 0 for omitted entries
                ' and -1 for kept ones further down.
                If ReadINIString(MapSection, "Omitted" + Format(MapCtr, ""), RowMapFileName, Dummy) = "Yes" Then
                    OmitList(MapCtr) = -1
                Else
                    OmitList(MapCtr) = 0
                End If

            Next MapCtr
        Else
            TempStr = vbCrLf + "Nothing loaded: no rows were mapped."
            ErrOut.Text = ErrOut.Text + TempStr
            GlobRCLOutputStr = GlobRCLOutputStr + TempStr
            If NeedToRefresh <> 0 Then ErrOut.Refresh()
            ImportGLData = 1
            Exit Function
        End If

        ' The Excel path needs room for up to 255 import columns. ImportColNum gets one extra slot
        ' because the Excel clearing loops run to MaxNumImportCols + 1.
        If ExcelFileExt = ".XLS" Or ExcelFileExt = ".XLSX" Then
            MaxNumImportCols = 255
            ReDim NamesForClasses(MaxNumImportCols)
            ReDim ColName(MaxNumImportCols)
            ReDim ImportColNum(MaxNumImportCols + 1)
            ReDim IsIncome(MaxNumImportCols)
        End If

        ' For text and CSV files, ReadAndPrepImportFile supplies the row names, the amount
        ' strings, the import-to-matrix column numbers and the row count. Everything below in this
        ' branch works from those arrays, not from the file.
        If ExcelFileExt = ".txt" Or ExcelFileExt = ".CSV" Then
            LegacyMapping = IsLegacyRowMap(RowMapFileName)
            ReadAndPrepImportFile(hMatrixSales, ImportFile, ExcelFileExt, DataWorkSheet, ImportedRowNames, GetValStr,
                                  HeaderRows, HeaderCols, ImportColNum, NumImportedRows, MaxNumImportCols,
                                  LegacyMapping)

            ' TotCols starts as GetMatrixMetrics(hMatrixSales, 1) and serves as the last row
            ' scanned. When an "ImportPL 001" row exists, the scan stops just above it, so only
            ' rows before the import blocks are cleared by class here; the blocks themselves are
            ' cleared further down.
            TotCols = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            ImportPLStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportPL 001")
            If ImportPLStartRow > 0 Then TotCols = ImportPLStartRow - 1

            ' GlobLastColImported ends as the highest matrix column number cleared by the class
            ' scan. For example, import columns mapped to 13, 14 and 15 leave it at 15.
            GlobLastColImported = 0

            For RowNum = 1 To TotCols
                ClassNum = EncoreFunctions.RCGetRowClass(hMatrixSales, RowNum, 1)
                If ClassNum > 0 Then
                    EncoreFunctions.RCGetClassName(hMatrixSales, 1, ClassNum, RowClassName, 20)

                    ' A row is cleared when its class name begins with "ImportPL" and P&L clearing
                    ' was requested, or begins with "ImportBS" and BS clearing was requested. The
                    ' flag value -1 is VB's True.
                    If (Mid(RowClassName, 1, 8) = "ImportPL" And ZeroPL = -1) Or (Mid(RowClassName, 1, 8) = "ImportBS" And ZeroBS = -1) Then

                        For ColCount = 1 To MaxNumImportCols

                            ' An import column whose matrix column number is 0 is not mapped and
                            ' is skipped, both here and when amounts are posted.
                            If ImportColNum(ColCount) > 0 Then
                                If ImportColNum(ColCount) > GlobLastColImported Then GlobLastColImported = ImportColNum(ColCount)
                                EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(ColCount))
                            End If

                        Next ColCount
                    End If
                End If
            Next

            ' Before a P&L import, mapped target rows whose class starts with "ImportOt" are
            ' cleared as well, because new amounts are added onto whatever those cells already
            ' hold.
            If ZeroPL = -1 Then
                'Zero Starting Accounting columns in Import Other rows after the PL Import rows

                FMImportPLEndRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportPL 999")
                HaveHeaders = 0
                For MapCtr = 1 To NumRowMaps
                    ImportedRowName = QBHeaderName(MapCtr)
                    If ImportedRowName <> "" And OmitList(MapCtr) = 0 Then
                        ' Only entries that are kept and name a target are considered, and the
                        ' target is cleared only when it exists and carries such a class.
                        FMRowNum = EncoreFunctions.GetRowNum(hMatrixSales, ImportedRowName)

                        If FMRowNum > 0 Then
                            ClassNum = EncoreFunctions.RCGetRowClass(hMatrixSales, FMRowNum, 1)
                            If ClassNum > 0 Then
                                EncoreFunctions.RCGetClassName(hMatrixSales, 1, ClassNum, RowClassName, 20)
                                If Mid(RowClassName, 1, 8) = "ImportOt" Then
                                    For ColCount = 1 To MaxNumImportCols
                                        If ImportColNum(ColCount) > 0 Then
                                            EncoreFunctions.PutCell(hMatrixSales, 0.0#, FMRowNum, ImportColNum(ColCount))
                                        End If

                                    Next ColCount

                                    ' HaveHeaders records that at least one such row was found.
                                    ' Only then is the whole block from "ImportOther 001" to
                                    ' "ImportOther 999" cleared.
                                    HaveHeaders = -1
                                End If

                            End If
                        End If
                    End If
                Next MapCtr

                'Zero Starting Accounting columns in Import other rows (after PL import rows)
                If HaveHeaders <> 0 Then
                    Dim ImportOtherStartRow As Short
                    Dim ImportOtherEndRow As Short
                    ImportOtherStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportOther 001")
                    ImportOtherEndRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportOther 999")

                    ' Both marker rows must exist. A missing marker returns 0, and the block is
                    ' then left as it is.
                    If ImportOtherStartRow > 0 And ImportOtherEndRow > 0 Then
                        For FMRowNum = ImportOtherStartRow To ImportOtherEndRow

                            For ColCount = 1 To MaxNumImportCols
                                If ImportColNum(ColCount) > 0 Then

                                    EncoreFunctions.PutCell(hMatrixSales, 0.0#, FMRowNum, ImportColNum(ColCount))

                                End If

                            Next ColCount

                        Next FMRowNum

                    End If
                End If

                ' The P&L detail block starts at "ImportPL 001", and the matrix variable
                ' NumImportPLRows holds how many of its rows are in use. With start 120 and a
                ' count of 5, the used rows end at 124.
                ImportPLStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportPL 001")
                TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "NumImportPLRows", ""))
                ImportPLEndRow = 0
                If TempStr <> "" Then
                    NumImportPLRows = CShort(TempStr)
                    ImportPLEndRow = ImportPLStartRow + NumImportPLRows - 1
                End If

                ' Clearing covers the whole block up to "ImportPL 999", not only the used rows. It
                ' is skipped when no count is stored, because ImportPLEndRow then stays 0.
                If ImportPLStartRow > 0 And ImportPLEndRow > 0 Then
                    For RowNum = ImportPLStartRow To FMImportPLEndRow

                        For ColCount = 1 To MaxNumImportCols
                            If ImportColNum(ColCount) > 0 Then

                                EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(ColCount))

                            End If

                        Next ColCount

                    Next RowNum
                End If
            End If

            If ZeroBS = -1 Then
                'Zero Starting Accounting columns in the BS Import rows
                ImportBSStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportBS 001")
                FMImportBSEndRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportBS 999")
                TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "NumImportBSRows", ""))
                ImportBSEndRow = 0
                If TempStr <> "" Then
                    NumImportBSRows = CShort(TempStr)
                    ImportBSEndRow = ImportBSStartRow + NumImportBSRows - 1
                End If

                ' The same clearing is applied to the balance-sheet detail block between "ImportBS
                ' 001" and "ImportBS 999", using the NumImportBSRows count.
                If ImportBSStartRow > 0 And ImportBSEndRow > 0 Then
                    For RowNum = ImportBSStartRow To FMImportBSEndRow

                        For ColCount = 1 To MaxNumImportCols
                            If ImportColNum(ColCount) > 0 Then

                                EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(ColCount))

                            End If

                        Next ColCount

                    Next RowNum
                End If
            End If

            ' The P&L end row is computed again because the clearing block above runs only when
            ' ZeroPL is set. The detail-row lookup below needs it either way.
            FMImportPLEndRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportPL 999")
            TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "NumImportPLRows", ""))
            ImportPLEndRow = 0
            If TempStr <> "" Then
                NumImportPLRows = CShort(TempStr)
                ImportPLEndRow = ImportPLStartRow + NumImportPLRows - 1
            End If

            ' The BS bounds are computed again for the same reason, since ZeroBS may be off.
            ImportBSStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportBS 001")
            FMImportBSEndRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportBS 999")
            TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "NumImportBSRows", ""))
            ImportBSEndRow = 0
            If TempStr <> "" Then
                NumImportBSRows = CShort(TempStr)
                ImportBSEndRow = ImportBSStartRow + NumImportBSRows - 1
            End If

            ' For each imported row, the code matches its name against the map, gives it a detail
            ' row if requested, resolves the target matrix row, and then adds its amounts column
            ' by column.
            For ImportedRowCtr = 1 To NumImportedRows
                FMRowNum = 0
                ImportedRowName = ImportedRowNames(ImportedRowCtr)

                ' Blank names and the literal "Header: " marker carry nothing to post. SaveOmitRow
                ' 0 keeps them out of the target-row lookup below.
                If ImportedRowName = "" Or ImportedRowName = "Header: " Then
                    SaveOmitRow = 0
                Else
                    QBRowName = ""

                    ' ZeroPL also decides which part of the map is searched: P&L entries 1 to
                    ' GlobLastPLRowNum, or otherwise the balance-sheet entries after them.
                    If ZeroPL = -1 Then
                        LookForHeader = True

                        ' The first entry whose GL line name equals the imported name wins. The
                        ' comparison ignores case because of Option Compare Text.
                        For MapCtr = 1 To GlobLastPLRowNum
                            If ItemList(MapCtr) = ImportedRowName Then
                                QBRowName = QBHeaderName(MapCtr)

                                ' A match that is omitted, or that names a target row, is not
                                ' reported as unmapped. A match with an empty target that is not
                                ' omitted still is.
                                If OmitList(MapCtr) Or QBRowName <> "" Then
                                    LookForHeader = False
                                End If

                                ' Not flips the -1/0 flag bitwise: an omitted entry (-1) gives
                                ' SaveOmitRow 0, and a kept entry (0) gives -1. Only rows with -1
                                ' are posted.
                                SaveOmitRow = Not OmitList(MapCtr)
                                Exit For
                            End If
                        Next MapCtr

                        ' With detail rows on, each kept and mapped GL line also gets its own row
                        ' in the P&L detail block. That row is found by its flex name among the
                        ' rows already in use.
                        If SaveDetailRows = -1 And QBRowName <> "" And SaveOmitRow <> 0 Then
                            FMDetRowNum = 0

                            ' The search covers only the used rows, ImportPLStartRow to
                            ' ImportPLEndRow. When ImportPLEndRow is 0 the loop does not run, and
                            ' a new row is appended.
                            For MapCtr = ImportPLStartRow To ImportPLEndRow
                                TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, MapCtr))
                                If TempStr = ImportedRowName Then
                                    FMDetRowNum = MapCtr
                                    Exit For
                                End If
                            Next MapCtr

                            ' When no row is found, the next free row after the used ones is named
                            ' after the GL line, and the stored count grows. With start 120 and no
                            ' stored count, ImportPLEndRow becomes 119, the new row is 120, and
                            ' NumImportPLRows is written as 1.
                            If FMDetRowNum = 0 Then
                                If ImportPLEndRow = 0 Then ImportPLEndRow = ImportPLStartRow - 1
                                ' The block cannot grow past the "ImportPL 999" row. Capacity is
                                ' FMImportPLEndRow - ImportPLStartRow + 1, so rows 120 through 219
                                ' allow 100 detail lines. Beyond that, FMDetRowNum stays 0 and no
                                ' detail value is written for the line.
                                If ImportPLEndRow < FMImportPLEndRow Then
                                    FMDetRowNum = ImportPLEndRow + 1
                                    EncoreFunctions.SetFlexName(hMatrixSales, FMDetRowNum, ImportedRowName)
                                    ImportPLEndRow = ImportPLEndRow + 1
                                    EncoreFunctions.SetMatrixVar(hMatrixSales, "NumImportPLRows", Format(ImportPLEndRow - ImportPLStartRow + 1, ""))
                                Else
                                    TempStr2 = "Too many line items in the P&L.  Max for this model = " +
                                    Format(FMImportPLEndRow - ImportPLStartRow + 1, "")
                                End If
                            End If
                        End If
                    Else            'Balance Sheet
                        ' This is the balance-sheet lookup over the entries after
                        ' GlobLastPLRowNum. LookForHeader is reset to True on each pass, so it
                        ' ends True when no entry matches.
                        For MapCtr = GlobLastPLRowNum + 1 To NumRowMaps
                            LookForHeader = True
                            If ItemList(MapCtr) = ImportedRowName Then
                                QBRowName = QBHeaderName(MapCtr)
                                If OmitList(MapCtr) Or QBRowName <> "" Then
                                    LookForHeader = False
                                End If
                                SaveOmitRow = Not OmitList(MapCtr)
                                Exit For
                            End If
                        Next MapCtr

                        ' BS detail rows work like the P&L ones, within the "ImportBS 001" block
                        ' and its NumImportBSRows count.
                        If SaveDetailRows = -1 And QBRowName <> "" And SaveOmitRow <> 0 Then
                            FMDetRowNum = 0
                            For MapCtr = ImportBSStartRow To ImportBSEndRow
                                TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, MapCtr))
                                If TempStr = ImportedRowName Then
                                    FMDetRowNum = MapCtr
                                    Exit For
                                End If
                            Next MapCtr

                            If FMDetRowNum = 0 Then
                                ' Example: a start of 300 with NumImportBSRows 3 gives an end row
                                ' of 302, so a new BS detail line goes to row 303 and the count is
                                ' stored as 4.
                                If ImportBSEndRow = 0 Then ImportBSEndRow = ImportBSStartRow - 1
                                If ImportBSEndRow < FMImportBSEndRow Then
                                    FMDetRowNum = ImportBSEndRow + 1
                                    EncoreFunctions.SetFlexName(hMatrixSales, FMDetRowNum, ImportedRowName)
                                    ImportBSEndRow = ImportBSEndRow + 1
                                    EncoreFunctions.SetMatrixVar(hMatrixSales, "NumImportBSRows", Format(ImportBSEndRow - ImportBSStartRow + 1, ""))
                                Else
                                    TempStr2 = "Too many line items in the Balance Sheet.  Max for this model = " +
                                       Format(FMImportBSEndRow - ImportBSStartRow + 1, "")
                                End If

                            End If
                        End If
                    End If
                End If

                ' The target row is looked up by name. If no row has that name, the
                ' MaxRevenueStreams rows starting at "Sales 1 - Historical" are searched by their
                ' flex names instead.
                If QBRowName <> "" And SaveOmitRow = -1 Then
                    FMRowNum = EncoreFunctions.GetRowNum(hMatrixSales, QBRowName)

                    If FMRowNum = 0 Then
                        FirstSalesRow = EncoreFunctions.GetRowNum(hMatrixSales, "Sales 1 - Historical")
                        For SalesRowNum = FirstSalesRow To FirstSalesRow + MaxRevenueStreams - 1
                            SalesRowName = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, SalesRowNum))
                            If QBRowName = SalesRowName Then
                                FMRowNum = SalesRowNum
                                Exit For
                            End If
                        Next SalesRowNum
                    End If

                    ' A target name found nowhere is listed under other errors and counted. The
                    ' row's amounts are then skipped, because FMRowNum stays 0.
                    If FMRowNum = 0 Then
                        OtherErrList = OtherErrList & vbCrLf & "'Mapped to row' " & QBRowName & " not found in " &
                           "master logic file."
                        ErrCount = ErrCount + 1
                    End If
                End If

                ' Rows that still lack a map are listed as unmapped and counted, except names
                ' beginning with "HEADER:" in any case.
                If LookForHeader = True Then
                    If ImportedRowName <> "" And Not InStr(ImportedRowName, "HEADER:", CompareMethod.Text) = 1 Then
                        UnmappedList = UnmappedList & vbCrLf & ImportedRowName
                        ErrCount = ErrCount + 1
                    End If
                End If

                ' Each import column with both a matrix column and a target row gets its amount
                ' added to the cell, so several GL lines mapped to one row accumulate. For
                ' example, 100 and 250 added onto a cleared cell give 350.
                For MapColNum = 1 To MaxNumImportCols
                    FMColNum = ImportColNum(MapColNum)
                    If FMRowNum > 0 And FMColNum > 0 Then
                        TempStr = GetValStr(ImportedRowCtr, MapColNum)

                        If TempStr <> "" Then
                            If IsNumeric(TempStr) Then
                                ' IsNumeric screens out labels and other text, so CDbl only sees
                                ' convertible values; empty and non-numeric cells are skipped.
                                NewCellValue = CDbl(TempStr)

                                EncoreFunctions.GetCell(hMatrixSales, GetValReturn, FMRowNum, FMColNum)
                                EncoreFunctions.PutCell(hMatrixSales, GetValReturn + NewCellValue, FMRowNum, FMColNum)

                                'Update the detail account row with the same value, but store it within the detail row.
                                If SaveDetailRows = -1 And FMDetRowNum <> 0 Then
                                    ' The detail row receives the line's own amount. It overwrites
                                    ' rather than adds, so the row shows that GL line alone.
                                    EncoreFunctions.PutCell(hMatrixSales, NewCellValue, FMDetRowNum, FMColNum)
                                End If
                            End If
                        End If
                    End If
                Next MapColNum
            Next ImportedRowCtr

        ElseIf ExcelFileExt = ".XLS" Or ExcelFileExt = ".XLSX" Then

            '------------------------------------------------------------
            '     Read and Store Import File Data
            '------------------------------------------------------------
            TempStr = vbCrLf + vbCrLf + "  Reading import data file:"
            ' These are the progress lines for the Excel path, including the worksheet name when
            ' one was given.
            ErrOut.Text = ErrOut.Text + TempStr
            GlobRCLOutputStr = GlobRCLOutputStr + TempStr
            TempStr = vbCrLf + "      " + ImportFile
            ErrOut.Text = ErrOut.Text + TempStr
            GlobRCLOutputStr = GlobRCLOutputStr + TempStr
            If DataWorkSheet <> "" Then
                TempStr = vbCrLf + "      Worksheet: " + DataWorkSheet
                ErrOut.Text = ErrOut.Text + TempStr
                GlobRCLOutputStr = GlobRCLOutputStr + TempStr
            End If

            ' Excel is started through COM and the workbook is opened. The instance must be shut
            ' down on every exit path, so the error handler repeats the close steps.
            ExcelAppHndl = CreateObject("Excel.Application")
            ExcelAppHndl.Workbooks.Open(ImportFile)

            If DataWorkSheet <> "" Then
                ' Worksheets(name).Index turns the given sheet name into a sheet number, and an
                ' unknown name raises an error that goes to Err_Handler. SheetNum 0 means the
                ' active sheet is read.
                SheetNum = ExcelAppHndl.Worksheets(DataWorkSheet).Index
            Else
                SheetNum = 0
            End If

            If NeedToRefresh <> 0 Then ErrOut.Refresh()

            ' When GlobDefineImport is "QB", the data columns come from the P&L or BS globals, and
            ' the workbook is read into the same arrays as the text path. Otherwise cells are read
            ' directly further down.
            If GlobDefineImport = "QB" Then

                If ZeroPL = -1 Then
                    FirstDataCol = GlobFirstDataColPL
                    LastDataCol = GlobLastDataColPL
                Else
                    FirstDataCol = GlobFirstDataColBS
                    LastDataCol = GlobLastDataColBS
                End If

                LegacyMapping = IsLegacyRowMap(RowMapFileName)
                ReadAndPrepImportFile(hMatrixSales, ImportFile, ExcelFileExt, DataWorkSheet, ImportedRowNames, GetValStr,
                                      HeaderRows, HeaderCols, ImportColNum, NumImportedRows, MaxNumImportCols,
                                      LegacyMapping)

            ElseIf ColMapFileName <> "" Then

                ' With a column map file, the first import column is found by the name held in
                ' ColName(1).
                If ZeroPL = -1 Then
                    ImportColNum(1) = EncoreFunctions.LookupColName(hMatrixSales, ColName(1))
                Else
                    ImportColNum(1) = EncoreFunctions.LookupColName(hMatrixSales, ColName(1))
                End If

            Else
                ' Without a column map, the matrix variable "CYActMon" gives the matrix column for
                ' the first import column. Column 1 is used when that variable is missing.
                TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "CYActMon", ""))
                If TempStr <> "" Then
                    ImportColNum(1) = CShort(TempStr)
                Else
                    ImportColNum(1) = 1
                End If
            End If

            TotCols = EncoreFunctions.GetMatrixMetrics(hMatrixSales, 1)
            ImportPLStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportPL 001")
            If ImportPLStartRow > 0 Then TotCols = ImportPLStartRow - 1

            GlobLastColImported = 0

            For RowNum = 1 To TotCols
                ClassNum = EncoreFunctions.RCGetRowClass(hMatrixSales, RowNum, 1)
                If ClassNum > 0 Then
                    EncoreFunctions.RCGetClassName(hMatrixSales, 1, ClassNum, RowClassName, 20)

                    If (Mid(RowClassName, 1, 8) = "ImportPL" And ZeroPL = -1) Or (Mid(RowClassName, 1, 8) = "ImportBS" And ZeroBS = -1) Then
                        ' For job-class imports only the first import column is cleared. Otherwise
                        ' every mapped import column up to MaxNumImportCols + 1 is cleared.
                        If DoingJobClass = 0 Then
                            For ColCount = 1 To MaxNumImportCols + 1

                                If ImportColNum(ColCount) > 0 Then
                                    If ImportColNum(ColCount) > GlobLastColImported Then GlobLastColImported = ImportColNum(ColCount)
                                    EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(ColCount))
                                End If

                            Next ColCount
                        Else
                            EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(1))
                        End If
                    End If
                End If
            Next

            ' The P&L detail block is cleared as in the text path, with DoingJobClass handled the
            ' same way as in the class scan.
            If ZeroPL = -1 Then
                'Zero Starting Accounting columns in the PL Import rows

                ImportPLStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportPL 001")
                FMImportPLEndRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportPL 999")
                TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "NumImportPLRows", ""))
                ImportPLEndRow = 0
                If TempStr <> "" Then
                    NumImportPLRows = CShort(TempStr)
                    ImportPLEndRow = ImportPLStartRow + NumImportPLRows - 1
                End If

                If ImportPLStartRow > 0 And ImportPLEndRow > 0 Then
                    For RowNum = ImportPLStartRow To FMImportPLEndRow
                        If DoingJobClass = 0 Then
                            For ColCount = 1 To MaxNumImportCols + 1

                                If ImportColNum(ColCount) > 0 Then

                                    EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(ColCount))

                                End If

                            Next ColCount
                        Else
                            EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(1))
                        End If
                    Next RowNum
                End If
            End If

            ' The balance-sheet detail block is cleared the same way.
            If ZeroBS = -1 Then
                'Zero Starting Accounting columns in the BS Import rows
                ImportBSStartRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportBS 001")
                FMImportBSEndRow = EncoreFunctions.GetRowNum(hMatrixSales, "ImportBS 999")
                TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "NumImportBSRows", ""))
                ImportBSEndRow = 0
                If TempStr <> "" Then
                    NumImportBSRows = CShort(TempStr)
                    ImportBSEndRow = ImportBSStartRow + NumImportBSRows - 1
                End If

                If ImportBSStartRow > 0 And ImportBSEndRow > 0 Then
                    For RowNum = ImportBSStartRow To FMImportBSEndRow
                        If DoingJobClass = 0 Then
                            For ColCount = 1 To MaxNumImportCols + 1

                                If ImportColNum(ColCount) > 0 Then

                                    EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(ColCount))

                                End If

                            Next ColCount
                        Else
                            EncoreFunctions.PutCell(hMatrixSales, 0.0#, RowNum, ImportColNum(1))
                        End If
                    Next RowNum
                End If
            End If

            ' Only "QB" imports outside job-class mode use the prepared arrays, and this loop
            ' follows the text path step for step.
            If GlobDefineImport = "QB" And DoingJobClass = 0 Then

                For ImportedRowCtr = 1 To NumImportedRows
                    FMRowNum = 0
                    ImportedRowName = ImportedRowNames(ImportedRowCtr)

                    If ImportedRowName = "" Or ImportedRowName = "Header: " Then
                        SaveOmitRow = 0
                    Else
                        QBRowName = ""

                        If ZeroPL = -1 Then
                            LookForHeader = True

                            For MapCtr = 1 To GlobLastPLRowNum
                                If ItemList(MapCtr) = ImportedRowName Then
                                    QBRowName = QBHeaderName(MapCtr)

                                    If OmitList(MapCtr) Or QBRowName <> "" Then
                                        LookForHeader = False
                                    End If

                                    SaveOmitRow = Not OmitList(MapCtr)
                                    Exit For
                                End If
                            Next MapCtr

                            ' Here a detail row requires the entry to be kept (SaveOmitRow
                            ' non-zero) as well as mapped, so omitted GL lines never take up a
                            ' detail row.
                            If SaveDetailRows = -1 And QBRowName <> "" And SaveOmitRow <> 0 Then
                                FMDetRowNum = 0


                                For MapCtr = ImportPLStartRow To ImportPLEndRow
                                    TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, MapCtr))
                                    If TempStr = ImportedRowName Then
                                        FMDetRowNum = MapCtr
                                        Exit For
                                    End If
                                Next MapCtr

                                ' A new P&L detail row is appended when none matches, within the
                                ' "ImportPL 999" limit.
                                If FMDetRowNum = 0 Then
                                    If ImportPLEndRow = 0 Then ImportPLEndRow = ImportPLStartRow - 1
                                    If ImportPLEndRow < FMImportPLEndRow Then
                                        FMDetRowNum = ImportPLEndRow + 1
                                        EncoreFunctions.SetFlexName(hMatrixSales, FMDetRowNum, ImportedRowName)
                                        ImportPLEndRow = ImportPLEndRow + 1
                                        EncoreFunctions.SetMatrixVar(hMatrixSales, "NumImportPLRows", Format(ImportPLEndRow - ImportPLStartRow + 1, ""))
                                    Else
                                        TempStr2 = "Too many line items in the P&L.  Max for this model = " +
                                        Format(FMImportPLEndRow - ImportPLStartRow + 1, "")
                                    End If
                                End If
                            End If
                        Else            'Balance Sheet
                            ' The balance-sheet map search uses the same per-pass LookForHeader
                            ' reset as in the text path.
                            For MapCtr = GlobLastPLRowNum + 1 To NumRowMaps
                                LookForHeader = True
                                If ItemList(MapCtr) = ImportedRowName Then
                                    QBRowName = QBHeaderName(MapCtr)
                                    If OmitList(MapCtr) Or QBRowName <> "" Then
                                        LookForHeader = False
                                    End If
                                    SaveOmitRow = Not OmitList(MapCtr)
                                    Exit For
                                End If
                            Next MapCtr

                            If SaveDetailRows = -1 And QBRowName <> "" And SaveOmitRow <> 0 Then
                                FMDetRowNum = 0
                                For MapCtr = ImportBSStartRow To ImportBSEndRow
                                    TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, MapCtr))
                                    If TempStr = ImportedRowName Then
                                        FMDetRowNum = MapCtr
                                        Exit For
                                    End If
                                Next MapCtr

                                If FMDetRowNum = 0 Then
                                    If ImportBSEndRow = 0 Then ImportBSEndRow = ImportBSStartRow - 1
                                    If ImportBSEndRow < FMImportBSEndRow Then
                                        FMDetRowNum = ImportBSEndRow + 1
                                        EncoreFunctions.SetFlexName(hMatrixSales, FMDetRowNum, ImportedRowName)
                                        ImportBSEndRow = ImportBSEndRow + 1
                                        EncoreFunctions.SetMatrixVar(hMatrixSales, "NumImportBSRows", Format(ImportBSEndRow - ImportBSStartRow + 1, ""))
                                    Else
                                        TempStr2 = "Too many line items in the Balance Sheet.  Max for this model = " +
                                           Format(FMImportBSEndRow - ImportBSStartRow + 1, "")
                                    End If

                                End If
                            End If
                        End If
                    End If

                    ' The target row is looked up with the same sales-row fallback as above.
                    If QBRowName <> "" And SaveOmitRow = -1 Then
                        FMRowNum = EncoreFunctions.GetRowNum(hMatrixSales, QBRowName)

                        If FMRowNum = 0 Then
                            FirstSalesRow = EncoreFunctions.GetRowNum(hMatrixSales, "Sales 1 - Historical")
                            For SalesRowNum = FirstSalesRow To FirstSalesRow + MaxRevenueStreams - 1
                                SalesRowName = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, SalesRowNum))
                                If QBRowName = SalesRowName Then
                                    FMRowNum = SalesRowNum
                                    Exit For
                                End If
                            Next SalesRowNum
                        End If

                        If FMRowNum = 0 Then
                            OtherErrList = OtherErrList & vbCrLf & "'Mapped to row' " & QBRowName & " not found in " &
                               "master logic file."
                            ErrCount = ErrCount + 1
                        End If
                    End If

                    If LookForHeader = True Then
                        If ImportedRowName <> "" And Not InStr(ImportedRowName, "HEADER:", CompareMethod.Text) = 1 Then
                            UnmappedList = UnmappedList & vbCrLf & ImportedRowName
                            ErrCount = ErrCount + 1
                        End If
                    End If

                    ' Amounts come from GetValStr for this row and import column and are added
                    ' onto the target cell.
                    For MapColNum = 1 To MaxNumImportCols
                        FMColNum = ImportColNum(MapColNum)
                        If FMRowNum > 0 And FMColNum > 0 Then
                            TempStr = GetValStr(ImportedRowCtr, MapColNum)

                            If TempStr <> "" Then
                                If IsNumeric(TempStr) Then
                                    NewCellValue = CDbl(TempStr)

                                    EncoreFunctions.GetCell(hMatrixSales, GetValReturn, FMRowNum, FMColNum)
                                    EncoreFunctions.PutCell(hMatrixSales, GetValReturn + NewCellValue, FMRowNum, FMColNum)

                                    'Update the detail account row with the same value, but store it within the detail row.
                                    If SaveDetailRows = -1 And FMDetRowNum <> 0 Then
                                        EncoreFunctions.PutCell(hMatrixSales, NewCellValue, FMDetRowNum, FMColNum)
                                    End If
                                End If
                            End If
                        End If
                    Next MapColNum
                Next ImportedRowCtr
            Else
                '--------------------- THIS LOOP IS FOR THE FM XLS & QB XLSX IMPORTS -------------------------------

                'Reading stops after 200 consecutive blank rows.
                BlankLineCount = 0
                ' Reading starts on the first row after the header lines and moves down one
                ' worksheet row per pass. A row counts as blank when no name is found in column A
                ' or in the columns before FirstDataCol.
                GetName = FirstRowCount + 1
                While BlankLineCount < 200
                    If SheetNum = 0 Then
                        RowCell = ExcelAppHndl.ActiveSheet.Cells(GetName, 1)
                    Else
                        RowCell = ExcelAppHndl.Worksheets(SheetNum).Cells(GetName, 1)
                    End If

                    ' A cell holding an error value is blanked first, so the string comparisons
                    ' that follow work on an empty value.
                    If ExcelAppHndl.WorksheetFunction.IsError(RowCell) Then RowCell.Value = ""
                    If RowCell.Value = "" Then

                        'No row name in A.  Look for one in the columns before the first data column.
                        Ctr = 1
                        RowFound = 0
                        While Ctr < FirstDataCol And RowFound = 0
                            If SheetNum = 0 Then
                                RowCell = ExcelAppHndl.ActiveSheet.Cells(GetName, Ctr)
                            Else
                                RowCell = ExcelAppHndl.Worksheets(SheetNum).Cells(GetName, Ctr)
                            End If
                            If ExcelAppHndl.WorksheetFunction.IsError(RowCell) Then RowCell.Value = ""
                            If RowCell.Value <> "" Then
                                BlankLineCount = 0
                                ImportedRowName = Trim(RowCell.Value)
                                RowFound = -1
                            End If
                            Ctr = Ctr + 1
                        End While
                    Else
                        ImportedRowName = Trim(RowCell.Value)
                        RowFound = -1
                    End If

                    If RowFound = -1 Then
                        Ctr = FirstDataCol
                        ColFound = 0

                        ' The data columns are scanned up to the first non-empty cell. Finding one
                        ' shows that the row carries amounts.
                        While Ctr <= LastDataCol And ColFound = 0
                            If SheetNum = 0 Then
                                RowCell = ExcelAppHndl.ActiveSheet.Cells(GetName, Ctr)
                            Else
                                RowCell = ExcelAppHndl.Worksheets(SheetNum).Cells(GetName, Ctr)
                            End If
                            If ExcelAppHndl.WorksheetFunction.IsError(RowCell) Then RowCell.Value = ""
                            If RowCell.Value <> "" Then
                                ColFound = -1
                            End If
                            Ctr = Ctr + 1
                        End While
                        ' RowCell is left on the first non-empty data cell, so the check below
                        ' passes and the name found above is kept. When the scan finds no data,
                        ' RowCell is left on the last, empty data cell and the row is not posted.
                    Else
                        ' No name anywhere before the data columns counts as one more blank row
                        ' toward the 200 limit.
                        BlankLineCount = BlankLineCount + 1
                    End If

                    If RowCell.Value <> "" Then
                        BlankLineCount = 0

                        If GetName > FirstRowCount Then
                            FMRowNum = 0
                            QBRowName = ""

                            ' This is the map lookup for a worksheet row: P&L entries when ZeroPL
                            ' is set, otherwise BS entries. Here LookForHeader is reset on each
                            ' pass of both loops.
                            If ZeroPL = -1 Then

                                For MapCtr = 1 To GlobLastPLRowNum
                                    LookForHeader = True

                                    If ItemList(MapCtr) = ImportedRowName Then
                                        QBRowName = QBHeaderName(MapCtr)

                                        If OmitList(MapCtr) Or QBRowName <> "" Then
                                            LookForHeader = False
                                        End If
                                        SaveOmitRow = Not OmitList(MapCtr)
                                        Exit For
                                    End If
                                Next MapCtr

                                ' The detail-row lookup and append use the P&L block bounds
                                ' computed during clearing, with the same capacity rule as above.
                                If SaveDetailRows = -1 And QBRowName <> "" And SaveOmitRow <> 0 Then
                                    FMDetRowNum = 0
                                    For MapCtr = ImportPLStartRow To ImportPLEndRow
                                        TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, MapCtr))
                                        If TempStr = ImportedRowName Then
                                            FMDetRowNum = MapCtr
                                            Exit For
                                        End If
                                    Next MapCtr

                                    If FMDetRowNum = 0 Then
                                        If ImportPLEndRow = 0 Then ImportPLEndRow = ImportPLStartRow - 1
                                        If ImportPLEndRow < FMImportPLEndRow Then
                                            FMDetRowNum = ImportPLEndRow + 1
                                            EncoreFunctions.SetFlexName(hMatrixSales, FMDetRowNum, ImportedRowName)
                                            ImportPLEndRow = ImportPLEndRow + 1
                                            EncoreFunctions.SetMatrixVar(hMatrixSales, "NumImportPLRows", Format(ImportPLEndRow - ImportPLStartRow + 1, ""))
                                        Else
                                            TempStr2 = "Too many line items in the P&L.  Max for this model = " +
                                            Format(FMImportPLEndRow - ImportPLStartRow + 1, "")
                                        End If
                                    End If
                                End If
                            Else            'Balance Sheet

                                For MapCtr = GlobLastPLRowNum + 1 To NumRowMaps
                                    LookForHeader = True
                                    If ItemList(MapCtr) = ImportedRowName Then
                                        QBRowName = QBHeaderName(MapCtr)
                                        If OmitList(MapCtr) Or QBRowName <> "" Then
                                            LookForHeader = False
                                        End If
                                        SaveOmitRow = Not OmitList(MapCtr)
                                        Exit For
                                    End If
                                Next MapCtr

                                ' The balance-sheet detail rows come from the "ImportBS 001" block
                                ' and its stored NumImportBSRows count.
                                If SaveDetailRows = -1 And QBRowName <> "" And SaveOmitRow <> 0 Then
                                    FMDetRowNum = 0
                                    For MapCtr = ImportBSStartRow To ImportBSEndRow
                                        TempStr = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, MapCtr))
                                        If TempStr = ImportedRowName Then
                                            FMDetRowNum = MapCtr
                                            Exit For
                                        End If
                                    Next MapCtr

                                    If FMDetRowNum = 0 Then
                                        If ImportBSEndRow = 0 Then ImportBSEndRow = ImportBSStartRow - 1
                                        If ImportBSEndRow < FMImportBSEndRow Then
                                            FMDetRowNum = ImportBSEndRow + 1
                                            EncoreFunctions.SetFlexName(hMatrixSales, FMDetRowNum, ImportedRowName)
                                            ImportBSEndRow = ImportBSEndRow + 1
                                            EncoreFunctions.SetMatrixVar(hMatrixSales, "NumImportBSRows", Format(ImportBSEndRow - ImportBSStartRow + 1, ""))
                                        Else
                                            TempStr2 = "Too many line items in the Balance Sheet.  Max for this model = " +
                                               Format(FMImportBSEndRow - ImportBSStartRow + 1, "")
                                        End If
                                    End If
                                End If
                            End If

                            ' The target row is looked up by name, with the sales-row fallback,
                            ' and a missing target is counted as another error.
                            If QBRowName <> "" And SaveOmitRow = -1 Then
                                FMRowNum = EncoreFunctions.GetRowNum(hMatrixSales, QBRowName)
                                If FMRowNum = 0 Then
                                    FirstSalesRow = EncoreFunctions.GetRowNum(hMatrixSales, "Sales 1 - Historical")
                                    For SalesRowNum = FirstSalesRow To FirstSalesRow + MaxRevenueStreams - 1
                                        SalesRowName = EncoreFunctions.GetAPIString(EncoreFunctions.GetFlexName(hMatrixSales, SalesRowNum))
                                        If QBRowName = SalesRowName Then
                                            FMRowNum = SalesRowNum
                                            Exit For
                                        End If
                                    Next SalesRowNum
                                End If

                                If FMRowNum = 0 Then
                                    OtherErrList = OtherErrList & vbCrLf & "'Mapped to row' " & QBRowName & " not found in " &
                                       "master logic file."
                                    ErrCount = ErrCount + 1
                                End If
                            End If

                            If LookForHeader = True Then
                                If ImportedRowName <> "" And Not InStr(ImportedRowName, "HEADER:", CompareMethod.Text) = 1 Then
                                    UnmappedList = UnmappedList & vbCrLf & ImportedRowName
                                    ErrCount = ErrCount + 1
                                End If
                            End If

                            ' For "PT" imports the amount is read from column 2 only, whatever
                            ' data columns were configured.
                            If GlobDefineImport = "PT" Then
                                FirstDataCol = 2
                                LastDataCol = 2
                            End If

                            ' ColCtr counts import columns from 1 while ColCount walks worksheet
                            ' columns. With data in columns 3 to 5, column 3 feeds
                            ' ImportColNum(1), column 4 feeds ImportColNum(2), and column 5 feeds
                            ' ImportColNum(3).
                            ColCtr = 0

                            For ColCount = FirstDataCol To LastDataCol
                                ColCtr = ColCtr + 1
                                FMColNum = ImportColNum(ColCtr)

                                If SheetNum = 0 Then
                                    RowCell = ExcelAppHndl.ActiveSheet.Cells(GetName, ColCount)
                                Else
                                    RowCell = ExcelAppHndl.Worksheets(SheetNum).Cells(GetName, ColCount)
                                End If

                                If ExcelAppHndl.WorksheetFunction.IsError(RowCell) Then RowCell.Value = ""
                                ' For a "PT" balance-sheet import, an empty column 2 falls back to
                                ' column 3 of the active sheet.
                                If GlobDefineImport = "PT" And ZeroBS AndAlso RowCell.Value = "" Then
                                    RowCell = ExcelAppHndl.ActiveSheet.Cells(GetName, 3)
                                    If ExcelAppHndl.WorksheetFunction.IsError(RowCell) Then RowCell.Value = ""
                                End If

                                ' The amount is posted only when the cell is numeric and both the
                                ' target row and the matrix column are known. AndAlso skips
                                ' IsNumeric for empty cells.
                                If RowCell.Value <> "" AndAlso IsNumeric(RowCell.Value) AndAlso (FMRowNum > 0 And FMColNum > 0) Then
                                    NewCellValue = CDbl(RowCell.Value)
                                    EncoreFunctions.GetCell(hMatrixSales, GetValReturn, FMRowNum, FMColNum)
                                    EncoreFunctions.PutCell(hMatrixSales, GetValReturn + NewCellValue, FMRowNum, FMColNum)

                                    'Update the detail account row with the same value, but store it within the detail row.
                                    If SaveDetailRows = -1 And FMDetRowNum <> 0 Then
                                        EncoreFunctions.PutCell(hMatrixSales, NewCellValue, FMDetRowNum, FMColNum)
                                    End If
                                End If

                            Next ColCount
                        End If
                    End If
                    ' The loop moves to the next worksheet row whether or not this one was posted.
                    GetName = GetName + 1
                End While
            End If
        End If

        '------------------------------------------------------------
        '     Release Excel objects and close the file.
        '------------------------------------------------------------
        If ExcelFileExt = ".XLS" Or ExcelFileExt = ".XLSX" Then
            ' Alerts are turned off so that closing does not stop on a save prompt for the cells
            ' changed during reading. Excel is then quit and the reference dropped.
            ExcelAppHndl.DisplayAlerts = False
            ExcelAppHndl.Workbooks.Close()
            ExcelAppHndl.Application.Quit()
            ExcelAppHndl = Nothing
        End If

        ' Unmapped rows are printed as one list after reading, each on its own line. When there
        ' are none, a confirmation line is printed instead.
        If UnmappedList <> "" Then
            TempStr = vbCrLf + vbCrLf + "Unmapped rows: "
            ErrOut.Text = ErrOut.Text + TempStr
            GlobRCLOutputStr = GlobRCLOutputStr + TempStr
            ExcelErr = Len(ErrOut.Text)

            TempStr = vbCrLf + UnmappedList + vbCrLf
            ErrOut.Text = ErrOut.Text + TempStr
            GlobRCLOutputStr = GlobRCLOutputStr + TempStr
            If NeedToRefresh <> 0 Then ErrOut.Refresh()
        Else
            TempStr = vbCrLf + vbCrLf + "   No Unmapped rows. (That's a good thing!)"
            ErrOut.Text = ErrOut.Text + TempStr
            GlobRCLOutputStr = GlobRCLOutputStr + TempStr + vbCrLf
        End If

        ' Missing target rows are reported separately from unmapped rows.
        If OtherErrList <> "" Then
            TempStr = vbCrLf + vbCrLf + "Other Errors: " + vbCrLf + vbCrLf + OtherErrList
            ErrOut.Text = ErrOut.Text + TempStr
            GlobRCLOutputStr = GlobRCLOutputStr + TempStr
        End If

        ' The account-mapping table is an INI-style file that groups GL line names under the
        ' matrix row each one feeds.
        If BuildDDTable <> 0 Then

            'Now that the file has been read and store, update the DDTable (File.DDT)
            ReDim SortPosition(NumRowMaps)

            ' Without a model file name, a temporary table name is used and kept in
            ' GlobTempDDTableFileName, so later calls reuse the same name. This branch only
            ' settles the name.
            If FMFileName = "" Then
                If GlobTempDDTableFileName <> "" Then
                    ImportDDTableName = GlobTempDDTableFileName
                Else

                    ' SubDir in the model's section of models.ini picks the folder. An empty value
                    ' means AppPath, a value containing ":" or "\\" is taken as a full path, and
                    ' anything else is treated as a subfolder of AppPath.
                    MapSection = AppPath + "\" + "models.ini"
                    Line = ReadINIString(GlobModelName, "SubDir", MapSection, Dummy)
                    If Line = "" Then
                        WorkStr = AppPath
                    ElseIf InStr(Line, ":", CompareMethod.Text) > 0 Or InStr(Line, "\\", CompareMethod.Text) > 0 Then
                        WorkStr = Line
                    Else
                        WorkStr = AppPath + "\" + Line
                    End If
                    Dim tmpFSO As Object
                    tmpFSO = CreateObject("Scripting.FileSystemObject")
                    ' GetTempName from the Scripting runtime supplies a generated name, and its
                    ' base name plus ".DDT" becomes the table file.
                    ImportDDTableName = WorkStr + "\" + GetBaseFileName(tmpFSO.gettempname) + ".DDT"
                    GlobTempDDTableFileName = ImportDDTableName
                End If
            Else
                ' With a model file, any existing table is deleted first, so entries from an
                ' earlier mapping do not carry over.
                ImportDDTableName = GetDDTableFile(FMFileName)

                If FileExists(ImportDDTableName) Then Kill(ImportDDTableName)
            End If

                ' SortPosition receives the entry indexes in order of mapped-to row name. The loop
                ' reads QBHeaderName through it, so entries with the same target come out next to
                ' each other.
                ShellSortStringArray(QBHeaderName, SortPosition)

                QBHdrName = ""
                NumHeaders = 0

                ' Kept entries are written into a section named after their target row, as
                ' ItemName1, ItemName2 and so on. When the target changes, the finished section
                ' gets its NumItems. For example, A and C mapped to "Sales" and B mapped to "Rent"
                ' give [Rent] ItemName1=B, NumItems=1 and [Sales] ItemName1=A, ItemName2=C,
                ' NumItems=2.
                For RowNum = 1 To NumRowMaps
                    If OmitList(SortPosition(RowNum)) = 0 Then
                        QBRowName = QBHeaderName(SortPosition(RowNum))

                        If QBHeaderName(SortPosition(RowNum)) <> QBHdrName And QBHdrName <> "" Then
                            WriteINIString(ImportDDTableName, QBHdrName, "NumItems", Format(NumHeaders, ""))
                            NumHeaders = 0
                        End If

                        QBHdrName = QBRowName
                        NumHeaders = NumHeaders + 1
                        WriteINIString(ImportDDTableName, QBRowName, "ItemName" + Format(NumHeaders, ""), ItemList(SortPosition(RowNum)))
                    End If
                Next RowNum

                ' The last group has no later change of target to close it, so its NumItems is
                ' written after the loop.
                WriteINIString(ImportDDTableName, QBRowName, "NumItems", Format(NumHeaders, ""))
        End If

        ' The result is the number of unmapped rows plus missing target rows, so 0 means no row
        ' was reported. Early failures return 1 instead.
        ImportGLData = ErrCount
        Exit Function

' The handler shuts Excel down if it was started, shows the error text in a message box, and
' returns 1. Amounts posted before the error stay in the matrix.
Err_Handler:
        If Not ExcelAppHndl Is Nothing Then
            ExcelAppHndl.DisplayAlerts = False
            ExcelAppHndl.Workbooks.Close()
            ExcelAppHndl.Application.Quit()
            ExcelAppHndl = Nothing
        End If
        MsgBox(Err.Description)
        Return 1
    End Function

End Module
