''' <summary>
''' The main window's remaining file, edit and toolbox jobs on a copy of the sample model: Save Company As, Exit with
''' its save prompt, Export Transposed for Power BI, Save/Restore Forecast, Copy, Sort, Zero Matrix, Calculate all
''' files in folder, the EXCEL button, Edit Matrix Variables, Add graph to report package and choosing or creating the
''' default package.
''' </summary>
Public Class DashboardFileTests

    ''' <summary>
    ''' Row and column numbers in the model's matrix, row first as Cell and PutCell take them:
    ''' SalesA and Rent are rows, FirstProj is the first projection column.
    ''' </summary>
    Private Const SalesA As Short = 1, Rent As Short = 8, FirstProj As Short = 35

    <Fact>
    Public Sub SaveAsWritesTheModelUnderTheNewNameAndWorksOnIt()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim NewFile As String = Path.Combine(NewTempFolder(), "Copy.MTX")
            ' A value is written before the save so that finding it in the new file shows the save
            ' wrote the model held in memory.
            PutCell(hMatrixSales, 4321, Rent, FirstProj)
            ' The save dialog's answer, the new path, is arranged before the click that opens it.
            AnswerDialog("Save", NewFile)
            Dashboard.SaveCompanyAsToolStripMenuItem.PerformClick()
            ' After the save both the current file name and the recent-files menu entry follow the
            ' new name, so later work goes to the copy.
            Assert.Equal(NewFile, FMFileName)
            Assert.Equal(NewFile, Dashboard.RecentToolStripMenuItem.Text)
            ' The new file is read into a separate matrix so the check does not read the one still
            ' open; it is destroyed before the assert so a failure leaves no matrix behind.
            Dim Saved As Integer = CreateMatrix(1, 0, 0)
            GetMatrix(Saved, NewFile)
            Dim Value As Double
            GetCell(Saved, Value, Rent, FirstProj)
            DestroyMatrix(Saved)
            Assert.Equal(4321.0, Value)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub AZippedModelOpensAgainOverTheFilesItsFirstOpenExtracted()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Joined with "\" as the program joins its paths (MONO_IOMAP maps them).
            Dim Model As String = Path.Combine(NewTempFolder(), "Zipped.MTX").Replace("/", "\")
            PutCell(hMatrixSales, 4321, Rent, FirstProj)
            SaveMatrix(hMatrixSales, Model, 1)
            ' Once the model is zipped and the plain file deleted, only the zip is left, so the
            ' first open has to extract the model.
            SaveZip(Model)
            File.Delete(Model)
            ' The second open finds the model the first one extracted beside the zip.
            For Each Time As Integer In {1, 2}
                ' Zeroing the cell on each pass means the assert can only pass if that open loaded
                ' the value again.
                PutCell(hMatrixSales, 0, Rent, FirstProj)
                AnswerDialog("Open", Path.ChangeExtension(Model, ".Zip"))
                ' No window error may be reported during either open.
                Assert.Empty(WindowErrors(Sub() Dashboard.OpenCompanyToolStripMenuItem.PerformClick()))
                Assert.Equal(4321.0, Cell(Rent, FirstProj))
            Next
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ExitAsksToSaveCancelKeepsTheWindowAndNoClosesIt()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            PutCell(hMatrixSales, 4321, Rent, FirstProj)
            ' The change flag is set by hand so Exit has something to ask about.
            FMChangedForSave = True
            Dim Seen As New List(Of String)
            ' Seen collects the text of the message box shown, so its exact wording can be
            ' checked.
            AnswerDialog("Cancel", Kind:="MessageBoxForm", Seen:=Seen)
            Dashboard.ExitToolStripMenuItem.PerformClick()
            Assert.Equal({"MTX file has been changed.  Save changes?"}, Seen)
            ' Cancel keeps the window shown; the second Exit, answered No, closes it without
            ' saving.
            Assert.True(Dashboard.Visible)
            AnswerDialog("No", Kind:="MessageBoxForm")
            Dashboard.ExitToolStripMenuItem.PerformClick()
            Assert.False(Dashboard.Visible)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PowerBIExportOfAllTabsWritesOneFilePerTab()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Folder As String = NewTempFolder()
            ' The export dialog is filled and run once it is shown: the all-tabs choice makes it
            ' write one file per tab, named from the given file with the tab appended.
            WhenShown(Of frmExportToPowerBI)(Sub(f)
                                                  f.txtFileName.Text = Path.Combine(Folder, "Out.CSV")
                                                  f.optAllTabRows.Checked = True
                                                  f.cmdExport.PerformClick()
                                              End Sub)
            ' A timer closes any message box the export shows while the click runs, and is stopped
            ' as soon as the click returns.
            Dim Boxes As Timer = CloseMessageBoxes()
            Dashboard.ExportRecordStyleForPowerBIToolStripMenuItem.PerformClick()
            Boxes.Stop()
            ' Names are sorted so the comparison does not depend on the order the folder lists
            ' them in.
            Dim Files As String() = Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
            Assert.Equal({"Out-Tab1.CSV", "Out-Tab2.CSV"}, Files)
            ' Each tab's file has the rows of its own tab as columns.
            Assert.StartsWith("Date,Column Type,Time Period,Company,""Sales - Product A"",", File.ReadAllText(Path.Combine(Folder, "Out-Tab1.CSV")))
            Dim Tab2 As String() = File.ReadAllLines(Path.Combine(Folder, "Out-Tab2.CSV"))
            Assert.Equal("Date,Column Type,Time Period,Company,""Total Sales"",""Gross Margin"",""Total Operating Expenses"",""Net Income""", Tab2(0))
            ' The first data row starts with the date, the column type, the period, the company
            ' and then the first row's value.
            Assert.StartsWith("10/31/2025,Act,Months,Sample Company,91348,", Tab2(1))
        Finally
            WindowsApplication1.My.MyProject.Forms.frmExportToPowerBI = Nothing ' the closed dialog's default instance
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub RestoreForecastPutsBackTheSavedProjections()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The cell's value before the forecast is saved, to compare with after the restore.
            Dim Saved As Double = Cell(Rent, FirstProj)
            Dim Seen As New List(Of String)
            AnswerDialog("OK", Kind:="MessageBoxForm", Seen:=Seen)
            Dashboard.LogProjectionsToolStripMenuItem.PerformClick()
            ' The confirmation names the log file, which is then offered as the file to open.
            Assert.Equal("Forecast saved in: " & globProjLoggingFileName, Seen(0))
            ' Adding 1000 makes the cell differ from the saved forecast, so the restore has to
            ' change it back.
            PutCell(hMatrixSales, Saved + 1000, Rent, FirstProj)
            AnswerDialog("Open", Path.GetFullPath(globProjLoggingFileName))
            Dashboard.RestoreProjectionsToolStripMenuItem.PerformClick()
            Assert.Equal(Saved, Cell(Rent, FirstProj))
        Finally
            ' The log file is deleted only when a name was set, as the save may have failed before
            ' setting one.
            If globProjLoggingFileName <> "" Then File.Delete(globProjLoggingFileName)
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub CopyPutsTheSelectionOnTheClipboard()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.CopyToolStripMenuItem.PerformClick()
            Dim All As String = Clipboard.GetText()
            Dashboard.CopyCellsOnlyToolStripMenuItem.PerformClick()
            Dim Cells As String = Clipboard.GetText()
            ' Copy takes the column header and the row name with the selected cell; Copy Cells
            ' Only takes the value alone.
            Assert.Equal(vbTab & "Oct 2026" & vbCrLf & """Sales - Product A""" & vbTab & "53324.0000000", All.TrimEnd())
            Assert.Equal("53324.0000000", Cells.TrimEnd())
        Finally
            CloseDashboard()
        End Try
    End Sub

    ' The matrix rows the grid shows in its first four rows, in the grid's order, and their values in the column sorted on.
    Private Shared Function GridValues(Col As Short) As Double()
        Return Enumerable.Range(1, 4).Select(Function(r)
                                                 Dim MtxRow As Short, MtxCol As Short
                                                 ' IFMGetCellAddress gives the matrix row and column
                                                 ' behind grid row r and column Col, so the values
                                                 ' follow the grid's order even after rows are moved.
                                                 IFMGetCellAddress(hInput, CShort(r), Col, MtxRow, MtxCol)
                                                 Return Cell(MtxRow, MtxCol)
                                             End Function).ToArray()
    End Function

    <Fact>
    Public Sub ExcelButtonAppendsTheSelectedCellsUnderTheirNamesToAWorkbook()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ClickOn(Dashboard.CmdDrillUp)
            ClickOn(Dashboard.CmdDrillUp)
            ' One workbook headed by the company and file, then a column-name row and a row per selected row, each click.
            Dim Sheet As Object = GetType(frmDashboard).GetField("GlobXLSFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dashboard).ActiveSheet
            Dim Rows As String() = Enumerable.Range(1, 7).Select(Function(r) CStr(Sheet.Cells(r, 1).Value) & "," & CStr(Sheet.Cells(r, 2).Value)).ToArray()
            ' Rows 1-2 are the heading, rows 3-4 and 5-6 the two clicks' blocks, and the empty row
            ' 7 shows nothing more was appended.
            Assert.Equal({"Sample Company,", FMFileName & ",", ",Oct 2026", "Sales - Product A,53324", ",Oct 2026", "Sales - Product A,53324", ","}, Rows)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub EditMatrixVariablesWritesTheEditedValueIntoTheSavedModel()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            WhenShown(Of frmEditMatrixVars)(Sub(f)
                                                f.listMatrixVarNames.SelectedItem = "CompName"
                                                f.txtVarValue.Text = "Acme Widgets"
                                                f.cmdOK.PerformClick()
                                            End Sub)
            Dashboard.EditMatrixVariablesToolStripMenuItem.PerformClick()
            ' The edit reaches the file only with the save, which writes each variable as a
            ' Var=name|value line.
            Dashboard.SaveCompanyToolStripMenuItem.PerformClick()
            Assert.Contains("Var=CompName|Acme Widgets", File.ReadAllLines(FMFileName))
        Finally
            WindowsApplication1.My.MyProject.Forms.frmEditMatrixVars = Nothing ' the closed dialog's default instance
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub SortOrdersTheSelectedRowsDownAndTheNextSortUp()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The grid is taken as the visible one with more than four rows, so the four rows
            ' selected below exist.
            Dim Grid As DataGridView = AllControls(Dashboard).OfType(Of DataGridView)().First(Function(g) g.Visible AndAlso g.RowCount > 4)
            Grid.ClearSelection()
            For r As Integer = 0 To 3
                Grid.Rows(r).Cells(2).Selected = True
            Next
            Dim Before As Double() = GridValues(3)
            Dashboard.SortToolStripMenuItem.PerformClick()
            ' The first Sort orders the selected rows by value from high to low, the second from
            ' low to high.
            Assert.Equal(Before.OrderByDescending(Function(v) v), GridValues(3))
            Dashboard.SortToolStripMenuItem.PerformClick()
            Assert.Equal(Before.OrderBy(Function(v) v), GridValues(3))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ZeroMatrixClearsEveryCellAfterYes()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            AnswerDialog("Yes", Kind:="MessageBoxForm")
            Dashboard.ZeroMatrixToolStripMenuItem.PerformClick()
            ' One history cell and one projection cell, in different rows, stand for the whole
            ' matrix.
            Assert.Equal(0.0, Cell(Rent, 1))
            Assert.Equal(0.0, Cell(SalesA, FirstProj))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub CalculateAllFilesInFolderSavesEachModelUnderTheOpenModel()
        OpenDashboard()
        Try
            Dim Folder As String = NewTempFolder()
            ' Both copies get a different model name, so finding the open model's name in B
            ' afterwards shows it was saved again under the open model.
            Dim Lines As String() = File.ReadAllLines(FMFileName).Select(Function(l) If(l = "Var=ModelName|Sample", "Var=ModelName|Old", l)).ToArray()
            File.WriteAllLines(Path.Combine(Folder, "A.MTX"), Lines)
            File.WriteAllLines(Path.Combine(Folder, "B.MTX"), Lines)
            ' Two files were put in the folder, so the count returned is 2; the folder is passed
            ' with a trailing backslash, as the program joins its paths.
            Assert.Equal(2S, CalculateAllFilesInFolder(Folder & "\", ""))
            Assert.Contains("Var=ModelName|Sample", File.ReadAllLines(Path.Combine(Folder, "B.MTX")))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub AddGraphToReportPackageWritesTheChartToTheDefaultPackage()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The default package is set to a file in a new folder, so the report count starts
            ' from nothing.
            GlobDefReportPackage = Path.Combine(NewTempFolder(), "Def.RPK")
            ClickOn(Dashboard.imgAddtoRP)
            ' The picture adds one graph; the four-quadrant item then adds four more, making 5.
            Assert.Equal("1", Dashboard.lblNumReports.Text)
            AnswerDialog("OK", Kind:="MessageBoxForm")
            Dashboard.Add4QuadGraphsToCollectionToolStripMenuItem.PerformClick()
            Assert.Equal("5", Dashboard.lblNumReports.Text)
            Assert.Contains("RowName1=Sales - Product A", File.ReadAllLines(GlobDefReportPackage))
            Assert.Contains("4QuadSpecial2=Yes", File.ReadAllLines(GlobDefReportPackage))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingAPackageMakesItTheDefaultAndNewCreatesOne()
        Dim Dashboard As frmDashboard = OpenDashboard()
        ' The profile's text and the user path are kept, to be put back in Finally.
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName), ProfileText As String = File.ReadAllText(Profile)
        Dim UserPath As String = GlobUserPath
        Try
            ' New packages are made under the user path, so it is moved to an empty folder.
            GlobUserPath = NewTempFolder() & "/"
            Dashboard.comboRPK.Items.Add("Other.RPK")
            Dashboard.comboRPK.SelectedIndex = Dashboard.comboRPK.Items.Count - 1
            ' Selecting a listed package makes it the default at once, joined to the user path.
            Assert.Equal(GlobUserPath & "Other.RPK", GlobDefReportPackage)
            WhenShown(Of frmNewRPK)(Sub(f)
                                        f.txtName.Text = "Mine"
                                        f.txtDescription.Text = "My graphs"
                                        f.cmdOK.PerformClick()
                                    End Sub)
            ' Selecting index 0 here opens the new-package dialog answered above, which creates
            ' Mine.RPK and makes it the default.
            Dashboard.comboRPK.SelectedIndex = 0
            Assert.Equal(GlobUserPath & "Mine.RPK", GlobDefReportPackage)
            Assert.Equal("Mine.RPK", Dashboard.comboRPK.SelectedItem)
            Assert.Contains("ReportType1=Graph Control", File.ReadAllLines(GlobDefReportPackage))
            ' The choice is also written to the profile as the last report package.
            Assert.Contains("LastReportPackage=" & GlobDefReportPackage, File.ReadAllText(Profile))
        Finally
            WindowsApplication1.My.MyProject.Forms.frmNewRPK = Nothing ' the closed dialog's default instance
            File.WriteAllText(Profile, ProfileText)
            GlobUserPath = UserPath
            CloseDashboard()
        End Try
    End Sub
End Class
