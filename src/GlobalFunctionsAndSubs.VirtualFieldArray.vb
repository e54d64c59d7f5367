Option Compare Text
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO

Partial Module GlobalFunctionsAndSubs

    'the final return code is the number of variables written to the summary file
    'VFArray iS 1 based array containing the VF values where 1 = R1C2 and the last nonblank row
    Function CreateVFArray(ByRef VFArray() As String, XLSFile As Object, WorkSheetName As String, ByVal FileNameCol As Short, LastXLSRow As Integer,
                               ByVal CreateListSpecFile As String, ByVal Section As String, ByVal AsOfDateStr As String) As Short
        ' Returns -1 once every data row from 2 to LastXLSRow has a label in VFArray, and 0 with
        ' VFArray left unlabelled when the band is switched off or the date column is not found.
        Dim VFCol As Short
        Dim XLSValue As String
        Dim QuintileStrArray() As String
        Dim Quintile() As Double
        Dim IncludeStr, VF1Type, FieldName, StartDateField, RowName, ColName, QuintileStr, CustomStr As String
        Dim Range1Str, Range2Str, Range3Str, Range4Str, Range5Str As String
        Dim FieldValue() As Double
        Dim DatValue(), VFNum, VFCount, VFCount2, BlankRow As Short
        Dim R As Integer
        Dim RowArray(), VFRowNum() As Short
        Dim XLSValueStr As String
        Dim FoundFlg As Short
        Dim VFValue As Double
        Dim XLSDateStr As String
        Dim TempArray() As Double
        Dim CurrentCell As Excel.Range
        Dim TempExtract As EncoreFunctions.lpExtract
        Dim TempStr As String
        Dim FormatStr As String = "Yes"
        Dim RowNum As Short
        Dim ColNum As Short
        Dim MtxCol2 As Short

        ' Both arrays are indexed directly by sheet row number, so row 1 (the header) is never
        ' filled and every loop starts at row 2.
        ReDim VFArray(LastXLSRow)
        ReDim FieldValue(LastXLSRow)
        MtxCol2 = GetMatrixMetrics(hMatrixSales, 2)

        IncludeStr = ReadINIString(Section, "VF1IncludeStr", CreateListSpecFile, Nothing)
        ' Because of Option Compare Text, this test and the later type and "Yes" tests ignore
        ' case, so "yes" or "YES" also switch the band on.
        If IncludeStr <> "Yes" Then
            CreateVFArray = 0
            Exit Function
        End If

        VF1Type = ReadINIString(Section, "VF1TypeStr", CreateListSpecFile, Nothing)
        FieldName = ReadINIString(Section, "VF1FieldName", CreateListSpecFile, Nothing)
        StartDateField = ReadINIString(Section, "VF1StartDateField", CreateListSpecFile, Nothing)
        RowName = ReadINIString(Section, "VF1RowName", CreateListSpecFile, Nothing)
        ColName = ReadINIString(Section, "VF1ColName", CreateListSpecFile, Nothing)
        QuintileStr = ReadINIString(Section, "VF1QuintileStr", CreateListSpecFile, Nothing)
        CustomStr = ReadINIString(Section, "VF1CustomStr", CreateListSpecFile, Nothing)
        Range1Str = ReadINIString(Section, "VF1Range1Str", CreateListSpecFile, Nothing)
        Range2Str = ReadINIString(Section, "VF1Range2Str", CreateListSpecFile, Nothing)
        Range3Str = ReadINIString(Section, "VF1Range3Str", CreateListSpecFile, Nothing)
        Range4Str = ReadINIString(Section, "VF1Range4Str", CreateListSpecFile, Nothing)
        Range5Str = ReadINIString(Section, "VF1Range5Str", CreateListSpecFile, Nothing)


        If VF1Type = "Cell Value" Then
            RowNum = GetRowNum(hMatrixSales, RowName)
            ColNum = LookupColName(hMatrixSales, ColName)
            ' The extract copies the single cell at the file's named row and column into row 1 of
            ' the matrix column that GetMatrixMetrics returned, so that one cell can then be read
            ' back with GetCell.
            TempExtract.NumRows = 1
            TempExtract.NumCols = 1
            TempExtract.MtxFirstCol = MtxCol2
            TempExtract.MtxFirstRow = 1
            TempExtract.FileFirstCol = ColNum
            TempExtract.FileFirstRow = RowNum
            For R = 2 To LastXLSRow
                'WorkSheetName should be blank for SurvivalWare file applications
                If WorkSheetName = "" Then
                    CurrentCell = XLSFile.ActiveSheet.Cells(R, FileNameCol)
                Else
                    CurrentCell = XLSFile.Worksheets(WorkSheetName).Cells(R, FileNameCol)
                End If
                XLSValue = CurrentCell.Value
                ' The sheet cell holds a file name relative to GlobDataPath; a row whose file is
                ' missing gets the NA value and is left out of banding later.
                If FileExists(GlobDataPath & XLSValue) Then
                    ExtractMatrixFile(hMatrixSales, 1, GlobDataPath & XLSValue, TempExtract, 0)
                    GetCell(hMatrixSales, FieldValue(R), 1, MtxCol2)
                Else
                    FieldValue(R) = NAConst()
                End If
            Next R
        Else
            'get xls column number of variable being put into quintiles
            VFCol = GetXLSCol(If(WorkSheetName = "", XLSFile.ActiveSheet, XLSFile.Worksheets(WorkSheetName)), 1, StartDateField)
            ' GetXLSCol gives 0 when no header matches and -1 for names starting with "VF1:", so
            ' either case stops here with a return of 0.
            If VFCol <= 0 Then
                CreateVFArray = 0
                Exit Function
            End If
            For R = 2 To LastXLSRow
                'WorkSheetName should be blank for SurvivalWare file applications
                If WorkSheetName = "" Then
                    CurrentCell = XLSFile.ActiveSheet.Cells(R, VFCol)
                Else
                    CurrentCell = XLSFile.Worksheets(WorkSheetName).Cells(R, VFCol)
                End If
                XLSValue = CurrentCell.Value
                'Fieldvalue is now age relative to asof date in months or years depending on VF1Type
                FieldValue(R) = NAConst()
                If XLSValue <> "" Then
                    If IsDate(XLSValue) Then
                        ' Any type other than "Age-Months" is treated as years.
                        If VF1Type = "Age-Months" Then
                            'Age in Months
                            FieldValue(R) = DateDiff("m", CDate(XLSValue), CDate(AsOfDateStr))
                        Else
                            'Age in Years
                            FieldValue(R) = DateDiff("m", CDate(XLSValue), CDate(AsOfDateStr)) / 12
                        End If
                    End If
                End If
            Next R
        End If
        VFCount = 0
        'calculate quintile boundaries and set Quintile(1-4) equal to the upper boundary of each quintile
        If QuintileStr = "Yes" Then
            ' Slot 0 of these arrays is never filled, so the valid entries are 1 to VFCount;
            ' TempArray holds the value, RowArray the sheet row it came from, and VFRowNum starts
            ' as the position 1..VFCount handed to the sort.
            ReDim TempArray(1)
            ReDim VFRowNum(1)
            ReDim RowArray(1)
            For R = 2 To LastXLSRow
                If FieldValue(R) <> NAConst() Then
                    VFCount = VFCount + 1
                    ReDim Preserve TempArray(VFCount)
                    ReDim Preserve VFRowNum(VFCount)
                    ReDim Preserve RowArray(VFCount)
                    TempArray(VFCount) = FieldValue(R)
                    RowArray(VFCount) = R
                    VFRowNum(VFCount) = VFCount
                End If
                ' Every row is first labelled NA, and only rows with a value are relabelled with a
                ' quintile in the loop below.
                VFArray(R) = FieldName & "-NA"
            Next R
            VFCount2 = VFCount

            ShellSortSimple(TempArray, VFRowNum)

            ReDim Quintile(4)
            ReDim QuintileStrArray(5)
            ' Each boundary is the value at 20, 40, 60 and 80 percent of the count, reached
            ' through VFRowNum; CShort rounds the position, so with 7 values the positions are 1,
            ' 3, 4 and 6, and with 10 values they are 2, 4, 6 and 8.
            Quintile(1) = TempArray(VFRowNum(Math.Max(1S, CShort(VFCount2 * 0.2))))
            Quintile(2) = TempArray(VFRowNum(Math.Max(1S, CShort(VFCount2 * 0.4))))
            Quintile(3) = TempArray(VFRowNum(CShort(VFCount2 * 0.6)))
            Quintile(4) = TempArray(VFRowNum(CShort(VFCount2 * 0.8)))
            For VFNum = 1 To 5
                QuintileStrArray(VFNum) = FieldName & "-Quintile-" & Format(VFNum)
            Next VFNum

            'put quintile number into VFArray based on FieldValue and quintile bounds
            For R = 1 To VFCount2
                ' A value equal to a boundary falls in the lower quintile, so tied values always
                ' share a label; for example, if the values at positions 2 and 3 are both 5 and 5
                ' is Quintile(1), both rows get quintile 1.
                If TempArray(R) <= Quintile(1) Then
                    VFArray(RowArray(R)) = QuintileStrArray(1)
                ElseIf TempArray(R) <= Quintile(2) Then
                    VFArray(RowArray(R)) = QuintileStrArray(2)
                ElseIf TempArray(R) <= Quintile(3) Then
                    VFArray(RowArray(R)) = QuintileStrArray(3)
                ElseIf TempArray(R) <= Quintile(4) Then
                    VFArray(RowArray(R)) = QuintileStrArray(4)
                Else
                    VFArray(RowArray(R)) = QuintileStrArray(5)
                End If
            Next R
        Else
            ' Five upper bounds give six bands: up to Range1, four bands between adjacent ranges,
            ' and one above Range5.
            ReDim Quintile(5)
            ReDim QuintileStrArray(6)
            ' A blank range setting becomes a bound of 0, while its label text stays blank, so the
            ' label reads with an empty number.
            If Range1Str <> "" Then
                Quintile(1) = CDbl(Range1Str)
            Else
                Quintile(1) = 0
            End If
            QuintileStrArray(1) = FieldName & " LE " & Range1Str
            If Range2Str <> "" Then
                Quintile(2) = CDbl(Range2Str)
            Else
                Quintile(2) = 0
            End If
            QuintileStrArray(2) = FieldName & " " & Range1Str & " to " & Range2Str
            If Range3Str <> "" Then
                Quintile(3) = CDbl(Range3Str)
            Else
                Quintile(3) = 0
            End If
            QuintileStrArray(3) = FieldName & " " & Range2Str & " to " & Range3Str
            If Range4Str <> "" Then
                Quintile(4) = CDbl(Range4Str)
            Else
                Quintile(4) = 0
            End If
            QuintileStrArray(4) = FieldName & " " & Range3Str & " to " & Range4Str
            If Range5Str <> "" Then
                Quintile(5) = CDbl(Range5Str)
            Else
                Quintile(5) = 0
            End If
            QuintileStrArray(5) = FieldName & " " & Range4Str & " to " & Range5Str
            QuintileStrArray(6) = FieldName & " GT " & Range5Str
            ' For bounds 10, 20, 30, 40, 50, a value of 15 first passes the test at bound 20 and
            ' gets the label "<FieldName> 10 to 20"; a value of 60 passes none and gets
            ' "<FieldName> GT 50".
            For R = 2 To LastXLSRow
                If FieldValue(R) <> EncoreFunctions.NAConst Then
                    FoundFlg = 0
                    For VFNum = 1 To 5
                        If FieldValue(R) <= Quintile(VFNum) Then
                            VFArray(R) = QuintileStrArray(VFNum)
                            ' Assigning True stores -1 in the Short flag; only the test against 0
                            ' below matters.
                            FoundFlg = True
                            Exit For
                        End If
                    Next VFNum
                    'we have now checked all 5 value ranges. If this value is still not categorized, assign
                    'it to the top category
                    If FoundFlg = 0 Then
                        VFArray(R) = QuintileStrArray(6)
                    End If
                Else
                    VFArray(R) = FieldName & "-NA"
                End If
            Next R
        End If
        CreateVFArray = -1
    End Function

    ''' <summary>
    ''' Returns the 1-based column whose header in row 1 of the given sheet matches FieldName
    ''' without regard to case, 0 when no header matches, or -1 for names starting with "VF1:".
    ''' </summary>
    Function GetXLSCol(Sheet As Object, RowNum As Short, ByVal FieldName As String) As Short
        Dim ColNum, NumCols As Short

        GetXLSCol = 0

        ' A "VF1:" prefix marks a name that is not a sheet column, so no search is made.
        If InStr(FieldName, "VF1:", CompareMethod.Text) = 1 Then
            GetXLSCol = -1
            Exit Function
        End If

        ' Starting from column 256 and moving left to the last filled header cell gives the right
        ' edge of the header row, so only columns up to that edge are searched.
        NumCols = Sheet.Cells(1, 256).End(Excel.XlDirection.xlToLeft).Column
        For ColNum = 1 To NumCols
            ' The first matching column wins, so a duplicate header further right is never
            ' returned.
            If CStr(CType(Sheet.Cells(1, ColNum), Excel.Range).Value) = FieldName Then
                GetXLSCol = ColNum
                Exit Function
            End If
        Next ColNum
    End Function

End Module
