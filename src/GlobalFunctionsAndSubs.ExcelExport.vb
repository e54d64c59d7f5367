Option Compare Text

Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Partial Module GlobalFunctionsAndSubs

    ''' <summary>
    ''' Copies the sales matrix into a new Excel workbook through late-bound COM automation and
    ''' saves it to XLSFileName, deleting any file already there; a .csv target is also deleted,
    ''' then left unwritten. Input-sheet positions from hInputSales are mapped to matrix rows and
    ''' columns of hMatrixSales through IFMGetCellAddress, and those addresses feed GetColName,
    ''' GetRowName and GetCell. Without transposing, an optional logo or company name and the matrix
    ''' file name stack in column A. Column labels then run across one row, a blank row and the
    ''' active tab name follow, and each input row becomes a labelled worksheet row. With
    ''' DoingTranspose nonzero, the header block is skipped and labels and values swap axes.
    ''' </summary>
    Public Sub DoTheExportToExcel(ByVal hMatrixSales As Integer, ByVal hInputSales As Short, ByVal XLSFileName As String, ByVal CompName As String, ByVal LogoFileName As String, ByVal MtxFileName As String, ByVal DoingTranspose As Short)

        Dim newApp As Object
        'FIrst create a new Excel Application object
        Dim MaxCol As Short
        Dim NumRows As Short
        Dim NumTabs As Short
        Dim ActivePrdString As String
        Dim ActivePrd As Short
        ' Sizes come from the input sheet; ilist gets MaxCol+1 slots so it can be indexed 1 to
        ' MaxCol.
        MaxCol = EncoreFunctions.IFMGetMaxCols(hInputSales)
        NumRows = EncoreFunctions.IFMGetNumRows(hInputSales)
        NumTabs = EncoreFunctions.IFMGetNumTabs(hInputSales)
        Dim ilist(MaxCol) As Short

        ' The active-month variable must be empty or hold text CShort can parse, otherwise the
        ' conversion throws.
        ActivePrdString = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "CYActMon", ""))
        If ActivePrdString <> "" Then
            ActivePrd = CShort(ActivePrdString)
        End If

        If FileExists(XLSFileName) Then Kill(XLSFileName)

        Dim iDoCSV As Short
        Dim iOldNameLength As Short
        ' InStrRev finds the last dot, and Mid from there gives the extension, e.g. 'plan.CSV'
        ' gives 5 and '.CSV', which matches '.csv' because Option Compare Text makes the test
        ' case-insensitive.
        iOldNameLength = InStrRev(XLSFileName, ".")
        If iOldNameLength > 0 AndAlso Mid(XLSFileName, iOldNameLength) = ".csv" Then
            iDoCSV = 0
        Else
            ' -1 is True in VB, so the If iDoCSV blocks below run for every workbook that reaches
            ' them.
            iDoCSV = -1
        End If
        If iDoCSV = 0 Then Exit Sub
        'OK, this is silly. I could do this without an excel app. But eventually I'm going to do more than a single scrape.....

        newApp = CreateObject("Excel.Application")
        Try

        newApp.Workbooks.Add

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '' Add the logo, company name, and matrix name to the first column of the Excel sheet
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim StartRow As Short = 1
        Dim StartCol As Short

        ' StartRow tracks the next free worksheet row; with a logo and a file name it ends at 3,
        ' the logo in row 1 and the name in row 2.
        If DoingTranspose = 0 Then
            Dim iLogoInserted As Short = 0
            If LogoFileName <> "" Then
                If FileExists(LogoFileName) Then
                    newApp.ActiveSheet.Cells(StartRow, 1).Select()
                    newApp.ActiveSheet.Pictures.Insert(LogoFileName).Select()
                    newApp.ActiveSheet.Cells(StartRow, 1).RowHeight = 60
                    newApp.ActiveSheet.Cells(StartRow, 1).ColumnWidth = 50
                    StartRow += 1
                    iLogoInserted = -1
                End If
            End If
            ' The company name is written only when no logo picture was inserted.
            If iLogoInserted = 0 AndAlso CompName <> "" Then
                newApp.ActiveSheet.Cells(StartRow, 1).Value = CompName
                newApp.ActiveSheet.Cells(StartRow, 1).Font.Size = 16
                newApp.ActiveSheet.Cells(StartRow, 1).Font.Bold = True
                newApp.ActiveSheet.Cells(StartRow, 1).ColumnWidth = 50
                StartRow += 1
            End If
            If MtxFileName <> "" Then
                newApp.ActiveSheet.Cells(StartRow, 1).Value = MtxFileName
                newApp.ActiveSheet.Cells(StartRow, 1).Font.Size = 8
                newApp.ActiveSheet.Cells(StartRow, 1).Font.Bold = False
                newApp.ActiveSheet.Cells(StartRow, 1).ColumnWidth = 50
                StartRow += 1
            End If
        End If

        'Figure out the first row in the input sheet with labeling
        Dim iSheetRow As Short
        Dim iSheetCol As Short
        Dim HeaderRow As Short = 2
        Dim iFirstRowLabels As Short
        iFirstRowLabels = 2
        Dim iLabelRow As Short
        ' Scans for the first input row whose column-1 cell maps to a matrix column; if none does,
        ' row 2 is used.
        For iLabelRow = 1 To NumRows
            Call EncoreFunctions.IFMGetCellAddress(hInputSales, iLabelRow, 1, iSheetRow, iSheetCol)
            If iSheetCol > 0 Then
                iFirstRowLabels = iLabelRow
                Exit For
            End If
        Next

        'Write out the header row
        Dim Row As Short
        Dim Col As Short
        Dim sColLabel As String
        ' Each input column's matrix column is looked up on the label row and its name becomes a
        ' header; untransposed, MaxCol=3 after a logo and file name puts labels in B3:D3, while
        ' transposed they go to A2:A4 since StartRow is still 1.
        For iCol = 1 To MaxCol
            Dim sRowLabel As String
            Call EncoreFunctions.IFMGetCellAddress(hInputSales, iFirstRowLabels, iCol, iSheetRow, iSheetCol)
            sRowLabel = EncoreFunctions.GetAPIString(EncoreFunctions.GetColName(hMatrixSales, iSheetCol))
            ilist(iCol) = iSheetCol
            If DoingTranspose <> 0 Then
                Row = HeaderRow
                Col = StartRow
            Else
                Row = StartRow
                Col = HeaderRow
            End If

            newApp.ActiveSheet.Cells(Row, Col).Font.Size = 12
            newApp.ActiveSheet.Cells(Row, Col).Font.Bold = True
            newApp.ActiveSheet.Cells(Row, Col).Value = sRowLabel
            HeaderRow += 1
        Next iCol
        ' Reads the active tab, re-applies it, and takes its name as the label written above the
        ' data; the sizes are then read again for the data loop.
        Dim CurrentPrd As Short = EncoreFunctions.IFMGetActiveTab(hInputSales)
        EncoreFunctions.IFMSetActiveTab(hInputSales, CurrentPrd)
        sColLabel = EncoreFunctions.GetAPIString(EncoreFunctions.IFMGetActiveTabName(hInputSales))
        MaxCol = EncoreFunctions.IFMGetMaxCols(hInputSales)
        NumRows = EncoreFunctions.IFMGetNumRows(hInputSales)
        StartRow += 1
        ' Untransposed, a blank row and then the tab name follow the headers, so with headers in
        ' row 3 the name lands in row 5 and data starts at row 6.
        If DoingTranspose = 0 Then
            If iDoCSV Then
                newApp.ActiveSheet.Cells(StartRow, 1).Value = " "
                StartRow += 1
                newApp.ActiveSheet.Cells(StartRow, 1).ColumnWidth = 50
                newApp.ActiveSheet.Cells(StartRow, 1).Value = sColLabel
                newApp.ActiveSheet.Cells(StartRow, 1).Font.Size = 12
                newApp.ActiveSheet.Cells(StartRow, 1).Font.Bold = True
                StartRow += 1

            End If
        End If
        ' StartRow now advances once per data row untransposed, or once per data column when
        ' transposed, where it began at 2 to sit right of the labels in column A.
        For iter = 1 To NumRows
            'Figure out the active cell, active col in the input sheet. 
            'See whether there's anything in the column, row
            iSheetRow = 0
            iSheetCol = 0
            Call EncoreFunctions.IFMGetCellAddress(hInputSales, iter, 1, iSheetRow, iSheetCol)
            ' A row with no matrix row behind it becomes a blank worksheet row untransposed and is
            ' skipped entirely when transposed.
            If iSheetRow > 0 Then
                Dim RowName As String = EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixSales, iSheetRow, 1))

                'Actually, don't dial it down, write out the row labels...
                If iDoCSV Then
                    If DoingTranspose <> 0 Then
                        Row = 1
                        Col = StartRow
                    Else
                        Row = StartRow
                        Col = 1
                    End If
                    newApp.ActiveSheet.Cells(Row, Col).Font.Size = 10
                    newApp.ActiveSheet.Cells(Row, Col).Font.Bold = False
                    newApp.ActiveSheet.Cells(Row, Col).ColumnWidth = 50
                    newApp.ActiveSheet.Cells(Row, Col).Value = RowName
                    ' HeaderRow ended the header loop at MaxCol+2, so it is reset here to start
                    ' each row's values under the first header, at column or row 2.
                    HeaderRow = 2
                End If
                For iter2 = 1 To MaxCol
                    Dim dvalue As Double
                    iSheetRow = 0
                    iSheetCol = 0
                    Call EncoreFunctions.IFMGetCellAddress(hInputSales, iter, iter2, iSheetRow, iSheetCol)
                    Call EncoreFunctions.GetCell(hMatrixSales, dvalue, iSheetRow, iSheetCol)
                    If iDoCSV Then

                        ' Values use the same axis swap as the headers so each value lines up with
                        ' its column label.
                        If DoingTranspose <> 0 Then
                            Row = HeaderRow
                            Col = StartRow
                        Else
                            Row = StartRow
                            Col = HeaderRow
                        End If
                        newApp.ActiveSheet.Cells(Row, Col).NumberFormat = "#,##0.00"
                        newApp.ActiveSheet.Cells(Row, Col).Value = dvalue
                        newApp.ActiveSheet.Cells(Row, Col).Font.Size = 10
                        newApp.ActiveSheet.Cells(Row, Col).Font.Bold = False
                        HeaderRow += 1
                    End If
                Next iter2
                StartRow = StartRow + 1
            Else
                'Write out the blank row
                If DoingTranspose = 0 Then
                    newApp.ActiveSheet.Cells(StartRow, 1).Value = " "
                    StartRow = StartRow + 1
                End If
            End If
        Next iter
        ' Saved in Excel's default format for the name given; alerts are turned off afterwards so
        ' closing the workbook and quitting do not wait on prompts.
        newApp.ActiveWorkbook.SaveAs(XLSFileName)
        Finally
        newApp.DisplayAlerts = False
        newApp.Workbooks.Close()
        'now quit the application
        newApp.Application.Quit()
        newApp = Nothing
        End Try

    End Sub

End Module
