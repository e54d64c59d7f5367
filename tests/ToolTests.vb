' Drives the application's tool windows through its dashboard and checks their effects on globals,
' INI files, logic files and matrix cells. Each test opens the dashboard and hands WhenShown a
' handler that fills in and clicks a form. It then opens that form with a menu click or ShowDialog
' and asserts once control returns. Everything a test changes is put back in its Finally block:
' globals, shipped files, models.ini, the profile and the My.Forms default instance. Matrices
' loaded for checking get their own handle from CreateMatrix and are freed with DestroyMatrix,
' apart from hMatrixSales, the dashboard's open model.
Imports System.IO

''' <summary>
''' The tool windows of the Modules and Toolbox menus: the Consolidator and its settings, Roll Over,
''' Clone, Cleave and the Row Mapper, each on models and workbooks made in
''' a temp folder.
''' </summary>
Public Class ToolTests

    ''' <summary>Cell (Row, Col) of a model file, read through a matrix of its own.</summary>
    Private Shared Function CellOf(FileName As String, Row As Integer, Col As Integer) As Double
        ' A separate handle keeps the file apart from hMatrixSales, so reading an archive or a
        ' consolidated file does not disturb the open model. The handle is destroyed before
        ' returning, and only the Double read into v outlives it.
        Dim h As Integer = CreateMatrix(1, 0, 0)
        Dim v As Double
        GetMatrix(h, FileName)
        GetCell(h, v, Row, Col)
        DestroyMatrix(h)
        Return v
    End Function

    <Fact>
    Public Sub RollOverMovesTheModelOneYearOnAndArchivesTheOldYear()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Folder As String = NewTempFolder()
        Dim SavedArchivePath As String = GlobArchivePath
        ' Points the archive at the temp folder so the archived year can be found and read back.
        ' The saved path is restored in Finally so later tests archive where they did before.
        GlobArchivePath = Folder & "\"
        Dim OldYear As Short = GlobCurrFiscalYear
        Dim Before As Double
        ' Column 13 of row 1 is read before the roll. After a one-year roll the same value is
        ' expected in column 1, and it should also stay at column 13 of the archive.
        GetCell(hMatrixSales, Before, 1, 13)
        ' The returned timer runs for the whole test and is stopped in Finally, whatever the
        ' outcome.
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            ' The handler is given before the menu click on the next step that shows the form.
            ' With spinYears at 1 it rolls exactly one year.
            WhenShown(Of frmRollOver)(Sub(f)
                                          f.spinYears.Value = 1
                                          f.cmdRollOver.PerformClick()
                                      End Sub)
            Dashboard.RolloverToolStripMenuItem.PerformClick()
            Dim After As Double
            GetCell(hMatrixSales, After, 1, 1)
            Assert.Equal(OldYear + 1, GlobCurrFiscalYear)
            Assert.Equal(Before, After)
            ' The archive name joins the model name, the old year and .MTX. For example, OldYear
            ' 2025 gives Sample-Archive2025.MTX in the temp folder.
            Assert.True(File.Exists(Path.Combine(Folder, "Sample-Archive" & OldYear & ".MTX")))
            Assert.Equal(Before, CellOf(Path.Combine(Folder, "Sample-Archive" & OldYear & ".MTX"), 1, 13))
        Finally
            Timer.Stop()
            GlobArchivePath = SavedArchivePath
            ' The roll moved the fiscal year on by one, so it is set back here for the tests that
            ' follow.
            GlobCurrFiscalYear = OldYear
            ' Clearing the My.Forms default instance makes the next use create a fresh frmRollOver
            ' instead of reusing this one.
            WindowsApplication1.My.MyProject.Forms.frmRollOver = Nothing
            CloseDashboard()
        End Try
    End Sub
    ''' <summary>Puts the model list back and removes a model made by a test: its folder and its blank matrix with its notes.</summary>
    Private Sub RemoveNewModel(NewModel As String, ModelsIni As String, Blank As String)
        ' Writes back the models.ini text read before the test, which drops the entry the tool
        ' added.
        File.WriteAllText(Path.Combine(ProgramPath, "models.ini"), ModelsIni)
        If Directory.Exists(Path.Combine(ProgramPath, NewModel)) Then Directory.Delete(Path.Combine(ProgramPath, NewModel), True)
        ' Paths that do not exist are skipped, so this can also run after a test that failed
        ' before making the model.
        For Each Saved As String In {Blank, Path.ChangeExtension(Blank, ".DMF")}
            If File.Exists(Saved) Then File.Delete(Saved)
        Next
    End Sub

    <Fact>
    Public Sub CloneMakesANewModelWithTheSameRowsAndItsOwnHistory()
        Dim Dashboard As frmDashboard = OpenDashboard()
        ' Six hex digits of a new Guid give a name such as Clone3f9a1c, so repeated runs do not
        ' meet a model left by an earlier one.
        Dim NewModel As String = "Clone" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim ModelsIni As String = File.ReadAllText(Path.Combine(ProgramPath, "models.ini"))
        Dim Output As String = ""
        Dim Blank As String = ""
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            WhenShown(Of frmCloneModel)(Sub(f)
                                            f.comboModelToCopy.Text = "Sample"
                                            f.txtNewModelName.Text = NewModel
                                            f.comboHistMonths.Text = "36"
                                            f.checkRollingAverages.Checked = False
                                            f.cmdCreate.PerformClick()
                                            ' The tool's output text is copied before Close. The
                                            ' asserts after ShowDialog read it from Output, not
                                            ' from the form.
                                            Output = f.txtCloneOutput.Text
                                            f.Close()
                                        End Sub)
            ' ShowDialog blocks until the handler closes the form, so every assert below sees the
            ' finished clone.
            WindowsApplication1.My.MyProject.Forms.frmCloneModel.ShowDialog()
            Assert.Equal("FinMod.SMD", ReadINIString(NewModel, "ControlFile", Path.Combine(ProgramPath, "models.ini")))
            Assert.Contains("NumHistMonths=36", File.ReadAllLines(GetControlFileName(NewModel)))
            Assert.Equal(36, GetNumHistMonths(NewModel))
            Blank = Path.Combine(ProgramPath, NewModel, "Data", "Blank-" & NewModel & ".MTX")
            Assert.True(File.Exists(Blank))
            Dim h As Integer = CreateMatrix(1, 0, 0)
            GetMatrix(h, Blank)
            ' The blank matrix must have the same last row as the open model it was copied from.
            ' Row 12's logic name must be Net Income.
            Assert.Equal(GetMatrixMetrics(hMatrixSales, MM_LastRow), GetMatrixMetrics(h, MM_LastRow))
            Assert.Equal("Net Income", GetAPIString(GetRowName(h, 12, GRN_LogicRowNames)))
            DestroyMatrix(h)
            ' The consol and bench logics name the model logic bare ("!Names 'X.XL'"); both compile and list its rows.
            For Each Logic As String In {"main", "consol", "benchmark"}
                ' Each of the three logics must report "logic: 0" in the clone's output.
                Assert.Contains(Logic & " logic: 0", Output)
            Next
            Dim Rows() As String = File.ReadAllLines(Path.Combine(ProgramPath, NewModel, NewModel & ".XL"))
            Assert.Contains("""Net Income""", Rows)
            ' Without rolling averages the quarter columns still get their sums: the first quarter is months 2 to 4 (column 1 is the opening balance).
            Assert.Contains(File.ReadAllLines(Path.Combine(ProgramPath, NewModel, NewModel & ".LOG")), Function(l) l.EndsWith(" = 2 SUM 4"))
            For Each Logic As String In {"-Bench.XL", "-Consol.XL"}
                ' Take(Rows.Length) compares only the leading lines. The Bench and Consol logics
                ' must start with the model logic's lines, but they may have more after them.
                Assert.Equal(Rows, File.ReadAllLines(Path.Combine(ProgramPath, NewModel, NewModel & Logic)).Take(Rows.Length))
            Next
        Finally
            Timer.Stop()
            WindowsApplication1.My.MyProject.Forms.frmCloneModel = Nothing
            CloseDashboard()
            ' Runs after CloseDashboard, so the new model's folder is no longer in use when it is
            ' deleted.
            RemoveNewModel(NewModel, ModelsIni, Blank)
        End Try
    End Sub
    <Fact>
    Public Sub CloneWithTwoProjectedYearsDatesTheBudgetMonthsFromTheCurrentYear()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim NewModel As String = "Clone" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim ModelsIni As String = File.ReadAllText(Path.Combine(ProgramPath, "models.ini"))
        ' Blank is set before the Try block, so cleanup has the path even if the clone fails.
        Dim Blank As String = Path.Combine(ProgramPath, NewModel, "Data", "Blank-" & NewModel & ".MTX")
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            WhenShown(Of frmCloneModel)(Sub(f)
                                            f.comboModelToCopy.Text = "Sample"
                                            f.txtNewModelName.Text = NewModel
                                            f.comboProjMonths.Text = "24"
                                            f.comboAddlYears.Text = "1"
                                            f.cmdCreate.PerformClick()
                                            ' Closing inside the handler lets ShowDialog return
                                            ' once cmdCreate has run.
                                            f.Close()
                                        End Sub)
            WindowsApplication1.My.MyProject.Forms.frmCloneModel.ShowDialog()
            ' 24 history, 12 current and 24 projected months: budget column 61 takes the end date
            ' of column 25, the first current-year month; the one additional year gets one line.
            Dim Logic() As String = File.ReadAllLines(Path.Combine(ProgramPath, NewModel, NewModel & ".LOG"))
            Assert.Contains("'End Date of Column' = 'End Date of Column' Lag 36 For_Budget_Months", Logic)
            Assert.Single(Logic.Where(Function(l) l.Contains("PlusMonths 12.0 For c")))
        Finally
            Timer.Stop()
            WindowsApplication1.My.MyProject.Forms.frmCloneModel = Nothing
            CloseDashboard()
            RemoveNewModel(NewModel, ModelsIni, Blank)
        End Try
    End Sub

    <Fact>
    Public Sub CleaveMakesANewModelFromTheRowsOfTheListedTabs()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim NewModel As String = "Cleave" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim ModelsIni As String = File.ReadAllText(Path.Combine(ProgramPath, "models.ini"))
        ' The tab list is the Sample model's shipped Cobra.INI. Its text is kept in TabsIni and
        ' written back first in Finally.
        Dim TabList As String = Path.Combine(ProgramPath, "Sample", "Cobra.INI")
        Dim TabsIni As String = File.ReadAllText(TabList)
        Dim Blank As String = ""
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            ' A third listed tab that the layout does not have.
            File.WriteAllText(TabList, TabsIni.Replace("NumTabs=2", "NumTabs=3") & "TabName3=Balance Sheet" & vbLf)
            WhenShown(Of frmCleaveModel)(Sub(f)
                                             f.comboModelToCopy.Text = "Sample"
                                             f.txtNewModelName.Text = NewModel
                                             f.txtTabList.Text = TabList
                                             f.cmdCreate.PerformClick()
                                         End Sub)
            WindowsApplication1.My.MyProject.Forms.frmCleaveModel.ShowDialog()
            Assert.Equal("Cleaved", ReadINIString(NewModel, "ModelMtxType", Path.Combine(ProgramPath, "models.ini")))
            ' Unlike the clone tests, the blank matrix path comes from GetDataPath with "Admin",
            ' not from the model folder's Data subfolder.
            Blank = GetDataPath(NewModel, "Admin") & "Blank-" & NewModel & ".MTX"
            Dim h As Integer = CreateMatrix(1, 0, 0)
            GetMatrix(h, Blank)
            Dim Rows As New List(Of String)
            ' Collects every row's logic name from 1 to the last row, so the assert below checks
            ' both the order and that no row is doubled.
            For r As Integer = 1 To GetMatrixMetrics(h, MM_LastRow)
                Rows.Add(GetAPIString(GetRowName(h, r, GRN_LogicRowNames)))
            Next
            DestroyMatrix(h)
            ' The shipped tab list names both tabs: the new model has each of their rows once (Net Income only a formula's target
            ' in the new logic) and its layout their tabs; the work rows stay behind.
            Assert.Equal({"Sales - Product A", "Sales - Product B", "Sales - Services", "Total Sales", "Cost of Goods Sold", "Gross Margin",
                          "Salaries and Wages", "Rent", "Marketing", "Utilities", "Total Operating Expenses", "Net Income"}, Rows)
            Dim Layout As String = File.ReadAllText(Path.Combine(ProgramPath, NewModel, NewModel & "-Dataviewer.INP"))
            Assert.Contains("Tab ""Profit and Loss""", Layout)
            Assert.Contains("Tab ""Summary""", Layout)
            ' The tab missing from the layout gets its Tab line and no rows of another tab.
            Assert.DoesNotContain("AutoRows", Layout.Substring(Layout.IndexOf("Tab ""Balance Sheet""")))
            Assert.True(File.Exists(Path.Combine(ProgramPath, NewModel, NewModel & "-Projections.INP")))
            ' An old model with no layout file: each listed tab still gets its Tab line.
            Dim NoLayout As String = Path.Combine(NewTempFolder(), "NoLayout.INP")
            ' Empty strings stand for the missing layout. With the three-tab list written above,
            ' three Tab lines are expected.
            CreateCleaveINPFile(NoLayout, "", "", TabList)
            Assert.Equal(3, File.ReadAllLines(NoLayout).Count(Function(l) l.Trim().StartsWith("Tab """)))
        Finally
            ' Restores Cobra.INI even when an assert failed, so the third tab never reaches other
            ' tests.
            File.WriteAllText(TabList, TabsIni)
            Timer.Stop()
            WindowsApplication1.My.MyProject.Forms.frmCleaveModel = Nothing
            CloseDashboard()
            RemoveNewModel(NewModel, ModelsIni, Blank)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the lines "Product A Sales" (100, 200 in Jan and Feb 2026) and "Consulting" (50, 60) of a ledger P&L made in a
    ''' temp folder to Sales - Product A and Sales - Services in the Row Mapper, saves the map and loads the data; returns the map.
    ''' </summary>
    Private Shared Function ImportLedger(Dashboard As frmDashboard) As String
        ' Builds the ledger, points the import globals at it and drives the Row Mapper. The
        ' globals are cleared in Finally.
        Dim Folder As String = NewTempFolder()
        Dim Csv As String = Path.Combine(Folder, "PL.csv")
        ' Each ~ becomes a double quote, so every field is quoted. The header has two month
        ' columns and a TOTAL column, and the section lines carry no values.
        File.WriteAllLines(Csv, {"~~,~Jan '26~,~Feb '26~,~TOTAL~", "~Ordinary Income/Expense~", "~Income~", "~Product A Sales~,~100.00~,~200.00~,~300.00~",
                                 "~Consulting~,~50.00~,~60.00~,~110.00~", "~Total Income~,~150.00~,~260.00~,~410.00~"}.Select(Function(l) l.Replace("~", Chr(34))))
        GlobPLImportFile = Csv
        GlobBSImportFile = ""
        GlobRowMapFileName = Path.Combine(Folder, "Ledger.SRM")
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            WhenShown(Of frmRowMapTool)(Sub(f)
                                            f.TabControl1.SelectedIndex = 1
                                            ' Each pair is a ledger line and the model row it
                                            ' should feed.
                                            For Each Pair In {({"Product A Sales", "Sales - Product A"}), ({"Consulting", "Sales - Services"})}
                                                ' The list is cleared first so only one ledger line
                                                ' is selected when cmdMap is clicked.
                                                f.listQBRowNames.ClearSelected()
                                                f.listQBRowNames.SelectedItem = Pair(0)
                                                ' The model row is looked up among the children of
                                                ' the tree's first root node. First throws if the
                                                ' row is not there, which fails the test.
                                                f.TreeView1.SelectedNode = f.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = Pair(1))
                                                f.cmdMap.PerformClick()
                                            Next
                                            ' Saves the map to GlobRowMapFileName, the temp
                                            ' Ledger.SRM set above.
                                            f.SaveToolStripMenuItem.PerformClick()
                                            f.TabControl1.SelectedIndex = 2
                                            f.Close()
                                        End Sub)
            Dashboard.RowMapperToolStripMenuItem.PerformClick()
            ' The return value is taken before Finally clears GlobRowMapFileName, so callers still
            ' get the map's path.
            Return GlobRowMapFileName
        Finally
            Timer.Stop()
            GlobPLImportFile = ""
            GlobRowMapFileName = ""
            WindowsApplication1.My.MyProject.Forms.frmRowMapTool = Nothing
        End Try
    End Function

    <Fact>
    Public Sub RowMapperLoadsTheMappedLedgerLinesIntoTheModel()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The TOTAL column of the ledger is no month: the actuals stay through Oct 2026 and the spare column keeps its cell.
            Dim Spare1 As Short = GetIntMatrixVar(hMatrixSales, "Spare1")
            ' The spare column's cell is read before the import, so it can be shown unchanged
            ' afterwards.
            Dim SpareBefore, v As Double
            GetCell(hMatrixSales, SpareBefore, GetRowNum(hMatrixSales, "Sales - Product A"), Spare1)
            ' Consulting is the fourth ledger line below the header, after Ordinary
            ' Income/Expense, Income and Product A Sales. Its entry in the saved map is expected
            ' as MappedTo4.
            Assert.Equal("Sales - Services", ReadINIString("GLRowMapping", "MappedTo4", ImportLedger(Dashboard)))
            Assert.Contains("Actuals through: Oct 2026", Dashboard.Text)
            ' LastActMonth 10 matches the Oct 2026 shown in the dashboard title.
            Assert.Equal(10, GetIntMatrixVar(hMatrixSales, "LastActMonth"))
            GetCell(hMatrixSales, v, GetRowNum(hMatrixSales, "Sales - Product A"), Spare1)
            Assert.Equal(SpareBefore, v)
            ' Feb 2026 is taken as the column after Jan, so Jan + 1 holds Feb's 200.
            Dim Jan As Short = LookupColName(hMatrixSales, "Jan 2026")
            GetCell(hMatrixSales, v, GetRowNum(hMatrixSales, "Sales - Product A"), Jan)
            Assert.Equal(100.0, v)
            GetCell(hMatrixSales, v, GetRowNum(hMatrixSales, "Sales - Product A"), Jan + 1)
            Assert.Equal(200.0, v)
            GetCell(hMatrixSales, v, GetRowNum(hMatrixSales, "Sales - Services"), Jan)
            Assert.Equal(50.0, v)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub RowMapperTakesTheDailyStatsHeadersAndSkipsAnErrorCell()
        Dim Book As String = Path.Combine(NewTempFolder(), "Stats.xlsx")
        ' Excel is driven late-bound through COM to write a real workbook. It is quit once the
        ' file is saved and before the dashboard opens.
        Dim Excel As Object = CreateObject("Excel.Application")
        Dim Sheet As Object = Excel.Workbooks.Add().ActiveSheet
        ' The middle header is a formula that gives an error value. Only Visits and Calls are
        ' expected in the list, so the error cell is left out.
        Sheet.Cells(1, 1).Value = "Visits" : Sheet.Cells(1, 2).Value = "=NA()" : Sheet.Cells(1, 3).Value = "Calls"
        Excel.ActiveWorkbook.SaveAs(Book)
        Excel.Quit()
        Dim Names As String() = Nothing
        Dim Dashboard As frmDashboard = OpenDashboard()
        GlobPLImportFile = Book
        Try
            WhenShown(Of frmRowMapTool)(Sub(f)
                                            f.optDailyStats.Checked = True
                                            f.TabControl1.SelectedIndex = 1
                                            ' The list items are copied out as strings while the
                                            ' form is still open.
                                            Names = f.listQBRowNames.Items.Cast(Of Object)().Select(Function(n) n.ToString()).ToArray()
                                            f.Close()
                                        End Sub)
            Dashboard.RowMapperToolStripMenuItem.PerformClick()
            Assert.Equal({"Visits", "Calls"}, Names)
        Finally
            GlobPLImportFile = ""
            WindowsApplication1.My.MyProject.Forms.frmRowMapTool = Nothing
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub DailyStatsLoadsNothingWhenTheHeaderLineLacksTheDateColumn()
        Dim Book As String = Path.Combine(NewTempFolder(), "Stats.xlsx")
        Dim Excel As Object = CreateObject("Excel.Application")
        Dim Sheet As Object = Excel.Workbooks.Add().ActiveSheet
        Sheet.Cells(1, 1).Value = "Day" : Sheet.Cells(1, 2).Value = "Visits" : Sheet.Cells(2, 1).Value = "Jan 5, 2026" : Sheet.Cells(2, 2).Value = 7
        Excel.ActiveWorkbook.SaveAs(Book)
        Excel.Quit()
        ' The map pairs a Date line with GlobDateIndicatorStr, but the workbook's first header is
        ' Day. So no date column is found and 0 is expected back.
        File.WriteAllText(Book & ".SRM", "[GLRowMapping]" & vbLf & "NumItems=2" & vbLf & "GLLine1=Date" & vbLf & "MappedTo1=" & GlobDateIndicatorStr & vbLf &
                          "GLLine2=Visits" & vbLf & "MappedTo2=Sales - Product A" & vbLf)
        OpenDashboard()
        Try
            Assert.Equal(0S, LoadDailyStats(Book, "", Book & ".SRM", 1, New TextBox, hMatrixSales))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub GeneralImportMapsLinesByTheAccountColumnOrTheDescriptionColumnAlone()
        OpenDashboard()
        Dim Folder As String = NewTempFolder()
        Dim Csv As String = Path.Combine(Folder, "Ledger.csv")
        File.WriteAllLines(Csv, {"Account,Description,Amount", "4000,Product A Sales,100", "4100,Consulting,50"})
        Dim SalesA As Short = GetRowNum(hMatrixSales, "Sales - Product A")
        Dim Jan As Short = LookupColName(hMatrixSales, "Jan 2026")
        Dim v As Double
        Try
            ' The map's GL lines hold what its one key column holds: the account numbers, or else the descriptions.
            For Each Keys In {({"1", "0", "4000", "4100"}), ({"0", "2", "Product A Sales", "Consulting"})}
                ' The map name takes the account-column key, giving Ledger1.SRM for the account
                ' pass and Ledger0.SRM for the description pass.
                Dim Map As String = Path.Combine(Folder, "Ledger" & Keys(0) & ".SRM")
                File.WriteAllText(Map, "[GLRowMapping]" & vbLf & "NumItems=2" & vbLf & "LastPLItem=2" & vbLf &
                                  "GLLine1=" & Keys(2) & vbLf & "MappedTo1=Sales - Product A" & vbLf & "Omitted1=No" & vbLf &
                                  "GLLine2=" & Keys(3) & vbLf & "MappedTo2=Sales - Services" & vbLf & "Omitted2=No" & vbLf &
                                  "[FileFormat]" & vbLf & "ColumnWithGLAccts=" & Keys(0) & vbLf & "ColumnWithGLDescs=" & Keys(1) & vbLf &
                                  "FirstDataCol=3" & vbLf & "NumHeaderLines=1" & vbLf & "MultiMonths=N" & vbLf)
                ' With MultiMonths=N every amount goes to the named month, Jan 2026, from
                ' FirstDataCol 3, the Amount column. Sales - Product A gets 100 and Sales -
                ' Services gets 50.
                Assert.Equal(0S, ImportDataGeneralized(hMatrixSales, Csv, "", "PL", Map, "Jan 2026", New TextBox, 0))
                GetCell(hMatrixSales, v, SalesA, Jan)
                Assert.Equal(100.0, v)
                GetCell(hMatrixSales, v, GetRowNum(hMatrixSales, "Sales - Services"), Jan)
                Assert.Equal(50.0, v)
            Next
            ' Without MultiMonths=N each month of the header line goes to its own column.
            File.WriteAllLines(Csv, {"Account,Jan 2026,Feb 2026", "4000,100,200"})
            ' The map has only an account column at 1, with data from column 2. The header's two
            ' months spread across Jan and Feb.
            File.WriteAllText(Csv & ".SRM", "[GLRowMapping]" & vbLf & "NumItems=1" & vbLf & "GLLine1=4000" & vbLf & "MappedTo1=Sales - Product A" & vbLf &
                              "[FileFormat]" & vbLf & "ColumnWithGLAccts=1" & vbLf & "FirstDataCol=2" & vbLf & "NumHeaderLines=1" & vbLf)
            ' No month is passed, so the columns are dated from the header line. The Feb cell gets
            ' 200.
            Assert.Equal(0S, ImportDataGeneralized(hMatrixSales, Csv, "", "PL", Csv & ".SRM", "", New TextBox, 0))
            GetCell(hMatrixSales, v, SalesA, Jan + 1)
            Assert.Equal(200.0, v)
            ' The same ledger as a workbook, with no description column.
            Dim Xlsx As String = Path.Combine(Folder, "Ledger.xlsx")
            ' The workbook repeats the single-account layout with real dates in the header row. It
            ' reuses the csv's map, with 300 and 400 in place of 100 and 200.
            Using Book As New ClosedXML.Excel.XLWorkbook()
                Dim Sheet = Book.AddWorksheet("Sheet1")
                Sheet.Cell(1, 2).Value = New Date(2026, 1, 1) : Sheet.Cell(1, 3).Value = New Date(2026, 2, 1)
                Sheet.Cell(2, 1).Value = "4000" : Sheet.Cell(2, 2).Value = 300 : Sheet.Cell(2, 3).Value = 400
                Book.SaveAs(Xlsx)
            End Using
            Assert.Equal(0S, ImportDataGeneralized(hMatrixSales, Xlsx, "", "PL", Csv & ".SRM", "", New TextBox, 0))
            GetCell(hMatrixSales, v, SalesA, Jan + 1)
            ' Feb now holds 400, so the workbook import wrote over the 200 from the csv.
            Assert.Equal(400.0, v)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub DrillDownOnAnImportedLineListsItsLedgerLinesAndBackReturns()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ImportLedger(Dashboard)
            Dim SalesA As Short = GetRowNum(hMatrixSales, "Sales - Product A")
            Dim Jan As Short = LookupColName(hMatrixSales, "Jan 2026")
            ' Focuses Jan 2026 of Sales - Product A, which the import filled with 100.
            IFMSetFocusCell(hInput, hMatrixSales, SalesA, Jan)
            ClickOn(Dashboard.cmdDrillDown)
            ' The ledger line in the import's detail block, then the line it was mapped to (section rows have no cells).
            Dim Grid As DataGridView = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().Single()
            ' Locates the Jan 2026 column by header text. Each kept row is then rendered as its
            ' header and the Jan and Feb cells.
            Dim Col As Integer = Grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.HeaderText = "Jan 2026").Index
            Assert.Equal({"Product A Sales 100.00 200.00", "Sales - Product A 100.00 200.00"},
                         Grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) CStr(r.Cells(Col).Value) <> "").Select(Function(r) r.HeaderCell.Value & " " & r.Cells(Col).Value & " " & r.Cells(Col + 1).Value))
            ClickOn(Dashboard.cmdDrillBack)
            Dim Row, ColNum As Short
            ' After DrillBack the focus must be back on the cell drilled from, and the DrillBack
            ' button hidden.
            IFMGetFocusCell(hInput, Row, ColNum)
            Assert.Equal({SalesA, Jan}, {Row, ColNum})
            Assert.False(Dashboard.cmdDrillBack.Visible)
            ' Rent is a line of the import that no ledger line feeds.
            Dim Seen As New List(Of String)
            ' Seen collects the text of the message box answered with OK, so the message can be
            ' compared below.
            AnswerDialog("OK", "", "MessageBoxForm", Seen)
            IFMSetFocusCell(hInput, hMatrixSales, GetRowNum(hMatrixSales, "Rent"), Jan)
            ClickOn(Dashboard.cmdDrillDown)
            Assert.Equal({"No further detail available."}, Seen)
        Finally
            CloseDashboard()
        End Try
    End Sub
    <Fact>
    Public Sub ConsolidationAveragesDivideByTheChildrenFound()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Folder As String = NewTempFolder()
        ' The list names three children. In the two-child test below, Comp1 and Comp3 sum to 4
        ' times Comp1's cell. An average of 2 times that cell therefore means dividing by the two
        ' children found, not by the three listed.
        MakeCompanies(Folder, 1, 3)
        Dim Scl As String = Path.Combine(Folder, "Avg.SCL")
        File.WriteAllText(Scl, "[Level1]" & vbLf & "Parent1=Avg.CON.MTX" & vbLf & "NumParents=1" & vbLf & "[Avg.CON.MTX]" & vbLf & "NumChildren=3" & vbLf &
                          "ChildName1=Comp1.MTX" & vbLf & "ChildName2=Comp3.MTX" & vbLf & "ChildName3=Comp5.MTX" & vbLf)
        Try
            Assert.Equal(2S, DoConsolidateSCLFile(Scl, Folder & "\", "Both", 0, 0, "All", 0, "", ""))
            Dim A As Double = CellOf(Path.Combine(Folder, "Comp1.MTX"), 2, 5)
            Assert.Equal(2 * A, CellOf(Path.Combine(Folder, "Avg.AVG.MTX"), 2, 5))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ConsolidationSettingsAveragesAddAnAverageNodeBesideTheSum()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Folder As String = NewTempFolder()
        MakeCompanies(Folder, 1, 3)
        Dim Scl As String = Path.Combine(Folder, "Avg.SCL")
        File.WriteAllText(Scl, "[Level1]" & vbLf & "Parent1=Avg.CON.MTX" & vbLf & "NumParents=1" & vbLf & "[Avg.CON.MTX]" & vbLf & "NumChildren=2" & vbLf &
                          "ChildName1=Comp1.MTX" & vbLf & "ChildName2=Comp3.MTX" & vbLf)
        ' The consolidation globals and the user profile are saved, because the settings form
        ' writes both. All are restored in Finally.
        Dim Saved() As String = {GlobConsolPref, GlobConsolCountPref, GlobConsolListFileName}
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim SavedProfile As String = File.ReadAllText(Profile)
        Try
            WhenShown(Of frmConsolSettings)(Sub(f)
                                                f.checkCalcCountAvg.Checked = True
                                                f.checkNonZeroOnly.Checked = False
                                                ' Count averaging is on and non-zero-only is off.
                                                ' The temp list becomes the default, and the profile
                                                ' should record LastConsolPref Both and this list.
                                                f.txtDefaultConsolidationList.Text = Scl
                                                f.cmdOK.PerformClick()
                                            End Sub)
            Dashboard.ConsolidationSettingsToolStripMenuItem.PerformClick()
            Assert.Equal("Both", ReadINIString("ConsolWizard", "LastConsolPref", Profile))
            Assert.Equal(Scl, ReadINIString("ConsolWizard", "LastConsolListUsed", Profile))
            ' Reads the preference, count mode and list back from the globals the form set. This
            ' checks that the settings are used, not just saved.
            Assert.Equal(2S, DoConsolidateSCLFile(GlobConsolListFileName, Folder & "\", GlobConsolPref, 0, 0, GlobConsolCountPref, 0, "", ""))
            Dim A As Double = CellOf(Path.Combine(Folder, "Comp1.MTX"), 2, 5)
            ' The sum node holds 4 times Comp1's cell at row 2, column 5. The average node beside
            ' it holds half of that, 2 times.
            Assert.Equal(4 * A, CellOf(Path.Combine(Folder, "Avg.CON.MTX"), 2, 5))
            Assert.Equal(2 * A, CellOf(Path.Combine(Folder, "Avg.AVG.MTX"), 2, 5))
        Finally
            GlobConsolPref = Saved(0)
            GlobConsolCountPref = Saved(1)
            GlobConsolListFileName = Saved(2)
            File.WriteAllText(Profile, SavedProfile)
            WindowsApplication1.My.MyProject.Forms.frmConsolSettings = Nothing
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ConsolidatorNestsNodesFourLevelsAtMostAndSumsEachLevel()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Folder As String = NewTempFolder()
        MakeCompanies(Folder, 1, 2)
        Dim Scl As String = Path.Combine(Folder, "Nested.SCL")
        Dim SavedDataPath As String = GlobDataPath
        ' The data path is the temp folder, so the company list and the saved consolidation files
        ' are found and written there. It is restored in Finally.
        GlobDataPath = Folder & "\"
        GlobConsolListFileName = ""
        Dim Depth As Integer = 0
        Dim Moved, MovedTo As TreeNode
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            WhenShown(Of frmConsolidator)(Sub(f)
                                              Dim Root As TreeNode = f.treeConsol.Nodes(0)
                                              ' MapOnto selects the target node and then only the
                                              ' list item named FileName, so cmdMapInpMTXFile maps
                                              ' exactly that one file.
                                              Dim MapOnto = Sub(Target As TreeNode, FileName As String)
                                                                f.treeConsol.SelectedNode = Target
                                                                For Each Item As ListViewItem In f.listViewMTXFiles.Items
                                                                    Item.Selected = (Item.Text = FileName)
                                                                Next
                                                                f.cmdMapInpMTXFile.PerformClick()
                                                            End Sub
                                              f.treeConsol.SelectedNode = Root
                                              ' Inserting under the root makes Root.Nodes(0), the
                                              ' node that Comp1 is mapped onto next.
                                              f.cmdInsert.PerformClick()
                                              MapOnto(Root.Nodes(0), "Comp1.MTX")
                                              MapOnto(Root, "Comp2.MTX")
                                              ' An input company takes no nodes, and nodes stop at the fourth level below the root.
                                              f.treeConsol.SelectedNode = Root.Nodes(0).Nodes(0)
                                              f.cmdInsert.PerformClick()
                                              Dim Node As TreeNode = Root.Nodes(0)
                                              ' Root.Nodes(0) is level 1, and the first three
                                              ' inserts go down to levels 2, 3 and 4. The fourth
                                              ' is refused, so Node only follows a new ConsolNode
                                              ' child and ends at level 4.
                                              For i As Integer = 1 To 4
                                                  f.treeConsol.SelectedNode = Node
                                                  f.cmdInsert.PerformClick()
                                                  If Node.LastNode IsNot Nothing AndAlso Node.LastNode.Text Like "ConsolNode*" Then Node = Node.LastNode
                                              Next
                                              Depth = Node.Level
                                              ' A node moved down takes its children along; moving it up puts it back.
                                              Moved = Root.Nodes(0)
                                              ' Moved is captured before the down arrow.
                                              ' Assert.Same later checks that the very same node
                                              ' object sits at index 1, not a copy.
                                              f.treeConsol.SelectedNode = Moved
                                              ClickOn(f.pictDownArrow)
                                              MovedTo = Root.Nodes(1)
                                              ClickOn(f.pictUpArrow)
                                              ' The node's last child is the level-2 chain
                                              ' inserted above. Removing it leaves Comp1 alone
                                              ' under ConsolNode001, matching NumChildren 1.
                                              Root.Nodes(0).LastNode.Remove()
                                              ' Setting the list name here makes Save write to the
                                              ' temp Nested.SCL that the asserts read.
                                              GlobConsolListFileName = Scl
                                              f.SaveToolStripMenuItem.PerformClick()
                                              f.cmdCalcConsol.PerformClick()
                                              f.Close()
                                          End Sub)
            Dashboard.ConsolidatorToolStripMenuItem.PerformClick()
            Assert.Equal(4, Depth)
            Assert.Same(Moved, MovedTo)
            Assert.Equal("ConsolNode001.CON.MTX", ReadINIString("Level2", "Parent1", Scl))
            Assert.Equal("1", ReadINIString("ConsolNode001.CON.MTX", "NumChildren", Scl))
            Dim A As Double = CellOf(Path.Combine(Folder, "Comp1.MTX"), 3, 20)
            Assert.Equal(A, CellOf(Path.Combine(Folder, "ConsolNode001.CON.MTX"), 3, 20))
            ' ConsolNode001 holds Comp1 alone, so its cell equals Comp1's cell at row 3, column
            ' 20. The root total of 3 times that cell requires Comp2's cell there to be twice
            ' Comp1's.
            Assert.Equal(3 * A, CellOf(Path.Combine(Folder, "Consol001.CON.MTX"), 3, 20))
        Finally
            Timer.Stop()
            GlobDataPath = SavedDataPath
            GlobConsolListFileName = ""
            WindowsApplication1.My.MyProject.Forms.frmConsolidator = Nothing
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub RollOverOfNoYearsIsRefusedAndLeavesTheModel()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim OldYear As Short = GlobCurrFiscalYear
        Dim Before As Double
        ' Column 1 is read both before and after, because a refused roll should shift nothing.
        GetCell(hMatrixSales, Before, 1, 1)
        Dim Timer As Timer = CloseMessageBoxes()
        Dim StillOpen As Boolean
        Try
            WhenShown(Of frmRollOver)(Sub(f)
                                          f.spinYears.Value = 0
                                          f.cmdRollOver.PerformClick()
                                          ' Visible is read before Close, so it reflects whether
                                          ' clicking cmdRollOver with 0 years kept the form open.
                                          StillOpen = f.Visible
                                          f.Close()
                                      End Sub)
            Dashboard.RolloverToolStripMenuItem.PerformClick()
            Dim After As Double
            GetCell(hMatrixSales, After, 1, 1)
            Assert.True(StillOpen)
            ' The year and row 1's first cell must both be unchanged after the refused roll.
            Assert.Equal(OldYear, GlobCurrFiscalYear)
            Assert.Equal(Before, After)
        Finally
            Timer.Stop()
            WindowsApplication1.My.MyProject.Forms.frmRollOver = Nothing
            CloseDashboard()
        End Try
    End Sub
End Class
