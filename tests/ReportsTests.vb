' Drives the Reports window through preview, printing, Excel export, report packages, their insert
' dialogs, the graph editor and the report list editor, mostly on a fresh copy of the sample
' model. WithReports may store a package in the user profile for the window to load. It then shows
' the window's default instance and runs the check, and always clears the package entry and closes
' every window afterwards. Pages are captured with a PreviewPrintController and judged by counting
' rows of dark pixels, and exported workbooks are read back through Excel. Modal windows are
' answered by WhenShown and AnswerDialog, armed before the click that opens them.
Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' The Reports window: preview, print and Excel export of one report, report packages with their insert dialogs and
''' graph editor, and the report list editor.
''' </summary>
Public Class ReportsTests
    ''' <summary>Opens Reports (its default instance, as the dashboard menu does) and runs Check on it, then closes everything.</summary>
    Private Sub WithReports(Check As Action(Of frmReports), Optional Package As String = "")
        ' The main window is opened on a fresh copy of the sample model first; this call sits
        ' outside the Try, so a failure here skips the cleanup below.
        OpenDashboard()
        Try
            ' LastReportPackage is written only when a package is given, and before the window is
            ' shown, so the package is in place when the window loads; an empty Package leaves the
            ' entry as the last cleanup set it.
            If Package <> "" Then WriteINIString(GetUserProfileFile(GlobModelName, GlobUserName), "Overall", "LastReportPackage", Package)
            ' The default instance from My.Forms is used rather than New, the same object the
            ' dashboard menu opens, so code that refers to frmReports by its default instance sees
            ' this window.
            Dim Reports As frmReports = WindowsApplication1.My.MyProject.Forms.frmReports
            Reports.Show()
            ' Pumping the message queue lets the window's load work finish before Check inspects
            ' its controls.
            System.Windows.Forms.Application.DoEvents()
            Check(Reports)
        Finally
            ' The package entry is emptied even when Check fails, so a later test that passes no
            ' package does not reopen this one.
            WriteINIString(GetUserProfileFile(GlobModelName, GlobUserName), "Overall", "LastReportPackage", "")
            CloseDashboard()
            ' Setting the default instance to Nothing makes the next access to My.Forms.frmReports
            ' build a new window instead of returning this one.
            WindowsApplication1.My.MyProject.Forms.frmReports = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes a package of four items in a temp folder: a By Column report with its column width, a graph with its
    ''' tab cycle, a Standalone report and an Automator item whose script displays a line.
    ''' </summary>
    Private Function WritePackage() As String
        ' Each call gets its own temp folder, so packages written by different tests never share
        ' files.
        Dim Folder As String = NewTempFolder()
        Dim Rpk As String = Path.Combine(Folder, "Test.RPK")
        ' The Automator item's script is a single Display line; the package print test looks for
        ' its text in GlobRCLOutputStr.
        File.WriteAllText(Path.Combine(Folder, "Ran.RCL"), "Display package automation ran" & vbCrLf)
        ' The package is an INI file: Overall names the section RepPack1, NumReports gives the
        ' item count, and every item key carries its item number as a suffix, so ByColWidth1
        ' belongs to item 1 and CycleNumWhichTab2 to the graph, item 2. The Standalone item names
        ' its spec with the <ModelPath> prefix while the Automator item gets an absolute path, and
        ' the save test expects both back unchanged.
        File.WriteAllText(Rpk, String.Join(vbCrLf, {"[Overall]", "RepPack1=RepPack1", "[RepPack1]", "NumReports=4", "Description=Four items",
            "ReportType1=ByCol", "RepName1=Profit and Loss", "ColSetName1=Current Year by Month", "RepFile1=Sample-PL.Rep", "ColSetFile1=Sample-CY.Rep", "ColumnsPerPage1=6", "ByColWidth1=15",
            "ReportType2=Graph", "GraphType2=FocusRowGraph", "RowName2=Total Sales", "ViewState2=CompanyView", "PeriodType2=Months", "SmallMediumLarge2=Medium", "ActProjBud2=Act", "BudType2=CY",
            "ChartingMovAvg2=No", "UsingDualScale2=No", "DailyRollState2=0", "LagNum2=0", "LockScale2=No", "OldForecast2=No", "TargetFirst2=No", "CycleNumWhichTab2=3", "CurrRowInTab2=4",
            "ReportType3=Standalone", "RepFile3=<ModelPath>Sample-PL.Rep",
            "ReportType4=Automator", "AutomatorFile4=" & Path.Combine(Folder, "Ran.RCL")}) & vbCrLf)
        Return Rpk
    End Function

    ''' <summary>Draws the form's document through a preview controller and counts the inked pixel rows of its first page.</summary>
    Private Function InkOnFirstPage(Doc As PrintDocument, Optional ValuesOnly As Boolean = False) As Integer
        ' A PreviewPrintController renders each page to an image instead of a printer, so Print
        ' runs the form's own BeginPrint and PrintPage handlers but keeps the pages in memory.
        Dim Preview As New PreviewPrintController
        Doc.PrintController = Preview
        Doc.Print()
        ' Only the first page's image is measured, whatever number of pages the document printed.
        Return InkedRows(Preview.GetPreviewPageInfo()(0).Image, ValuesOnly)
    End Function

    ''' <summary>
    ''' The pixel rows of a previewed page that hold dark pixels (when ValuesOnly, right of its first quarter, where a
    ''' report's values stand): the taller the text, the more.
    ''' </summary>
    Private Function InkedRows(Image As Image, Optional ValuesOnly As Boolean = False) As Integer
        ' The page image is copied into a Bitmap so GetPixel can read it.
        Dim Page As New Bitmap(Image)
        ' With ValuesOnly the first quarter of the width, where the row names print, is skipped:
        ' for an 800-pixel-wide page scanning starts at x = 200.
        Dim Left As Integer = If(ValuesOnly, Page.Width \ 4, 0)
        ' Every second column from Left is sampled, (800 - 200) \ 2 = 300 pixels per row in that
        ' example, and a row counts once if any sampled pixel has brightness below 0.5; the result
        ' counts rows, not pixels.
        Return Enumerable.Range(0, Page.Height).Count(Function(y) Enumerable.Range(0, (Page.Width - Left) \ 2).Any(Function(x) Page.GetPixel(Left + 2 * x, y).GetBrightness() < 0.5))
    End Function

    ''' <summary>
    ''' With no package given, the window starts on the model's report list with Profit and Loss
    ''' selected, its body spec shown and the preview control bound to PrintDocument1.
    ''' </summary>
    <Fact>
    Public Sub OpeningReportsListsTheRowSetsAndPreviewsTheFirst()
        WithReports(Sub(Reports)
                        Assert.Equal("Profit and Loss", CStr(Reports.listReports.SelectedItem))
                        Assert.Equal("Sample-PL.Rep", Reports.txtRepBodyFile.Text)
                        Assert.Same(Reports.PrintDocument1, Reports.PrintPreviewControl1.Document)
                        ' GlobQueueRepNum is set to 1 before every direct draw in these tests, so
                        ' each draw starts from the same queue entry.
                        GlobQueueRepNum = 1
                        Dim Ink As Integer = InkOnFirstPage(Reports.PrintDocument1)
                        ' More than 100 inked rows means the report body was drawn, not a blank
                        ' page; the count itself is the failure message.
                        Assert.True(Ink > 100, Ink.ToString())
                    End Sub)
    End Sub

    ''' <summary>
    ''' The company list shipped with the sample data is browsed for both the By Row and the By
    ''' Column runs.
    ''' </summary>
    <Fact>
    Public Sub ByRowAndByColumnReportsPrintTheValuesOfTheShippedListsCompanies()
        Dim List As String = Path.Combine(ProgramPath, "Sample", "Data", "Sample.SCL")
        WithReports(Sub(Reports)
                        ClickOn(Reports.cmdByRow)
                        ' The Open answer is armed before the browse click because the file dialog
                        ' is modal and the click returns only once it closes.
                        AnswerDialog("Open", List)
                        Reports.cmdBrowseSCLFileNameByRow.PerformClick()
                        Assert.Equal({0D, 1D}, {Reports.spinFirstLevelByRow.Value, Reports.spinLastLevelByRow.Value})
                        Reports.listReports.SelectedItem = "Net Income"
                        Reports.cmdRunByRow.PerformClick()
                        GlobQueueRepNum = 1
                        ' ValuesOnly keeps the row-name quarter out of the count, so more than 25
                        ' inked rows show that values were printed and not only names.
                        Assert.True(InkOnFirstPage(Reports.PrintDocument1, True) > 25)
                        ' Level 1 of the list holds its two companies, under the consolidated node.
                        Reports.spinFirstLevelByRow.Value = 1
                        Reports.cmdRunByRow.PerformClick()
                        GlobQueueRepNum = 1
                        InkOnFirstPage(Reports.PrintDocument1)
                        ' GlobPrintRowNames is filled while the page is drawn; blank entries are
                        ' dropped and padding trimmed before comparing, which leaves one name per
                        ' company file.
                        Assert.Equal({"Sample.MTX", "West.MTX"}, GlobPrintRowNames.Where(Function(n) n <> "").Select(Function(n) Trim(n)).ToArray())
                        ' The By Column run loads the same list through its own browse button and
                        ' is judged the same way as the By Row run.
                        ClickOn(Reports.cmdByCol)
                        AnswerDialog("Open", List)
                        Reports.cmdBrowseSCLFileNameByCol.PerformClick()
                        Reports.cmdRunByCol.PerformClick()
                        GlobQueueRepNum = 1
                        Assert.True(InkOnFirstPage(Reports.PrintDocument1, True) > 25)
                    End Sub)
    End Sub

    ''' <summary>
    ''' The shipped Sample-PL.Rep is edited in place, so its text is kept first and written back in
    ''' the Finally whatever the outcome.
    ''' </summary>
    <Fact>
    Public Sub SpecEditedAndSavedInTheReportFileEditorPrintsItsRows()
        Dim Spec As String = Path.Combine(ProgramPath, "Sample", "Sample-PL.Rep")
        Dim Saved As String = File.ReadAllText(Spec)
        Try
            WithReports(Sub(Reports)
                            ' A right click on the row set opens its spec in the editor and the Run icon saves it; the report is
                            ' printed from the spec as read back, one row a line.
                            WhenShown(Of frmEdit)(Sub(f)
                                                      ' The row name is appended after a line feed, so it
                                                      ' becomes its own last line in the saved spec.
                                                      f.rtxtCodeWindow.AppendText(vbLf & """Rent""")
                                                      ClickOn(f.pictRun)
                                                  End Sub)
                            ' OnMouseDown is protected, so it is invoked by reflection with a
                            ' right-button event at (5, 5); the editor answer must already be
                            ' armed because the editor is shown from within this call.
                            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Reports.listReports, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                            ' DoRepSpecsFile returns the spec as CRLF-separated lines, so the
                            ' appended row follows Net Income with a CRLF after each line.
                            Assert.EndsWith(vbCrLf & """Net Income""" & vbCrLf & """Rent""" & vbCrLf, DoRepSpecsFile(Spec, 0))
                            ' A last line of one character is read too, and the read position moves past the end.
                            Assert.Equal("5", GetLineFromRepString("""Rent""" & vbCrLf & "5", 9))
                            Assert.Equal(10L, GlobStartPoint)
                        End Sub)
        Finally
            File.WriteAllText(Spec, Saved)
        End Try
    End Sub

    ''' <summary>
    ''' Printing after the preview must switch the document from preview to a real print action and
    ''' print exactly one page.
    ''' </summary>
    <Fact>
    Public Sub PrintingAReportAfterItsPreviewSendsItToThePrinter()
        WithReports(Sub(Reports)
                        Dim Action As PrintAction = PrintAction.PrintToPreview
                        Dim Pages As Integer = 0
                        ' BeginPrint hands over the action in use, so the last print's action is
                        ' kept; the initial PrintToPreview value survives only if BeginPrint never
                        ' fires.
                        AddHandler Reports.PrintDocument1.BeginPrint, Sub(s, e) Action = e.PrintAction
                        AddHandler Reports.PrintDocument1.PrintPage, Sub(s, e) Pages += 1
                        ' The print dialog's OK is armed before the click, since the dialog blocks
                        ' until it is answered.
                        AnswerDialog("OK")
                        ClickOn(Reports.pictPrint)
                        Assert.NotEqual(PrintAction.PrintToPreview, Action)
                        Assert.Equal(1, Pages)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ExportingAReportToExcelWritesItsTitleRowsAndValues()
        ' The workbook goes to a fresh temp folder, so no file from an earlier run is at that
        ' path.
        Dim Book As String = Path.Combine(NewTempFolder(), "PL.xlsx")
        Dim Value As Double
        WithReports(Sub(Reports)
                        AnswerDialog("Save", Book)
                        ' The export ends in a message box, found by its form type and answered
                        ' with OK; it is armed with the Save answer before the click.
                        AnswerDialog("OK", "", "MessageBoxForm")
                        ClickOn(Reports.pictPrintToExcel)
                        ' Row 1, column 25 is read while the model is still open; the exported
                        ' value in cell (3, 2) must equal it exactly.
                        GetCell(hMatrixSales, Value, 1, 25)
                    End Sub)
        ' Excel is reached through COM late binding after every window has closed; in the sheet,
        ' column 1 holds the title and row labels and row 2 the column headings.
        Dim Excel As Object = CreateObject("Excel.Application")
        Dim Sheet As Object = Excel.Workbooks.Open(Book).ActiveSheet
        Assert.Equal("Profit and Loss", CStr(Sheet.Cells(1, 1).Value))
        Assert.Equal("Jan 2026", CStr(Sheet.Cells(2, 2).Value))
        Assert.Equal("Sales - Product A", CStr(Sheet.Cells(3, 1).Value))
        Assert.Equal(Value, CDbl(Sheet.Cells(3, 2).Value))
        Excel.Quit()
    End Sub

    ''' <summary>
    ''' A throwaway spec sets a variable and prints it, the report name and the system time; the
    ''' Finally deletes it even if the export fails.
    ''' </summary>
    <Fact>
    Public Sub ReportSpecVariablesKeepTheirValues()
        Dim Spec As String = Path.Combine(ProgramPath, "Sample", "Vars.Rep")
        File.WriteAllText(Spec, "Set Who = ""Acme Widgets""" & vbCrLf & "Text '<Who>'" & vbCrLf & "Text '<RepName>'" & vbCrLf & "Text '<@systime>'" & vbCrLf)
        Dim Book As String = Path.Combine(NewTempFolder(), "Vars.xlsx")
        Try
            WithReports(Sub(Reports)
                            ' Setting the body file box to the new spec is enough for the export
                            ' to use it in place of Sample-PL.Rep.
                            Reports.txtRepBodyFile.Text = "Vars.Rep"
                            AnswerDialog("Save", Book)
                            AnswerDialog("OK", "", "MessageBoxForm")
                            ClickOn(Reports.pictPrintToExcel)
                        End Sub)
        Finally
            File.Delete(Spec)
        End Try
        Dim Excel As Object = CreateObject("Excel.Application")
        Dim Sheet As Object = Excel.Workbooks.Open(Book).ActiveSheet
        ' The master spec of the column set prints <RepName>, the column set's names, then the spec.
        Assert.Equal({"Profit and Loss", "Jan 2026", "Acme Widgets", "Profit and Loss"}, {CStr(Sheet.Cells(1, 1).Value), CStr(Sheet.Cells(2, 2).Value), CStr(Sheet.Cells(3, 1).Value), CStr(Sheet.Cells(4, 1).Value)})
        ' The time line is checked only by its shape, two-digit hours, minutes and seconds
        ' followed by AM or PM, since its value changes on every run.
        Assert.Matches("^\d\d:\d\d:\d\d [AP]M$", CStr(Sheet.Cells(5, 1).Value))
        Excel.Quit()
    End Sub

    ''' <summary>
    ''' The greater-than sign in Sales&gt;Costs must not stop the later &lt;Who&gt; from being
    ''' replaced; the line lands in row 3, after the two heading rows.
    ''' </summary>
    <Fact>
    Public Sub AVariableAfterAGreaterThanSignInASpecLineIsReplaced()
        Dim Spec As String = Path.Combine(ProgramPath, "Sample", "Compare.Rep")
        File.WriteAllText(Spec, "Set Who = ""Acme Widgets""" & vbCrLf & "Text 'Sales>Costs for <Who>'" & vbCrLf)
        Dim Book As String = Path.Combine(NewTempFolder(), "Compare.xlsx")
        Try
            WithReports(Sub(Reports)
                            Reports.txtRepBodyFile.Text = "Compare.Rep"
                            AnswerDialog("Save", Book)
                            AnswerDialog("OK", "", "MessageBoxForm")
                            ClickOn(Reports.pictPrintToExcel)
                        End Sub)
        Finally
            File.Delete(Spec)
        End Try
        Dim Excel As Object = CreateObject("Excel.Application")
        Assert.Equal("Sales>Costs for Acme Widgets", CStr(Excel.Workbooks.Open(Book).ActiveSheet.Cells(3, 1).Value))
        Excel.Quit()
    End Sub

    <Fact>
    Public Sub ARowCalcInASpecFillsEveryColumnOfItsRow()
        Dim Spec As String = Path.Combine(ProgramPath, "Sample", "RowCalc.Rep")
        ' Calc r13 = r1 + r2 makes row 13 the sum of rows 1 and 2, and the check below takes
        ' column 200 to reach past the early columns.
        File.WriteAllText(Spec, "Calc r13 = r1 + r2" & vbCrLf)
        Try
            WithReports(Sub(Reports)
                            Reports.txtRepBodyFile.Text = "RowCalc.Rep"
                            ' Printing runs the spec, and its Calc with it; the print dialog is
                            ' answered with OK.
                            AnswerDialog("OK")
                            ClickOn(Reports.pictPrint)
                            ' The model has 116 rows and 226 columns: the last columns are summed too.
                            Assert.Equal(Cell(1, 200) + Cell(2, 200), Cell(13, 200))
                        End Sub)
        Finally
            File.Delete(Spec)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a package grid cell must redraw the preview once, for the item in that row.
    ''' </summary>
    <Fact>
    Public Sub PreviewFollowsTheChosenPackageItem()
        WithReports(Sub(Reports)
                        Dim Legends As New List(Of String)
                        ' Each PrintPage records the legend of the chart's first series, so the
                        ' list shows which item every drawn page was for.
                        AddHandler Reports.PrintDocument1.PrintPage, Sub(s, e) Legends.Add(Reports.dvchart.Series(0).LegendText)
                        Dim Grid As DataGridView = Reports.gridReportPackage
                        ' The current cell is set to row 1, column 2, then a left click 5 pixels
                        ' inside that cell's on-screen rectangle goes through the protected
                        ' OnMouseClick.
                        Grid.CurrentCell = Grid.Rows(1).Cells(2)
                        Dim Cell As Rectangle = Grid.GetCellDisplayRectangle(2, 1, False)
                        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 5, Cell.Y + 5, 0)})
                        ' DoEvents lets the preview refresh started by the click run before the
                        ' legends are checked.
                        System.Windows.Forms.Application.DoEvents()
                        Assert.Equal({"Total Sales"}, Legends.ToArray())
                    End Sub)
    End Sub

    <Fact>
    Public Sub PrintingThePackageDrawsTheGraphItemAndRunsTheAutomatorFile()
        Dim Rpk As String = WritePackage()
        WithReports(Sub(Reports)
                        Dim Pages As New List(Of String)
                        ' Each printed page logs the chart's point count, its legend and whether
                        ' RepSpecData holds CompareColumns, joined by bars.
                        AddHandler Reports.PrintDocument1.PrintPage, Sub(s, e) Pages.Add(Reports.dvchart.Series(0).Points.Count & "|" & Reports.dvchart.Series(0).LegendText & "|" & RepSpecData.Contains("CompareColumns"))
                        ' Both the print dialog and the closing message box are answered, each
                        ' armed before the run button is clicked.
                        AnswerDialog("OK")
                        AnswerDialog("OK", "", "MessageBoxForm")
                        ClickOn(Reports.cmdRunRPK)
                        ' The ByCol page comes first with an empty chart; from the graph page on
                        ' the chart keeps 13 points and the Total Sales legend, while
                        ' CompareColumns is in RepSpecData only for the first two pages.
                        Assert.Equal({"0||True", "13|Total Sales|True", "13|Total Sales|False", "13|Total Sales|False"}, Pages.ToArray())
                        ' The Automator item ran Ran.RCL, whose Display line shows up in
                        ' GlobRCLOutputStr.
                        Assert.Contains("package automation ran", GlobRCLOutputStr)
                    End Sub, Rpk)
    End Sub

    <Fact>
    Public Sub SavedAndReopenedPackageKeepsEachItemsSettings()
        Dim Rpk As String = WritePackage()
        WithReports(Sub(Reports)
                        ' Saving writes the package file; closing the window and taking the
                        ' default instance again gives a new window that reloads it, so
                        ' GlobRPKArray below reflects the reread file.
                        ClickOn(Reports.cmdSave)
                        Reports.Close()
                        Dim Again As frmReports = WindowsApplication1.My.MyProject.Forms.frmReports
                        Again.Show()
                        ' Row 0 of GlobRPKArray holds each item's type, indexed by item from 0, so
                        ' the four types come back in file order.
                        Assert.Equal({"ByCol", "Graph", "Standalone", "Automator"}, Enumerable.Range(0, 4).Select(Function(r) CStr(GlobRPKArray(0, r))).ToArray())
                        ' Index 16 of item 0 holds the value written as ByColWidth1=15, index 25
                        ' of item 1 holds CycleNumWhichTab2=3, index 1 of item 2 the Standalone
                        ' spec with its prefix, and index 3 of item 3 the Automator file.
                        Assert.Equal("15", GlobRPKArray(16, 0))
                        Assert.Equal("3", GlobRPKArray(25, 1))
                        Assert.Equal("<ModelPath>Sample-PL.Rep", GlobRPKArray(1, 2))
                        Assert.Equal(Path.Combine(Path.GetDirectoryName(Rpk), "Ran.RCL"), GlobRPKArray(3, 3))
                    End Sub, Rpk)
        ' After the window has closed, the saved file itself still carries both values under the
        ' same keys.
        Assert.Equal("15", ReadINIString("RepPack1", "ByColWidth1", Rpk))
        Assert.Equal("3", ReadINIString("RepPack1", "CycleNumWhichTab2", Rpk))
    End Sub

    <Fact>
    Public Sub AReportAfterATitlePagePrintsInItsOwnFont()
        ' The title page prints in 28 point; the report after it starts again from the base font, as it does after
        ' another report. A one-line report ending its page comes first, as the first page starts where the last
        ' print or preview stopped and the sample report does not end its page.
        Dim Folder As String = NewTempFolder()
        ' Item 1 is a one-line spec ending in FormFeed, items 2 and 4 are the sample report, and
        ' item 3 is a title page between them.
        Dim Rpk As String = Path.Combine(Folder, "Title.RPK")
        File.WriteAllText(Path.Combine(Folder, "Line.Rep"), "Text 'Monthly Review'" & vbCrLf & "FormFeed" & vbCrLf)
        File.WriteAllText(Rpk, String.Join(vbCrLf, {"[Overall]", "RepPack1=RepPack1", "[RepPack1]", "NumReports=4",
            "ReportType1=Standalone", "RepFile1=" & Path.Combine(Folder, "Line.Rep"), "ReportType2=Standalone", "RepFile2=<ModelPath>Sample-PL.Rep",
            "ReportType3=TITLE PAGE", "TitleOne3=Sample Company", "ReportType4=Standalone", "RepFile4=<ModelPath>Sample-PL.Rep"}) & vbCrLf)
        WithReports(Sub(Reports)
                        Dim Preview As New PreviewPrintController
                        ' The package goes to the printer through a standard controller; its pages are drawn for the preview instead.
                        AddHandler Reports.PrintDocument1.BeginPrint, Sub(s, e) Reports.PrintDocument1.PrintController = Preview
                        AnswerDialog("OK")
                        AnswerDialog("OK", "", "MessageBoxForm")
                        ClickOn(Reports.cmdRunRPK)
                        ' Each page image is reduced to its count of inked rows, which grows with
                        ' the height of the text.
                        Dim Pages As Integer() = Preview.GetPreviewPageInfo().Select(Function(p) InkedRows(p.Image)).ToArray()
                        Assert.Equal(4, Pages.Length)
                        ' Pages 2 and 4 print the same report, so equal counts show that the
                        ' report after the title page did not keep the title's 28-point font.
                        Assert.Equal(Pages(1), Pages(3))
                    End Sub, Rpk)
    End Sub

    <Fact>
    Public Sub AnIncludedPackageLongerThanItsPackagePrintsAllItsItemsAndThePackageGoesOnAfterIt()
        Dim Folder As String = NewTempFolder()
        Dim Rpk As String = Path.Combine(Folder, "Outer.RPK"), Inner As String = Path.Combine(Folder, "Inner.RPK")
        File.WriteAllText(Path.Combine(Folder, "Line.Rep"), "Text 'Monthly Review'" & vbCrLf & "FormFeed" & vbCrLf)
        Dim Line As String = Path.Combine(Folder, "Line.Rep")
        ' The inner package has three items and the outer only two, an Include of the inner and
        ' one more spec; every item is Line.Rep, which ends its own page.
        File.WriteAllText(Inner, String.Join(vbCrLf, {"[Overall]", "RepPack1=RepPack1", "[RepPack1]", "NumReports=3",
            "ReportType1=Standalone", "RepFile1=" & Line, "ReportType2=Standalone", "RepFile2=" & Line, "ReportType3=Standalone", "RepFile3=" & Line}) & vbCrLf)
        File.WriteAllText(Rpk, String.Join(vbCrLf, {"[Overall]", "RepPack1=RepPack1", "[RepPack1]", "NumReports=2",
            "ReportType1=Include", "RepFile1=" & Inner, "ReportType2=Standalone", "RepFile2=" & Line}) & vbCrLf)
        WithReports(Sub(Reports)
                        Dim Preview As New PreviewPrintController
                        AddHandler Reports.PrintDocument1.BeginPrint, Sub(s, e) Reports.PrintDocument1.PrintController = Preview
                        AnswerDialog("OK")
                        AnswerDialog("OK", "", "MessageBoxForm")
                        ClickOn(Reports.cmdRunRPK)
                        ' Three inner pages plus the outer package's second item make four, so the
                        ' Include ran past the outer package's own item count.
                        Assert.Equal(4, Preview.GetPreviewPageInfo().Length)
                    End Sub, Rpk)
    End Sub

    ''' <summary>
    ''' The save rewrites the shipped control file FinMod.SMD, so its bytes are kept and written
    ''' back in the Finally.
    ''' </summary>
    <Fact>
    Public Sub ReportListEditorAddsAReportToTheRowSets()
        Dim ControlFile As String = Path.Combine(ProgramPath, "Sample", "FinMod.SMD"), Shipped As Byte() = File.ReadAllBytes(ControlFile)
        Try
            WithReports(Sub(Reports)
                            ' The editor's Modules menu item is hidden at the free tier: it is opened as that item does.
                            GlobInsertStr = "Reports"
                            ' The editor is created directly and shown modeless, so the test goes
                            ' on while it is open.
                            Dim Editor As New frmEditReportList
                            Editor.Show()
                            ' The insert dialog's answer, a description and a file name followed
                            ' by OK, is armed before the Insert click.
                            WhenShown(Of frmInsertReport)(Sub(f)
                                                              f.txtDescription.Text = "Current Year"
                                                              f.txtFileName.Text = "Sample-CY.Rep"
                                                              f.cmdOK.PerformClick()
                                                          End Sub)
                            Editor.cmdInsert.PerformClick()
                            Editor.cmdSave.PerformClick()
                            ' Clicking Normal reloads the row-set list, where the new report now
                            ' stands before Profit and Loss.
                            ClickOn(Reports.cmdNormal)
                            Assert.Equal({"Current Year", "Profit and Loss"}, Reports.listReports.Items.Cast(Of String)().ToArray())
                        End Sub)
            ' The control file lists the reports as Rep1 and Rep2 in its Reports section, so the
            ' inserted report went to the top.
            Assert.Equal("Sample-CY.Rep", ReadINIString("Reports", "Rep1", ControlFile))
            Assert.Equal("Sample-PL.Rep", ReadINIString("Reports", "Rep2", ControlFile))
        Finally
            File.WriteAllBytes(ControlFile, Shipped)
        End Try
    End Sub

    ''' <summary>Runs Answer on the package's Insert window, clicked from Reports, then saves the package.</summary>
    Private Sub InsertIntoPackage(Rpk As String, Answer As Action(Of frmInsertRPK))
        ' The Insert window's answer is armed before the button because the window is modal, and
        ' Answer in turn arms any nested dialog before pressing that window's own Insert; saving
        ' then writes the grown package back to the file.
        WithReports(Sub(Reports)
                        WhenShown(Of frmInsertRPK)(Answer)
                        ClickOn(Reports.cmdInsertDividerRPK)
                        ClickOn(Reports.cmdSave)
                    End Sub, Rpk)
    End Sub

    <Fact>
    Public Sub InsertedTitlePageGoesAtTheTopOfThePackageWithItsTitles()
        Dim Rpk As String = WritePackage()
        InsertIntoPackage(Rpk, Sub(f)
                                   WhenShown(Of frmInsertTitlePage)(Sub(t)
                                                                        t.txtTitle1.Text = "Acme Widgets"
                                                                        t.txtTitle2.Text = "Monthly Review"
                                                                        t.cmdInsert.PerformClick()
                                                                    End Sub)
                                   ' The title window's answer is armed before the option and the
                                   ' Insert click that open it.
                                   f.optTitlePage.Checked = True
                                   f.cmdInsert.PerformClick()
                               End Sub)
        ' Inserting one item raises NumReports from 4 to 5, and with the title page placed first
        ' the former first item, ByCol, becomes number 2.
        Assert.Equal("5", ReadINIString("RepPack1", "NumReports", Rpk))
        Assert.Equal("TITLE PAGE", ReadINIString("RepPack1", "ReportType1", Rpk))
        Assert.Equal("Acme Widgets", ReadINIString("RepPack1", "TitleOne1", Rpk))
        Assert.Equal("Monthly Review", ReadINIString("RepPack1", "TitleTwo1", Rpk))
        Assert.Equal("ByCol", ReadINIString("RepPack1", "ReportType2", Rpk))
    End Sub

    <Fact>
    Public Sub InsertedGraphControlKeepsItsGraphsPerPageAndFourQuadrantChoice()
        Dim Rpk As String = WritePackage()
        InsertIntoPackage(Rpk, Sub(f)
                                   WhenShown(Of frmInsertGraphFormatControl)(Sub(g)
                                                                                 g.txtTitle1.Text = "Sales graphs"
                                                                                 g.spinMaxGraphs.Value = 4
                                                                                 g.CheckDoing4QuadSpecial.Checked = True
                                                                                 g.cmdInsert.PerformClick()
                                                                             End Sub)
                                   f.optGraphControl.Checked = True
                                   f.cmdInsert.PerformClick()
                               End Sub)
        ' The graph control also goes to item 1, with its title, its graphs per page and the
        ' four-quadrant checkbox stored as Yes.
        Assert.Equal("GRAPH CONTROL", ReadINIString("RepPack1", "ReportType1", Rpk))
        Assert.Equal("Sales graphs", ReadINIString("RepPack1", "TitleOne1", Rpk))
        Assert.Equal("4", ReadINIString("RepPack1", "GraphsPerPage1", Rpk))
        Assert.Equal("Yes", ReadINIString("RepPack1", "4QuadSpecial1", Rpk))
    End Sub

    <Fact>
    Public Sub GraphEditorOpenedByRightClickChangesTheGraphItem()
        Dim Rpk As String = WritePackage()
        WithReports(Sub(Reports)
                        WhenShown(Of frmEditGraphSpec)(Sub(f)
                                                           f.txtRowName.Text = "Net Income"
                                                           ' Checking the versus row with a second row name
                                                           ' makes the saved item an AnchorRowGraph, with the
                                                           ' second row stored as AnchorRowName2.
                                                           f.checkVsRow.Checked = True
                                                           f.txtVsRowName.Text = "Total Sales"
                                                           f.comboTimePeriodType.SelectedItem = "Quarters"
                                                           f.cmdUpdate.PerformClick()
                                                       End Sub)
                        Dim Grid As DataGridView = Reports.gridReportPackage
                        Grid.CurrentCell = Grid.Rows(1).Cells(1)
                        ' A right click at (10, 10) with row 1, column 1 current opens the graph
                        ' editor for the package's second item, the graph.
                        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0)})
                        ClickOn(Reports.cmdSave)
                    End Sub, Rpk)
        Assert.Equal("AnchorRowGraph", ReadINIString("RepPack1", "GraphType2", Rpk))
        Assert.Equal("Net Income", ReadINIString("RepPack1", "RowName2", Rpk))
        Assert.Equal("Total Sales", ReadINIString("RepPack1", "AnchorRowName2", Rpk))
        Assert.Equal("Quarters", ReadINIString("RepPack1", "PeriodType2", Rpk))
    End Sub

    <Fact>
    Public Sub TitlePageOnALandscapePagePrintsBothTitlesCentredAndWhole()
        ' An A4 landscape page as Mono's printer hands it over: drawn in points (841 by 595 at 72 dpi), its PageBounds
        ' left in portrait and its MarginBounds turned.
        Dim Page As New Bitmap(841, 595)
        ' At 72 dpi one pixel is one point, so the 841 by 595 bitmap covers the whole landscape
        ' page.
        Page.SetResolution(72, 72)
        Using G As Graphics = Graphics.FromImage(Page)
            G.Clear(Color.White)
            ' Report parameters are reset because the title page is drawn straight into the
            ' bitmap, outside any print document.
            ResetReportParams(-1)
            ' The margin bounds, 969 by 627, are wider than tall while the page bounds, 827 by
            ' 1169, stay portrait; two titles are given and the third is left empty.
            PrintTitlePage(New PrintPageEventArgs(G, New Rectangle(100, 100, 969, 627), New Rectangle(0, 0, 827, 1169), Nothing), "Sample Company Annual Financial Report", "Prepared for the Board", "", 10)
        End Using
        ' Each band of rows with ink is one title: both are there, each with as much page left as right of it.
        Dim Inked = Function(x As Integer, y As Integer) Page.GetPixel(x, y).GetBrightness() < 0.5
        ' Every pixel of a row is checked here, so a row counts as inked if any pixel is darker
        ' than 0.5 brightness.
        Dim Rows As List(Of Integer) = Enumerable.Range(0, Page.Height).Where(Function(y) Enumerable.Range(0, Page.Width).Any(Function(x) Inked(x, y))).ToList()
        Dim Bands As New List(Of List(Of Integer))
        For Each y As Integer In Rows
            ' A gap of more than 5 rows after the last inked row starts a new band; closer rows
            ' belong to the same line of text.
            If Bands.Count = 0 OrElse y > Bands.Last().Last() + 5 Then Bands.Add(New List(Of Integer))
            Bands.Last().Add(y)
        Next
        Assert.Equal(2, Bands.Count)
        For Each Band As List(Of Integer) In Bands
            Dim Cols As List(Of Integer) = Enumerable.Range(0, Page.Width).Where(Function(x) Band.Any(Function(y) Inked(x, y))).ToList()
            ' A band passes when its ink touches neither side edge and its left and right margins
            ' differ by less than 20 pixels; the failure message gives the first and last inked
            ' column.
            Assert.True(Cols.First() > 0 AndAlso Cols.Last() < Page.Width - 1 AndAlso Math.Abs(Cols.First() - (Page.Width - 1 - Cols.Last())) < 20, Cols.First() & "-" & Cols.Last())
        Next
    End Sub
End Class
