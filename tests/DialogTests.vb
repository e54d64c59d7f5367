' Drives the program's smaller windows through their own buttons and menu items as xUnit facts,
' each of which opens the dashboard first and closes it in a Finally block. For a window that
' another click opens, a callback is registered with WhenShown before that click; the callback
' fills in fields, clicks through and stores results in local variables that are asserted
' afterwards. Excel is driven through late-bound COM to build the company workbooks the list
' builder reads, and the INI-style .SCL lists it writes are read back with ReadINIString. Shared
' state such as GlobInsertStr, GlobDataPath, the special profile flags and hMatrixSales is set
' before the window that reads it opens, and some of it is reset in Finally blocks along with the
' message-box timer.
Imports System.IO

''' <summary>
''' The small dialogs and the windows of the Modules menu: Set Last Actual Month, Find and Replace in both
''' editors, Prior Forecasts with none saved, the Consolidation List Creator and its pak, the Mediator,
''' and My Applets.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub SetLastActualMonthWithChosenColumnChangesLastActMonth()
        ' CloseDashboard sits in Finally so it runs even when an assertion fails.
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The callback is registered before the menu click below opens the column picker; it
            ' picks "Mar 2026" and confirms, and LastActMonth in the sales matrix is then expected
            ' to read 3, the month number of March.
            WhenShown(Of frmAskColName)(Sub(f)
                                            f.listColNames.SelectedItem = "Mar 2026"
                                            f.cmdSelect.PerformClick()
                                        End Sub)
            Dashboard.SetLastActualMonthToolStripMenuItem.PerformClick()
            Assert.Equal("3", GetAPIString(GetMatrixVar(hMatrixSales, "LastActMonth", "")))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub FindAndReplaceInBothEditorsReplacesTextAndAnEmptyReplacementRemovesIt()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The report is written with LF line ends and handed to the editor through
            ' GlobInsertStr, which is set before frmEdit is created and shown.
            Dim RepFile As String = Path.Combine(NewTempFolder(), "Test.Rep")
            File.WriteAllText(RepFile, "Print 'Sales'" & vbLf & "Print 'Sales total'" & vbLf)
            GlobInsertStr = RepFile
            Dim Editor As New frmEdit
            Editor.Show()
            FindReplace(Editor.ReplaceToolStripMenuItem, "Sales", "Revenue")
            ' Carriage returns are stripped before comparing, so the check holds whatever line
            ' ends the rich text box reports; both occurrences of the word are replaced.
            Assert.Equal("Print 'Revenue'" & vbLf & "Print 'Revenue total'" & vbLf, Editor.rtxtCodeWindow.Text.Replace(vbCr, ""))
            ' An empty replacement text deletes each match rather than being ignored.
            FindReplace(Editor.ReplaceToolStripMenuItem, "Revenue", "")
            Assert.Equal("Print ''" & vbLf & "Print ' total'" & vbLf, Editor.rtxtCodeWindow.Text.Replace(vbCr, ""))
            ' With the caret at 5, inside the first line, the Rest option is used; the one
            ' remaining "total" lies after the caret, so it becomes "sum".
            Editor.rtxtCodeWindow.SelectionStart = 5
            FindReplace(Editor.ReplaceToolStripMenuItem, "total", "sum", Rest:=True)
            Assert.Equal("Print ''" & vbLf & "Print ' sum'" & vbLf, Editor.rtxtCodeWindow.Text.Replace(vbCr, ""))
            ' Find Next after a find in the first two of three lines goes on to the second line's match, and no further.
            Dim FindNextInSelection = Function(Box As RichTextBox, FindItem As ToolStripMenuItem, NextItem As ToolStripMenuItem, Word As String)
                                          Box.Text = Word & " 'a'" & vbLf & Word & " 'b'" & vbLf & Word & " 'c'"
                                          ' The length 2 * Len(Word) + 9 ends the selection
                                          ' exactly at the end of the second line: for "Print"
                                          ' each line "Print 'a'" is 9 characters plus a line
                                          ' feed, so 10 + 9 = 19; for "Display" it is 12 + 11 =
                                          ' 23.
                                          Box.Select(0, 2 * Len(Word) + 9)
                                          FindReplace(FindItem, Word, Selected:=True)
                                          ' Starts holds the caret position after the find and
                                          ' after each of two Find Next clicks; the second line
                                          ' begins at 10 for "Print" and at 12 for "Display".
                                          Dim Starts As New List(Of Integer) From {Box.SelectionStart}
                                          NextItem.PerformClick() : Starts.Add(Box.SelectionStart)
                                          NextItem.PerformClick() : Starts.Add(Box.SelectionStart)
                                          Return Starts.ToArray()
                                      End Function
            Assert.Equal({0, 10, 10}, FindNextInSelection(Editor.rtxtCodeWindow, Editor.FindToolStripMenuItem, Editor.FindNextToolStripMenuItem, "Print"))
            ' GlobInsertStr is cleared before frmAutomation is created, and that window's text is
            ' set directly instead of being loaded from a file.
            GlobInsertStr = ""
            Dim Automator As New frmAutomation
            Automator.Show()
            Automator.rtxtCodeWindow.Text = "Display 'Sales'" & vbLf & "Display 'Sales total'"
            FindReplace(Automator.ReplaceToolStripMenuItem, "Sales", "")
            ' The automation editor is checked the same way, here with no trailing line feed in
            ' the text.
            Assert.Equal("Display ''" & vbLf & "Display ' total'", Automator.rtxtCodeWindow.Text.Replace(vbCr, ""))
            Assert.Equal({0, 12, 12}, FindNextInSelection(Automator.rtxtCodeWindow, Automator.FindToolStripMenuItem, Automator.FindNextToolStripMenuItem, "Display"))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PriorForecastsWithNoneSavedShowsTheMessageWindow()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Shown stays Nothing unless the message window appears, and then the StartsWith check
            ' fails.
            Dim Shown As String = Nothing
            WhenShown(Of frmCustomMsgBox)(Sub(f)
                                              Shown = f.lblMessage.Text
                                              f.cmdOK.PerformClick()
                                          End Sub)
            ' Projections is clicked before Prior Forecasts; with none saved, frmCustomMsgBox is
            ' expected, its text captured and the window dismissed with OK.
            Dashboard.cmdProjections.PerformClick()
            Dashboard.cmdPriorFcsts.PerformClick()
            Assert.StartsWith("No prior forecasts found.", Shown)
        Finally
            CloseDashboard()
        End Try
    End Sub

    ''' <summary>A master list of companies (FileName, Region, Size; row 2 left blank as the list builder expects) in Folder, or the given rows under the given name.</summary>
    Private Shared Function MakeCompanyWorkbook(Folder As String, Optional Name As String = "Companies.xlsx", Optional Rows(,) As Object = Nothing) As String
        ' The function's own name holds the full path, so the same value goes to SaveAs and is
        ' returned.
        MakeCompanyWorkbook = Path.Combine(Folder, Name)
        ' Excel is created through COM, so the test needs Excel installed; Quit follows the save.
        Dim Excel As Object = CreateObject("Excel.Application")
        Dim Book As Object = Excel.Workbooks.Add()
        If Rows Is Nothing Then Rows = {{"FileName", "Region", "Size"}, {"", "", ""}, {"Comp1.MTX", "East", "Small"}, {"Comp2.MTX", "West", "Large"}, {"Comp3.MTX", "East", "Large"}}
        ' Exactly five rows are written, which fits both the default table and the mixed table
        ' used below; the column count follows the width of Rows.
        For r As Integer = 0 To 4
            For c As Integer = 0 To Rows.GetUpperBound(1)
                Book.ActiveSheet.Cells(r + 1, c + 1).Value = Rows(r, c)
            Next
        Next
        Book.SaveAs(MakeCompanyWorkbook)
        Excel.Quit()
    End Function

    <Fact>
    Public Sub ConsolListCreatorMakesSclFromWorkbookAndPakKeepsEntries()
        Dim Dashboard As frmDashboard = OpenDashboard()
        ' The workbook, the list Regions.SCL and the pak Test.CPK all sit in a fresh temp folder.
        Dim Folder As String = NewTempFolder()
        Dim Xlsx As String = MakeCompanyWorkbook(Folder)
        Dim Scl As String = Path.Combine(Folder, "Regions.SCL")
        Dim Pak As String = Path.Combine(Folder, "Test.CPK")
        ' A copy of the sample admin profile becomes the special profile; both globals are reset
        ' in Finally.
        File.Copy(Path.Combine(ProgramPath, "Sample", "UserProfile-Admin.ini"), Path.Combine(Folder, "Profile.ini"))
        GlobSpecialProfileFileName = Path.Combine(Folder, "Profile.ini")
        GlobDoingSpecialProfileFile = True
        Dim Calc As String = Path.Combine(Folder, "Calc.SCL")
        ' Two.xlsx is the company workbook with one extra sheet holding only "Note"; the list spec
        ' is later pointed at it to see which sheet the window selects.
        Dim Two As String = Path.Combine(Folder, "Two.xlsx"), Excel As Object = CreateObject("Excel.Application")
        Excel.Workbooks.Open(Xlsx).Worksheets.Add().Cells(1, 1).Value = "Note"
        Excel.ActiveWorkbook.SaveAs(Two)
        Excel.Quit()
        ' A header row may also hold a number, a date and an error value.
        Dim Mixed As String = MakeCompanyWorkbook(Folder, "Mixed.xlsx", {{2024, "FileName", #1/31/2024#, "=NA()", "Region"}, {"", "", "", "", ""}, {1, "Comp1.MTX", "", "", "East"}, {2, "Comp2.MTX", "", "", "West"}, {3, "Comp3.MTX", "", "", "East"}})
        Dim MixedScl As String = Path.Combine(Folder, "Mixed.SCL")
        ' CloseMessageBoxes returns a running Timer, which is stopped in Finally.
        Dim Timer As Timer = CloseMessageBoxes()
        ' The results start at values the handler would change, so a handler that never ran fails
        ' the assertions.
        Dim Reloaded As Integer = -1, EmptyRun As Exception = Nothing, Collapsed As Boolean, Sheet As String = ""
        Dim MixedRun As Exception = Nothing, MixedFields As Integer = -1
        Try
            WhenShown(Of frmConsolCreateList)(Sub(f)
                                                  ' Run is clicked while the pak grid is still empty;
                                                  ' any exception is recorded instead of thrown, and
                                                  ' none is expected.
                                                  EmptyRun = Record.Exception(Sub() f.cmdRun.PerformClick())
                                                  ' The mixed-header workbook is loaded through the
                                                  ' form's own combo-filling methods and built with
                                                  ' Region as group field and the filter Region =
                                                  ' East; four entries are expected in the group combo
                                                  ' out of five header cells.
                                                  MixedRun = Record.Exception(Sub()
                                                                                  f.txtExcelFileNameRanked.Text = Mixed
                                                                                  f.UpdateWorkSheetCombo(Mixed)
                                                                                  f.UpdateFieldCombos(Mixed, "", "No", "")
                                                                                  MixedFields = f.comboGroupField1.Items.Count
                                                                                  f.txtSCLFileName.Text = MixedScl
                                                                                  f.optGroup1.Checked = True
                                                                                  f.comboGroupField1.SelectedItem = "Region"
                                                                                  f.checkApplyTest1.Checked = True
                                                                                  f.comboFilter1Field.SelectedItem = "Region"
                                                                                  f.comboFilter1Operator.SelectedItem = "="
                                                                                  f.txtFilter1Value1.Text = "East"
                                                                                  f.cmdCreateList.PerformClick()
                                                                              End Sub)
                                                  ' The filter is switched off before the plain
                                                  ' workbook is loaded, so the Regions list groups all
                                                  ' three companies.
                                                  f.checkApplyTest1.Checked = False
                                                  f.txtExcelFileNameRanked.Text = Xlsx
                                                  f.UpdateWorkSheetCombo(Xlsx)
                                                  f.UpdateFieldCombos(Xlsx, "", "No", "")
                                                  f.txtSCLFileName.Text = Scl
                                                  f.optGroup1.Checked = True
                                                  f.comboGroupField1.SelectedItem = "Region"
                                                  f.cmdCreateList.PerformClick()
                                                  ' With the Collapse option chosen, the first tree
                                                  ' node is expected not to be expanded.
                                                  f.optCollapse.Checked = True
                                                  Collapsed = Not f.treeConsol.Nodes(0).IsExpanded
                                                  ' Two clicks add two Create entries; Reloaded later
                                                  ' counts rows whose operation is Create and whose
                                                  ' workbook is Xlsx, and 2 is expected after the save
                                                  ' and reload.
                                                  f.cmdAddToConsolPak.PerformClick()
                                                  f.cmdAddToConsolPak.PerformClick()
                                                  f.SaveConsolPak(Pak)
                                                  ' A third entry is written straight into the saved
                                                  ' pak as a Calculate step naming Calc.SCL, which is
                                                  ' never made; the grid is cleared and the pak
                                                  ' reloaded before Run, and no Calc.SCL is expected
                                                  ' afterwards.
                                                  WriteINIString(Pak, "Overall", "NumEntries", "3")
                                                  WriteINIString(Pak, "Entry3", "Operation", "Calculate")
                                                  WriteINIString(Pak, "Entry3", "GlobConsolListFileName", Calc)
                                                  f.gridConsolPak.Rows.Clear()
                                                  f.GetConsolPak(Pak)
                                                  Reloaded = f.gridConsolPak.Rows.Cast(Of DataGridViewRow)().Count(Function(row) CStr(row.Cells(0).Value) = "Create" AndAlso CStr(row.Cells(2).Value) = Xlsx)
                                                  f.cmdRun.PerformClick()
                                                  ' The spec in Regions.SCL is pointed at Two.xlsx and
                                                  ' read back into the window; the selected worksheet
                                                  ' is expected to be Sheet1 and not the added sheet.
                                                  WriteINIString(Scl, "CreateList", "MasterXLSFileName", Two)
                                                  f.ReadInCreateListSpecs(Scl, "CreateList")
                                                  f.ApplyCreateListSpecstoUI()
                                                  Sheet = f.comboWorkSheet.SelectedItem
                                                  f.Close()
                                              End Sub)
            Dashboard.ConsolCreateListToolStripMenuItem.PerformClick()
            ' ReadINIString takes section, key, file. The root section is named after the list
            ' file, and East holds Comp1 and Comp3, so its second child is Comp3.MTX.
            Assert.Equal("East.CON.MTX", ReadINIString("Regions.Con.Mtx", "Childname1", Scl))
            Assert.Equal("2", ReadINIString("East.CON.MTX", "NumChildren", Scl))
            Assert.Equal("Comp3.MTX", ReadINIString("East.CON.MTX", "ChildName2", Scl))
            Assert.Equal(2, Reloaded)
            Assert.Null(EmptyRun)
            Assert.True(Collapsed)
            Assert.False(File.Exists(Calc))
            Assert.Equal("Sheet1", Sheet)
            Assert.Null(MixedRun)
            Assert.Equal(4, MixedFields)
            ' With the East filter, the Mixed root has one child and its second child name is
            ' empty.
            Assert.Equal("East.CON.MTX", ReadINIString("Mixed.Con.Mtx", "Childname1", MixedScl))
            Assert.Equal("", ReadINIString("Mixed.Con.Mtx", "Childname2", MixedScl))
            Assert.Equal("Comp3.MTX", ReadINIString("East.CON.MTX", "ChildName2", MixedScl))
        Finally
            GlobDoingSpecialProfileFile = False
            GlobSpecialProfileFileName = ""
            Timer.Stop()
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ListBuilderNamesTheRootAfterTheFileAndGroupsByOneOrTwoFieldsOrNone()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Folder As String = NewTempFolder()
            Dim Xlsx As String = MakeCompanyWorkbook(Folder)
            Dim Flat As String = Path.Combine(Folder, "Flat.SCL"), Nested As String = Path.Combine(Folder, "Nested.SCL")
            ' Group count 0 gives a flat list whose root is named after the output file,
            ' Flat.Con.Mtx; the spec path none.ini is not created here, and all three companies
            ' appear in workbook order.
            Assert.Equal("OK", CreateSCLFile(Xlsx, "", 0, "", "", Flat, Path.Combine(Folder, "none.ini"), "CreateList", "10/31/2026"))
            Assert.Equal("Flat.Con.Mtx", ReadINIString("Root", "Name", Flat))
            Assert.Equal({"Comp1.MTX", "Comp2.MTX", "Comp3.MTX"}, {1, 2, 3}.Select(Function(n) ReadINIString("Flat.Con.Mtx", "Childname" & n, Flat)))
            ' Grouping by Region then Size splits East into East-Large and East-Small; East-Large
            ' is expected first although the first East row, Comp1, is Small, and it holds Comp3.
            Assert.Equal("OK", CreateSCLFile(Xlsx, "", 2, "Region", "Size", Nested, Path.Combine(Folder, "none.ini"), "CreateList", "10/31/2026"))
            Assert.Equal("Nested.Con.Mtx", ReadINIString("Root", "Name", Nested))
            Assert.Equal({"East-Large.CON.MTX", "East-Small.CON.MTX"}, {1, 2}.Select(Function(n) ReadINIString("East.CON.MTX", "ChildName" & n, Nested)))
            Assert.Equal("Comp3.MTX", ReadINIString("East-Large.CON.MTX", "ChildName1", Nested))
            ' A group field missing from the header row gives an error string naming it instead of
            ' "OK".
            Assert.Equal("Error - Field1 not found - Owner", CreateSCLFile(Xlsx, "", 1, "Owner", "", Nested, Path.Combine(Folder, "none.ini"), "CreateList", "10/31/2026"))
            ' A list filtered by its second rule alone keeps the rows that rule passes.
            Dim Spec As String = Path.Combine(Folder, "Spec.ini"), Filtered As String = Path.Combine(Folder, "Filtered.SCL")
            ' The line Filter2Operator== sets that key to "="; no Filter1 keys are written.
            File.WriteAllLines(Spec, {"[CreateList]", "Filter2ApplyThisTest=Yes", "Filter2Field=Region", "Filter2Operator==", "Filter2Val1=East"})
            Assert.Equal("OK", CreateSCLFile(Xlsx, "", 0, "", "", Filtered, Spec, "CreateList", "10/31/2026"))
            ' Comp2 is West, so only Comp1 and Comp3 pass the rule.
            Assert.Equal({"Comp1.MTX", "Comp3.MTX"}, {1, 2}.Select(Function(n) ReadINIString("Filtered.Con.Mtx", "Childname" & n, Filtered)))
        Finally
            CloseDashboard()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the Mediator from the Modules menu on a list (its lines given) over companies 1, 2 and 4 in a temp
    ''' folder made the data path, the open model being company 1; returns the folder.
    ''' </summary>
    Private Shared Function RunMediator(Dashboard As frmDashboard, ParamArray SclLines() As String) As String
        ' Comp1.MTX is copied under each node's name so that a matrix file exists for the root and
        ' both groups before the run.
        Dim Folder As String = NewTempFolder()
        MakeCompanies(Folder, 1, 2, 4)
        For Each Node As String In {"Small.Con.Mtx", "East.CON.MTX", "West.CON.MTX"}
            File.Copy(Path.Combine(Folder, "Comp1.MTX"), Path.Combine(Folder, Node))
        Next
        ' Company 1 is loaded into hMatrixSales, the value PercentileOf divides by.
        GetMatrix(hMatrixSales, Path.Combine(Folder, "Comp1.MTX"))
        File.WriteAllLines(Path.Combine(Folder, "Small.SCL"), SclLines)
        ' GlobDataPath is changed here and not restored, so callers save and restore it.
        GlobDataPath = Folder & "\"
        Dim Timer As Timer = CloseMessageBoxes()
        ' The handler sets the list path, clicks Calc and closes the window; the Timer clears
        ' message boxes raised meanwhile and is stopped once the menu click returns.
        WhenShown(Of frmMediator)(Sub(f)
                                      f.txtSCLFileName.Text = Path.Combine(Folder, "Small.SCL")
                                      f.cmdCalc.PerformClick()
                                      f.Close()
                                  End Sub)
        Dashboard.MediatorToolStripMenuItem.PerformClick()
        Timer.Stop()
        Return Folder
    End Function

    ''' <summary>Cell (1, 1) of a node's percentile file (code 11 is the median, 21 the highest), as a multiple of company 1's.</summary>
    Private Shared Function PercentileOf(Folder As String, Node As String, CodeIndex As Integer) As Double
        ' CreateMatrix returns a handle that GetMatrix fills; DestroyMatrix frees it after the
        ' ratio is read.
        Dim Percentile As Integer = CreateMatrix(1, 0, 0)
        GetMatrix(Percentile, Path.Combine(Folder, Node & "-" & GlobPercentileCode(CodeIndex) & ".DPF"))
        PercentileOf = GetCleanCellVal(Percentile, 1, 1) / GetCleanCellVal(hMatrixSales, 1, 1)
        DestroyMatrix(Percentile)
    End Function

    <Fact>
    Public Sub MediatorGivesEachGroupItsOwnCompaniesAndTheRootAllOfThem()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim SavedDataPath As String = GlobDataPath
        Try
            Dim Folder As String = RunMediator(Dashboard, "[Root]", "Name=Small.Con.Mtx", "[Small.Con.Mtx]", "NumChildren=2",
                                               "ChildName1=East.CON.MTX", "ChildName2=West.CON.MTX",
                                               "[East.CON.MTX]", "NumChildren=2", "ChildName1=Comp1.MTX", "ChildName2=Comp4.MTX",
                                               "[West.CON.MTX]", "NumChildren=1", "ChildName1=Comp2.MTX")
            ' The expected ratios fit companies whose cell (1, 1) is 1, 2 and 4 times company 1's:
            ' the root over {1, 2, 4} has median 2 and top 4, East over {1, 4} top 4, and West
            ' over {2} top 2.
            Assert.Equal(2, PercentileOf(Folder, "Small", 11))
            Assert.Equal(4, PercentileOf(Folder, "Small", 21))
            Assert.Equal(4, PercentileOf(Folder, "East", 21))
            Assert.Equal(2, PercentileOf(Folder, "West", 21))
            Assert.True(File.Exists(Path.Combine(Folder, "Small.zip")))
            ' A member whose columns sit one to the right (an extra first column) is still counted in column 1.
            Dim Shifted As Integer = CreateMatrix(1, 0, 0)
            GetMatrix(Shifted, Path.Combine(Folder, "Comp4.MTX"))
            ' One column is inserted at position 1 in company 4's matrix before it is saved back
            ' and the medians recalculated from the same list; East's top ratio must still be 4.
            InsertCols(Shifted, 1, 1)
            SaveMatrix(Shifted, Path.Combine(Folder, "Comp4.MTX"), 1)
            DestroyMatrix(Shifted)
            Dim Timer As Timer = CloseMessageBoxes()
            CalcAllMedians(Path.Combine(Folder, "Small.SCL"))
            Timer.Stop()
            Assert.Equal(4, PercentileOf(Folder, "East", 21))
        Finally
            ' The data path changed by RunMediator is put back.
            GlobDataPath = SavedDataPath
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub EachPictureOfMyAppletsOpensItsWindow()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Timer As Timer = CloseMessageBoxes()
        Try
            Dim Applets As New frmMyApplets
            Applets.Show()
            ' Each key is a picture control name on frmMyApplets and each value the form type its
            ' click should open.
            Dim Expected As New Dictionary(Of String, Type) From {
                {"imgAskColName", GetType(frmAskColName)}, {"imgAskRowName", GetType(frmAskRowName)}, {"imgAskWorksheet", GetType(frmAskWorkSheet)},
                {"imgCompanySelector", GetType(frmCompanySelector)}, {"imgCompanySetup", GetType(frmCompanySetup)}, {"imgDisplayHelp", GetType(frmDisplayHelp)},
                {"imgDisplayWebpage", GetType(frmDisplayWebPage)}, {"imgEdit", GetType(frmEdit)}, {"imgRowMapTool", GetType(frmRowMapTool)},
                {"imgReports", GetType(frmReports)}, {"imgSelectMonthYear", GetType(frmSelectMonthYear)}, {"imgShowPrompts", GetType(frmShowPrompts)},
                {"imgUserSetup", GetType(frmUserPreferences)}}
            For Each Applet In Expected
                ' Controls.Find searches nested containers; Single fails the test unless exactly
                ' one PictureBox has that name.
                Dim Picture As PictureBox = Applets.Controls.Find(Applet.Key, True).OfType(Of PictureBox)().Single()
                ClickOn(Picture)
                ' Applet.Key is the failure message, naming the picture whose window did not open.
                Assert.True(System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType() Is Applet.Value), Applet.Key)
            Next
            ' The link is reset to unvisited and its private LinkClicked handler called through
            ' reflection with the first link, as a LinkLabel has no public method to click it; the
            ' Add New Applet window should then be open.
            Applets.LinkLabel1.Links(0).Visited = False
            Dim Link As Reflection.MethodInfo = GetType(frmMyApplets).GetMethod("LinkLabel1_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Link.Invoke(Applets, {Applets.LinkLabel1, New LinkLabelLinkClickedEventArgs(Applets.LinkLabel1.Links(0))})
            Assert.True(System.Windows.Forms.Application.OpenForms.OfType(Of frmAddNewApplet)().Any())
        Finally
            Timer.Stop()
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub SelectMonthYearListsTheMonths()
        OpenDashboard()
        Try
            Dim Applets As New frmMyApplets
            Applets.Show()
            ' WindowErrors runs the click and returns what went wrong, and nothing is expected.
            Assert.Empty(WindowErrors(Sub() ClickOn(Applets.imgSelectMonthYear)))
            Dim Months As ComboBox = System.Windows.Forms.Application.OpenForms.OfType(Of frmSelectMonthYear)().Single().comboLastAct
            ' Entry 0 of LongMONTHNAMES is skipped; entries 1 to 12 must equal the combo items in
            ' order.
            Assert.Equal(LongMONTHNAMES.Skip(1).Take(12), Months.Items.Cast(Of String)())
        Finally
            CloseDashboard()
        End Try
    End Sub

    ''' <summary>The Column Set List Editor, opened as its menu item does (hidden at the free tier).</summary>
    <Fact>
    Public Sub ColumnSetListEditorListsTheColumnSets()
        OpenDashboard()
        Try
            Dim Listed As New List(Of String)
            WhenShown(Of frmEditReportList)(Sub(f)
                                                ' Each row is kept as name|file from its first two
                                                ' cells before the window closes.
                                                Listed.AddRange(f.gridRepList.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value) & "|" & CStr(r.Cells(1).Value)))
                                                f.Close()
                                            End Sub)
            ' GlobInsertStr is set to "ColSets" before ShowDialog, and the form is opened through
            ' its My.Forms default instance.
            GlobInsertStr = "ColSets"
            Assert.Empty(WindowErrors(Sub() WindowsApplication1.My.MyProject.Forms.frmEditReportList.ShowDialog()))
            Assert.Contains("Current Year by Month|Sample-CY.Rep", Listed)
        Finally
            CloseDashboard()
        End Try
    End Sub
End Class
