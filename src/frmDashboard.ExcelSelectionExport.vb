Option Compare Text

Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Net.Mail


Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exports the user's current selection in the input grid to Excel, appending it below whatever
    ''' an earlier call wrote. GlobXLSFile holds the Excel instance and GlobXLSRow the next free
    ''' sheet row, and both persist between calls. A zero row starts a fresh workbook headed by the
    ''' logo, company name and file name. The selection bounds, or the focus cell when nothing is
    ''' selected, drive two passes: a heading row of column names, then one sheet row per mapped
    ''' grid row. IFMGetCellAddress translates each grid cell into a hMatrixSales row and column
    ''' before names and values are read.
    ''' </summary>
    Private Sub LoadAndShowExcel()
        Dim i As Short
        Dim j, k, l, m, iCol, iRow As Short
        Dim n, o, iLoop As Short
        Dim row, col As Short
        Dim x As Integer
        Dim dblValue As Double
        Dim sColName As String
        Dim sRowName As String
        Dim sRow As String
        Dim ok As Boolean

        Cursor.Current = Cursors.WaitCursor
        ' The company name is fetched on every call, but it is written only when a new workbook
        ' header is built.
        x = GetMatrixVar(hMatrixSales, "CompName", "")
        sRowName = GetAPIString(x)
        If (GlobXLSRow > 0) Then
            ' Selecting a cell probes whether the stored Excel instance still responds; any
            ' failure resets GlobXLSRow so a new instance and header are created.
            Try
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Select()
                ok = True
            Catch ex As Exception
                ok = False
            End Try
            If (ok = False) Then
                GlobXLSRow = 0
            End If
        End If
        If (GlobXLSRow = 0) Then
            GlobXLSFile = CreateObject("Excel.Application")
            GlobXLSFile.Workbooks.Add()
            ' Turning alerts off keeps Excel prompts from blocking the automation calls.
            GlobXLSFile.DisplayAlerts = False
            GlobXLSRow = 1
            Dim sDashLogo As String
            sDashLogo = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")
            If (sDashLogo <> "" AndAlso FileExists(sDashLogo) = True) Then
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Select()
                GlobXLSFile.ActiveSheet.Pictures.Insert(sDashLogo).Select()
                ' The tall row makes room for the picture, and column 1 gets the same width of 50
                ' as the name cells below.
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).RowHeight = 60
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).ColumnWidth = 50
                GlobXLSRow = GlobXLSRow + 1
            End If
            If (sRowName <> "") Then
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Value = sRowName
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Font.Size = 16
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Font.Bold = True
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).ColumnWidth = 50

                GlobXLSRow = GlobXLSRow + 1
            End If
            If (FMFileName <> "") Then
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Value = FMFileName
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Font.Size = 8
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).Font.Bold = False
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, 1).ColumnWidth = 50

                GlobXLSRow = GlobXLSRow + 1
            End If
        End If
        i = hInput
        IFMGetFocusCell(-i, n, o)
        IFMGetCurSel(i, j, k, l, m)
        ' With no selection, a zero bound falls back to the focus cell, so focus at grid row 5,
        ' column 3 gives j = l = 5 and k = m = 3: one heading and one value.
        If (k = 0) Then
            k = o
            m = o
        End If
        If (j = 0) Then
            j = n
            l = n
        End If
        ' Column 1 is kept for row names, so headings start in column 2 and line up with the
        ' values written later.
        iCol = 2
        iRow = j
        For iLoop = k To m
            row = 0 : col = 0
            IFMGetCellAddress(hInput, iRow, iLoop, row, col)
            x = GetColName(hMatrixSales, col)
            sColName = GetAPIString(x)
            GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Value = sColName
            GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Font.Size = 12
            GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Font.Bold = True
            GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).ColumnWidth = 20
            iCol = iCol + 1
        Next iLoop
        GlobXLSRow = GlobXLSRow + 1
        For iRow = j To l
            ' The outputs are zeroed so the row > 0 test sees only what this lookup returns.
            row = 0 : col = 0
            IFMGetCellAddress(hInput, iRow, 1, row, col)
            iCol = 1
            ' Grid rows that map to no model row are skipped without advancing GlobXLSRow, so the
            ' sheet has no blank lines.
            If (row > 0) Then
                x = GetRowName(hMatrixSales, row, 1)
                sRow = GetAPIString(x)
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Value = sRow
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Font.Size = 12
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Font.Bold = True
                GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).ColumnWidth = 50
                For iLoop = k To m
                    row = 0 : col = 0
                    iCol = iCol + 1
                    IFMGetCellAddress(hInput, iRow, iLoop, row, col)
                    GetCell(hMatrixSales, dblValue, row, col)
                    ' Values show thousands separators and two decimals, with negatives in
                    ' parentheses, so -1234.5 displays as (1,234.50).
                    GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).NumberFormat = "#,##0.00;(#,##0.00)"
                    GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Value = dblValue
                    GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Font.Size = 12
                    GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).Font.Bold = False
                    GlobXLSFile.ActiveSheet.Cells(GlobXLSRow, iCol).ColumnWidth = 20
                Next iLoop
                GlobXLSRow = GlobXLSRow + 1
            End If
        Next iRow
        ' Excel is shown only after every write, then handed to the user.
        GlobXLSFile.Visible = True
        GlobXLSFile.UserControl = True
        Cursor.Current = Cursors.Default
    End Sub
End Class
