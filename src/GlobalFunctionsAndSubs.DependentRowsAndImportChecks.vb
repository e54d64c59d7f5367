Option Compare Text

Imports System.Math
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.SqlServer
Imports System.IO.Compression

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Returns -1 when KeyStr is one of the listed names or starts with "MV:", and 0 otherwise.
    ''' Option Compare Text makes every match case-insensitive, so "mon", "MON" and "Mon" are all
    ''' reserved.
    ''' </summary>
    Public Function IsReservedVarname(KeyStr As String) As Short

        Dim RetFlg As Short
        RetFlg = 0

        If (KeyStr = "Mon") Or (KeyStr = "MMM") Then
            RetFlg = -1
        ElseIf (KeyStr = "Month") Or (KeyStr = "MMMM") Then
            RetFlg = -1
        ElseIf (KeyStr = "MM") Then
            RetFlg = -1
        ElseIf (KeyStr = "M") Then
            RetFlg = -1
        ElseIf (KeyStr = "YYYY") Then
            RetFlg = -1
        ElseIf (KeyStr = "YY") Then
            RetFlg = -1
        ElseIf (KeyStr = "FiscalYear") Then
            RetFlg = -1
        ElseIf (KeyStr = "FY") Then
            RetFlg = -1
        ElseIf (KeyStr = "CompID") Then
            RetFlg = -1
        ElseIf (KeyStr = "CurrentFile") Then
            RetFlg = -1
        ElseIf (KeyStr = "CurrentUser") Then
            RetFlg = -1
        ElseIf (KeyStr = "ModelName") Then
            RetFlg = -1
        ElseIf (KeyStr = "CrLf") Or (KeyStr = "Cr") Then
            RetFlg = -1
        ElseIf (KeyStr = "MasterTable") Then
            RetFlg = -1
        ElseIf (KeyStr = "RCLCurrentFile") Then
            RetFlg = -1
        ElseIf (KeyStr = "RCLParentFile") Then
            RetFlg = -1
        ElseIf (KeyStr = "DataPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "ImportPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "ScenPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "SynchPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "ArchivePath") Then
            RetFlg = -1
        ElseIf (KeyStr = "UserPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "LogoPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "ComparisonGroupPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "ComparisonGroupName") Then
            RetFlg = -1
        ElseIf (KeyStr = "ExportPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "ModelPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "SurvWareImagesPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "SystemAppletsPath") Then
            RetFlg = -1
        ElseIf (KeyStr = "AppPath") Then
            RetFlg = -1
        ElseIf (InStr(KeyStr, "MV:") = 1) Then
            RetFlg = -1
        End If

        IsReservedVarname = RetFlg

    End Function
    ''' <summary>
    ''' Select Case compares the option text case-insensitively under Option Compare Text. An option
    ''' that none of the cases lists keeps the default of 0, so an unknown option never zeroes a
    ''' row.
    ''' </summary>
    Public Function OKToZero(ZeroingOption As String, RowClassName As String) As Short

        'Returns -1 if it's ok to zero the row with the specified class name, based on the
        'zeroing option in the column's properties.

        Dim RetFlg As Short

        RetFlg = 0

        ' "NoZeroing" and unlisted options both end at 0. Only "ZeroEntireColumn" zeroes rows
        ' regardless of their class.
        Select Case ZeroingOption
            Case "ZeroEntireColumn"
                RetFlg = -1
            Case "NoZeroing"
                RetFlg = 0
            ' Both option spellings zero rows of all four import classes. Any other class name,
            ' including an empty one, is left alone.
            Case "ZeroImportItems", "AllImportItems"
                ' zero all the top-of-house Imported lines
                If (RowClassName = "ImportPL") Or (RowClassName = "ImportBS") Or (RowClassName = "ImportOt") Or (RowClassName = "ImportSa") Then
                    RetFlg = -1
                Else
                    RetFlg = 0
                End If
            ' Only these four exact spellings are accepted. A variant such as "ImportPL ,ImportBS"
            ' matches no case and returns 0.
            Case "ImportPL,ImportBS", "ImportBS,ImportPL", "ImportPL, ImportBS", "ImportBS, ImportPL"
                ' zero the top-of-house Imported P&L and Balance Sheet lines
                If (RowClassName = "ImportPL") Or (RowClassName = "ImportBS") Then
                    RetFlg = -1
                Else
                    RetFlg = 0
                End If
            Case "ImportPL"
                ' zero the top-of-house Imported P&L lines
                If RowClassName = "ImportPL" Then
                    RetFlg = -1
                Else
                    RetFlg = 0
                End If
            Case "ImportBS"
                ' zero the top-of-house Imported Balance Sheet lines
                If RowClassName = "ImportBS" Then
                    RetFlg = -1
                Else
                    RetFlg = 0
                End If
            ' Three option spellings map onto the eight-character class name "ImportOt", which is
            ' the only form the row class is compared against.
            Case "ImportOth", "ImportOther", "ImportOt"
                'zero the top-of-house Imported Other lines
                If RowClassName = "ImportOt" Then
                    RetFlg = -1
                Else
                    RetFlg = 0
                End If
            ' The option is spelt in full, but the row class it zeroes is the eight-character
            ' "ImportSa".
            Case "ImportSales"
                ' zero the top-of-house Imported Sales lines
                If RowClassName = "ImportSa" Then
                    RetFlg = -1
                Else
                    RetFlg = 0
                End If
        End Select

        OKToZero = RetFlg

    End Function
    ''' <summary>
    ''' Runs the matrix's drill-down logic once for each row from FirstRow to LastRow and collects
    ''' every (input row, dependent row) pair it reports. It then sorts the pairs by input row,
    ''' keeps one copy of each, and publishes them in GlobInputRows, GlobDependentRow and
    ''' GlobNumInputRows for GetDependentRows. The drill-down logic file is attached to the matrix
    ''' only for the duration of this work, and the previous association is restored at the end.
    ''' </summary>
    Public Sub CreateDependentRowArrays(hMatrixSales As Long, FirstRow As Short, LastRow As Short)

        Dim DDCounter As Short
        ' Pairs are numbered from 1, so slot 0 of each temporary array stays unused, matching the
        ' 1-based global arrays.
        DDCounter = 0

        Dim Row As Short, DDIndiv As Short

        Dim Calc As EncoreFunctions.CalcStruct
        Dim Temp() As Double
        Dim RiArr() As Short
        Dim TempCalcRowOrder(0) As Short
        Dim TempInputRows(0) As Short
        Dim RowOrder(0) As Short

        GlobNumInputRows = 0

        ' Define arrays with extra slot in anticipation of need to expand them. We'll do the ReDim later.

        ReDim GlobDependentRow(0)
        ReDim GlobInputRows(0)

        ' The buffers have a top index of 32766, and DDCounter is a Short, so the total number of
        ' pairs across all rows must stay within 32766.
        ReDim RowOrder(32766)
        ReDim TempCalcRowOrder(32766)
        ReDim TempInputRows(32766)
        ReDim Temp(32766)
        ' VBRunLogic receives the first element of this array and fills entries 0 to
        ' DrillDownCount-1 with the rows the traced row draws from.
        ReDim RiArr(32767)

        Dim SortIndex As Short, c As Short

        Dim DDFileName As String
        Dim DDLogicFileName As String

        Dim SaveLibraryPath As String
        ' Saved here so the matrix's logic association can be put back at the end of this sub.
        SaveLibraryPath = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixMetrics(CInt(hMatrixSales), 6))

        ' For example, when GlobActProjBud is "Proj", the logic file name is built with "-ProjDD"
        ' and ".XL".
        If GlobActProjBud = "Act" Then
            DDLogicFileName = GetDDLogicFileName(hMatrixSales, "-HistDD", ".XL")
            DDFileName = GetDDLogicFileName(hMatrixSales, "-HistDD", ".LOG")
        ElseIf GlobActProjBud = "Proj" Then
            DDLogicFileName = GetDDLogicFileName(hMatrixSales, "-ProjDD", ".XL")
            DDFileName = GetDDLogicFileName(hMatrixSales, "-ProjDD", ".LOG")
        Else
            DDLogicFileName = GetDDLogicFileName(hMatrixSales, "-BudDD", ".XL")
            DDFileName = GetDDLogicFileName(hMatrixSales, "-BudDD", ".LOG")
        End If

        ' If the drill-down logic file is absent, the matrix runs with whatever logic it already
        ' has.
        If FileExists(DDLogicFileName) Then
            EncoreFunctions.AssociateLogicWithMatrix(CInt(hMatrixSales), DDLogicFileName)
        End If

        Calc.TaxTablePath = 0
        Calc.CalcFlags = 4
        Calc.TraceUntilRow = 0
        Calc.DefTaxYear = EncoreFunctions.DefTaxYear

        Calc.DefAcrsYear = EncoreFunctions.DefAcrsYear
        Calc.hMatrix = CInt(hMatrixSales)

        For Row = FirstRow To LastRow

            ' Each pass traces one row. Only a zero return with a positive DrillDownCount adds
            ' pairs; any other result skips the row silently.
            Calc.DrillDownRow = Row

            If (EncoreFunctions.VBRunLogic(Calc, EncoreFunctions.TaxTablePath, RiArr(0)) = 0) AndAlso (Calc.DrillDownCount > 0) Then

                For DDIndiv = 0 To Calc.DrillDownCount - 1

                    DDCounter = DDCounter + 1
                    RowOrder(DDCounter) = DDCounter
                    TempCalcRowOrder(DDCounter) = Row
                    TempInputRows(DDCounter) = RiArr(DDIndiv)
                    ' The sort key combines input row and dependent row. Input 12 with row 305
                    ' gives 120305, so sorting orders pairs by input row and then by row, provided
                    ' row numbers stay below 10000. Equal keys mean identical pairs.
                    Temp(DDCounter) = CDbl(TempInputRows(DDCounter)) * 10000 + Row
                Next

            End If

        Next

        'Sort temp arrays in input row order.
        ReDim Preserve RowOrder(DDCounter)
        ReDim Preserve TempCalcRowOrder(DDCounter)
        ReDim Preserve TempInputRows(DDCounter)
        ReDim Preserve Temp(DDCounter)
        ' The code after this call relies on RowOrder being permuted so that
        ' Temp(RowOrder(1..DDCounter)) ascends. Every later read goes through RowOrder rather than
        ' assuming Temp itself was reordered.
        ShellSortSimple(Temp, RowOrder)

        ReDim GlobDependentRow(DDCounter)
        ReDim GlobInputRows(DDCounter)

        ' The first sorted pair, if any, is always kept. Each later pair is kept only if its key differs
        ' from the pair just before it.
        c = 0
        If DDCounter > 0 Then
            GlobDependentRow(1) = TempCalcRowOrder(RowOrder(1))
            GlobInputRows(1) = TempInputRows(RowOrder(1))

            c = 1
        End If

        For SortIndex = 2 To DDCounter
            ' Because the pairs are sorted, duplicates are adjacent. For example, keys 120305,
            ' 120305, 120410 leave c at 2.
            If Temp(RowOrder(SortIndex)) <> Temp(RowOrder(SortIndex - 1)) Then
                c = c + 1

                GlobDependentRow(c) = TempCalcRowOrder(RowOrder(SortIndex))
                GlobInputRows(c) = TempInputRows(RowOrder(SortIndex))

            End If
        Next
        ' Shrinks both arrays to the c distinct pairs, so UBound(GlobInputRows) equals
        ' GlobNumInputRows.
        GlobNumInputRows = c
        ReDim Preserve GlobDependentRow(c)
        ReDim Preserve GlobInputRows(c)
        GlobDDNeedToCreateArrays = True

        ' Restores the logic association saved at the start, undoing the drill-down logic attached
        ' earlier.
        EncoreFunctions.AssociateLogicWithMatrix(CInt(hMatrixSales), SaveLibraryPath)

    End Sub
    ''' <summary>
    ''' Looks up InputRowNum in the sorted GlobInputRows and widens the hit to the full run of equal
    ''' entries. It copies the matching dependent rows into DDRows starting at index 0 and returns
    ''' how many it copied. DDRows is not resized here, so the caller must supply an array large
    ''' enough for the run.
    ''' </summary>
    Public Function GetDependentRows(InputRowNum As Short, ByRef DDRows() As Short) As Short

        Dim RetVal As Short
        RetVal = 0

        Dim Counter As Short

        Dim lower As Short
        Dim upper As Short

        Dim i As Short
        Dim Start As Short
        Dim Endd As Short
        Dim Traveller As Short
        Dim NumRetVals As Short

        'Use a binary search to find the requested input row in GlobInputRows.

        upper = UBound(GlobInputRows)
        lower = 1
        Counter = 0
        ' CShort rounds halves to even, so the first probe is roughly the middle. For example,
        ' upper 7 gives 3.5, which rounds to 4.
        i = CShort(upper / 2)
        If i = 0 Then
            i = 1
        End If
        Do While (i > 0) And (i <= upper) And (RetVal = 0)
            If InputRowNum > GlobInputRows(i) Then
                lower = i
                i = CShort((lower + upper) / 2)
                ' When the rounded midpoint lands back on the bound just moved, the probe is
                ' stepped by one so the search keeps advancing. For example, lower 4 and upper 5
                ' give 4.5, which rounds to 4 and becomes 5.
                If i = lower Then
                    i = i + 1
                End If
            ElseIf InputRowNum < GlobInputRows(i) Then
                upper = i
                i = CShort((lower + upper) / 2)
                If i = upper Then
                    i = i - 1
                End If
            Else
                'We found a match.
                RetVal = i
            End If
            ' Setting i to -1 ends the loop. This happens once the bounds meet, or after more
            ' probes than there are entries, which caps the loop even if the probes cycle.
            If (lower >= upper) Or (Counter > UBound(GlobInputRows)) Then
                i = -1
            End If
            Counter = Counter + 1
        Loop

        If RetVal = 0 Then
            'There's no match. The search did not find the row in the array.
            For i = 1 To UBound(GlobInputRows)
                If InputRowNum = GlobInputRows(i) Then
                    RetVal = i
                    Exit For
                End If
            Next i
        End If

        'The search found one point in the array where 'InputRowNum' is found--but
        'it might be in a sequence that begins earlier and ends later, e.g., 5,5,5,5.
        'We need to go back to the first occurrence and forward to the last
        'occurrence of InputRowNum by traveling in both directions to bracket
        'the matches.

        Start = RetVal
        ' Walks backwards from the hit while entries equal the found value, so Start becomes the
        ' first index of the run.
        If RetVal > 1 Then
            For i = RetVal To 1 Step -1
                If GlobInputRows(i) <> GlobInputRows(RetVal) Then
                    Exit For
                Else
                    Start = i
                End If
            Next i
        End If

        Endd = RetVal
        ' Walks forwards, bounded by GlobNumInputRows, so Endd becomes the last index of the run.
        ' For example, with inputs 3,5,5,5,9 and a hit at index 3, Start is 2, Endd is 4, and
        ' three rows are returned.
        If RetVal < GlobNumInputRows Then
            For i = RetVal To GlobNumInputRows
                If GlobInputRows(i) <> GlobInputRows(RetVal) Then
                    Exit For
                Else
                    Endd = i
                End If
            Next i
        End If

        'Return those rows that depend on the requested input row.

        NumRetVals = 0

        ' A RetVal of 0 means the input row was not found. In that case the function returns 0 and
        ' leaves DDRows unchanged.
        If RetVal > 0 Then
            For Traveller = Start To Endd
                DDRows(NumRetVals) = GlobDependentRow(Traveller)
                NumRetVals = NumRetVals + 1
            Next Traveller
        End If

        GetDependentRows = NumRetVals

    End Function
    ''' <summary>
    ''' Turns a MappedTo destination into a column number. A bracketed term names a matrix variable,
    ''' optionally followed by a +n or -n offset, and a plain term is looked up as a column name.
    ''' Blank input returns 0.
    ''' </summary>
    Public Function GetDestColNum(hMatrix As Long, DestStr As String) As Short

        Dim pos As Short
        Dim PosPlus As Short
        Dim Term As String

        Dim FunctionRetVal As Short = 0

        'Figure out either a) the current reporting column, or b) a reference to an INI variable.
        'Note: This function (and possibly the column property-based zeroing) depends on the
        'alias field retaining "<CyActMon" and "Current Month", since they're not delimited like
        'account numbers.  If we create a 2nd import format, we'll probably need to set Scale=Hor
        'and a different delimiter character and then parse the alias field, putting the
        'cell ref in the format <SheetName:Cell> (dev label in Sheet1, cell A1 = <Sheet1:A1>)

        Term = Trim(DestStr)

        If Term = "" Then
            GetDestColNum = 0
            Exit Function
        End If

        'The RowMapping file allows a specific period to be referenced in a MappedTo line by
        'using the syntax "<CyActMon-n> or <CyActMon+n>" or <Current Month>, where "n" is an integer.
        'Look up the value of CyActMon or Current Month and then subtract or add n to it to get the period
        'referenced.

        If Mid(Term, 1, 1) = "<" Then

            ' Drops the first and last characters, assuming the closing ">" is last. For example,
            ' "<CyActMon-2>" becomes "CyActMon-2".
            Term = Mid(Term, 2, Len(Term) - 2)

            If Term = "Current Month" Then
                Term = "CyActMon"
            End If

            Dim retstr2 As String
            Dim ValStrNum As Short

            ' A minus sign is checked before a plus sign, and only one offset is applied. If the
            ' text after the sign is not numeric, Term keeps the sign and is looked up whole with
            ' no offset.
            pos = InStr(Term, "-")
            PosPlus = InStr(Term, "+")

            ValStrNum = 0

            Dim ValStr As String

            If pos > 0 Then
                ValStr = Mid(Term, pos + 1)
                If IsNumeric(ValStr) Then
                    ValStrNum = -CInt(ValStr)
                    Term = Mid(Term, 1, pos - 1)
                End If
            ElseIf PosPlus > 0 Then
                ValStr = Mid(Term, PosPlus + 1)
                If IsNumeric(ValStr) Then
                    ValStrNum = CInt(ValStr)
                    Term = Mid(Term, 1, PosPlus - 1)
                End If
            End If

            'Look up the value of CyActMon and then add n to it to get the period from which to look up the
            'value.

            Dim retval2 As Int32
            ' The variable's value plus the offset gives the column. For example, CyActMon holding
            ' 7 with "-2" yields 5. An empty or non-numeric value leaves the result at 0.
            retval2 = EncoreFunctions.GetMatrixVar(CInt(hMatrix), Term, "")

            retstr2 = EncoreFunctions.GetAPIString(retval2)
            If retstr2 <> "" AndAlso IsNumeric(retstr2) Then
                FunctionRetVal = CInt(retstr2) + ValStrNum
            End If

        Else

            ' Unbracketed text is treated as a column name on the matrix.
            FunctionRetVal = EncoreFunctions.LookupColName(CInt(hMatrix), Term)

        End If

        GetDestColNum = FunctionRetVal

    End Function
    ''' <summary>
    ''' Reads the import definition file and checks, for each ImportFileN section, the data file (or
    ''' the override) and, for types that use one, the row map file. Messages for all problems
    ''' accumulate in ErrMsg. The function returns the message only when no data file was found at
    ''' all; otherwise it returns "", even if some files are missing.
    ''' </summary>
    Public Function CheckImportFilesExist(ImportDefFile As String, ImportMonth As Short, ImportYear As Short, OverrideDataFile As String) As String

        Dim RowMapFile As String
        Dim DataFile As String

        Dim i As Short

        Dim TempStr As String

        Dim NumImportFiles As Short
        Dim ImportFileNum As Short

        Dim FileType As String

        Dim ErrMsg As String
        ErrMsg = ""

        Dim vbCrLf As String

        ' This local shadows the built-in constant and holds only a line feed, so every message
        ' line is separated by LF alone.
        vbCrLf = vbLf

        TempStr = ReadINIString("Overall", "NumImportFiles", ImportDefFile, i)
        If TempStr = "" Then
            ErrMsg = "No import files were defined in: " & ImportDefFile
        Else
            ' NumImportFiles must be numeric, since CInt throws otherwise. When the key is
            ' missing, the count stays 0, the loop below never runs, and the "no import files"
            ' message is returned.
            NumImportFiles = CInt(TempStr)
        End If

        'Check to make sure that the data file, the override data file (if necessary), and the RowMapFiles exist.

        Dim RowMapFileStr As String
        Dim DataFileStr As String = ""
        Dim ImportSourceFilesExist As Short = 0

        Dim ShortName As String

        For ImportFileNum = 1 To NumImportFiles

            ShortName = "ImportFile" & Format(ImportFileNum)

            ' The override path replaces the data file of every section, so the same path is
            ' checked once per section.
            If OverrideDataFile <> "" Then
                DataFileStr = OverrideDataFile
            Else

                DataFile = ReadINIString(ShortName, "DataFile", ImportDefFile, i)

                TempStr = ReadINIString(ShortName, "UseDataFileTemplate", ImportDefFile, i)
                ' When the template flag is "Yes", compared case-insensitively, the template entry
                ' replaces the plain DataFile entry.
                If TempStr = "Yes" Then
                    DataFile = ReadINIString(ShortName, "DataFileTemplate", ImportDefFile, i)
                End If

                If DataFile = "" Then
                    DataFileStr = ""
                    ErrMsg = ErrMsg & vbCrLf & "Import File #" &
                        Format(ImportFileNum) & " not defined."
                Else
                    DataFileStr = ExpandImportFileName(ImportDefFile, DataFile, ImportMonth,
                        ImportYear)
                End If
            End If

            If Not FileExists(DataFileStr) Then
                ErrMsg = ErrMsg & vbCrLf & "Import File #" & Format(ImportFileNum) &
                    " not found: " & DataFileStr
            Else

                ' Finding any single data file is enough to make the function return an empty
                ' string.
                ImportSourceFilesExist = -1

            End If
            FileType = ReadINIString(ShortName, "FileType", ImportDefFile, i)
            ' Sections of type Transaction, MultiFileTransaction or MasterTable are not required
            ' to have a row map file, so it is not checked for them.
            If (FileType <> "Transaction") And (FileType <> "MultiFileTransaction") And (FileType <> "MasterTable") Then
                RowMapFile = ReadINIString(ShortName, "RowMapFile", ImportDefFile, i)
                TempStr = ReadINIString(ShortName, "UseRowMapFileTemplate", ImportDefFile, i)
                If TempStr = "Yes" Then
                    RowMapFile = ReadINIString(ShortName, "RowMapFileTemplate", ImportDefFile, i)
                End If
                If RowMapFile = "" Then
                    ErrMsg = ErrMsg & vbCrLf & "RowMapFile for " & ShortName & " not defined."
                Else

                    RowMapFileStr = ExpandImportFileName(ImportDefFile, RowMapFile, ImportMonth, ImportYear)
                    If Not FileExists(RowMapFileStr) Then
                        ErrMsg = ErrMsg & vbCrLf & "RowMapFile for " & ShortName & " not found: " &
                            RowMapFileStr
                    End If
                End If
            End If
        Next

        If ErrMsg <> "" Then
            ErrMsg = "Errors finding the necessary files: " & vbCrLf & vbCrLf &
                ErrMsg & vbCrLf & vbCrLf & "   Please doublecheck the file names in " &
                ImportDefFile & "."
        End If

        'Assume that not trying to import an override data file is NOT an error.

        If ImportSourceFilesExist = 0 Then
            ' With no data file found, the full message is returned. Otherwise the result is "",
            ' which also hides missing row map files.
            CheckImportFilesExist = ErrMsg
        Else
            CheckImportFilesExist = ""
        End If

    End Function
    ''' <summary>
    ''' Converts a fiscal month to its calendar month name and builds the column name from the first
    ''' three letters, a space and the year. For example, March with YearNum 9 gives "Mar 9".
    ''' Returns the column that LookupColName finds for that name.
    ''' </summary>
    Public Function GetMappedToCol(hMatrixSales As Long, MonthNum As Short, YearNum As Short) As Short

        Dim MonthName As String = LongMONTHNAMES(GetCalMonthFromFiscalMonth(MonthNum))
        Dim hMatrix As Integer = CInt(hMatrixSales)
        Dim ColName As String = Mid(MonthName, 1, 3) & " " & Format(YearNum)

        GetMappedToCol = EncoreFunctions.LookupColName(hMatrix, ColName)

    End Function
    ''' <summary>
    ''' Returns the index in GLRowNames of RowName, or 0 if it is absent. P&amp;L mode scans rows 1
    ''' to GlobLastPLRowNum, and Balance Sheet mode scans the rows after that up to NumRowNames.
    ''' Otherwise a binary search runs over TempRank, which must list GLRowNames indices in
    ''' ascending name order.
    ''' </summary>
    Public Function FindRowNameIndex(RowName As String, GLRowNames() As String, TempRank() As Short, NumRowNames As Short, DoingPL As Short, DoingBS As Short) As Short

        Dim lower As Short
        Dim upper As Short
        Dim i As Short
        Dim RetVal As Short
        Dim k As Short
        Dim Counter As Short

        ' Or is bitwise on the Short flags, so any nonzero flag takes this path. However, only a
        ' flag of exactly -1 selects a range, so other nonzero values return 0.
        If (DoingPL Or DoingBS) <> 0 Then
            'Search the P&L or the Balance Sheet section of the row names in order.
            RetVal = 0
            If DoingPL = -1 Then
                For k = 1 To GlobLastPLRowNum
                    If GLRowNames(k) = RowName Then
                        RetVal = k
                        Exit For
                    End If
                Next
            ElseIf DoingBS = -1 Then
                For k = GlobLastPLRowNum + 1 To NumRowNames
                    If GLRowNames(k) = RowName Then
                        RetVal = k
                        Exit For
                    End If
                Next
            End If
        Else
            'Use a binary search on the ranked row names.
            RetVal = 0
            upper = NumRowNames
            lower = 1
            Counter = 0
            i = CShort(NumRowNames / 2)
            If i = 0 Then
                i = 1
            End If
            Do While (i > 0) And (RetVal = 0)
                ' The < and > comparisons are case-insensitive under Option Compare Text, so
                ' TempRank must be sorted under the same ordering or the search can miss names.
                If RowName > GLRowNames(TempRank(i)) Then
                    lower = i
                    i = CShort((lower + upper) / 2)
                    If i = lower Then
                        i = i + 1
                    End If
                ElseIf RowName < GLRowNames(TempRank(i)) Then
                    upper = i
                    i = CShort((lower + upper) / 2)
                    If i = upper Then
                        i = i - 1
                    End If
                Else
                    'We found a match.
                    RetVal = TempRank(i)
                End If
                If (lower >= upper) Or (Counter > NumRowNames) Then
                    i = -1
                End If
                Counter = Counter + 1
            Loop
        End If

        FindRowNameIndex = RetVal

    End Function
    ''' <summary>
    ''' Scans the GLRowMapping section of RowMapFile for the first GLLineN entry equal to GLLineStr
    ''' and returns its MappedToN value. Returns "" when there is no match, when NumItems is
    ''' missing, or when the match is marked Omitted.
    ''' </summary>
    Public Function GetMappedToRowDailyStats(RowMapFile As String, GLLineStr As String) As String

        Dim SectionStr As String
        Dim RowNum As Short
        Dim TempStr As String
        Dim TempValStr As String
        Dim NumItems As Short
        Dim RowMappedTo As String

        SectionStr = "GLRowMapping"
        Dim i As Short
        RowMappedTo = ""

        NumItems = 0
        TempStr = ReadINIString(SectionStr, "NumItems", RowMapFile, i)
        If TempStr <> "" Then
            ' NumItems must be numeric, since CShort throws otherwise.
            NumItems = CShort(TempStr)
        End If

        'OK, we know where to look for a GL Line match, in the GL Row Mapping section.
        For RowNum = 1 To NumItems
            ' Cleared on every pass so that a loop finishing without a match returns "".
            RowMappedTo = ""

            TempValStr = ReadINIString(SectionStr, "GLLine" & Format(RowNum), RowMapFile, i)

            If TempValStr = GLLineStr Then
                TempValStr = ReadINIString(SectionStr, "Omitted" & Format(RowNum), RowMapFile, i)
                If TempValStr = "Yes" Then
                    ' An omitted match ends the search with "", so later entries with the same GL
                    ' line are never consulted.
                    Exit For
                End If

                RowMappedTo = ReadINIString(SectionStr, "MappedTo" & Format(RowNum), RowMapFile, i)
                Exit For
            End If

        Next
        GetMappedToRowDailyStats = RowMappedTo

    End Function


End Module
