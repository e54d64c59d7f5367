' Tests drive the main window's menu items on a copy of the sample model and check the results
' through the matrix calls (Cell, GetCell, GetRowNum) and the files written, not only through the
' grid. Every test opens the window with OpenDashboard and closes it in Finally. Tests of what
' persists close and reopen it with ShowDashboard partway through, so the values must come back
' from disk. Dialogs are answered with AnswerDialog or WhenShown before the click that shows them.
' AllCells takes snapshots of the whole matrix for before-and-after comparisons.
Imports System.Globalization

''' <summary>
''' The main window's model jobs (paste and save, add or divide by a matrix file, export to CSV, forecasts, settings read back
''' after a restart, a new company, migrate data from another model) on a copy of the sample model.
''' </summary>
Public Class ModelTests

    ' Sample model rows and columns the tests use: Sales - Product A, Rent, Marketing, Net Income; the last
    ' history month (Oct 2026) and the projection months (Nov 2026 - Dec 2027).
    Private Const SalesA As Short = 1, Rent As Short = 8, Marketing As Short = 9, NetIncome As Short = 12
    ''' <summary>
    ''' The projections start right after the history (34 then 35), and 35 to 48 is 14 months; the
    ''' forecast tests index their results as c - FirstProj, so column 35 is index 0.
    ''' </summary>
    Private Const LastHist As Short = 34, FirstProj As Short = 35, LastProj As Short = 48

    ''' <summary>
    ''' Copies the sales matrix into an array whose row 0 and column 0 stay 0, because both loops
    ''' start at 1; this keeps matrix numbers and array indexes the same.
    ''' </summary>
    Private Shared Function AllCells() As Double(,)
        ' The size is read when the snapshot is taken, so two snapshots of a matrix whose size
        ' changed in between would differ in shape and fail Assert.Equal.
        Dim Rows As Integer = GetMatrixMetrics(hMatrixSales, MM_LastRow), Cols As Integer = GetMatrixMetrics(hMatrixSales, MM_LastCol)
        Dim Values(Rows, Cols) As Double
        For r As Short = 1 To Rows
            For c As Short = 1 To Cols
                Values(r, c) = Cell(r, c)
            Next
        Next
        Return Values
    End Function

    ' ---- Jobs ----

    <Fact>
    Public Sub PastedCellIsSavedAndThereAfterReopening()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Puts the focus on Rent in the last history month so the paste lands there.
            IFMSetFocusCell(hInput, hMatrixSales, Rent, LastHist)
            Clipboard.SetText("1234")
            Dashboard.PasteToolStripMenuItem.PerformClick()
            Dim Grid As DataGridView = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First()
            ' The grid shows the pasted value with a thousands separator, so 1234 reads "1,234".
            Assert.Equal("1,234", CStr(Grid.CurrentCell.Value))
            Dashboard.SaveCompanyToolStripMenuItem.PerformClick()
            ' Closing and reopening after the save means 1234 can only come from the saved file.
            CloseDashboard()
            ShowDashboard()
            Assert.Equal(1234.0, Cell(Rent, LastHist))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PasteWithAnEmptyClipboardSaysSo()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Clears the clipboard so the paste has nothing to use; Seen records each message
            ' shown, and the exact one-item array proves only one message appeared.
            Clipboard.Clear()
            Dim Seen As New List(Of String)
            AnswerDialog("OK", "", "MessageBoxForm", Seen)
            Dashboard.PasteToolStripMenuItem.PerformClick()
            Assert.Equal({"Clipboard Empty."}, Seen.ToArray())
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PasteInTheByRowViewWritesTheByRowGridAndLeavesTheSalesCells()
        Dim Dashboard As frmDashboard = OpenDashboard()
        ' The settings dialog changes the consolidation list name and writes the user profile, so
        ' both are kept here and restored in Finally.
        Dim Saved As String = GlobConsolListFileName
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim SavedProfile As String = File.ReadAllText(Profile)
        Try
            WhenShown(Of frmConsolSettings)(Sub(f)
                                                ' Points the default consolidation list at the
                                                ' sample's list, so the by-row view has rows such as
                                                ' "   West.MTX", looked up with its leading spaces.
                                                f.txtDefaultConsolidationList.Text = Path.Combine(ProgramPath, "Sample", "Data", "Sample.SCL")
                                                f.cmdOK.PerformClick()
                                            End Sub)
            Dashboard.ConsolidationSettingsToolStripMenuItem.PerformClick()
            ClickOn(Dashboard.cmdByRow)
            ' Snapshot taken before the paste; comparing it afterwards shows the paste went only
            ' to the by-row matrix.
            Dim Sales As Double(,) = AllCells()
            Dim West As Short = GetRowNum(hMatrixByRow, "   West.MTX")
            IFMSetFocusCell(hInput, hMatrixByRow, West, LastHist)
            Clipboard.SetText("1234")
            Dashboard.PasteToolStripMenuItem.PerformClick()
            Assert.Equal(Sales, AllCells())
            Dim Value As Double
            GetCell(hMatrixByRow, Value, West, LastHist)
            Assert.Equal(1234.0, Value)
        Finally
            GlobConsolListFileName = Saved
            File.WriteAllText(Profile, SavedProfile)
            ' Clears the form's default instance so a later use gets a new frmConsolSettings, not
            ' the one this test closed.
            WindowsApplication1.My.MyProject.Forms.frmConsolSettings = Nothing
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub AddMatrixFileAddsTheSecondModelCellByCell()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Second As String = Path.Combine(NewTempFolder(), "Second.MTX")
            ' A copy of the sample itself, so adding it must double every cell.
            File.Copy(Path.Combine(ProgramPath, "Sample", "Data", "Sample.MTX"), Second)
            Dim Before As Double(,) = AllCells()
            AnswerDialog("Open", Second)
            Dashboard.AddMatrixFileToolStripMenuItem.PerformClick()
            Dim After As Double(,) = AllCells()
            ' Only rows up to Net Income are checked.
            For r As Integer = 1 To NetIncome
                For c As Integer = 1 To After.GetUpperBound(1)
                    Assert.Equal(2 * Before(r, c), After(r, c))
                Next
            Next
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub DivideByMatrixFileDividesCellByCellAndTheGridShowsNAForAZero()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Divisor As String = Path.Combine(NewTempFolder(), "Divisor.MTX")
            Dim Before As Double(,) = AllCells()
            ' Saves a copy of the model whose only change is a 0 at Rent, Oct 2026, then puts the
            ' original value back, so each cell is divided by its own value.
            PutCell(hMatrixSales, 0, Rent, LastHist)
            SaveMatrix(hMatrixSales, Divisor, 0)
            PutCell(hMatrixSales, Before(Rent, LastHist), Rent, LastHist)
            AnswerDialog("Open", Divisor)
            Dashboard.DivideByMatrixFileToolStripMenuItem.PerformClick()
            Dim After As Double(,) = AllCells()
            For r As Integer = 1 To NetIncome
                For c As Integer = 1 To After.GetUpperBound(1)
                    ' A cell divided by itself gives 1; where the divisor is 0, either a cell
                    ' already 0 or the zeroed Rent cell, the result is NAConst().
                    Assert.Equal(If(Before(r, c) = 0 Or (r = Rent And c = LastHist), NAConst(), 1), After(r, c))
                Next
            Next
            IFMSetFocusCell(hInput, hMatrixSales, Rent, LastHist)
            Dim Grid As DataGridView = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First()
            Assert.Equal("NA", CStr(Grid.CurrentCell.Value))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ExportToCSVWritesTheGridRows()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim CSVFile As String = Path.Combine(NewTempFolder(), "Grid.CSV")
            AnswerDialog("Save", CSVFile)
            AnswerDialog("OK", "", "MessageBoxForm")
            Dashboard.ExportToCSVToolStripMenuItem.PerformClick()
            Dim Grid As DataGridView = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First()
            ' Maps each grid column header to its matrix column number so CSV fields can be
            ' matched with cells.
            Dim Cols As List(Of Short) = Grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) LookupColName(hMatrixSales, c.HeaderText)).ToList()
            Dim Lines As List(Of String) = File.ReadAllLines(CSVFile).Skip(1).ToList()
            ' Grid rows whose first cell is empty are left out; the CSV, without its header line,
            ' must hold exactly the remaining rows in the same order.
            Dim GridRows As List(Of String) = Grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) CStr(r.Cells(0).Value) <> "").Select(Function(r) CStr(r.HeaderCell.Value)).ToList()
            Assert.Equal(GridRows, Lines.Select(Function(l) l.Split(","c)(0).Trim(""""c)).ToList())
            For Each Line As String In Lines
                Dim Fields() As String = Line.Split(","c)
                Dim Row As Short = GetRowNum(hMatrixSales, Fields(0).Trim(""""c))
                For i As Integer = 0 To Cols.Count - 1
                    ' Fields are parsed in the invariant culture and compared to 3 decimal places.
                    Assert.Equal(Cell(Row, Cols(i)), Double.Parse(Fields(i + 1), CultureInfo.InvariantCulture), 3)
                Next
            Next
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub SimpleTrendFillsTheProjectionsWithTheLineOfTheHistory()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Projected As Double() = Forecast(Dashboard, Dashboard.optSimpleTrend, Function(c) 1000 + 50 * c)
            For c As Integer = FirstProj To LastProj
                ' For example, column 35 should hold 1000 + 50 * 35 = 2750, to 6 decimal places.
                Assert.Equal(1000 + 50 * c, Projected(c - FirstProj), 6)
            Next
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub SeasonalFillsTheProjectionsWithTheTrendAndSeasonOfTheHistory()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Season As Double() = {0.8, 0.85, 0.9, 1.0, 1.05, 1.1, 1.2, 1.15, 1.05, 1.0, 0.95, 0.95}
            ' (c - 1) Mod 12 picks the season factor, so column 1 gets 0.8 and column 35 gets
            ' index 10, 0.95, for (1000 + 350) * 0.95 = 1282.5.
            Dim Expected As Func(Of Integer, Double) = Function(c) (1000 + 10 * c) * Season((c - 1) Mod 12)
            Dim Projected As Double() = Forecast(Dashboard, Dashboard.optSeasonalForecast, Expected)
            For c As Integer = FirstProj To LastProj
                ' Allows 1% either way instead of an exact match.
                Assert.InRange(Projected(c - FirstProj) / Expected(c), 0.99, 1.01)
            Next
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub RecentFilesListIsReadBackAfterARestart()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim First As String = FMFileName
            Dim Other As String = Path.Combine(NewTempFolder(), "Other.MTX")
            File.Copy(First, Other)
            AnswerDialog("Open", Other)
            Dashboard.OpenCompanyToolStripMenuItem.PerformClick()
            CloseDashboard()
            ' FMFileName is blanked so after the restart it can only be set from the saved recent
            ' files.
            FMFileName = ""
            Dashboard = ShowDashboard()
            Assert.Equal(Other, FMFileName)
            Assert.Equal(Other, Dashboard.RecentToolStripMenuItem.Text)
            ' The most recent file comes first and the one opened before it second.
            Assert.Equal(First, Dashboard.Recent2ToolStripMenuItem.Text)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub UserSettingsAreReadBackAfterARestart()
        Dim Profile As String = Path.Combine(ProgramPath, "Sample", "UserProfile-Admin.ini")
        ' The profile's bytes are kept so Finally can restore the shipped file exactly.
        Dim Shipped As Byte() = File.ReadAllBytes(Profile)
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            WhenShown(Of frmUserPref)(Sub(f)
                                          f.txtBudgetText.Text = "Plan"
                                          f.CheckEnableTwoMinuteDrill.Checked = True
                                          f.cmdOK.PerformClick()
                                      End Sub)
            Dashboard.UserSettingsToolStripMenuItem.PerformClick()
            CloseDashboard()
            ' The globals are set to other values before the restart, so "Plan" and "Yes" must be
            ' read back from the profile.
            GlobBudgetGrText = "Budget"
            GlobShowFootBall = "No"
            Dashboard = ShowDashboard()
            Assert.Equal("Plan", GlobBudgetGrText)
            ' The two-minute drill check box is held in GlobShowFootBall as "Yes" or "No".
            Assert.Equal("Yes", GlobShowFootBall)
            ' Closing with Cancel and answering Yes to the save question keeps the edits too.
            WhenShown(Of frmUserPref)(Sub(f)
                                          f.txtBudgetText.Text = "Forecast"
                                          f.CheckEnableTwoMinuteDrill.Checked = False
                                          AnswerDialog("Yes", "", "MessageBoxForm")
                                          f.cmdCancel.PerformClick()
                                      End Sub)
            Dashboard.UserSettingsToolStripMenuItem.PerformClick()
            Assert.Equal({"Forecast", "No"}, {GlobBudgetGrText, GlobShowFootBall})
            ' Reads the INI file directly to show the Cancel-then-Yes path wrote the file as well
            ' as the globals.
            Assert.Equal("No", ReadINIString("Overall", "ShowFootBall", Profile, 0))
        Finally
            CloseDashboard()
            File.WriteAllBytes(Profile, Shipped)
            ' Restoring the file does not reset the global already in memory.
            GlobBudgetGrText = "Budget"
        End Try
    End Sub

    <Fact>
    Public Sub NewCompanyCreatesAModelFromTheModelListAndOpensIt()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim NewFile As String = Path.Combine(NewTempFolder(), "Acme.MTX")
            Dim Models As New List(Of String)
            WhenShown(Of frmNewCompany)(Sub(f)
                                            ' The model list is captured while the form is open,
                                            ' so the sample is shown to be the only model offered.
                                            Models.AddRange(f.comboModelName.Items.Cast(Of String)())
                                            f.txtCompany.Text = "Acme Widgets"
                                            f.cmdCreate.PerformClick()
                                        End Sub)
            ' The save answer gives the path where the new company's file is created.
            AnswerDialog("Save", NewFile)
            Dashboard.NewCompanyToolStripMenuItem.PerformClick()
            Assert.Equal({"Sample"}, Models)
            Assert.Equal(NewFile, FMFileName)
            Assert.True(File.Exists(NewFile))
            Assert.Equal("Sales - Product A", GetAPIString(GetRowName(hMatrixSales, SalesA, GRN_LogicRowNames)))
            ' The new model keeps the sample's row names but starts with its values at zero.
            Assert.Equal(0.0, Cell(SalesA, 1))
            ' The company name typed into the form is stored as the matrix variable CompName.
            Assert.Equal("Acme Widgets", GetAPIString(GetMatrixVar(hMatrixSales, "CompName", "")))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub MigrateDataTakesTheCellsOfTheSourceRowOfTheSameName()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The source holds Rent as row 9 and Marketing as row 8, with a flex name on Rent.
            Dim Source As String = Path.Combine(NewTempFolder(), "Source.MTX")
            ' Swaps the two row names in the copied file's text, so the source's row 9, which
            ' still holds the sample's Marketing values, is now named Rent with the flex name
            ' "Office rent".
            File.WriteAllText(Source, File.ReadAllText(FMFileName).Replace("Row=8|Rent||", "Row=8|Marketing||").Replace("Row=9|Marketing||", "Row=9|Rent|Office rent|"))
            ' Marketing is read before the migration; matching rows by name should then copy these
            ' values into Rent.
            Dim MarketingCells As Double() = Enumerable.Range(1, LastProj).Select(Function(c) Cell(Marketing, c)).ToArray()
            AnswerDialog("Open", Source)
            Dashboard.MigrateDataFromAnotherModelToolStripMenuItem.PerformClick()
            Assert.Equal(MarketingCells, Enumerable.Range(1, LastProj).Select(Function(c) Cell(Rent, c)).ToArray())
            Assert.Equal("Office rent", GetAPIString(GetFlexName(hMatrixSales, Rent)))
        Finally
            CloseDashboard()
        End Try
    End Sub
End Class
