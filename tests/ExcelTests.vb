Imports ClosedXML.Excel

''' <summary>
''' The jobs that go through workbooks (the Excel stand-in) and Scripting.FileSystemObject: File › Export to Excel,
''' the Excel template and File › Import Data, and the Expected Life Calculator, on a copy of the sample model.
''' </summary>
Public Class ExcelTests

    ' The matrix cell at a row and column name.
    Private Function CellAt(RowName As String, ColName As String) As Double
        Dim v As Double
        GetCell(hMatrixSales, v, GetRowNum(hMatrixSales, RowName), LookupColName(hMatrixSales, ColName))
        Return v
    End Function

    ' Imports Workbook through File › Import Data with the given time period; answers the dialog and its
    ' elapsed-time message.
    Private Sub ImportThroughMenu(Dashboard As frmDashboard, Workbook As String, TimePeriod As String, AddNotes As Boolean)
        WhenShown(Of frmImportExcelTemplate)(Sub(f)
                                                 f.txtFilename.Text = Workbook
                                                 f.txtWorksheet.Text = ""
                                                 f.comboImportTimeperiod.Text = TimePeriod
                                                 f.checkAddNote.Checked = AddNotes
                                                 AnswerDialog("OK", "", "MessageBoxForm")
                                                 f.cmdImport.PerformClick()
                                             End Sub)
        Dashboard.ImportDataToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub ExportToExcelWritesTheGridsValues()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim FileName As String = Path.Combine(NewTempFolder(), "view.xlsx")
        Try
            AnswerDialog("Save", FileName)
            AnswerDialog("OK", "", "MessageBoxForm")
            Dashboard.ExportToExcelToolStripMenuItem.PerformClick()

            Dim Grid As DataGridView = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First()
            Using Book As New XLWorkbook(FileName)
                Dim Sheet = Book.Worksheet(1)
                Assert.Equal("Sample Company", Sheet.Cell(1, 1).GetString())
                ' Column names in row 3 (below the company and file name), each model row by its name in column A.
                Dim Checked As Integer = 0
                For Each Row As DataGridViewRow In Grid.Rows
                    If CStr(Row.Cells(0).Value) = "" Then Continue For
                    Dim SheetRow As Integer = Sheet.Column(1).CellsUsed().First(Function(c) c.GetString() = CStr(Row.HeaderCell.Value)).Address.RowNumber
                    For Each Col As DataGridViewColumn In Grid.Columns
                        Dim SheetCol As Integer = Sheet.Row(3).CellsUsed().First(Function(c) c.GetString() = Col.HeaderText).Address.ColumnNumber
                        Assert.Equal(CStr(Row.Cells(Col.Index).Value), Sheet.Cell(SheetRow, SheetCol).GetDouble().ToString("N0"))
                        Checked += 1
                    Next
                Next
                Assert.True(Checked > 50)
            End Using
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub TemplateEditedInExcelImportsIntoTheModel()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Folder As String = NewTempFolder()
        Try
            ' The template lists the rows whose class begins "ImportPL": the sample's sales and cost lines.
            Dim Template As String = Path.Combine(Folder, "Template.xlsx")
            DoCreateExcelTemplate(Template, "No", "Yes", "No", "Nov 2026", "Dec 2026", "Yes")

            Using Book As New XLWorkbook(Template)
                Dim Sheet = Book.Worksheet(1)
                Assert.Equal({"Nov 2026", "Dec 2026"}, {Sheet.Cell(1, 2).GetString(), Sheet.Cell(1, 3).GetString()})
                Assert.Equal({"Income Statement Items:", "", "Sales - Product A", "Sales - Product B", "Sales - Services", "Cost of Goods Sold", "Salaries and Wages", "Rent", "Marketing", "Utilities"},
                             Enumerable.Range(2, 10).Select(Function(r) Sheet.Cell(r, 1).GetString()))
                Assert.Equal(CellAt("Rent", "Dec 2026"), Sheet.Cell(9, 3).GetDouble())
                ' Edited as Excel keeps it: a month typed as a heading is a date shown mmm-yy (built-in format 17),
                ' a cell set with the % button has the built-in 0% (9), and 0.0% is a format of its own.
                Sheet.Cell(1, 2).Value = New DateTime(2026, 11, 1)
                Sheet.Cell(1, 3).Value = New DateTime(2026, 12, 1)
                Sheet.Range("B1:C1").Style.NumberFormat.NumberFormatId = 17
                Sheet.Cell(9, 2).Value = 1111
                Sheet.Cell(9, 3).Value = 2222
                Sheet.Cell(10, 2).Value = 0.25
                Sheet.Cell(10, 2).Style.NumberFormat.NumberFormatId = 9
                Sheet.Cell(10, 3).Value = 0.5
                Sheet.Cell(10, 3).Style.NumberFormat.Format = "0.0%"
                Sheet.Cell(11, 2).Value = 333
                Sheet.Cell(11, 3).Value = 444
                Book.Save()
            End Using
            Dim Untouched As Double = CellAt("Sales - Product A", "Nov 2026")

            ImportThroughMenu(Dashboard, Template, "Any Time Period", False)

            Assert.Equal({1111.0, 2222.0, 333.0, 444.0, 25.0, 50.0}, {CellAt("Rent", "Nov 2026"), CellAt("Rent", "Dec 2026"), CellAt("Utilities", "Nov 2026"),
                         CellAt("Utilities", "Dec 2026"), CellAt("Marketing", "Nov 2026"), CellAt("Marketing", "Dec 2026")})
            Assert.Equal(Untouched, CellAt("Sales - Product A", "Nov 2026"))
        Finally
            CloseDashboard()
        End Try
    End Sub

    ' A hand-made sheet: title rows above the header row, an actual month (Oct 2026, before CYActMon's Nov) and
    ' projected months, a date header, a percent cell, an unknown row, a blank account cell and a last row whose
    ' account cell is blank (below the last row End(xlUp) finds in column A).
    <Fact>
    Public Sub ImportMapsHeadersAndRowsAndSkipsWhatItCannotPlace()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Workbook As String = Path.Combine(NewTempFolder(), "Plan.xlsx")
        Try
            Dim ActualBefore As Double = CellAt("Rent", "Oct 2026")
            Using Book As New XLWorkbook()
                Dim Sheet = Book.Worksheets.Add("Plan")
                Sheet.Cell(1, 1).Value = "Plan for next year"
                Sheet.Cell(3, 1).Value = "Account"
                Sheet.Cell(3, 2).Value = "Oct 2026"
                Sheet.Cell(3, 3).Value = "Dec 2026"
                Sheet.Cell(3, 4).Value = New DateTime(2027, 1, 15)
                Sheet.Cell(4, 1).Value = "Rent"
                Sheet.Cell(4, 2).Value = 1
                Sheet.Cell(4, 3).Value = 5000
                Sheet.Cell(4, 4).Value = 5100
                Sheet.Cell(5, 1).Value = "No Such Row"
                Sheet.Cell(5, 3).Value = 7
                Sheet.Cell(7, 1).Value = "  marketing "
                Sheet.Cell(7, 3).Value = 0.25
                Sheet.Cell(7, 3).Style.NumberFormat.Format = "0%"
                Sheet.Cell(7, 4).Value = "n/a"
                Sheet.Cell(8, 3).Value = 99
                Book.SaveAs(Workbook)
            End Using

            ImportThroughMenu(Dashboard, Workbook, "Projections", True)

            ' The header row is the first with a date in columns 2-4; months up to CYActMon are not written.
            Assert.Equal(ActualBefore, CellAt("Rent", "Oct 2026"))
            Assert.Equal(5000, CellAt("Rent", "Dec 2026"))
            ' A date header is looked up as "MMM yyyy".
            Assert.Equal(5100, CellAt("Rent", "Jan 2027"))
            ' Row names are trimmed and found whatever their case; a percent cell is scaled to 25; text is 0.
            Assert.Equal(25, CellAt("Marketing", "Dec 2026"))
            Assert.Equal(0, CellAt("Marketing", "Jan 2027"))
            ' Nothing of the unknown row or the row without an account lands anywhere, and the note goes on the
            ' last header column of each imported row.
            Assert.Equal(0, Enumerable.Range(1, 12).Count(Function(r) CellAt(GetAPIString(GetRowName(hMatrixSales, r, GRN_LogicRowNames)), "Dec 2026") = 7 Or CellAt(GetAPIString(GetRowName(hMatrixSales, r, GRN_LogicRowNames)), "Dec 2026") = 99))
            Assert.Contains(Enumerable.Range(1, GlobNumNotes), Function(i) GlobNoteRowName(i) = "Rent" And GlobNoteColName(i) = "Jan 2027" And GlobNoteDesc(i).EndsWith("Plan.xlsx"))
        Finally
            CloseDashboard()
        End Try
    End Sub

    ' With Budget, a month up to LastProjMon goes to its " Bud" column, whether its header is a date or its text.
    <Fact>
    Public Sub ImportForBudgetPutsMonthsInTheirBudColumns()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Workbook As String = Path.Combine(NewTempFolder(), "Budget.xlsx")
        Try
            Dim Actual As Double = CellAt("Rent", "Mar 2026")
            Using Book As New XLWorkbook()
                Dim Sheet = Book.Worksheets.Add("Budget")
                Sheet.Cell(1, 2).Value = New DateTime(2026, 3, 1)
                Sheet.Cell(2, 1).Value = "Rent"
                Sheet.Cell(2, 2).Value = 4321
                Sheet.Cell(1, 3).Value = "Apr 2026"
                Sheet.Cell(2, 3).Value = 1234
                Book.SaveAs(Workbook)
            End Using

            ImportThroughMenu(Dashboard, Workbook, "Budget", False)

            Assert.Equal({4321.0, 1234.0}, {CellAt("Rent", "Mar 2026 Bud"), CellAt("Rent", "Apr 2026 Bud")})
            Assert.Equal(Actual, CellAt("Rent", "Mar 2026"))
        Finally
            CloseDashboard()
        End Try
    End Sub

    ' A .csv goes to the CSV importer, which reads it through Scripting.FileSystemObject (here a UTF-16 file);
    ' an empty or "-" cell is 0, and months up to CYActMon and unknown rows are skipped as in a workbook.
    <Fact>
    Public Sub ImportOfACsvFileReadsItAsText()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Csv As String = Path.Combine(NewTempFolder(), "Plan.csv")
        Try
            File.WriteAllText(Csv, "Row,Oct 2026,Dec 2026,1/15/2027" & vbCrLf & "Rent,1,5000,5100" & vbCrLf & "No Such Row,7,7,7" & vbCrLf & "Marketing,,-,300" & vbCrLf, System.Text.Encoding.Unicode)
            Dim Actual As Double = CellAt("Rent", "Oct 2026")

            ImportThroughMenu(Dashboard, Csv, "Projections", False)

            Assert.Equal({Actual, 5000.0, 5100.0}, {CellAt("Rent", "Oct 2026"), CellAt("Rent", "Dec 2026"), CellAt("Rent", "Jan 2027")})
            Assert.Equal({0.0, 300.0}, {CellAt("Marketing", "Dec 2026"), CellAt("Marketing", "Jan 2027")})
        Finally
            CloseDashboard()
        End Try
    End Sub

    ' Modules › Expected Life Calculator (hidden at the free tier, so the form is opened directly). Two customers
    ' started two years before the as-of date, one left after a year: half survive year 2, so 1 + 0.5 + 0.5.
    ' A row without a start date counts for nothing.
    <Fact>
    Public Sub ExpectedLifeIsCalculatedFromTheCustomerWorkbook()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Workbook As String = Path.Combine(NewTempFolder(), "Customers.xlsx")
        Try
            Using Book As New XLWorkbook()
                Dim Sheet = Book.Worksheets.Add("Customers")
                Sheet.Cell(1, 1).Value = "Customer"
                Sheet.Cell(2, 1).Value = "A"
                Sheet.Cell(2, 2).Value = New DateTime(2024, 12, 31)
                Sheet.Cell(3, 1).Value = "B"
                Sheet.Cell(3, 2).Value = New DateTime(2024, 12, 31)
                Sheet.Cell(3, 3).Value = New DateTime(2025, 12, 31)
                Sheet.Cell(4, 1).Value = "C"
                Sheet.Cell(4, 2).Value = "unknown"
                Book.SaveAs(Workbook)
            End Using
            Dim Calc As New frmCalcExpectedLife
            Calc.Show()
            AnswerDialog("Open", Workbook)
            Calc.Button1.PerformClick()
            Assert.Equal("Customers", Calc.comboWorkSheet.Text)
            Calc.txtStartDateCol.Text = "2"
            Calc.txtTermDateCol.Text = "3"
            Calc.txtAsOfDate.Text = "12/31/2026"
            AnswerDialog("OK", "", "MessageBoxForm")
            Calc.cmdCalc.PerformClick()

            Assert.Equal("Expected Life: 2.00 years.", Calc.lblResults.Text)
            Assert.Contains("Expected Life,2", File.ReadAllLines(Calc.lblResultsFile.Text))
        Finally
            CloseDashboard()
        End Try
    End Sub
End Class
