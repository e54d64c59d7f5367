Option Compare Text

Imports WindowsApplication1.EncoreFunctions
Imports System.IO
Imports System.IO.Compression
Imports Microsoft.Office.Interop

Partial Module GlobalFunctionsAndSubs
    ''' <summary>
    ''' Returns the row holding FlexName in the import block that FocusRowName belongs to, and
    ''' claims a new row when none matches. GetDetailedRownum reports "not found" as the negated
    ''' next free row. That row is then counted into the block's stored row total and tagged with
    ''' FlexName, so later lookups find it. Example: the block starts at row 50, NumImportPLRows is
    ''' "3" and nothing matches, so the lookup gives -53, row 53 is used and the count becomes 53 -
    ''' 50 + 1 = 4.
    ''' </summary>
    Public Function GetNewDetailedRowNum(hMatrixSales As Long, FocusRowName As String, FlexName As String) As Short
        Dim i As Short
        Dim FocusRowNum As Short, TempRowName As String, FirstRowNum As Short, RowClass As Short, ClassName As String, MaxRowNum As Short
        Dim NVStr As String
        Dim NumImportRows As Short

        ' Twenty spaces fill the buffer to match the length 20 passed to RCGetClassName.
        TempRowName = Space(20)
        FocusRowNum = GetRowNum(hMatrixSales, FocusRowName)
        i = GetDetailedRownum(hMatrixSales, FocusRowNum, FlexName)
        ' Only a negative result leads to claiming a row; a positive match is returned as it is,
        ' with no count or name change.
        If (i < 0) Then
            i = -i
            RowClass = RCGetRowClass(hMatrixSales, FocusRowNum, 1)
            If RowClass > 0 Then
                RCGetClassName(hMatrixSales, 1, RowClass, TempRowName, 20)
                ' The first eight characters of the class name pick the block. Option Compare Text
                ' makes these comparisons case-insensitive, so "importpl" also matches.
                If (Mid(TempRowName, 1, 8) = "ImportPL") Then
                    FirstRowNum = GetRowNum(hMatrixSales, "ImportPL 001")
                    ' An empty format string gives the plain number text, which is stored as the
                    ' block's new row count.
                    NVStr = Format(i - FirstRowNum + 1, "")
                    SetMatrixVar(hMatrixSales, "NumImportPLRows", NVStr)
                ElseIf (Mid(TempRowName, 1, 8) = "ImportBS") Then
                    FirstRowNum = GetRowNum(hMatrixSales, "ImportBS 001")
                    NVStr = Format(i - FirstRowNum + 1, "")
                    SetMatrixVar(hMatrixSales, "NumImportBSRows", NVStr)
                ElseIf (Mid(TempRowName, 1, 8) = "ImportOt") Then
                    FirstRowNum = GetRowNum(hMatrixSales, "ImportOther 001")
                    NVStr = Format(i - FirstRowNum + 1, "")
                    SetMatrixVar(hMatrixSales, "NumImportOthRows", NVStr)
                ElseIf (Mid(TempRowName, 1, 8) = "ImportSa") Then
                    FirstRowNum = GetRowNum(hMatrixSales, "ImportSales 001")
                    NVStr = Format(i - FirstRowNum + 1, "")
                    SetMatrixVar(hMatrixSales, "NumImportSalesRows", NVStr)
                End If
            End If
            SetFlexName(hMatrixSales, i, FlexName)
        End If
        GetNewDetailedRowNum = i
    End Function

    ''' <summary>
    ''' Searches the focus row's import block for the row whose trimmed flex name equals FlexName.
    ''' The block runs from the "... 001" row of its class through as many rows as the stored count
    ''' says. Returns the matching row, or the negated row just after the block when nothing
    ''' matches. A row with no class, or a class outside these four, gives -1.
    ''' </summary>
    Public Function GetDetailedRownum(hMatrixSales As Long, FocusRowNum As Short, FlexName As String) As Short
        Dim i As Short
        Dim TempRowName As String, FirstRowNum As Short, LastRowNum As Short, RowClass As Short, ClassName As String
        Dim NVStr As String, TempLen As Short
        Dim NumImportRows As Short
        Dim FoundFlexNum As Short, TestRowNum As Short
        Dim SetNVStr As String, RetVal As Integer

        TempRowName = Space(20)
        FirstRowNum = 0
        NumImportRows = 0
        LastRowNum = 0
        FoundFlexNum = 0
        RowClass = RCGetRowClass(hMatrixSales, FocusRowNum, 1)
        If RowClass > 0 Then
            RCGetClassName(hMatrixSales, 1, RowClass, TempRowName, 20)
            If (Mid(TempRowName, 1, 8) = "ImportPL") Then
                FirstRowNum = GetRowNum(hMatrixSales, "ImportPL 001")
                RetVal = GetMatrixVar(hMatrixSales, "NumImportPLRows", "")
                NVStr = GetAPIString(RetVal)
                If (NVStr <> "") Then
                    ' The stored count text is converted to Short on assignment; FirstRowNum 50
                    ' with "3" gives rows 50 to 52.
                    TempLen = NVStr
                    LastRowNum = FirstRowNum + TempLen - 1       '#### Assumes that first ImportPL row is labeled ImportPL 1, ImportPL 2 etc...
                Else
                    ' With no count stored the block is empty: the loop below runs no times, and
                    ' the result is -FirstRowNum, so the first block row is offered as the new
                    ' one.
                    LastRowNum = FirstRowNum - 1
                End If
            ElseIf (Mid(TempRowName, 1, 8) = "ImportBS") Then
                FirstRowNum = GetRowNum(hMatrixSales, "ImportBS 001")
                RetVal = GetMatrixVar(hMatrixSales, "NumImportBSRows", "")
                NVStr = GetAPIString(RetVal)
                If (NVStr <> "") Then
                    TempLen = NVStr
                    LastRowNum = FirstRowNum + TempLen - 1       '#### Assumes that first ImportBS row is labeled ImportBS 1, ImportBS 2 etc...
                Else
                    LastRowNum = FirstRowNum - 1
                End If
            ElseIf (Mid(TempRowName, 1, 8) = "ImportOt") Then
                FirstRowNum = GetRowNum(hMatrixSales, "ImportOther 001")
                RetVal = GetMatrixVar(hMatrixSales, "NumImportOthRows", "")
                NVStr = GetAPIString(RetVal)
                If (NVStr <> "") Then
                    TempLen = NVStr
                    LastRowNum = FirstRowNum + TempLen - 1
                Else
                    LastRowNum = FirstRowNum - 1
                End If
            ElseIf (Mid(TempRowName, 1, 8) = "ImportSa") Then
                FirstRowNum = GetRowNum(hMatrixSales, "ImportSales 001")
                RetVal = GetMatrixVar(hMatrixSales, "NumImportSalesRows", "")
                NVStr = GetAPIString(RetVal)
                If (NVStr <> "") Then
                    TempLen = NVStr
                    LastRowNum = FirstRowNum + TempLen - 1       '#### Assumes that first ImportSales row is labeled ImportSales 1, ImportSales 2 etc...
                Else
                    LastRowNum = FirstRowNum - 1
                End If
            End If
        End If
        ' A zero bound skips the search entirely.
        If FirstRowNum > 0 And LastRowNum > 0 Then
            For TestRowNum = FirstRowNum To LastRowNum
                RetVal = GetFlexName(hMatrixSales, TestRowNum)
                NVStr = Trim(GetAPIString(RetVal))
                If (NVStr = FlexName) Then
                    FoundFlexNum = TestRowNum
                    Exit For
                End If
            Next
        End If
        ' Example: block rows 50 to 52 with no match give (52 + 1) * -1 = -53, the next free row
        ' as a negative number.
        If FoundFlexNum = 0 Then FoundFlexNum = (LastRowNum + 1) * -1

        GetDetailedRownum = FoundFlexNum
    End Function

    ''' <summary>
    ''' Builds CSV drill-down text for one matrix row in TempString and writes each row line to
    ''' FileNumWrite(FileNum). Options picks the parts:
    ''' "Header" builds only the column header text, "Main Row Only" the row's own values, "Detail
    ''' Row Only" the detail rows listed for it in the drill-down table file, and "Both" or an empty
    ''' string both parts. FirstCol to LastCol bound the exported columns.
    ''' </summary>
    Public Sub ExportDrillDown(hmatrixDD As Long, FileNumWrite() As Short, FileNum As Short, MatrixFileName As String, RowName As String, Options As String, FirstCol As Short, LastCol As Short)
        Dim TempString As String, TempRowName As String, NumItems As String, RowNum As Short, ColNum As Short, i As Short
        Dim Col As Short, NewRowNum As Short, Str$, Str2$
        Dim TempRowClass As Short, TempRowLabel As String, TempColName As String, TempCellVal As Double
        Dim DDTFileName As String, RetVal As Integer
        Dim INIRowName As String
        Dim NumDetailRows As Short

        TempRowName = Space(20)
        If Options = "Header" Then
            TempString = "File Name" & CSVSeparator & "Main Row Name" & CSVSeparator & "DrillDown Rows"
            For Col = FirstCol To LastCol
                RetVal = GetColName(hmatrixDD, Col)
                TempColName = GetAPIString(RetVal)
                ' Each column name in the header gets an apostrophe prefix.
                TempString = TempString & CSVSeparator & "'" & TempColName
            Next
            Exit Sub
        End If
        RowNum = GetRowNum(hmatrixDD, RowName)
        If RowNum <> 0 Then
            'Get rowlabel from Matrix to see if Importxxx !!!!!!!!!!!!
            NewRowNum = 0
            ' Here NewRowNum = -1 only flags that the row is in one of the four import classes;
            ' detail rows are looked up only for those.
            TempRowClass = RCGetRowClass(hmatrixDD, RowNum, 1)
            If TempRowClass > 0 Then
                RCGetClassName(hmatrixDD, 1, TempRowClass, TempRowName, 20)
                If (Mid(TempRowName, 1, 8) = "ImportPL" Or Mid(TempRowName, 1, 8) = "ImportBS" Or Mid(TempRowName, 1, 8) = "ImportOt" Or Mid(TempRowName, 1, 8) = "ImportSa") Then NewRowNum = -1
            End If
            ' A FileNum of 0 is replaced by 1.
            If FileNum = 0 Then FileNum = 1
            TempString = ""
            If (Options = "Both" Or Options = "" Or Options = "Main Row Only") Then
                ' The main row line has an empty third field. RowName is followed by a separator,
                ' and the value loop adds another before each value, so the field under "DrillDown
                ' Rows" stays blank.
                TempString = GetFileOnly(MatrixFileName) & CSVSeparator & Chr(34) & RowName & Chr(34) & CSVSeparator
                For Col = FirstCol To LastCol
                    GetCell(hmatrixDD, TempCellVal, RowNum, Col)
                    ' The "#.######" format shows at most six decimals.
                    TempString = TempString & CSVSeparator & Format(TempCellVal, "#.######")
                Next
                PrintLine(FileNumWrite(FileNum), TempString)
            End If
            If Options = "Both" Or Options = "" Or Options = "Detail Row Only" Then
                If NewRowNum = -1 Then
                    DDTFileName = GetDDTableFile(MatrixFileName)
                    ' The DDT file is read as an INI file with one section per main row name,
                    ' holding NumItems and ItemName1, ItemName2 and so on.
                    NumItems = ReadINIString(RowName, "NumItems", DDTFileName)
                    If NumItems <> "" Then
                        NumDetailRows = CInt(NumItems)
                        ' A count below 1 exports no detail rows.
                        If NumDetailRows >= 1 Then
                            For i = 1 To NumDetailRows
                                INIRowName = Trim(ReadINIString(RowName, "ItemName" & Format(i, ""), DDTFileName))
                                ' Each listed item name is looked up in the row's import block
                                ' without claiming rows. Negative results are skipped, so names
                                ' with no matching matrix row do not appear.
                                NewRowNum = GetDetailedRownum(hmatrixDD, RowNum, INIRowName)
                                If NewRowNum > 0 Then
                                    RetVal = GetRowName(hmatrixDD, NewRowNum, 1)
                                    TempRowLabel = GetAPIString(RetVal)
                                    ' Each detail row starts a fresh line: file name, quoted main
                                    ' row name, quoted detail row label, then its values.
                                    TempString = GetFileOnly(MatrixFileName) & CSVSeparator & Chr(34) & RowName & Chr(34) & CSVSeparator & Chr(34) & TempRowLabel & Chr(34)
                                    For Col = FirstCol To LastCol
                                        GetCell(hmatrixDD, TempCellVal, NewRowNum, Col)
                                        TempString = TempString & CSVSeparator & Format(TempCellVal, "#.######")
                                    Next
                                    PrintLine(FileNumWrite(FileNum), TempString)
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits a full path at its last backslash (or slash, as Mono writes paths). Example:
    ''' "C:\Models\Plan.v1.mdl" gives ProjPath "C:\Models\" with the trailing backslash, and ProjName
    ''' "Plan.v1", since only the text from the last dot on is dropped. With neither, both ByRef
    ''' arguments keep their values.
    ''' </summary>
    Public Sub ExtractProjectParts(FullFile As String, ByRef ProjPath As String, ByRef ProjName As String)
        Dim i As Short

        For i = Len(FullFile) To 1 Step -1
            If Mid(FullFile, i, 1) = "\" Or Mid(FullFile, i, 1) = "/" Then
                ProjName = Mid(FullFile, i + 1)
                If InStrRev(ProjName, ".") <> 0 Then ProjName = Left(ProjName, InStrRev(ProjName, ".") - 1)
                ProjPath = Left(FullFile, i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes leading blanks and at most one leading comma. After the first Trim, only the first
    ''' character can match. A comma sets InQuote to True (-1), which ends the loop at the next
    ''' character. Example: ", abc" becomes "abc", but ",,abc" becomes ",abc".
    ''' </summary>
    Public Function TrimOffStartString(Linestr As String) As String
        Dim i As Short, InQuote As Short

        Linestr = Trim(Linestr)
        TrimOffStartString = Linestr
        InQuote = 0
        For i = 1 To Len(Linestr)
            If (Mid(Linestr, i, 1) = " " Or Mid(Linestr, i, 1) = ",") And InQuote = 0 Then
                InQuote = Mid(Linestr, i, 1) = ","
                Mid(Linestr, i, 1) = " "
            Else
                Exit For
            End If
        Next
        TrimOffStartString = Trim(Linestr)
    End Function

    ''' <summary>
    ''' Scans from StartCol up to the bound given by GetMatrixMetrics(hMatrixFile, 2) for the first
    ''' column named ColName, compared without case. Returns 0 when nothing matches or StartCol is
    ''' past the bound.
    ''' </summary>
    Public Function FindMatchingCol(hMatrixFile As Long, StartCol As Integer, ColName As String) As Short
        Dim tColName As String
        Dim i As Short
        Dim RetVal As Integer

        For i = StartCol To GetMatrixMetrics(hMatrixFile, 2)
            RetVal = GetColName(hMatrixFile, i)
            tColName = GetAPIString(RetVal)
            If ColName = tColName Then
                FindMatchingCol = i
                Exit Function
            End If
        Next
        FindMatchingCol = 0
    End Function

    ''' <summary>
    ''' Resolves the logic file path for ModelName, returning "" for an empty name. A matrix
    ''' override (OverrideLogicFile, expanded first) wins when that file exists, and it sets
    ''' GlobUseOverrideLogic to -1. Otherwise the file named under the Overall section of the
    ''' model's control file is placed using the model's SubDir from models.ini.
    ''' </summary>
    Public Function GetLogicFileName(ModelName As String, BenchMarkOnly As Short) As String
        Dim TempName As String, SubDir As String, OverrideLogicFile As String, INIFileName As String, RetVal As Integer
        Dim OverrideName As String
        '******************** Key entry point in program
        GetLogicFileName = ""
        If ModelName <> "" Then
            INIFileName = AppPath & "\models.ini"
            TempName = ModelName
            SubDir = ReadINIString(TempName, "SubDir", INIFileName)
            If SubDir = "" Then SubDir = GlobModelName   '##### Backward compatibility
            RetVal = GetMatrixVar(hMatrixSales, "OverrideLogicFile", "")
            OverrideLogicFile = GetAPIString(RetVal)
            ' The flag is reset on every call, so an earlier override does not leave it set.
            GlobUseOverrideLogic = 0
            If OverrideLogicFile <> "" Then
                OverrideName = ExpandCSMatFileName(hMatrixSales, "", OverrideLogicFile, False, 0, 0, -1, 0)   '## Expand out file name which could contain a variable
                If FileExists(OverrideName) Then
                    GetLogicFileName = OverrideName
                    GlobUseOverrideLogic = -1
                    Exit Function
                End If
            End If
            INIFileName = GetControlFileName(ModelName)
            TempName = "Overall"
            ' BenchMarkOnly is a Short compared with True, which converts to -1. So only -1
            ' selects BenchMarkLogic; any other value, including 1, reads ModelLogic.
            If BenchMarkOnly = True Then
                OverrideLogicFile = ReadINIString(TempName, "BenchMarkLogic", INIFileName)
            Else
                OverrideLogicFile = ReadINIString(TempName, "ModelLogic", INIFileName)
            End If
            If SubDir = "" Then
                GetLogicFileName = AppPath & "\" & OverrideLogicFile
            Else
                ' A SubDir containing a colon or a double backslash is used as an absolute folder.
                ' Otherwise it is taken relative to AppPath, so "Retail" gives AppPath\Retail\
                ' followed by the logic file name.
                If InStr(SubDir, ":") > 0 Or InStr(SubDir, "\\") > 0 Then
                    GetLogicFileName = SubDir & "\" & OverrideLogicFile
                Else
                    GetLogicFileName = AppPath & "\" & SubDir & "\" & OverrideLogicFile
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Picks the logo file to bundle. LogoSize "Big" or "Small" selects the matrix variable, and
    ''' any other value gives "". After expansion, a file with the same name and extension in the
    ''' folder of FMFileName (or GlobDataPath when FMFileName is empty) is preferred, then the
    ''' stored path itself. If neither exists the result is "".
    ''' </summary>
    Public Function GetLogoToSaveInZipFile(ModelName As String, hMatrixSales As Long, LogoSize As String) As String
        Dim BigLogoFileName As String, RetVal As Integer, UpdatedLogoFileName As String, TempName As String, TempVal As String
        Dim FileOnly As String, OrigPath As String, FixedPath As String

        GetLogoToSaveInZipFile = ""
        BigLogoFileName = ""
        If LogoSize = "Big" Then
            RetVal = GetMatrixVar(hMatrixSales, "BigLogoFileName", "")
            BigLogoFileName = GetAPIString(RetVal)
        ElseIf LogoSize = "Small" Then
            RetVal = GetMatrixVar(hMatrixSales, "SmallLogoFileName", "")
            BigLogoFileName = GetAPIString(RetVal)
        End If
        BigLogoFileName = ExpandArgument(BigLogoFileName, 0, 0)
        If BigLogoFileName <> "" Then
            FileOnly = GetFileAndExtension(BigLogoFileName)
            If FMFileName <> "" Then
                OrigPath = GetPathOnly(FMFileName)
            Else
                OrigPath = GlobDataPath
            End If
            FixedPath = OrigPath & FileOnly
            If FileExists(FixedPath) Then
                GetLogoToSaveInZipFile = FixedPath
            ElseIf FileExists(BigLogoFileName) Then
                GetLogoToSaveInZipFile = BigLogoFileName
            End If
        Else
            ' An empty expanded name is returned as it is.
            GetLogoToSaveInZipFile = BigLogoFileName
        End If
    End Function

    ''' <summary>
    ''' Gives the drill-down table file name: GetBaseFileName of the given matrix file name, or of
    ''' GlobTempDDTableFileName when the name is empty, with ".DDT" appended.
    ''' </summary>
    Public Function GetDDTableFile(FMFileName As String) As String
        Dim FileStr As String

        If FMFileName = "" Then
            FileStr = GetBaseFileName(GlobTempDDTableFileName)
        Else
            FileStr = GetBaseFileName(FMFileName)
        End If
        GetDDTableFile = FileStr & ".DDT"
    End Function

    ''' <summary>
    ''' Converts a 1-based column number to its letters, for one- and two-letter columns. Example:
    ''' for 28, Int(28 / 26) = 1 and 28 - 26 = 2 give "AB". Multiples of 26 leave a remainder of 0,
    ''' so the first letter steps back one and "Z" is appended: 52 gives "AZ" and 702 gives "ZZ".
    ''' </summary>
    Function GetExcelColLetter(ColNum As Short) As String
        Dim BigColNum As Short, SmallColNum As Short

        If ColNum <= 26 Then
            GetExcelColLetter = Chr((ColNum) + 65 - 1)
        Else ' >= 27
            BigColNum = Int(ColNum / 26)
            SmallColNum = ColNum - BigColNum * 26
            If SmallColNum = 0 Then
                GetExcelColLetter = Chr((BigColNum) + 65 - 2) & "Z"
            Else
                GetExcelColLetter = Chr((BigColNum) + 65 - 1) & Chr((SmallColNum) + 65 - 1)
            End If
        End If

    End Function

    ''' <summary>
    ''' Reads a column number from a source description: a plain number, one or two column letters,
    ''' or "Column X" optionally followed by a colon and more text. "&lt;None&gt;", empty text and
    ''' anything longer than two letters give 0.
    ''' </summary>
    Function GetSourceColNum(SourceStr As String) As Short
        Dim TempSourceStr As String, SourceColNum As Short, QuotePos As Short

        SourceColNum = 0
        If InStr(SourceStr, "Column ") > 0 Then
            QuotePos = InStr(SourceStr, ":")
            If QuotePos > 0 Then
                ' Text is taken from position 8, just past the seven characters of "Column ", up
                ' to the colon. "Column AB: Sales" yields "AB", then 1 * 26 + 2 = 28.
                TempSourceStr = Mid(SourceStr, 8, QuotePos - 8)
            Else
                TempSourceStr = Mid(SourceStr, 8)
            End If
        Else
            TempSourceStr = SourceStr
        End If
        If TempSourceStr <> "<None>" Then
            If IsNumeric(TempSourceStr) Then
                SourceColNum = CShort(TempSourceStr)
            Else
                TempSourceStr = UCase(Trim(TempSourceStr))
                If Len(TempSourceStr) = 1 Then
                    SourceColNum = Asc(TempSourceStr) - 65 + 1
                ElseIf Len(TempSourceStr) = 2 Then
                    ' Two letters count as the first letter's value times 26 plus the second's, so
                    ' "AA" is 27 and "ZZ" is 702.
                    SourceColNum = (Asc(Mid(TempSourceStr, 1, 1)) - 65 + 1) * 26 + Asc(Mid(TempSourceStr, 2, 1)) - 65 + 1
                End If
            End If
        End If
        GetSourceColNum = SourceColNum
    End Function

    ''' <summary>
    ''' Returns a cell's text from the named worksheet, or from the active sheet when WSName is
    ''' empty, using late binding on XLSFile. When GLobXLSFileIsOpen is not True, nothing is read
    ''' and "" is returned. Numeric values are formatted with FmtString(GlobBatchDecimals); dates
    ''' and other values are converted to String on assignment.
    ''' </summary>
    Function ReadCellXLS(XLSFile As Object, Row As Short, Col As Short, WSName As String) As String
        Dim RetVal As String
        Dim TempRange As Excel.Range

        RetVal = ""
        TempRange = Nothing
        If GLobXLSFileIsOpen = True Then
            If WSName = "" Then
                TempRange = XLSFile.ActiveSheet.Cells(Row, Col)
            Else
                TempRange = XLSFile.Worksheets(WSName).Cells(Row, Col)
            End If
            If IsError(TempRange) Then
                TempRange = Nothing
            End If
            If IsNumeric(TempRange.Value) Then
                RetVal = Format(CDbl(TempRange.Value), FmtString(GlobBatchDecimals))
            ElseIf IsDate(TempRange.Value) Then
                RetVal = TempRange.Value
            Else    '#### Covers strings and numbers - numbers not handled correctly if not converted to a string - not quite sure what was happening.
                RetVal = TempRange.Value
            End If
        End If
        ReadCellXLS = RetVal
    End Function

    ''' <summary>
    ''' Finds the header column whose text equals FieldName in row FieldRowNum, using row 1 when 0
    ''' is given. The last filled column is found by jumping left from column 256 with
    ''' End(xlToLeft), so columns past 256 are never examined. Cells are read through ReadCellXLS,
    ''' so numeric headers are compared in formatted form, and text is compared without case. 0
    ''' means no match.
    ''' </summary>
    Function GetExcelFieldColNum(XLSFile As Object, FieldName As String, FieldRowNum As Long, WSName As String) As Short
        Dim i As Integer, TempStr As String, LastCol As Short, TempVal As String

        If FieldRowNum = 0 Then FieldRowNum = 1
        GetExcelFieldColNum = 0
        If WSName = "" Then
            LastCol = XLSFile.ActiveSheet.Cells(FieldRowNum, 256).End(Excel.XlDirection.xlToLeft).Column
        Else
            LastCol = XLSFile.Worksheets(WSName).Cells(FieldRowNum, 256).End(Excel.XlDirection.xlToLeft).Column
        End If
        For i = 1 To LastCol
            TempVal = ReadCellXLS(XLSFile, FieldRowNum, i, WSName)
            If TempVal = FieldName Then
                GetExcelFieldColNum = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Converts one or two column letters to a 1-based number the same way GetSourceColNum does;
    ''' "b" gives 2 after upper-casing. Three or more letters, or empty text, give 0.
    ''' </summary>
    Function GetExcelColNum(SourceStr As String) As Short
        Dim TempSourceStr As String, SourceColNum As Short

        SourceColNum = 0
        TempSourceStr = UCase(Trim(SourceStr))
        If Len(TempSourceStr) = 1 Then
            SourceColNum = Asc(TempSourceStr) - 65 + 1
        ElseIf Len(TempSourceStr) = 2 Then
            SourceColNum = (Asc(Mid(TempSourceStr, 1, 1)) - 65 + 1) * 26 + Asc(Mid(TempSourceStr, 2, 1)) - 65 + 1
        ElseIf Len(TempSourceStr) > 2 Then
            If GLobXLSFileIsOpen = True Then
            End If
        End If
        GetExcelColNum = SourceColNum

    End Function


End Module
