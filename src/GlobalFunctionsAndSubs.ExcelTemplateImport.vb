Option Compare Text
Imports Microsoft.Office.Interop

Partial Module GlobalFunctionsAndSubs
    Public Sub DoImportFromExcelTemplate(ByVal XLSFileName As String, ByVal XLSWorkSheet As String, ByVal TimePeriodType As String, ByVal AddNotes As Boolean)
        Dim XLApp As Object, iCMI As Short, XLRows As Integer, iX As Integer
        Dim sKey As String = ""
        Dim iCol As Short, MRow As Integer, fCellVal As Double
        Dim sRowKey As String, sColKey As String, iColCMI(0) As Short
        Dim iRowHdr As Short, iCMIFind As Short
        Dim rCMI As Excel.Range
        Dim sCMI As String, iYrMon As Short, lYrMon As Short
        Dim sNote As String = "", sColName As String

        ' When the file does not exist the sub returns without doing anything, so a bad path fails
        ' silently.
        If FileExists(XLSFileName) Then
            If AddNotes Then
                ' The note holds the current date and the file's name. When AddNotes is False it
                ' stays empty, and rows are still noted with that empty text further down.
                sNote = Format(Now, "MM/dd/yy") & ": from " & GetFileAndExtension(XLSFileName)
            End If
            ' Both matrix variables are read as column numbers. They act below as cutoffs that
            ' decide where Projections and Budget values may land.
            iYrMon = CInt(GetAPIString(GetMatrixVar(hMatrixSales, "CYActMon", "")))
            lYrMon = CInt(GetAPIString(GetMatrixVar(hMatrixSales, "LastProjMon", "")))
            iCMIFind = InStrRev(XLSFileName, ".")
            If iCMIFind > 0 Then
                ' Because of Option Compare Text, ".CSV" matches as well. CSV files go to the CSV
                ' importer, which receives neither the worksheet name nor the AddNotes choice.
                If Mid(XLSFileName, iCMIFind) = ".csv" Then
                    DoImportFromCSVTemplate(XLSFileName, TimePeriodType, "", 0)
                    Exit Sub
                End If
            End If

            ' Excel is late-bound through CreateObject, so a missing Excel install only fails here
            ' at run time.
            XLApp = CreateObject("Excel.Application")
            Try
            XLApp.Workbooks.Open(XLSFileName)
            XLRows = 2
            If XLSWorkSheet = "" Then
                ' The last used row is found by jumping up from row 65536 in column A. Rows with a
                ' blank account cell at the bottom of the sheet are therefore not read.
                XLRows = XLApp.ActiveSheet.Cells(65536, 1).End(Excel.XlDirection.xlUp).Row
            Else
                XLRows = XLApp.Worksheets(XLSWorkSheet).Cells(65536, 1).End(Excel.XlDirection.xlUp).Row
            End If
            iCMI = 1
            For iX = 1 To XLRows
                ' iCMIFind is raised before each use, so only columns 2 to 4 of each row are
                ' tested. The first row holding a date or any text containing "BUD" becomes the
                ' header row. If none is found, row 1 is used.
                iCMIFind = 1
                Do While iCMIFind <= 3
                    iCMIFind += 1
                    If XLSWorkSheet = "" Then
                        rCMI = XLApp.ActiveSheet.Cells(iX, iCMIFind)
                    Else
                        rCMI = XLApp.Worksheets(XLSWorkSheet).Cells(iX, iCMIFind)
                    End If
                    If IsDate(rCMI.Value) = True Then
                        iCMI = iX
                        GoTo ReadingDone
                    ElseIf InStr(rCMI.Value, "BUD", CompareMethod.Text) > 0 Then
                        iCMI = iX
                        GoTo ReadingDone
                    End If
                Loop
            Next iX
ReadingDone:
            iRowHdr = 2
            If XLSWorkSheet = "" Then
                ' The header width is the last filled cell, found by moving left from column 256.
                iRowHdr = XLApp.ActiveSheet.Cells(iCMI, 256).End(Excel.XlDirection.xlToLeft).Column
            Else
                iRowHdr = XLApp.Worksheets(XLSWorkSheet).Cells(iCMI, 256).End(Excel.XlDirection.xlToLeft).Column
            End If
            If iRowHdr >= 2 Then
                ' iColCMI maps each sheet column to a matrix column, and 0 means the column is
                ' skipped. Column 1 always maps to 0 because it holds the account keys.
                ReDim iColCMI(iRowHdr)
                iColCMI(1) = 0
                For iCol = 2 To iRowHdr
                    iCMIFind = 0
                    If XLSWorkSheet = "" Then
                        rCMI = XLApp.ActiveSheet.Cells(iCMI, iCol)
                    Else
                        rCMI = XLApp.Worksheets(XLSWorkSheet).Cells(iCMI, iCol)
                    End If
                    sCMI = rCMI.Value
                    ' Budget looks up the header's text, or its date as "MMM yyyy", with " Bud" added.
                    sKey = sCMI
                    If sCMI <> "" Then
                        iCMIFind = LookupColName(hMatrixSales, sCMI)
                        If iCMIFind = 0 Then
                            ' A header that does not match a matrix column by its text is retried
                            ' as a date reformatted to "MMM yyyy". For example, a cell holding any
                            ' day in March would be looked up as "Mar" followed by its four-digit
                            ' year.
                            If IsDate(sCMI) = True Then
                                sKey = Format(CDate(sCMI), "MMM yyyy")
                                iCMIFind = LookupColName(hMatrixSales, sKey)
                            End If
                        End If
                    End If
                    If TimePeriodType = "Projections" Then
                        ' For projections, any month at or before the CYActMon column is dropped.
                        ' With a cutoff of 5, matrix columns 1 to 5 are never written.
                        If iCMIFind <= iYrMon Then iCMIFind = 0
                    ElseIf TimePeriodType = "Budget" Then
                        ' For budgets, months up to LastProjMon are redirected to the sibling
                        ' column named with the " Bud" suffix.
                        If iCMIFind <= lYrMon Then
                            sCMI = sKey & " Bud"
                            iCMIFind = LookupColName(hMatrixSales, sCMI)
                        End If
                    End If
                    iColCMI(iCol) = iCMIFind
                Next iCol
            End If
            ' Data rows start just below the header row and end at the last used row found
            ' earlier.
            For iX = iCMI + 1 To XLRows
                If XLSWorkSheet = "" Then
                    rCMI = XLApp.ActiveSheet.Cells(iX, 1)
                Else
                    rCMI = XLApp.Worksheets(XLSWorkSheet).Cells(iX, 1)
                End If
                sRowKey = Trim(rCMI.Value)
                ' An exact row-name lookup is tried first, and FindRowName is the fallback. A
                ' blank account cell leaves MRow at 0, so that row is skipped.
                MRow = GetRowNum(hMatrixSales, sRowKey)
                If MRow = 0 And sRowKey <> "" Then
                    MRow = FindRowName(hMatrixSales, 1, sRowKey, 32)
                End If
                If MRow > 0 Then
                    For iCol = 2 To iRowHdr
                        fCellVal = 0
                        If XLSWorkSheet = "" Then
                            rCMI = XLApp.ActiveSheet.Cells(iX, iCol)
                            sColName = XLApp.ActiveSheet.Cells(iX, iCol).NumberFormat
                        Else
                            rCMI = XLApp.Worksheets(XLSWorkSheet).Cells(iX, iCol)
                            sColName = XLApp.Worksheets(XLSWorkSheet).Cells(iX, iCol).NumberFormat
                        End If
                        ' Text or empty cells in mapped columns are written as 0, which overwrites
                        ' any value already in the matrix.
                        If IsNumeric(rCMI.Value) Then fCellVal = CDbl(rCMI.Value) Else fCellVal = 0
                        If iColCMI(iCol) > 0 Then
                            ' Excel stores a cell formatted as a percentage as a fraction. A cell
                            ' showing 25% holds 0.25, which is scaled to 25 for the matrix.
                            If InStr(sColName, "%", CompareMethod.Text) > 0 Then
                                PutCell(hMatrixSales, fCellVal * 100, MRow, iColCMI(iCol))
                            Else
                                PutCell(hMatrixSales, fCellVal, MRow, iColCMI(iCol))
                            End If
                            ' The note is attached once per row, against the last header column.
                            ' This only happens if that column mapped to a matrix column.
                            If iCol = iRowHdr Then
                                sColKey = GetAPIString(GetColName(hMatrixSales, iColCMI(iCol)))
                                UpdateNote(sRowKey, sColKey, sNote)
                            End If
                        End If
                    Next iCol
                End If
            Next iX
            Finally
            ' Alerts are turned off so that closing the workbook does not stop at a save prompt,
            ' and edits are not kept.
            XLApp.DisplayAlerts = False
            XLApp.Workbooks.Close()
            XLApp.Application.Quit()
            XLApp = Nothing
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The four Do…Matrix subs are identical except for the mode value passed to ExtractMatrixFile.
    ''' Each covers the whole sales matrix and lines up the file's row 1 and column 1 with the
    ''' matrix's row 1 and column 1.
    ''' </summary>
    Public Sub DoSubtractMatrix(ByVal FileName As String)
        Dim MtxExtract As lpExtract
        With MtxExtract
            .MtxFirstRow = 1
            .MtxFirstCol = 1
            ' The row count is taken from metric 1 and the column count from metric 2. The file
            ' region therefore always matches the matrix's current size.
            .NumRows = GetMatrixMetrics(hMatrixSales, 1)
            .NumCols = GetMatrixMetrics(hMatrixSales, 2)
            .FileFirstRow = 1
            .FileFirstCol = 1
        End With
        ExtractMatrixFile(hMatrixSales, 3, FileName, MtxExtract, 0)
    End Sub
    Public Sub DoAddMatrix(ByVal FileName As String)
        Dim MtxExtract As lpExtract
        With MtxExtract
            .MtxFirstRow = 1
            .MtxFirstCol = 1
            .NumRows = GetMatrixMetrics(hMatrixSales, 1)
            .NumCols = GetMatrixMetrics(hMatrixSales, 2)
            .FileFirstRow = 1
            .FileFirstCol = 1
        End With
        ' This is the same full-matrix region as the subtract sub, with only the mode value
        ' changed.
        ExtractMatrixFile(hMatrixSales, 2, FileName, MtxExtract, 0)
    End Sub
    Public Sub DoDivideMatrix(ByVal FileName As String)
        Dim MtxExtract As lpExtract
        With MtxExtract
            .MtxFirstRow = 1
            .MtxFirstCol = 1
            .NumRows = GetMatrixMetrics(hMatrixSales, 1)
            .NumCols = GetMatrixMetrics(hMatrixSales, 2)
            .FileFirstRow = 1
            .FileFirstCol = 1
        End With
        ' This is the same full-matrix region, with only the mode value changed.
        ExtractMatrixFile(hMatrixSales, 5, FileName, MtxExtract, 0)
    End Sub
    Public Sub DoPercentMatrix(ByVal FileName As String)
        Dim MtxExtract As lpExtract
        With MtxExtract
            .MtxFirstRow = 1
            .MtxFirstCol = 1
            .NumRows = GetMatrixMetrics(hMatrixSales, 1)
            .NumCols = GetMatrixMetrics(hMatrixSales, 2)
            .FileFirstRow = 1
            .FileFirstCol = 1
        End With
        ' This is the same full-matrix region, with only the mode value changed.
        ExtractMatrixFile(hMatrixSales, 6, FileName, MtxExtract, 0)
    End Sub
End Module
