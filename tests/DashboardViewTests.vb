' Drive the main window's view, search, forecast, budget-copy, note, help, consolidation and graph
' controls on a copy of the sample model, then check the grid headers, matrix cells, global
' settings and files each control leaves. Each test opens the window first and closes it in
' Finally; several read the user profile or a global first and put it back there. Forecast tests
' hand the Forecast helper a method option and a function of the column number that gives each
' history value, and compare the projection columns it returns with arithmetic on that function.
' Cells are read row first, with the constants below naming sample rows and columns.
Imports System.IO

''' <summary>
''' The main window's view and forecast jobs not covered elsewhere (modes, ranges, zoom, find, logic, slideshow,
''' the other forecast methods and Undo, forecast settings, copies between projections and budget, notes, help, licence)
''' on a copy of the sample model.
''' </summary>
Public Class DashboardViewTests

    ''' <summary>
    ''' SalesA and Rent are rows; columns up to LastHist are history and FirstProj to LastProj are
    ''' the 14 projection columns that follow it.
    ''' </summary>
    Private Const SalesA As Short = 1, Rent As Short = 8, LastHist As Short = 34, FirstProj As Short = 35, LastProj As Short = 48

    ''' <summary>
    ''' Column header texts of the first grid in the grid box; comparing them tells which columns a
    ''' mode or range shows.
    ''' </summary>
    Private Shared Function Headers(Dashboard As frmDashboard) As List(Of String)
        Dim Grid As DataGridView = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First()
        Return Grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText).ToList()
    End Function

    <Fact>
    Public Sub ModeButtonsShowTheirOwnColumns()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Act As List(Of String) = Headers(Dashboard)
            Dashboard.cmdProjections.PerformClick()
            Dim Proj As List(Of String) = Headers(Dashboard)
            ' CY is clicked after NY, so the headers checked are those of the switch back to the
            ' current budget year.
            Dashboard.cmdBudTypeNY.PerformClick()
            Assert.Equal("NY", GlobBudType)
            Dashboard.cmdBudTypeCY.PerformClick()
            Dim CY As List(Of String) = Headers(Dashboard)
            Assert.Equal("Bud", GlobActProjBud)
            ' Actuals, projections and the current-year budget each show a different set of
            ' columns.
            Assert.NotEqual(Act, Proj)
            Assert.NotEqual(Proj, CY)
            Assert.Contains("Jan 2026 Bud", CY)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub YearsInActualsListTheYearsWhenTheModelHasNoAdditionalYears()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' LastAddlYear of 0 stands for a model with no additional years; the Years button must
            ' still fill the first-column list without an error.
            SetMatrixVar(hMatrixSales, "LastAddlYear", "0")
            Assert.Empty(WindowErrors(Sub() Dashboard.cmdYears.PerformClick()))
            Assert.NotEmpty(Dashboard.comboFirstColName.Items)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub SmallMediumLargeWidenTheRangeAndThePlusPictureAddsAColumn()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.cmdSmall.PerformClick()
            Dim Small As Integer = Headers(Dashboard).Count
            Dashboard.cmdMedium.PerformClick()
            Dim Medium As Integer = Headers(Dashboard).Count
            Dashboard.cmdLarge.PerformClick()
            Dim Large As List(Of String) = Headers(Dashboard)
            ' Each wider setting shows more columns; the message gives the three counts when the
            ' check fails.
            Assert.True(Small < Medium AndAlso Medium < Large.Count, Small & " " & Medium & " " & Large.Count)
            ' Going back to Medium first gives a known count for the plus and minus pictures to
            ' change by one.
            Dashboard.cmdMedium.PerformClick()
            ClickOn(Dashboard.pictLeftPlus)
            ' A one-column change leaves the named sizes and sets the range to Custom.
            Assert.Equal("Custom", GlobSmallMediumLarge)
            Assert.Equal(Medium + 1, Headers(Dashboard).Count)
            ClickOn(Dashboard.pictLeftMinus)
            Assert.Equal(Medium, Headers(Dashboard).Count)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ZoomScalesTheCellTextAndRows()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The test only needs the later zoom item to give larger text and taller rows than the
            ' earlier one.
            Dashboard.ToolStripMenuItem10.PerformClick()
            Dim Row As DataGridViewRow = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First().Rows(0)
            Dim SmallText As Single = Row.Cells(0).InheritedStyle.Font.Size, SmallRow As Integer = Row.Height
            Dashboard.ToolStripMenuItem5.PerformClick()
            Row = Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First().Rows(0)
            Assert.True(Row.Cells(0).InheritedStyle.Font.Size > SmallText, SmallText & " " & Row.Cells(0).InheritedStyle.Font.Size)
            Assert.True(Row.Height > SmallRow, SmallRow & " " & Row.Height)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub FindMovesToTheRowAndKeepsTheSearch()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Lower-case text is enough to land on the Rent row.
            Dashboard.comboRecentSearch.Text = "rent"
            ClickOn(Dashboard.pictFindRow)
            Dim Row As Short, Col As Short
            IFMGetFocusCell(hInput, Row, Col)
            Assert.Equal(Rent, Row)
            ' The search is kept in the recent list after the find.
            Assert.Contains("rent", Dashboard.comboRecentSearch.Items.Cast(Of Object)().Select(Function(i) CStr(i)))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ThreeSearchesComeBackAfterARestart()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim Saved As String = File.ReadAllText(Profile)
        Try
            For Each Search As String In {"rent", "marketing", "utilities"}
                Dashboard.comboRecentSearch.Text = Search
                ClickOn(Dashboard.pictFindRow)
            Next
            ' Closing the window and showing it again acts as a restart, so the list must come
            ' back from the profile, newest first.
            CloseDashboard()
            Dashboard = ShowDashboard()
            Assert.Equal({"utilities", "marketing", "rent"}, Dashboard.comboRecentSearch.Items.Cast(Of String)().Take(3))
        Finally
            CloseDashboard()
            ' The profile is written back after the close, so anything the close itself writes is
            ' replaced too.
            File.WriteAllText(Profile, Saved)
        End Try
    End Sub

    <Fact>
    Public Sub TwoMinuteDrillCountsTheGraphsStepped()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The arrows that step the graphs are shown in Boomer mode.
            Dashboard.BoomerModeToolStripMenuItem.PerformClick()
            ClickOn(Dashboard.pictFootball)
            Dashboard.cmdGoRight.PerformClick()
            Dashboard.cmdGoRight.PerformClick()
            ' The count label may only change once queued messages are handled, so messages are
            ' pumped for up to three seconds until it reads 2.
            Dim Limit As Date = Now.AddSeconds(3)
            Do While Dashboard.lblGrCount.Text <> "2" AndAlso Now < Limit
                Application.DoEvents()
            Loop
            Assert.Equal("2", Dashboard.lblGrCount.Text)
        Finally
            ' The drill flag is cleared and Boomer mode turned off again, so the next test starts
            ' outside both.
            GlobDoing2MD = False
            Dashboard.BoomerModeToolStripMenuItem.PerformClick()
            CloseDashboard()
        End Try
    End Sub

    ''' <summary>
    ''' The main window's Load checks the licence before the profile is read; a new application domain gives
    ''' GetLicenseStatus the program's state at that point.
    ''' </summary>
    <Fact>
    Public Sub ExpiredLicenceAtStartUpIsExpired()
        ' The new domain reuses the current setup so it can load the same assemblies.
        Dim Fresh As AppDomain = AppDomain.CreateDomain("StartUp", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            ' DoCallBack runs a shared method inside the new domain; as it returns nothing, the
            ' status comes back through the domain's SetData and GetData.
            Fresh.DoCallBack(AddressOf StatusOfExpiredLicence)
            Assert.Equal(-1, CInt(Fresh.GetData("Status")))
        Finally
            ' Unloading drops the domain and everything loaded in it, even when the assert fails.
            AppDomain.Unload(Fresh)
        End Try
    End Sub

    Private Shared Sub StatusOfExpiredLicence()
        ' The key carries a date long past, which the test expects GetLicenseStatus to report as
        ' -1.
        AppDomain.CurrentDomain.SetData("Status", GetLicenseStatus("1/1/2000,Org,John,Sample,Pro"))
    End Sub

    <Fact>
    Public Sub ShowLogicPrintsTheFocusRowsLogic()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Row 12 at the last history column is the focus row whose logic is printed; the
            ' asserted text shows it is Net Income.
            IFMSetFocusCell(hInput, hMatrixSales, 12, LastHist)
            Dashboard.cmdFX.PerformClick()
            Assert.StartsWith("1. ", Dashboard.txtFunction.Text)
            ' Steps are numbered from "1. ", and the text ends with the focus row's name and its
            ' formula.
            Assert.EndsWith("Net Income" & vbCrLf & """Net Income"" = ""Gross Margin"" - ""Total Operating Expenses""", Dashboard.txtFunction.Text)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PlayStepsTheChartOnATimerAndPauseStopsIt()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ClickOn(Dashboard.PictPlay)
            ' While playing, the timer runs and the pause picture is shown; pausing stops the
            ' timer.
            Assert.True(Dashboard.Timer1.Enabled)
            Assert.True(Dashboard.pictPause.Visible)
            ClickOn(Dashboard.pictPause)
            Assert.False(Dashboard.Timer1.Enabled)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub BoomerModeAndSplitScreenSwitchTheLayout()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.BoomerModeToolStripMenuItem.PerformClick()
            ' The history/budget/projection button is visible only in Boomer mode, and each click
            ' moves one step forward, here to Proj and then Bud.
            Assert.True(Dashboard.cmdHistBudProj.Visible)
            Dashboard.cmdHistBudProj.PerformClick()
            Assert.Equal("Proj", GlobActProjBud)
            Dashboard.cmdHistBudProj.PerformClick()
            Assert.Equal("Bud", GlobActProjBud)
            ' The label steps back the other way.
            ClickOn(Dashboard.lblHistBudProj)
            Assert.Equal("Proj", GlobActProjBud)
            ClickOn(Dashboard.lblHistBudProj)
            ' From Bud, three label clicks go to Proj, then Act, then round again to Bud.
            Assert.Equal("Act", GlobActProjBud)
            ClickOn(Dashboard.lblHistBudProj)
            Assert.Equal("Bud", GlobActProjBud)
            Dashboard.BoomerModeToolStripMenuItem.PerformClick()
            Assert.False(Dashboard.cmdHistBudProj.Visible)
            ' Split -> Grid -> Graph -> Split.
            Dim Widths As New List(Of Integer)
            For i As Integer = 1 To 3
                Dashboard.SplitScreenToolStripMenuItem.PerformClick()
                Widths.Add(Dashboard.SplitContainer1.SplitterDistance)
            Next
            Assert.Equal(GlobViewModeStr, "Split")
            ' The first click gives the grid view with the largest splitter distance, the second
            ' the graph view with the smallest, and the third returns to Split with a distance
            ' between them.
            Assert.True(Widths(0) > Widths(2) AndAlso Widths(2) > Widths(1), String.Join(" ", Widths))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub YTDAverageFillsTheProjectionsWithTheYearsAverageAndUndoPutsThemBack()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The 14 Sales projections are kept to compare after Undo.
            Dim Before As Double() = Enumerable.Range(FirstProj, LastProj - FirstProj + 1).Select(Function(c) Cell(SalesA, CShort(c))).ToArray()
            ' Stepping onto the row keeps its projections for Undo.
            Dashboard.cmdProjections.PerformClick()
            IFMSetFocusCell(hInput, hMatrixSales, SalesA, FirstProj)
            ClickOn(Dashboard.pictRight)
            ClickOn(Dashboard.pictLeft)
            Dim Projected As Double() = Forecast(Dashboard, Dashboard.optYTDAverage, Function(c) c)
            ' Oct 2026 is the tenth actual month: the year's months are columns 25-34.
            Assert.All(Projected, Sub(v) Assert.Equal(29.5, v, 6))
            Dashboard.UndoToolStripMenuItem.PerformClick()
            ' Undo puts back all 14 projections as they were before the forecast.
            Assert.Equal(Before, Enumerable.Range(FirstProj, LastProj - FirstProj + 1).Select(Function(c) Cell(SalesA, CShort(c))).ToArray())
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub UndoAfterForecastsOnARowPickedInTheGridPutsBackThatRowsProjections()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Before As Double() = Enumerable.Range(FirstProj, LastProj - FirstProj + 1).Select(Function(c) Cell(Rent, CShort(c))).ToArray()
            ' The arrow steps from Rent onto Marketing, then Rent is picked in the grid and forecast twice.
            Dashboard.cmdProjections.PerformClick()
            IFMSetFocusCell(hInput, hMatrixSales, Rent, FirstProj)
            ClickOn(Dashboard.pictRight)
            ' Rent is picked again directly, without the arrows stepping back onto it.
            IFMSetFocusCell(hInput, hMatrixSales, Rent, FirstProj)
            Dashboard.optSimpleTrend.Checked = True
            ' Checking two options in turn runs two forecasts on Rent; one Undo must still return
            ' the projections from before both.
            Dashboard.optSeasonalForecast.Checked = True
            Assert.NotEqual(Before, Enumerable.Range(FirstProj, LastProj - FirstProj + 1).Select(Function(c) Cell(Rent, CShort(c))).ToArray())
            Dashboard.UndoToolStripMenuItem.PerformClick()
            Assert.Equal(Before, Enumerable.Range(FirstProj, LastProj - FirstProj + 1).Select(Function(c) Cell(Rent, CShort(c))).ToArray())
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PercentGrowthAndMovingAverageFollowTheirNumbers()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.txtPercentGrowth.Text = "10"
            Dim Grown As Double() = Forecast(Dashboard, Dashboard.optPercentGrowth, Function(c) 100 + c)
            For c As Integer = FirstProj To LastHist + 12
                ' With history 100 + c, column 35 grows the value twelve months back by 10%: (100
                ' + 35 - 12) * 1.1 = 135.3; only columns 35-46 are checked, as only their month a
                ' year back is history.
                Assert.Equal((100 + c - 12) * 1.1, Grown(c - FirstProj), 6)
            Next
            Dashboard.txtMovingAverage.Text = "3"
            Dim Averaged As Double() = Forecast(Dashboard, Dashboard.optMovingAverage, Function(c) c)
            ' A three-month moving average of columns 32-34 is (32+33+34)/3 = 33, and every
            ' projection keeps that value rather than averaging earlier projections.
            Assert.All(Averaged, Sub(v) Assert.Equal(33.0, v, 6))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub PriorForecastsPutsAForecastSavedInAnEarlierMonthBesideTheProjections()
        Dim Dashboard As frmDashboard = OpenDashboard()
        ' A forecast saved in Oct 2026, the last actual month, is one month back from the next forecast.
        Dim Saved As String = GlobProjLoggingPath & "Sample 2026-10-20-0900.CSV"
        Try
            Dashboard.cmdProjections.PerformClick()
            ' The projections are logged to the named file, which ReadOldForecasts then finds as
            ' one earlier forecast for the last projection column.
            SaveProjLoggingFile(FMFileName, "Yes", Saved)
            Dim Projected As Double = Cell(SalesA, LastProj)
            Assert.Equal(1, ReadOldForecasts(GetAPIString(GetColName(hMatrixSales, LastProj))))
            ' The first spare column is the last column less the number of spares plus one; a last
            ' column of 80 with 4 spares would give 77.
            Dim Spare As Short = CShort(GetMatrixMetrics(hMatrixSales, MM_LastCol)) - GetNumSpares(GlobModelName) + 1
            Assert.Equal("from " & MONTHNAMES(10) & " 2026", GetAPIString(GetColName(hMatrixSales, Spare)))
            ' The spare column is named after the month the forecast was saved in and holds that
            ' forecast's last projection.
            Assert.Equal(Projected, Cell(SalesA, Spare))
        Finally
            ' The path was built with backslashes; they become slashes for the delete.
            File.Delete(Saved.Replace("\", "/"))
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub CopyProjectionsToCurrentYearBudgetAsksAndCopiesTheYearsMonths()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.cmdProjections.PerformClick()
            ' The current year is columns 25-36 (Jan-Oct actual, Nov-Dec projected); its budget is 49-60.
            Dim Year As Double() = Enumerable.Range(25, 12).Select(Function(c) Cell(SalesA, CShort(c))).ToArray()
            ' The budget columns differ first, so the copy can be seen to change them.
            Assert.NotEqual(Year, Enumerable.Range(49, 12).Select(Function(c) Cell(SalesA, CShort(c))).ToArray())
            ' Yes answers the confirmation the copy asks before writing.
            AnswerDialog("Yes", "", "MessageBoxForm")
            Dashboard.CopyProjectionsToCurrentYearBudgetToolStripMenuItem.PerformClick()
            ' All twelve months are copied, actual months as well as projected ones.
            Assert.Equal(Year, Enumerable.Range(49, 12).Select(Function(c) Cell(SalesA, CShort(c))).ToArray())
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub NextYearBudgetIsShownAndTheNextYearCopiesFillItAndTakeItBack()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Next year is projected in columns 37-48; its budget is 61-72.
            Dim Projected As Double() = Enumerable.Range(37, 12).Select(Function(c) Cell(SalesA, CShort(c))).ToArray()
            ' Next year's budget differs from its projections first, so the copy can be seen.
            Assert.NotEqual(Projected, Enumerable.Range(61, 12).Select(Function(c) Cell(SalesA, CShort(c))).ToArray())
            ' Budget › NY shows this year's months, then next year's budget months.
            Dashboard.cmdBudTypeNY.PerformClick()
            ' After the first twelve headers for this year come next year's budget column names,
            ' 61-72, in order.
            Assert.Equal(Enumerable.Range(61, 12).Select(Function(c) GetAPIString(GetColName(hMatrixSales, CShort(c)))), Headers(Dashboard).Skip(12))
            AnswerDialog("Yes", "", "MessageBoxForm")
            Dashboard.CopyProjectionsToNextYearBudgetToolStripMenuItem.PerformClick()
            Assert.Equal(Projected, Enumerable.Range(61, 12).Select(Function(c) Cell(SalesA, CShort(c))).ToArray())
            ' A budget cell changed by hand copies back into January of next year's projections,
            ' column 37, so the reverse copy maps column 61 to 37.
            PutCell(hMatrixSales, 1234, SalesA, 61)
            AnswerDialog("Yes", "", "MessageBoxForm")
            Dashboard.CopyNextYearBudgetToProjectionsToolStripMenuItem.PerformClick()
            Assert.Equal(1234.0, Cell(SalesA, 37))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub CopyCurrentYearBudgetToProjectionsFillsTheYearsProjectedMonths()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.cmdProjections.PerformClick()
            ' Nov and Dec 2026 (columns 35-36) take their budget (59-60); 2027 stays as it was.
            Dim Budget As Double() = {Cell(SalesA, 59), Cell(SalesA, 60)}, Jan2027 As Double = Cell(SalesA, 37)
            ' The projected months differ from their budget first, so the copy can be seen.
            Assert.NotEqual(Budget, {Cell(SalesA, 35), Cell(SalesA, 36)})
            AnswerDialog("Yes", "", "MessageBoxForm")
            Dashboard.CopyCurrentYearBudgetToProjectionsToolStripMenuItem.PerformClick()
            Assert.Equal(Budget, {Cell(SalesA, 35), Cell(SalesA, 36)})
            Assert.Equal(Jan2027, Cell(SalesA, 37))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ForecastSettingsKeepTheForecastToTheChosenMonths()
        ' The shipped profile is kept as bytes because the settings dialog rewrites it, and it is
        ' put back after the window is closed.
        Dim Profile As String = Path.Combine(ProgramPath, "Sample", "UserProfile-Admin.ini"), Shipped As Byte() = File.ReadAllBytes(Profile)
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Before As Double() = Enumerable.Range(FirstProj, LastProj - FirstProj + 1).Select(Function(c) Cell(SalesA, CShort(c))).ToArray()
            ' The dialog limits forecasting to the chosen first and last months.
            WhenShown(Of frmAskForecastPeriods)(Sub(f)
                                                    f.comboFirstForecastMonth.SelectedItem = "Jan 2027"
                                                    f.comboLastForecastMonth.SelectedItem = "Jun 2027"
                                                    f.cmdOK.PerformClick()
                                                End Sub)
            Dashboard.ForecastSettingsToolStripMenuItem.PerformClick()
            Dim Projected As Double() = Forecast(Dashboard, Dashboard.optSimpleTrend, Function(c) 1000 + 50 * c)
            ' Jan - Jun 2027 are columns 37-42.
            For c As Integer = FirstProj To LastProj
                ' A linear history 1000 + 50c gives back the same line inside columns 37-42, so
                ' column 40 gets 3000; every other projection keeps its value from before.
                Assert.Equal(If(c >= 37 AndAlso c <= 42, 1000 + 50 * c, Before(c - FirstProj)), Projected(c - FirstProj), 6)
            Next
        Finally
            CloseDashboard()
            File.WriteAllBytes(Profile, Shipped)
        End Try
    End Sub

    <Fact>
    Public Sub EnteredNoteIsKeptForTheFocusCellThroughSaveAndReopenAndShowNotesToggles()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The arrows out and back make the window follow the focus cell set here, before the
            ' note is entered.
            IFMSetFocusCell(hInput, hMatrixSales, Rent, LastHist)
            ClickOn(Dashboard.pictRight)
            ClickOn(Dashboard.pictLeft)
            Dim RowShown As String = "", ColShown As String = ""
            WhenShown(Of frmEnterEditNote)(Sub(f)
                                               ' The dialog's row and column labels are captured to
                                               ' look the note up afterwards.
                                               RowShown = f.lblRowName.Text
                                               ColShown = f.lblColName.Text
                                               f.txtNote.Text = "Rent went up"
                                               f.cmdOK.PerformClick()
                                           End Sub)
            Dashboard.EnterEditNoteToolStripMenuItem.PerformClick()
            Assert.Equal("Row: " & GetAPIString(GetRowName(hMatrixSales, Rent, GRN_FlexNames)), RowShown)
            ' Substring(5) drops the "Row: " prefix, leaving the row name the note is kept under.
            Assert.Equal("Rent went up", GetNote(RowShown.Substring(5), ColShown))
            Dim Shown As Boolean = Dashboard.ShowNotesToolStripMenuItem.Checked
            ' Show Notes flips both the menu check and GlobShowingNotes; the second click puts
            ' them back before the save.
            Dashboard.ShowNotesToolStripMenuItem.PerformClick()
            Assert.Equal(Not Shown, Dashboard.ShowNotesToolStripMenuItem.Checked)
            Assert.Equal(Not Shown, GlobShowingNotes <> 0)
            Dashboard.ShowNotesToolStripMenuItem.PerformClick()
            ' The save writes the note to the file, so after the restart it is read back from
            ' there.
            Dashboard.SaveCompanyToolStripMenuItem.PerformClick()
            CloseDashboard()
            GlobNumNotes = 0  ' a restart begins with no notes in memory
            ShowDashboard()
            Assert.Equal("Rent went up", GetNote(RowShown.Substring(5), ColShown))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub HelpWindowShowsTheArticleTitleFindsAnotherAndDisplayHelpListsThem()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.HelpToolStripMenuItem2.PerformClick()
            Dim Help As frmDisplayWebPage = Application.OpenForms.OfType(Of frmDisplayWebPage)().First()
            ' The Help item opens the web page window on a known first article.
            Assert.Equal("Navigating the Grid", Help.lblArticleTitle.Text)
            ' The Find walks the shipped article numbers upward past the plain titles between the known ones.
            Help.comboRecentSearch.Text = "Forecast"
            ClickOn(Help.pictFindRow)
            Assert.Equal("Forecast Settings", Help.lblArticleTitle.Text)
            Help.comboRecentSearch.Text = "Power BI"
            ClickOn(Help.pictFindRow)
            Assert.Equal("Export Transposed for Power BI", Help.lblArticleTitle.Text)
            Dim Topics As frmDisplayHelp = WindowsApplication1.My.MyProject.Forms.frmDisplayHelp
            Topics.Show()
            ' Choosing a title in the topics list and clicking Display opens that article and sets
            ' GlobArticleNum.
            Topics.listArticles.SelectedItem = "Clone or Cleave a Model"
            Topics.cmdDisplay.PerformClick()
            Assert.Equal(135, GlobArticleNum)
            Assert.Equal("Clone or Cleave a Model", Application.OpenForms.OfType(Of frmDisplayWebPage)().First().lblArticleTitle.Text)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ByRowAndByColumnViewsShowTheShippedListsCompaniesInTheirGrids()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Saved As String = GlobConsolListFileName
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim SavedProfile As String = File.ReadAllText(Profile)
        Try
            WhenShown(Of frmConsolSettings)(Sub(f)
                                                ' The default consolidation list is pointed at the
                                                ' shipped sample list.
                                                f.txtDefaultConsolidationList.Text = Path.Combine(ProgramPath, "Sample", "Data", "Sample.SCL")
                                                f.cmdOK.PerformClick()
                                            End Sub)
            Dashboard.ConsolidationSettingsToolStripMenuItem.PerformClick()
            Dim RowNames As Func(Of String()) = Function() Dashboard.gboxMTX.Controls.OfType(Of DataGridView)().First().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.HeaderCell.Value)).ToArray()
            ClickOn(Dashboard.cmdByColumn)
            ' By column shows one column per company in the list.
            Assert.Equal({"Sample.MTX", "West.MTX"}, Headers(Dashboard).ToArray())
            Assert.Contains("Net Income", RowNames())
            ClickOn(Dashboard.cmdByRow)
            ' In each mode the by-row view lists the consolidated file first and its companies
            ' under it, indented by three spaces.
            For Each Mode As Button In {Dashboard.cmdActuals, Dashboard.cmdProjections, Dashboard.cmdBudget}
                Mode.PerformClick()
                Assert.Equal({"Sample.CON.MTX", "   Sample.MTX", "   West.MTX"}, RowNames())
            Next
            Dashboard.cmdActuals.PerformClick()
            ' Compare charts the next company against the focused one; the R-squared label names both by-row rows.
            ClickOn(Dashboard.pictCompare)
            ' The Medium range is set again with compare on, and the R-squared label names the
            ' focused row and the compared one.
            Dashboard.cmdMedium.PerformClick()
            Assert.Contains("('   Sample.MTX' vs. 'Sample.CON.MTX')", Dashboard.lblRSquared.Text)
            ' A lag of 1 advances the compared company by a month, as the label says, and 0 takes
            ' it back before compare is turned off.
            Dashboard.spinLagPeriods.Value = 1
            Assert.Contains("   Sample.MTX (advanced 1 month) vs. Sample.CON.MTX", Dashboard.lblRSquared.Text)
            Dashboard.spinLagPeriods.Value = 0
            ClickOn(Dashboard.pictCompare)
            ' The focus is on the consolidated node, whose file no consolidation has made yet: the copy stays open.
            ClickOn(Dashboard.cmdCompany)
            Assert.Equal("CompanyView", GlobViewState)
        Finally
            GlobConsolListFileName = Saved
            File.WriteAllText(Profile, SavedProfile)
            WindowsApplication1.My.MyProject.Forms.frmConsolSettings = Nothing
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub HelpShowsTheWebPageAndLicenseShowsTheLicence()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dashboard.HelpToolStripMenuItem2.PerformClick()
            ' Pending messages are handled so the help window is open before the forms are listed.
            Application.DoEvents()
            Assert.NotEmpty(Application.OpenForms.OfType(Of frmDisplayWebPage)())
            Assert.True(Opens(Of frmLicense)(Dashboard.HelpToolStripMenuItem))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ConsolidationListGivesTreeCalcAndByRowByColumnViews()
        Dim Dashboard As frmDashboard = OpenDashboard()
        ' The data path and the list name are kept to be put back in Finally.
        Dim Saved() As String = {GlobDataPath, GlobConsolListFileName}
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim SavedProfile As String = File.ReadAllText(Profile)
        Try
            Dim Folder As String = NewTempFolder()
            ' The data path is pointed at the new folder where the companies are made, with a
            ' trailing backslash.
            GlobDataPath = Folder & "\"
            ' Going by the asserts below, company N holds N times the open model's values.
            MakeCompanies(Folder, 1, 3)
            GlobConsolListFileName = Path.Combine(Folder, "Two.SCL")
            ' The list consolidates only Comp1 and Comp3 under Two.CON.MTX, leaving Comp2 out.
            File.WriteAllText(GlobConsolListFileName, "[Root]" & vbLf & "Name=Two.CON.MTX" & vbLf & "NumLevels=1" & vbLf & "[Level1]" & vbLf & "Parent1=Two.CON.MTX" & vbLf &
                              "NumParents=1" & vbLf & "[Two.CON.MTX]" & vbLf & "NumChildren=2" & vbLf & "ChildName1=Comp1.MTX" & vbLf & "ChildName2=Comp3.MTX" & vbLf)
            ' The consolidator writes the by-row logic when it saves a list.
            CreateByRowLogic(GlobConsolListFileName, GetByRowFileName(GlobConsolListFileName, ".LOG"), GlobConsolPref, GlobShowTopLevelForecast)
            Dashboard.ShowConsolidationTreeToolStripMenuItem.PerformClick()
            ' Only the two listed companies appear among the tree's nodes, searched at every
            ' depth.
            Assert.Equal({"Comp1.MTX", "Comp3.MTX"}, AllNodes(Dashboard.treeConsol.Nodes).Select(Function(n) n.Text).Where(Function(t) t Like "Comp*").ToArray())
            ' The second click hides the tree again.
            Dashboard.ShowConsolidationTreeToolStripMenuItem.PerformClick()
            AnswerDialog("OK", "", "MessageBoxForm")
            ' Calculating writes the consolidated model into the folder; its message is answered
            ' OK.
            ClickOn(Dashboard.cmdCalcConsolidation)
            Assert.True(File.Exists(Path.Combine(Folder, "Two.CON.MTX")))

            IFMSetFocusCell(hInput, hMatrixSales, Rent, LastHist)
            Dim A As Double = Cell(Rent, LastHist)
            ClickOn(Dashboard.cmdByRow)
            Assert.Equal("ByRowView", GlobViewState)
            Dim ByRow As Func(Of String, Double) = Function(Name)
                                                       Dim Value As Double
                                                       GetCell(hMatrixByRow, Value, GetRowNum(hMatrixByRow, Name), LastHist)
                                                       Return Value
                                                   End Function
            ' For a Rent value A, Comp1 holds A and Comp3 3A, so the consolidated row is A + 3A =
            ' 4A, with Comp2 not counted.
            Assert.Equal({4 * A, A, 3 * A}, {ByRow("Two.CON.MTX"), ByRow("   Comp1.MTX"), ByRow("   Comp3.MTX")})
            ClickOn(Dashboard.cmdByColumn)
            Assert.Equal("ByColView", GlobViewState)
            Dim Comp1, Comp3 As Double
            GetCell(hMatrixByCol, Comp1, SalesA, LookupColName(hMatrixByCol, "Comp1.MTX"))
            GetCell(hMatrixByCol, Comp3, SalesA, LookupColName(hMatrixByCol, "Comp3.MTX"))
            Assert.NotEqual(0.0, Comp1)
            ' By column, Comp3's Sales is three times Comp1's; the nonzero check keeps 0 = 3 * 0
            ' from passing.
            Assert.Equal(3 * Comp1, Comp3)
            ClickOn(Dashboard.cmdCompany)
            Assert.Equal("CompanyView", GlobViewState)
        Finally
            GlobDataPath = Saved(0)
            GlobConsolListFileName = Saved(1)
            File.WriteAllText(Profile, SavedProfile)
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub FillWithBudgetPutsTheBudgetMonthsIntoTheProjectionsThatHaveOne()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Nov and Dec 2026 take the current year's budget (59, 60), Jan-Dec 2027 the next year's (61-72).
            Dim Budget() As Double = Enumerable.Range(59, 14).Select(Function(c) Cell(SalesA, CShort(c))).ToArray()
            ' The history function returns each cell as it is, so the forecast only fills the
            ' projections from budget: 14 budget columns 59-72 for 14 projection columns 35-48.
            Dim Projected As Double() = Forecast(Dashboard, Dashboard.optFillwithBudget, Function(c) Cell(SalesA, CShort(c)))
            Assert.Equal(Budget, Projected)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub WhichTabAndTimeDelayStepTheTabAndSetTheSlideshowInterval()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ClickOn(Dashboard.cmdWhichTab)
            ' Two clicks step from tab 1 to 2 and round to 1 again.
            Assert.Equal(2S, IFMGetActiveTab(hInput))
            ClickOn(Dashboard.cmdWhichTab)
            Assert.Equal(1S, IFMGetActiveTab(hInput))
            ' Under Mono the InputBox is a plain form captioned with its title.
            Dim Typed As String = "1.5"
            ' The input box blocks the click, so a timer checking every 100 ms finds it by its
            ' title, types the delay and accepts it.
            Dim Poll As New Timer With {.Interval = 100}
            AddHandler Poll.Tick, Sub()
                                      Dim Box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Time Delay for Slide Show" AndAlso f.Visible)
                                      If Box Is Nothing Then Return
                                      Poll.Stop()
                                      AllControls(Box).OfType(Of TextBox)().First().Text = Typed
                                      Box.AcceptButton.PerformClick()
                                  End Sub
            Poll.Start()
            Dashboard.TimeDelayForSlideshowToolStripMenuItem.PerformClick()
            ' A delay of 1.5 seconds becomes an interval of 1500 ms.
            Assert.Equal(1500, Dashboard.Timer1.Interval)
            ' A delay that is not a number leaves the interval as it was.
            Typed = "abc"
            ' The timer stopped itself when it found the box, so it is started again for the
            ' second entry.
            Poll.Start()
            Dashboard.TimeDelayForSlideshowToolStripMenuItem.PerformClick()
            Assert.Equal(1500, Dashboard.Timer1.Interval)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub LikedGraphIsTheOneLikesOnlyShowsAndUnlikeRemovesIt()
        Dim Dashboard As frmDashboard = OpenDashboard()
        ' The likes package path with slashes, used for the checks and the delete.
        Dim Likes As String = GlobLikesRPKFile.Replace("\", "/")
        Try
            IFMSetFocusCell(hInput, hMatrixSales, Rent, LastHist)
            ClickOn(Dashboard.pictRight)
            ClickOn(Dashboard.pictLeft)
            ' Like opens the note dialog, which is accepted empty.
            WhenShown(Of frmEnterEditNote)(Sub(f) f.cmdOK.PerformClick())
            ClickOn(Dashboard.pictLike)
            Assert.True(File.Exists(Likes))
            ' Stepping to another graph means Likes Only has to bring the liked one back.
            ClickOn(Dashboard.pictRight)
            Dashboard.LikesOnlyToolStripMenuItem.PerformClick()
            Assert.Equal(GetAPIString(GetRowName(hMatrixSales, Rent, GRN_FlexNames)), Dashboard.dvchart.Titles(0).Text)
            Assert.True(GlobIsLiked)
            ClickOn(Dashboard.pictLike)
            ' Unliking leaves no reports in the likes package; Likes Only is then turned off.
            Assert.Equal("0", ReadINIString("RepPack1", "NumReports", Likes))
            Dashboard.LikesOnlyToolStripMenuItem.PerformClick()
        Finally
            CloseDashboard()
            File.Delete(Likes)
        End Try
    End Sub

    <Fact>
    Public Sub GraphLevelNoteEnteredAfterALikeIsWrittenOnTheChart()
        ' The program draws text through GDI (the application framework's default), as set here before its windows are made.
        Application.SetCompatibleTextRenderingDefault(False)
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Likes As String = GlobLikesRPKFile.Replace("\", "/")
        Try
            Dashboard.BoomerModeToolStripMenuItem.PerformClick()
            WhenShown(Of frmEnterEditNote)(Sub(f)
                                               f.txtGraphNote.Text = "Sales look good"
                                               f.cmdOK.PerformClick()
                                           End Sub)
            ClickOn(Dashboard.pictLike)
            Dim Note As Label = Dashboard.lblGraphLevelNote
            Assert.True(Note.Visible)
            ' The label is drawn to a bitmap and its dark pixels counted; more than 200 shows that
            ' the note's text was drawn, not just the label shown.
            Dim Drawn As New Drawing.Bitmap(Note.Width, Note.Height)
            Note.DrawToBitmap(Drawn, New Drawing.Rectangle(0, 0, Note.Width, Note.Height))
            Dim Ink As Integer = 0
            For x As Integer = 0 To Drawn.Width - 1
                For y As Integer = 0 To Drawn.Height - 1
                    If Drawn.GetPixel(x, y).GetBrightness() < 0.5 Then Ink += 1
                Next
            Next
            Assert.True(Ink > 200, Ink.ToString())
        Finally
            ' Boomer mode is left only if still on, so a failed assert does not leave it on for
            ' later tests.
            If GlobDoingBoomerMode Then Dashboard.BoomerModeToolStripMenuItem.PerformClick()
            Application.SetCompatibleTextRenderingDefault(True)
            CloseDashboard()
            File.Delete(Likes)
        End Try
    End Sub

    <Fact>
    Public Sub GraphSettingsKeepEachQuadrantsChoiceInTheProfile()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim SavedProfile As String = File.ReadAllText(Profile)
        Try
            WhenShown(Of frmGraphSettings)(Sub(f)
                                               ' Only quadrant 2's period type and time horizon are
                                               ' changed; OK writes them to the profile.
                                               f.comboPeriodType2.SelectedItem = "Bud"
                                               f.comboTimeHorizon2.SelectedItem = "Large"
                                               f.cmdOK.PerformClick()
                                           End Sub)
            Dashboard.GraphSettingsToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.Equal("Bud", ReadINIString("4QuadrantSettings", "ActBudProj2", Profile))
            Dim Shown As String = ""
            WhenShown(Of frmGraphSettings)(Sub(f)
                                               ' Opening the dialog again shows the saved choices
                                               ' for quadrant 2, with quadrant 1 still on Act;
                                               ' Cancel leaves the profile as it is.
                                               Shown = f.comboPeriodType2.Text & " " & f.comboTimeHorizon2.Text & " " & f.comboPeriodType1.Text
                                               f.cmdCancel.PerformClick()
                                           End Sub)
            Dashboard.GraphSettingsToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.Equal("Bud Large Act", Shown)
        Finally
            File.WriteAllText(Profile, SavedProfile)
            CloseDashboard()
        End Try
    End Sub

    Private Shared Function AllNodes(Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' Flattens the tree depth first, each node before its children, so nodes at any level are
        ' found.
        Return Nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function
End Class
