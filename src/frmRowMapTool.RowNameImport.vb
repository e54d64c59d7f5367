Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills listQBRowNames from an Excel sheet or a CSV file, then rebuilds the global GLRowNames,
    ''' GLRowDesc, GLMappedTo and GLOmitted arrays from the list. The arrays are 1-based to match
    ''' list item ii - 1. InitAction "Clear" starts a new list, while an empty InitAction appends
    ''' rows after GlobLastPLRowNum.
    ''' </summary>
    Private Sub LoadRowNameFileBasedOnType(ByVal FileName As String, ByVal WS As String, ByVal InitAction As String, ByVal ImportType As String, ByVal MultiMonths As Boolean, ByVal DateRow As Short, ByVal MonthYearToLoad As String, ByVal ColumnWithGLAcct As Short, ByVal ColumnWithGLDesc As Short, ByVal FirstDataCol As Short, ByVal NumHeaderLines As Short)
        Dim ExtractionStart As Short = 0
        Dim LineNum As Short, RowName As String, FileExt As String, FieldNum As Short, NumberFields As Short
        Dim InpArray(0) As String, ZeroQBFields(0, 0) As String, QBFields(0) As Short, QBNumsOnly(0) As Short, QBDollarsOnly(0) As Short
        Dim GLAcct, GLDesc As Microsoft.Office.Interop.Excel.Range
        Dim GLDescNum As Integer
        Dim DotPlace, FirstSpace As Short, ExcelApp As Object

        GLAcct = Nothing : GLDesc = Nothing

        ' DailyStats imports are handed off whole, and none of the list or array rebuilding below
        ' runs for them.
        If ImportType = "DailyStats" Then
            Call LoadSDailyStatsRownameFile(FileName, WS, InitAction)
            Exit Sub
        End If

        FileExt = GetExtensionOnly(FileName)

        Cursor.Current = Cursors.WaitCursor

        If FileName <> "" Then
            If FileExists(FileName) Then

                If InitAction = "Clear" Then
                    listQBRowNames.Items.Clear()
                    ExtractionStart = 0
                End If

                If ImportType <> "QB" Then
                    If FileExt = ".xls" Or FileExt = ".xlsx" Then

                        ' Excel is late-bound through COM, so the workbook calls below are
                        ' resolved at run time.
                        ExcelApp = CreateObject("Excel.Application")
                        Try
                        ExcelApp.Workbooks.Open(FileName)
                        ExtractionStart = 0
                        ' Data starts on the row after the headers, so with two header lines the
                        ' first row read is 3.
                        LineNum = NumHeaderLines + 1

                        If WS = "" Then
                            ' Going up from the sheet's last row with End(xlUp) finds the last
                            ' non-empty cell in the description column, which bounds the loop.
                            GLDescNum = ExcelApp.ActiveSheet.Cells(ExcelApp.Rows.Count, ColumnWithGLDesc).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
                        Else
                            GLDescNum = ExcelApp.Worksheets(WS).Cells(ExcelApp.Rows.Count, ColumnWithGLDesc).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
                        End If

                        ' Reading stops after 20 blank rows in a row or past the last used
                        ' description row, whichever comes first.
                        Do While (ExtractionStart < 20 And LineNum <= GLDescNum)
                            If WS = "" Then
                                If ColumnWithGLAcct = 0 Then
                                    GLAcct = Nothing
                                Else
                                    GLAcct = ExcelApp.ActiveSheet.Cells(LineNum, ColumnWithGLAcct)
                                End If
                                If ColumnWithGLDesc = 0 Then
                                    GLDesc = Nothing
                                Else
                                    GLDesc = ExcelApp.ActiveSheet.Cells(LineNum, ColumnWithGLDesc)
                                End If
                            Else
                                If ColumnWithGLAcct = 0 Then
                                    GLAcct = Nothing
                                Else
                                    GLAcct = ExcelApp.Worksheets(WS).Cells(LineNum, ColumnWithGLAcct)
                                End If
                                If ColumnWithGLDesc = 0 Then
                                    GLDesc = Nothing
                                Else
                                    GLDesc = ExcelApp.Worksheets(WS).Cells(LineNum, ColumnWithGLDesc)
                                End If
                            End If
                            Dim IntCptn As String
                            Dim IntName As String

                            If GLAcct Is Nothing OrElse ExcelApp.WorksheetFunction.IsError(GLAcct) = True Then
                                IntCptn = ""
                            Else
                                IntCptn = GLAcct.Value
                            End If
                            If GLDesc Is Nothing OrElse ExcelApp.WorksheetFunction.IsError(GLDesc) = True Then
                                IntName = ""
                            Else
                                IntName = GLDesc.Value
                            End If

                            ' Trimming means a cell that holds only spaces counts as blank for the
                            ' run-of-blanks count.
                            If Len(IntCptn) > 0 Then IntCptn = Trim(IntCptn)
                            If Len(IntName) > 0 Then IntName = Trim(IntName)

                            ' A blank row adds to the run of blanks, and any non-blank row resets
                            ' it to zero.
                            If IntCptn = "" And IntName = "" Then
                                ExtractionStart = ExtractionStart + 1
                            Else
                                ExtractionStart = 0
                                If ColumnWithGLAcct <> 0 And ColumnWithGLDesc <> 0 Then
                                    ' When both columns are configured, a "|" marks which half is
                                    ' missing so the split below can recover it. For example, an
                                    ' account of 4000 with no description is stored as "4000|",
                                    ' and a description of Sales with no account is stored as
                                    ' "|Sales".
                                    If IntCptn = "" Then
                                        RowName = "|" & IntName
                                    ElseIf IntName = "" Then
                                        RowName = IntCptn & "|"
                                    Else
                                        RowName = IntCptn & " " & IntName
                                    End If
                                ElseIf ColumnWithGLDesc <> 0 Then
                                    RowName = IntName
                                Else
                                    RowName = IntCptn
                                End If
                                Me.listQBRowNames.Items.Add(RowName)
                            End If
                            LineNum = LineNum + 1
                        Loop
                        Finally

                        ' DisplayAlerts is turned off so that closing the workbooks does not
                        ' prompt to save before Excel quits.
                        With ExcelApp
                            .DisplayAlerts = False
                            .Workbooks.Close()
                            .Application.Quit()
                        End With
                        ExcelApp = Nothing
                        End Try
                    Else
                        Exit Sub
                    End If
                ElseIf FileExt = ".CSV" Then
                    Call ReadAndPrepImportFile(hMatrixSales, FileName, FileExt, WS, InpArray, ZeroQBFields, QBFields, QBNumsOnly, QBDollarsOnly, NumberFields, DotPlace, GlobLegacyQBImport)

                    ' Entries 1..NumberFields of InpArray become list items, and empty entries and
                    ' "Header: " markers are skipped.
                    For FieldNum = 1 To NumberFields
                        If InpArray(FieldNum) <> "Header: " And InpArray(FieldNum) <> "" Then
                            Me.listQBRowNames.Items.Add(InpArray(FieldNum))
                        End If
                    Next
                End If
                ' When InitAction is not "Clear", this count includes rows kept from earlier
                ' loads.
                NumRowNames = Me.listQBRowNames.Items.Count()

                ' A count of zero converts to False, so an empty list leaves the arrays untouched.
                If NumRowNames Then
                    Dim ii, TempSpace As Short, TempString As String

                    ' After a cleared load, GlobLastPLRowNum marks the end of the first block of
                    ' rows, and a later append starts at the next index.
                    If InitAction = "Clear" Then
                        GlobLastPLRowNum = NumRowNames
                        Me.BSStart = GlobLastPLRowNum + 1
                    ElseIf InitAction = "" Then
                        Me.BSStart = GlobLastPLRowNum + 1
                    End If

                    If ImportType <> "QB" Then
                        ' The arrays are resized without Preserve, so mapping and omission flags
                        ' from any earlier load are reset here.
                        ReDim GLRowNames(0 To NumRowNames)
                        ReDim CombinedGLRowNames(0 To NumRowNames)
                        ReDim GLRowDesc(0 To NumRowNames)
                        ReDim GLMappedTo(0 To NumRowNames)
                        ReDim GLOmitted(0 To NumRowNames)

                        If ColumnWithGLAcct > 0 Then

                            For ii = 1 To NumRowNames
                                TempString = Me.listQBRowNames.Items(ii - 1).ToString
                                If TempString <> "" Then
                                    ' InStr is 1-based and returns 0 when "|" is absent. A "|" at
                                    ' the end means account only, and a "|" at the start means
                                    ' description only.
                                    FirstSpace = InStr(TempString, "|", Microsoft.VisualBasic.CompareMethod.Text)
                                    If FirstSpace = Len(TempString) Then
                                        GLRowNames(ii) = Mid(TempString, 1, Len(TempString) - 1)
                                        GLRowDesc(ii) = ""
                                    ElseIf FirstSpace = 1 Then
                                        GLRowNames(ii) = ""
                                        GLRowDesc(ii) = Mid(TempString, 2)
                                    Else
                                        ' Without a "|", the text splits at the first space. For
                                        ' example, "4000 Cost of sales" gives TempSpace 5, so the
                                        ' name is "4000" and the description is "Cost of sales". A
                                        ' leading or trailing space, or no space at all, leaves
                                        ' the whole text as the name.
                                        TempSpace = InStr(TempString, " ", Microsoft.VisualBasic.CompareMethod.Text)
                                        If TempSpace > 1 And TempSpace < Len(TempString) Then
                                            GLRowNames(ii) = Mid(TempString, 1, TempSpace - 1)
                                            GLRowDesc(ii) = Mid(TempString, TempSpace + 1)
                                        Else
                                            GLRowNames(ii) = TempString
                                            GLRowDesc(ii) = ""
                                        End If
                                    End If
                                End If
                                GLMappedTo(ii) = ""
                                GLOmitted(ii) = 0
                                CombinedGLRowNames(ii) = TempString
                                ' The name keeps the whole text, the key the general import matches; the
                                ' split above is kept in GLRowDesc.
                                GLRowNames(ii) = TempString
                            Next
                        Else
                            For ii = 1 To NumRowNames
                                GLRowNames(ii) = ""
                                GLRowDesc(ii) = Me.listQBRowNames.Items(ii - 1).ToString
                                GLMappedTo(ii) = ""
                                GLOmitted(ii) = 0
                                GLRowNames(ii) = GLRowDesc(ii)
                            Next
                        End If

                        ' Index 0 is unused, so only 1..NumRowNames are seeded, and each slot
                        ' starts as its own row number.
                        ReDim TempRank(0 To NumRowNames)
                        For ii = 1 To NumRowNames
                            TempRank(ii) = ii
                        Next
                        ' With an account column, the combined "account description" strings go to
                        ' ShellSortStringArray. Otherwise the descriptions alone are passed.
                        If ColumnWithGLAcct Then
                            Call ShellSortStringArray(CombinedGLRowNames, TempRank)
                        Else
                            Call ShellSortStringArray(GLRowDesc, TempRank)
                        End If
                    ElseIf InitAction = "Clear" Then
                        ReDim GLRowNames(0 To NumRowNames)
                        ReDim GLRowDesc(0 To NumRowNames)
                        ReDim GLMappedTo(0 To NumRowNames)
                        ReDim GLOmitted(0 To NumRowNames)
                        For ii = 1 To NumRowNames
                            GLRowNames(ii) = Me.listQBRowNames.Items(ii - 1).ToString
                            GLRowDesc(ii) = ""
                            GLMappedTo(ii) = ""
                            ' A row whose QBFields or QBNumsOnly entry is non-zero is flagged
                            ' omitted with -1, and every other row gets 0.
                            If QBFields(ii) Or QBNumsOnly(ii) Then
                                GLOmitted(ii) = -1
                            Else
                                GLOmitted(ii) = 0
                            End If
                        Next
                    Else
                        ' Preserve keeps the names and mapping state of rows loaded earlier, and
                        ' only the indexes from BSStart onward are rewritten.
                        ReDim Preserve GLRowNames(0 To NumRowNames)
                        ReDim Preserve GLRowDesc(0 To NumRowNames)
                        ReDim Preserve GLMappedTo(0 To NumRowNames)
                        ReDim Preserve GLOmitted(0 To NumRowNames)
                        For ii = Me.BSStart To NumRowNames
                            GLRowNames(ii) = Me.listQBRowNames.Items(ii - 1).ToString
                            GLRowDesc(ii) = ""
                            GLMappedTo(ii) = ""
                            ' The flag arrays are indexed from 1 for the appended block, so list
                            ' row ii reads entry ii - BSStart + 1. With BSStart of 51, row 51
                            ' reads entry 1.
                            If QBFields(ii - Me.BSStart + 1) Or QBNumsOnly(ii - Me.BSStart + 1) Then
                                ' The three total rows stay unflagged even when their flags are
                                ' set.
                                If GLRowNames(ii) <> "Total Assets" And GLRowNames(ii) <> "Total Liabilities" And GLRowNames(ii) <> "Total Equity" Then
                                    GLOmitted(ii) = -1
                                End If
                            Else
                                GLOmitted(ii) = 0
                            End If
                        Next
                    End If
                    ' The normal cursor is restored only inside this branch, after the arrays are
                    ' rebuilt.
                    Cursor.Current = Cursors.Default
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws listQBRowNames from the global arrays, either with all rows, with rows not yet
    ''' mapped and not omitted, or with omitted rows only. BSStart is also moved so it still points
    ''' at the first row after GlobLastPLRowNum in the filtered view.
    ''' </summary>
    Private Sub UpdateRowNameList(ByVal UpdateType As String)
        Dim ArrayNum, NumVisibleRows As Short

        NumVisibleRows = 0

        Cursor.Current = Cursors.WaitCursor
        Me.listQBRowNames.Items.Clear()

        If UpdateType = "All" Then
            For ArrayNum = 1 To NumRowNames
                Me.listQBRowNames.Items.Add(GLRowNames(ArrayNum))
            Next
            ' With every row shown, list positions equal array indexes, so BSStart is simply the
            ' row after GlobLastPLRowNum.
            Me.BSStart = GlobLastPLRowNum + 1
        ElseIf UpdateType = "Unmapped" Then
            For ArrayNum = 1 To NumRowNames
                ' A row counts as unmapped only when it has no mapping target and is not flagged
                ' omitted.
                If GLMappedTo(ArrayNum) = "" And GLOmitted(ArrayNum) = 0 Then
                    Me.listQBRowNames.Items.Add(GLRowNames(ArrayNum))
                    NumVisibleRows = NumVisibleRows + 1
                End If
                ' BSStart becomes the count of rows shown so far plus one. If GlobLastPLRowNum is
                ' 10 and 3 of the first 10 rows are hidden, 7 are visible, so BSStart is 8.
                If ArrayNum = GlobLastPLRowNum Then
                    Me.BSStart = NumVisibleRows + 1
                End If
            Next
        ElseIf UpdateType = "Omitted" Then
            For ArrayNum = 1 To NumRowNames
                If GLOmitted(ArrayNum) = -1 Then
                    Me.listQBRowNames.Items.Add(GLRowNames(ArrayNum))
                    NumVisibleRows = NumVisibleRows + 1
                End If
                ' The same position bookkeeping applies here, counting only the omitted rows shown
                ' up to GlobLastPLRowNum.
                If ArrayNum = GlobLastPLRowNum Then
                    Me.BSStart = NumVisibleRows + 1
                End If
            Next
        End If
        Cursor.Current = Cursors.Default
    End Sub

End Class
