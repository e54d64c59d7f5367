Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>The Reports window: preview, print and Excel export of one report, and report packages.</summary>
Public Class ReportsTests
    ''' <summary>Opens Reports (its default instance, as the dashboard menu does) and runs Check on it, then closes everything.</summary>
    Private Sub WithReports(Check As Action(Of frmReports), Optional Package As String = "")
        OpenDashboard()
        Try
            If Package <> "" Then WriteINIString(GetUserProfileFile(GlobModelName, GlobUserName), "Overall", "LastReportPackage", Package)
            Dim Reports As frmReports = WindowsApplication1.My.MyProject.Forms.frmReports
            Reports.Show()
            System.Windows.Forms.Application.DoEvents()
            Check(Reports)
        Finally
            WriteINIString(GetUserProfileFile(GlobModelName, GlobUserName), "Overall", "LastReportPackage", "")
            CloseDashboard()
            WindowsApplication1.My.MyProject.Forms.frmReports = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes a package of four items in a temp folder: a By Column report with its column width, a graph with its
    ''' tab cycle, a Standalone report and an Automator item whose script displays a line.
    ''' </summary>
    Private Function WritePackage() As String
        Dim Folder As String = NewTempFolder()
        Dim Rpk As String = Path.Combine(Folder, "Test.RPK")
        File.WriteAllText(Path.Combine(Folder, "Ran.RCL"), "Display package automation ran" & vbCrLf)
        File.WriteAllText(Rpk, String.Join(vbCrLf, {"[Overall]", "RepPack1=RepPack1", "[RepPack1]", "NumReports=4", "Description=Four items",
            "ReportType1=ByCol", "RepName1=Profit and Loss", "ColSetName1=Current Year by Month", "RepFile1=Sample-PL.Rep", "ColSetFile1=Sample-CY.Rep", "ColumnsPerPage1=6", "ByColWidth1=15",
            "ReportType2=Graph", "GraphType2=FocusRowGraph", "RowName2=Total Sales", "ViewState2=CompanyView", "PeriodType2=Months", "SmallMediumLarge2=Medium", "ActProjBud2=Act", "BudType2=CY",
            "ChartingMovAvg2=No", "UsingDualScale2=No", "DailyRollState2=0", "LagNum2=0", "LockScale2=No", "OldForecast2=No", "TargetFirst2=No", "CycleNumWhichTab2=3", "CurrRowInTab2=4",
            "ReportType3=Standalone", "RepFile3=<ModelPath>Sample-PL.Rep",
            "ReportType4=Automator", "AutomatorFile4=" & Path.Combine(Folder, "Ran.RCL")}) & vbCrLf)
        Return Rpk
    End Function

    ''' <summary>Draws the form's document through a preview controller and counts the dark pixels of its first page.</summary>
    Private Function InkOnFirstPage(Doc As PrintDocument) As Integer
        Dim Preview As New PreviewPrintController
        Doc.PrintController = Preview
        Doc.Print()
        Dim Page As Bitmap = New Bitmap(Preview.GetPreviewPageInfo()(0).Image)
        Dim Ink As Integer = 0
        For x As Integer = 0 To Page.Width - 1 Step 2
            For y As Integer = 0 To Page.Height - 1 Step 2
                If Page.GetPixel(x, y).GetBrightness() < 0.5 Then Ink += 1
            Next
        Next
        Return Ink
    End Function

    <Fact>
    Public Sub OpeningReportsListsTheRowSetsAndPreviewsTheFirst()
        WithReports(Sub(Reports)
                        Assert.Equal("Profit and Loss", CStr(Reports.listReports.SelectedItem))
                        Assert.Equal("Sample-PL.Rep", Reports.txtRepBodyFile.Text)
                        Assert.Same(Reports.PrintDocument1, Reports.PrintPreviewControl1.Document)
                        GlobQueueRepNum = 1
                        Dim Ink As Integer = InkOnFirstPage(Reports.PrintDocument1)
                        Assert.True(Ink > 500)
                    End Sub)
    End Sub

    <Fact>
    Public Sub SpecEditedAndSavedInTheReportFileEditorPrintsItsRows()
        Dim Spec As String = Path.Combine(ProgramPath, "Sample", "Sample-PL.Rep")
        Dim Saved As String = File.ReadAllText(Spec)
        Try
            WithReports(Sub(Reports)
                            ' A right click on the row set opens its spec in the editor and the Run icon saves it; the report is
                            ' printed from the spec as read back, one row a line.
                            WhenShown(Of frmEdit)(Sub(f)
                                                      f.rtxtCodeWindow.AppendText(vbLf & """Rent""")
                                                      ClickOn(f.pictRun)
                                                  End Sub)
                            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Reports.listReports, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                            Assert.EndsWith(vbCrLf & """Net Income""" & vbCrLf & """Rent""" & vbCrLf, DoRepSpecsFile(Spec, 0))
                        End Sub)
        Finally
            File.WriteAllText(Spec, Saved)
        End Try
    End Sub

    <Fact>
    Public Sub PrintingAReportAfterItsPreviewSendsItToThePrinter()
        WithReports(Sub(Reports)
                        Dim Action As PrintAction = PrintAction.PrintToPreview
                        Dim Pages As Integer = 0
                        AddHandler Reports.PrintDocument1.BeginPrint, Sub(s, e) Action = e.PrintAction
                        AddHandler Reports.PrintDocument1.PrintPage, Sub(s, e) Pages += 1
                        AnswerDialog("OK")
                        ClickOn(Reports.pictPrint)
                        Assert.NotEqual(PrintAction.PrintToPreview, Action)
                        Assert.Equal(1, Pages)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ExportingAReportToExcelWritesItsTitleRowsAndValues()
        Dim Book As String = Path.Combine(NewTempFolder(), "PL.xlsx")
        Dim Value As Double
        WithReports(Sub(Reports)
                        AnswerDialog("Save", Book)
                        AnswerDialog("OK", "", "MessageBoxForm")
                        ClickOn(Reports.pictPrintToExcel)
                        GetCell(hMatrixSales, Value, 1, 25)
                    End Sub)
        Dim Excel As Object = CreateObject("Excel.Application")
        Dim Sheet As Object = Excel.Workbooks.Open(Book).ActiveSheet
        Assert.Equal("Profit and Loss", CStr(Sheet.Cells(1, 1).Value))
        Assert.Equal("Jan 2026", CStr(Sheet.Cells(2, 2).Value))
        Assert.Equal("Sales - Product A", CStr(Sheet.Cells(3, 1).Value))
        Assert.Equal(Value, CDbl(Sheet.Cells(3, 2).Value))
        Excel.Quit()
    End Sub

    <Fact>
    Public Sub PrintingThePackageDrawsTheGraphItemAndRunsTheAutomatorFile()
        Dim Rpk As String = WritePackage()
        WithReports(Sub(Reports)
                        Dim Pages As New List(Of String)
                        AddHandler Reports.PrintDocument1.PrintPage, Sub(s, e) Pages.Add(Reports.dvchart.Series(0).Points.Count & "|" & Reports.dvchart.Series(0).LegendText & "|" & RepSpecData.Contains("Profit and Loss"))
                        AnswerDialog("OK")
                        AnswerDialog("OK", "", "MessageBoxForm")
                        ClickOn(Reports.cmdRunRPK)
                        Assert.Equal({"0||False", "13|Total Sales|False", "13|Total Sales|True", "13|Total Sales|True"}, Pages.ToArray())
                        Assert.Contains("package automation ran", GlobRCLOutputStr)
                    End Sub, Rpk)
    End Sub

    <Fact>
    Public Sub SavedAndReopenedPackageKeepsEachItemsSettings()
        Dim Rpk As String = WritePackage()
        WithReports(Sub(Reports)
                        ClickOn(Reports.cmdSave)
                        Reports.Close()
                        Dim Again As frmReports = WindowsApplication1.My.MyProject.Forms.frmReports
                        Again.Show()
                        Assert.Equal({"ByCol", "Graph", "Standalone", "Automator"}, Enumerable.Range(0, 4).Select(Function(r) CStr(GlobRPKArray(0, r))).ToArray())
                        Assert.Equal("15", GlobRPKArray(16, 0))
                        Assert.Equal("3", GlobRPKArray(25, 1))
                        Assert.Equal("<ModelPath>Sample-PL.Rep", GlobRPKArray(1, 2))
                        Assert.Equal(Path.Combine(Path.GetDirectoryName(Rpk), "Ran.RCL"), GlobRPKArray(3, 3))
                    End Sub, Rpk)
        Assert.Equal("15", ReadINIString("RepPack1", "ByColWidth1", Rpk))
        Assert.Equal("3", ReadINIString("RepPack1", "CycleNumWhichTab2", Rpk))
    End Sub

    <Fact>
    Public Sub TitlePageOnALandscapePagePrintsBothTitlesCentredAndWhole()
        ' An A4 landscape page as Mono's printer hands it over: drawn in points (841 by 595 at 72 dpi), its PageBounds
        ' left in portrait and its MarginBounds turned.
        Dim Page As New Bitmap(841, 595)
        Page.SetResolution(72, 72)
        Using G As Graphics = Graphics.FromImage(Page)
            G.Clear(Color.White)
            ResetReportParams(-1)
            PrintTitlePage(New PrintPageEventArgs(G, New Rectangle(100, 100, 969, 627), New Rectangle(0, 0, 827, 1169), Nothing), "Sample Company Annual Financial Report", "Prepared for the Board", "", 10)
        End Using
        ' Each band of rows with ink is one title: both are there, each with as much page left as right of it.
        Dim Inked = Function(x As Integer, y As Integer) Page.GetPixel(x, y).GetBrightness() < 0.5
        Dim Rows As List(Of Integer) = Enumerable.Range(0, Page.Height).Where(Function(y) Enumerable.Range(0, Page.Width).Any(Function(x) Inked(x, y))).ToList()
        Dim Bands As New List(Of List(Of Integer))
        For Each y As Integer In Rows
            If Bands.Count = 0 OrElse y > Bands.Last().Last() + 5 Then Bands.Add(New List(Of Integer))
            Bands.Last().Add(y)
        Next
        Assert.Equal(2, Bands.Count)
        For Each Band As List(Of Integer) In Bands
            Dim Cols As List(Of Integer) = Enumerable.Range(0, Page.Width).Where(Function(x) Band.Any(Function(y) Inked(x, y))).ToList()
            Assert.True(Cols.First() > 0 AndAlso Cols.Last() < Page.Width - 1 AndAlso Math.Abs(Cols.First() - (Page.Width - 1 - Cols.Last())) < 20, Cols.First() & "-" & Cols.Last())
        Next
    End Sub

    <Fact>
    Public Sub ResetBetweenReportsPutsFontBackToTheBaseOneForPageAndExcel()
        ResetReportParams(-1)
        PrintFontSize(Nothing, "28")
        GlobExcelFontName = Nothing
        ResetReportParams(-1)
        Assert.Equal(1, SizeActiveIndex)
        Assert.Equal(1, FontActiveIndex)
        Assert.Equal("Arial", GlobExcelFontName)
        Assert.Equal(10.0F, globfont(FontActiveIndex, SizeActiveIndex, 1).Size)
    End Sub
End Class
