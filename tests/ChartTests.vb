' Checks the main window's charts against the sample model. Each test opens the dashboard and acts
' through ClickOn on picture-box buttons, through menu items, the chart's mouse handler or its
' timer. It then compares the chart's titles, series and axes with cells read through GetCell. The
' private helpers read the grid's focus row and a row's display name, and compare a whole series
' with a row across the columns listed in GlobSelectColArray. Toggles such as dual scale, moving
' average, lock scale and boomer mode live in globals, so each test that sets one clears it in
' Finally before CloseDashboard.
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>The main window's charts: stepping rows, Auto Graph On, compare, dual scale, moving average, lock scale, views, Copy Graph, clicks.</summary>
Public Class ChartTests
    ''' <summary>Presses the left mouse button on the chart at X, Y.</summary>
    Private Sub MouseDownOn(Chart As Chart, X As Integer, Y As Integer)
        ' OnMouseDown is protected, so reflection calls it to raise the chart's MouseDown handlers
        ' as a left click at X, Y would.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Chart, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    ''' <summary>
    ''' Reads the grid's focus cell and keeps only the row.
    ''' </summary>
    Private Function FocusRowNow() As Short
        Dim Row, Col As Short
        IFMGetFocusCell(hInput, Row, Col)
        Return Row
    End Function

    ''' <summary>
    ''' Returns the row's flex name, which the chart titles are compared with.
    ''' </summary>
    Private Function RowTitle(Row As Short) As String
        Return GetAPIString(GetRowName(hMatrixSales, Row, GRN_FlexNames))
    End Function

    ''' <summary>The series holds the row's cells over the shown columns (each taken Lag columns earlier), labelled with the column names.</summary>
    Private Sub AssertSeriesIsRow(Shown As Series, Row As Short, Optional Lag As Short = 0)
        Dim CellVal As Double
        ' GlobSelectColArray is used from index 1, so its upper bound is the number of shown
        ' columns, and point i - 1 belongs to column GlobSelectColArray(i).
        Assert.Equal(UBound(GlobSelectColArray), Shown.Points.Count)
        For i As Integer = 1 To UBound(GlobSelectColArray)
            ' With Lag 2, the point for shown column 5 must hold the cell from column 3.
            GetCell(hMatrixSales, CellVal, Row, GlobSelectColArray(i) - Lag)
            Assert.Equal(CellVal, Shown.Points(i - 1).YValues(0))
        Next
    End Sub

    <Fact>
    Public Sub StepButtonsRedrawTheChartWithTheNextRowsValues()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim FirstRow As Short = FocusRowNow()
            ' The right arrow moves the grid focus to another row and redraws the chart for it.
            ClickOn(Dashboard.pictRight)
            Dim NextRow As Short = FocusRowNow()
            Assert.NotEqual(FirstRow, NextRow)
            Assert.Equal(RowTitle(NextRow), Dashboard.dvchart.Titles(0).Text)
            AssertSeriesIsRow(Dashboard.dvchart.Series("Series1"), NextRow)
            ' The first point is labelled with the name of the first shown column.
            Assert.Equal(GetAPIString(GetColName(hMatrixSales, GlobSelectColArray(1))), Dashboard.dvchart.Series("Series1").Points(0).AxisLabel)
            ' The left arrow brings the focus and the title back to the first row.
            ClickOn(Dashboard.pictLeft)
            Assert.Equal(FirstRow, FocusRowNow())
            Assert.Equal(RowTitle(FirstRow), Dashboard.dvchart.Titles(0).Text)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub AutoGraphOnRedrawsTheChartWhereTheGridFocusMovesAndIsKeptForTheNextStart()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Dim Profile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        ' The profile is saved as bytes because the dialog's OK writes the setting into it;
        ' Finally writes it back.
        Dim Saved As Byte() = File.ReadAllBytes(Profile)
        Try
            ' When the settings window opens from the menu click, the callback ticks auto refresh
            ' and confirms.
            WhenShown(Of frmUserPref)(Sub(Pref)
                                          Pref.CheckAutoGraphRefresh.Checked = True
                                          Pref.cmdOK.PerformClick()
                                      End Sub)
            Dashboard.UserSettingsToolStripMenuItem.PerformClick()
            Assert.True(Dashboard.Timer2.Enabled)
            Dim Row As Short = GetRowNum(hMatrixSales, "Net Income")
            IFMSetFocusCell(hInput, hMatrixSales, Row, GlobSelectColArray(1))
            ' Calling the protected OnTick runs the timer's Tick handler at once, without waiting
            ' for its interval.
            GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dashboard.Timer2, {EventArgs.Empty})
            Assert.Equal("Net Income", Dashboard.dvchart.Titles(0).Text)
            AssertSeriesIsRow(Dashboard.dvchart.Series("Series1"), Row)
            CloseDashboard()
            ' With the in-memory flag cleared, Timer2 being enabled after the reopen can only come
            ' from the saved profile.
            GlobAutoGraphRefresh = False
            Dashboard = OpenDashboard()
            Assert.True(Dashboard.Timer2.Enabled)
        Finally
            File.WriteAllBytes(Profile, Saved)
            GlobAutoGraphRefresh = False
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub CompareChartsTheNextRowAgainstTheAnchorRow()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim AnchorRow As Short = FocusRowNow()
            ' Compare shows a second chart: Series1 holds the row focused after the click, and
            ' Series2 holds the anchor row focused before it, on the same axis.
            ClickOn(Dashboard.pictCompare)
            Dim Compare As Chart = Dashboard.dvchartanchor
            Assert.True(Compare.Visible)
            AssertSeriesIsRow(Compare.Series("Series1"), FocusRowNow())
            AssertSeriesIsRow(Compare.Series("Series2"), AnchorRow)
            Assert.Equal(AxisType.Primary, Compare.Series("Series2").YAxisType)
            Assert.Equal(RowTitle(FocusRowNow()) & " vs. " & RowTitle(AnchorRow), Compare.Titles(0).Text)
            ' A second click hides the compare chart, and the main chart shows the anchor row
            ' again.
            ClickOn(Dashboard.pictCompare)
            Assert.False(Compare.Visible)
            Assert.Equal(RowTitle(AnchorRow), Dashboard.dvchart.Titles(0).Text)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub DualScalePutsTheAnchorRowOnTheSecondaryAxis()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ClickOn(Dashboard.pictCompare)
            ' Dual scale moves the anchor series to the secondary axis, and each axis' maximum
            ' must reach its own series' largest value.
            ClickOn(Dashboard.pictGraphScale)
            Dim Compare As Chart = Dashboard.dvchartanchor
            Dim Anchor As Series = Compare.Series("Series2")
            Assert.Equal(AxisType.Secondary, Anchor.YAxisType)
            Assert.True(Compare.ChartAreas("ChartArea1").AxisY2.Maximum >= Anchor.Points.Max(Function(p) p.YValues(0)))
            Assert.True(Compare.ChartAreas("ChartArea1").AxisY.Maximum >= Compare.Series("Series1").Points.Max(Function(p) p.YValues(0)))
            ClickOn(Dashboard.pictGraphScale)
            Assert.Equal(AxisType.Primary, Compare.Series("Series2").YAxisType)
        Finally
            ' Reset here because the setting is global and would otherwise carry into later tests.
            GlobUsingDualScale = 0
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub MovingAverageAddsTheRowsRollingAverageColumnsAsALine()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Row As Short = FocusRowNow()
            Assert.True(Dashboard.pictRoll.Visible)
            ClickOn(Dashboard.pictRoll)
            Dim Average As Series = Dashboard.dvchart.Series("Series2")
            Assert.Equal("Moving Avg", Average.LegendText)
            Assert.Equal(SeriesChartType.Line, Average.ChartType)
            ' The sample's rolling averages are those of the three months to each month shown.
            For i As Integer = 1 To UBound(GlobSelectColArray)
                Dim Col As Short = GlobSelectColArray(i)
                ' Worked example: cells of 90 and 120 in the two columns before and 150 in the
                ' column itself give (90 + 120 + 150) / 3 = 120, checked to 6 decimals.
                Assert.Equal((Cell(Row, Col - 2S) + Cell(Row, Col - 1S) + Cell(Row, Col)) / 3, Average.Points(i - 1).YValues(0), 6)
            Next
            AssertSeriesIsRow(Dashboard.dvchart.Series("Series1"), Row)
            ClickOn(Dashboard.pictRoll)
            ' Clicking again removes the average series, leaving only the row's bars.
            Assert.Equal(1, Dashboard.dvchart.Series.Count)
        Finally
            GlobChartingMovAvg = 0
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub LockScaleKeepsTheAxisWhileSteppingToSmallerRows()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim YAxis As Axis = Dashboard.dvchart.ChartAreas("ChartArea1").AxisY
            Dim LockedMax As Double = YAxis.Maximum
            Dashboard.LockScaleToolStripMenuItem.PerformClick()
            ' With the scale locked, stepping to the next row keeps the axis maximum of the first
            ' row.
            ClickOn(Dashboard.pictRight)
            Assert.Equal(LockedMax, Dashboard.dvchart.ChartAreas("ChartArea1").AxisY.Maximum)
            Dashboard.LockScaleToolStripMenuItem.PerformClick()
            ' Unlocking rescales the axis to the smaller row, which gives a lower maximum.
            Assert.True(Dashboard.dvchart.ChartAreas("ChartArea1").AxisY.Maximum < LockedMax)
        Finally
            GlobLockScale = 0
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub QuartersAndYearsChartTheRowOverTheirColumns()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Row As Short = FocusRowNow()
            ' After each view change, GlobSelectColArray lists that view's columns, so the same
            ' helper checks the series.
            ClickOn(Dashboard.cmdQuarters)
            AssertSeriesIsRow(Dashboard.dvchart.Series("Series1"), Row)
            Assert.StartsWith("Q", Dashboard.dvchart.Series("Series1").Points(0).AxisLabel)
            ClickOn(Dashboard.cmdYears)
            AssertSeriesIsRow(Dashboard.dvchart.Series("Series1"), Row)
            Assert.Equal(GetAPIString(GetColName(hMatrixSales, GlobSelectColArray(1))), Dashboard.dvchart.Series("Series1").Points(0).AxisLabel)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub CopyGraphPutsThePictureOnTheClipboard()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' Cleared first, so an image found afterwards can only come from Copy Graph.
            Clipboard.Clear()
            Dashboard.CopyGraphToolStripMenuItem.PerformClick()
            Assert.True(Clipboard.ContainsImage())
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub ClickingABarMovesTheGridToItsColumnAndTheBackgroundChartsTheFocusRow()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Chart As Chart = Dashboard.dvchart
            ' Three quarters of the height is low in the plot, where the bars are hit.
            Dim Y As Integer = Chart.Height * 3 \ 4
            ' Scans from the left for the first x whose hit test lands on point index 2, the third
            ' bar, which belongs to GlobSelectColArray(3).
            Dim X As Integer = Enumerable.Range(0, Chart.Width).First(Function(xx) Chart.HitTest(xx, Y).PointIndex = 2)
            MouseDownOn(Chart, X, Y)
            Dim Row, Col As Short
            IFMGetFocusCell(hInput, Row, Col)
            Assert.Equal(GlobSelectColArray(3), Col)
            Dim NetIncome As Short = GetRowNum(hMatrixSales, "Net Income")
            IFMSetFocusCell(hInput, hMatrixSales, NetIncome, Col)
            ' A click at the top-left corner misses every bar and redraws the chart for the grid's
            ' focus row, now Net Income.
            MouseDownOn(Chart, 1, 1)
            Assert.Equal("Net Income", Chart.Titles(0).Text)
            AssertSeriesIsRow(Chart.Series("Series1"), NetIncome)
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub InBoomerModeTheChartBackgroundStepsBackOnTheLeftHalfAndOnOnTheRight()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            GlobDoingBoomerMode = True
            Dim FirstRow As Short = FocusRowNow()
            ' In boomer mode, a click near the right edge of the chart steps to the next row, and
            ' a click near the left edge steps back.
            MouseDownOn(Dashboard.dvchart, Dashboard.dvchart.Width - 2, 1)
            Dim NextRow As Short = FocusRowNow()
            Assert.NotEqual(FirstRow, NextRow)
            Assert.Equal(RowTitle(NextRow), Dashboard.dvchart.Titles(0).Text)
            MouseDownOn(Dashboard.dvchart, 1, 1)
            Assert.Equal(FirstRow, FocusRowNow())
        Finally
            GlobDoingBoomerMode = False
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub FocusChartLeavesMissingValuesEmptyAndColoursProjectedAndBudgetColumns()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            Dim Row As Short = FocusRowNow()
            ' NAConst marks the cell in the second shown column as missing.
            PutCell(hMatrixSales, NAConst(), Row, GlobSelectColArray(2))
            ClickOn(Dashboard.pictMiddle)
            Dim Bars As Series = Dashboard.dvchart.Series("Series1")
            ' The missing value becomes an empty point with Y 0, while its neighbour stays a
            ' normal bar.
            Assert.True(Bars.Points(1).IsEmpty)
            Assert.Equal(0.0, Bars.Points(1).YValues(0))
            Assert.False(Bars.Points(0).IsEmpty)

            ClickOn(Dashboard.cmdProjections)
            Bars = Dashboard.dvchart.Series("Series1")
            ' GlobMarkCol counts points from 1, so it must lie inside the series and after the
            ' first point.
            Assert.True(GlobMarkCol > 1 And GlobMarkCol <= Bars.Points.Count)
            For i As Integer = 1 To Bars.Points.Count
                ' Points from GlobMarkCol on take the projection colour, and earlier points keep
                ' the default Color.Empty.
                Assert.Equal(If(i >= GlobMarkCol, GlobProjColor, Color.Empty), Bars.Points(i - 1).Color)
            Next

            ClickOn(Dashboard.cmdBudget)
            Bars = Dashboard.dvchart.Series("Series1")
            ' The budget view colours the whole series and leaves each point's own colour unset.
            Assert.Equal(GlobBudColor, Bars.Color)
            Assert.All(Bars.Points.Cast(Of DataPoint)(), Sub(p) Assert.Equal(Color.Empty, p.Color))
        Finally
            CloseDashboard()
        End Try
    End Sub

    <Fact>
    Public Sub LagAdvancesTheFocusRowOnTheCompareChartAndInRSquared()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ClickOn(Dashboard.pictCompare)
            ' A lag of 2 redraws the focus series shifted back by two columns, which the helper
            ' checks with Lag 2.
            Dashboard.spinLagPeriods.Value = 2
            Dim Focus As Series = Dashboard.dvchartanchor.Series("Series1")
            AssertSeriesIsRow(Focus, FocusRowNow(), 2)
            Assert.Contains("(advanced 2 months)", Focus.LegendText)
            Assert.Contains("(advanced 2 months)", Dashboard.lblRSquared.Text)
        Finally
            CloseDashboard()
        End Try
    End Sub
End Class
