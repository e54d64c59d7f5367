Option Compare Text
Imports System.IO
Imports WindowsApplication1.EncoreFunctions
Imports System.Data.SqlClient
Imports System.Management
Imports Microsoft.TeamFoundation.Controls
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    Private Sub optFillwithBudget_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFillwithBudget.CheckedChanged
        ' The timer stays off while the forecast runs, and it is then set from
        ' GlobAutoGraphRefresh, so it ends up enabled only when auto refresh is on, whatever its
        ' state was before.
        Timer2.Enabled = False
        ' CheckedChanged fires on both check and uncheck, but only a check runs the forecast.
        ' DoneLoad is an Int16 and Checked is a Boolean, so this is a bitwise And with True as -1:
        ' DoneLoad 1 And -1 gives 1, which is true, while DoneLoad 0 always gives 0.
        If DoneLoad And optFillwithBudget.Checked Then
            DoTheForecast()
        End If
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub

    Private Sub imgAnchor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgAnchor.Click


    End Sub

    Private Sub imgAnchor2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgAnchor2.Click


    End Sub

    ''' <summary>
    ''' The anchor chart shows tooltips for its points only; it never moves the input focus cell.
    ''' </summary>
    Private Sub dvchartanchor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dvchartanchor.MouseDown

        Dim Result As DataVisualization.Charting.HitTestResult = dvchartanchor.HitTest(e.X, e.Y)

        ' A right click does nothing on either chart.
        If e.Button = MouseButtons.Right Then
            Exit Sub
        End If

        Dim hMatrix As Int32
        Dim SeriesNum As Integer

        ' With Option Compare Text, these view-state comparisons ignore case.
        If GlobViewState = "CompanyView" Then
            hMatrix = hMatrixSales
        ElseIf GlobViewState = "ByRowView" Then
            hMatrix = hMatrixByRow
        ElseIf GlobViewState = "ByColView" Then
            hMatrix = hMatrixByCol
        End If

        ' A negative PointIndex means the click hit no data point, so the click moves to another
        ' graph instead. In both modes, this chart calls NextGraph with 0.
        If Result.PointIndex < 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' The tab count, the active tab and the row count are read fresh from hInput before
            ' NextGraph runs, so it sees the current workbook layout.
            GlobCurrTabNum = IFMGetActiveTab(hInput)
            GlobMaxTabNum = IFMGetNumTabs(hInput)
            GlobMaxTabRows = IFMGetNumRows(hInput)
            Dim NextGraph1 As Int16 = 0
            If GlobDoingBoomerMode Then
                ' *************************************************
                '
                ' BOOMER MODE
                '
                ' *************************************************
                NextGraph(NextGraph1, False)
            Else
                ' *************************************************
                '
                ' NOT BOOMER MODE
                '
                ' *************************************************
                NextGraph1 = 0
                NextGraph(NextGraph1, False)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If


        If Result.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint Then
            Dim DP As DataVisualization.Charting.DataPoint
            ' Mid from position 8 drops the first seven characters of the series' text form,
            ' leaving its name. A name of Series1 maps to series index 0, and any other series
            ' maps to index 1.
            If Mid(Result.Series.ToString(), 8) = "Series1" Then
                SeriesNum = 0
            Else
                SeriesNum = 1
            End If
            DP = dvchartanchor.Series(SeriesNum).Points(Result.PointIndex)
            ' The axis label always comes from Series1 at the same point index, because both
            ' series share the same period categories.
            Dim myAxisLabel As String = dvchartanchor.Series("Series1").Points(Result.PointIndex).AxisLabel
            Dim mySeriesname As String = dvchartanchor.Series(SeriesNum).LegendText
            ' Example: legend Sales, label Jan, value 1234.5 gives "Sales", "Jan" and "1,234.50"
            ' on three lines. A value below 1 loses its leading zero, so 0.5 shows as ".50".
            Dim MyStringToShow As String = mySeriesname + vbCrLf + myAxisLabel + vbCrLf + Format(DP.YValues(0), "#,###.00")
            ToolTipChart.SetToolTip(dvchartanchor, MyStringToShow)
            ToolTipChart.Show(MyStringToShow, dvchartanchor)
        End If

    End Sub

    ''' <summary>
    ''' Clicks on the main chart either step through graphs or select a period, and selecting a
    ''' period also moves the input grid's focus to that period's column.
    ''' </summary>
    Private Sub dvchart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dvchart.MouseDown

        Dim Result As DataVisualization.Charting.HitTestResult = dvchart.HitTest(e.X, e.Y)

        If e.Button = MouseButtons.Right Then
            Exit Sub
        End If

        Dim hMatrix As Int32
        If GlobViewState = "CompanyView" Then
            hMatrix = hMatrixSales
        ElseIf GlobViewState = "ByRowView" Then
            hMatrix = hMatrixByRow
        ElseIf GlobViewState = "ByColView" Then
            hMatrix = hMatrixByCol
        End If

        ' A click that hits no data point drives graph navigation, in the same way as on the
        ' anchor chart.
        If Result.PointIndex < 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            GlobCurrTabNum = IFMGetActiveTab(hInput)
            GlobMaxTabNum = IFMGetNumTabs(hInput)
            GlobMaxTabRows = IFMGetNumRows(hInput)
            Dim NextGraph1 As Int16 = 0
            If GlobDoingBoomerMode Then
                ' *************************************************
                '
                ' BOOMER MODE
                '
                ' *************************************************
                If e.X / dvchart.Width >= 0.5 Then
                    NextGraph1 = 1
                ElseIf e.X / dvchart.Width < 0.5 Then
                    NextGraph1 = -1
                End If
                NextGraph(NextGraph1, False)
            Else
                ' *************************************************
                '
                ' NOT BOOMER MODE
                '
                ' *************************************************
                NextGraph1 = 0
                NextGraph(NextGraph1, False)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        If Result.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint Then
            Dim DP As DataVisualization.Charting.DataPoint
            Dim SeriesNum As Integer
            If Mid(Result.Series.ToString(), 8) = "Series1" Then
                SeriesNum = 0
            Else
                SeriesNum = 1
            End If
            DP = dvchart.Series(SeriesNum).Points(Result.PointIndex)

            Dim myAxisLabel As String = dvchart.Series("Series1").Points(Result.PointIndex).AxisLabel
            Dim mySeriesname As String = dvchart.Series(SeriesNum).LegendText
            Dim MyStringToShow As String = mySeriesname + vbCrLf + myAxisLabel + vbCrLf + Format(DP.YValues(0), "#,###.00")
            ToolTipChart.SetToolTip(dvchart, MyStringToShow)
            ToolTipChart.Show(MyStringToShow, dvchart)

            ' An empty axis label leaves FocusCol at whatever value it held before.
            If myAxisLabel <> "" Then
                FocusCol = LookupColName(hMatrix, myAxisLabel)
            End If

            ' Only the focus row read back from hInput is needed here, so the current row is kept
            ' and only the column changes.
            Dim GlobFirstColName1 As Int16
            IFMGetFocusCell(hInput, FocusRow, GlobFirstColName1)
            ' The focus moves only when both indexes are positive, so a label that LookupColName
            ' can't match leaves the focus where it was.
            If FocusRow > 0 And FocusCol > 0 Then
                IFMSetFocusCell(hInput, hMatrix, FocusRow, FocusCol)
            End If
        End If
    End Sub

    Private Sub treeConsol_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeConsol.AfterSelect
        Dim myConsolFileName As String = ""

        ' Consolidation files are opened only in company view, so any other view is switched back
        ' first.
        If GlobViewState <> "CompanyView" Then
            SwitchToCompanyView()
            SetByRowColors()
        End If

        ' The path is a plain concatenation, so GlobDataPath must already end with a path
        ' separator.
        myConsolFileName = GlobDataPath + e.Node.Text
        ' IsLocked returns the name of whoever holds the file, or an empty string when the file is
        ' free.
        Dim MyStatus As String = IsLocked(myConsolFileName)
        ' If the user declines read-only, the handler stops before anything changes, so the file
        ' that was open stays open and locked.
        If MyStatus <> "" Then
            If MessageBox.Show("Access denied.  File in use by:  " & MyStatus & vbCrLf & "Open as READ ONLY?", "Access Denied", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                SetReadOnly()
            Else
                Exit Sub
            End If
        Else
            ResetReadOnly()
        End If

        ' The lock on the file open before this one is released before the new file is opened.
        If FMFileName <> "" Then
            UnLock(FMFileName)
        End If
        OpenTheMTXFile(myConsolFileName)
        ' Only a file opened for writing gets locked, and a read-only file is never locked by this
        ' session.
        If Not GlobDoingReadOnly Then
            LockUp(myConsolFileName)
            ResetReadOnly()
        End If
        ' Boomer mode and the column selection are reset for the newly opened file.
        SetBoomerMode(sender, e)
        ResetColSelection(False)

    End Sub

    Private Sub treeConsol_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeConsol.DoubleClick


    End Sub

    Private Sub cmdBrowseHierarchyFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseHierarchyFile.Click
        Dim myFileName As String
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.InitialDirectory = GlobDataPath
        ' Only .SCL consolidation list files can be picked. RestoreDirectory puts the process's
        ' current directory back after the dialog closes.
        openFileDialog1.Filter = "Consolidation List files (*.SCL)|*.SCL"
        openFileDialog1.RestoreDirectory = True
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            myFileName = openFileDialog1.FileName
            If myFileName = "" Then Exit Sub
            ' The chosen list becomes the global consolidation list before SetGlobSCLFileName runs
            ' with the model name.
            GlobConsolListFileName = myFileName
            SetGlobSCLFileName(GlobModelName)
            ' GetConsolListFile fills treeConsol from the list, and its Boolean result sets the
            ' auto-eliminations checkbox.
            checkboxCalcAutoElims.Checked = GetConsolListFile(myFileName, treeConsol)
            txtHierarchyFile.Text = myFileName
        End If
    End Sub


    ''' <summary>
    ''' The Small, Medium and Large handlers differ only in the size name and cycle number they set.
    ''' Each also clears any prior-forecast state and rebuilds the columns with True.
    ''' </summary>
    Private Sub cmdSmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmall.Click
        Timer2.Enabled = False
        GlobSmallMediumLarge = "Small"
        ReadForecastStickyStuff()
        ' Cycle numbers run 1, 2 and 3 for Small, Medium and Large; Custom and PriorFcsts never
        ' set this field.
        CycleNumSmallMediumLarge = 1
        GlobNumOldForecastCols = 0
        GlobDoingOldForecast = False
        OldFocusRow = 0
        ResetColSelection(True)
        ResetSmallMediumLargeButtons()
    End Sub

    ''' <summary>
    ''' Every range button is reset to the Go colours, and then only the current size gets the Gone
    ''' colours.
    ''' </summary>
    Private Sub ResetSmallMediumLargeButtons()
        cmdSmall.BackColor = GoColor
        cmdMedium.BackColor = GoColor
        cmdLarge.BackColor = GoColor
        cmdCustom.BackColor = GoColor
        cmdPriorFcsts.BackColor = GoColor

        cmdSmall.ForeColor = GoTextColor
        cmdMedium.ForeColor = GoTextColor
        cmdLarge.ForeColor = GoTextColor
        cmdCustom.ForeColor = GoTextColor
        cmdPriorFcsts.ForeColor = GoTextColor
        ' Option Compare Text makes these cases ignore case. Custom and PriorFcsts have no images
        ' of their own, so all three image buttons show their not-clicked image for them.
        Select Case GlobSmallMediumLarge
            Case Is = "Small"
                cmdSmall.BackColor = GoneColor
                cmdSmall.ForeColor = GoneTextColor
                cmdSmall.Image = cmdSmallClicked.Image
                cmdMedium.Image = cmdMediumNotClicked.Image
                cmdLarge.Image = cmdLargeNotClicked.Image
            Case Is = "Medium"
                cmdMedium.BackColor = GoneColor
                cmdMedium.ForeColor = GoneTextColor
                cmdSmall.Image = cmdSmallNotClicked.Image
                cmdMedium.Image = cmdMediumClicked.Image
                cmdLarge.Image = cmdLargeNotClicked.Image
            Case Is = "Large"
                cmdLarge.BackColor = GoneColor
                cmdLarge.ForeColor = GoneTextColor
                cmdSmall.Image = cmdSmallNotClicked.Image
                cmdMedium.Image = cmdMediumNotClicked.Image
                cmdLarge.Image = cmdLargeClicked.Image
            Case Is = "Custom"
                cmdCustom.BackColor = GoneColor
                cmdCustom.ForeColor = GoneTextColor
                cmdSmall.Image = cmdSmallNotClicked.Image
                cmdMedium.Image = cmdMediumNotClicked.Image
                cmdLarge.Image = cmdLargeNotClicked.Image
            Case Is = "PriorFcsts"
                cmdPriorFcsts.BackColor = GoneColor
                cmdPriorFcsts.ForeColor = GoneTextColor
                cmdSmall.Image = cmdSmallNotClicked.Image
                cmdMedium.Image = cmdMediumNotClicked.Image
                cmdLarge.Image = cmdLargeNotClicked.Image
        End Select
    End Sub


    Private Sub cmdMedium_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMedium.Click
        Timer2.Enabled = False
        GlobSmallMediumLarge = "Medium"
        ReadForecastStickyStuff()
        CycleNumSmallMediumLarge = 2
        GlobNumOldForecastCols = 0
        GlobDoingOldForecast = False
        OldFocusRow = 0
        ResetColSelection(True)
        ResetSmallMediumLargeButtons()
    End Sub

    Private Sub cmdLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLarge.Click
        Timer2.Enabled = False
        GlobSmallMediumLarge = "Large"
        ReadForecastStickyStuff()
        CycleNumSmallMediumLarge = 3
        GlobNumOldForecastCols = 0
        GlobDoingOldForecast = False
        OldFocusRow = 0
        ResetColSelection(True)
        ResetSmallMediumLargeButtons()
    End Sub

    ''' <summary>
    ''' FindString matches the first item that begins with the given text, ignoring case. If nothing
    ''' matches, the first combo falls back to its first item and the last combo to its last item,
    ''' so the default is the widest range. After loading, setting SelectedIndex to a new value
    ''' raises the combos' SelectedIndexChanged handlers.
    ''' </summary>
    Private Sub SetSelectedIndexColNameCombos(ByVal FirstColName As String, ByVal LastColName As String)
        If comboFirstColName.FindString(FirstColName) < 0 Then
            comboFirstColName.SelectedIndex = 0
        Else
            comboFirstColName.SelectedIndex = comboFirstColName.FindString(FirstColName)
        End If

        If comboLastColName.FindString(LastColName) < 0 Then
            comboLastColName.SelectedIndex = comboLastColName.Items.Count - 1
        Else
            comboLastColName.SelectedIndex = comboLastColName.FindString(LastColName)
        End If
    End Sub

    ''' <summary>
    ''' Widens or narrows the current range by Offset columns at one end, turning it into a custom
    ''' range. The starting range comes from GlobSelectColArray and the size before the switch, so
    ''' GlobSmallMediumLarge must be read before it is set to Custom.
    ''' </summary>
    Private Sub GoCustom(ByVal LeftOrRight As String, ByVal Offset As Int16)
        Dim hMatrix As Int16 = GetMatrixMetrics(hMatrixSales, 2)
        Timer2.Enabled = False
        ' GlobSelectColArray is read from index 1 up to its upper bound.
        GlobFirstCol = GlobSelectColArray(1)
        ' Actuals in Small monthly ranges start as a single column, and Actuals in Medium yearly
        ' ranges drop the last column in the array. Every other case spans the whole array.
        If GlobActProjBud = "Act" And GlobSmallMediumLarge = "Small" And GlobPeriodType = "Months" Then
            GlobLastCol = GlobFirstCol
        ElseIf GlobActProjBud = "Act" And GlobSmallMediumLarge = "Medium" And GlobPeriodType = "Years" Then
            GlobLastCol = GlobSelectColArray(UBound(GlobSelectColArray) - 1)
        Else
            GlobLastCol = GlobSelectColArray(UBound(GlobSelectColArray))
        End If
        GlobSmallMediumLarge = "Custom"
        GlobDoingOldForecast = False
        GlobNumOldForecastCols = 0
        ResetSmallMediumLargeButtons()
        ' "Left" moves the first column and any other value moves the last one. A shift that would
        ' pass GlobEarliestPossibleCol or GlobLatestPossibleCol beeps and leaves the range as it
        ' was. Example: first column 5, offset -1, earliest 1 gives a first column of 4.
        If LeftOrRight = "Left" Then
            If GlobFirstCol + Offset >= GlobEarliestPossibleCol And GlobFirstCol + Offset <= GlobLatestPossibleCol Then
                GlobFirstCol = GlobFirstCol + Offset
            Else
                Beep()
            End If
        Else
            If GlobLastCol + Offset >= GlobEarliestPossibleCol And GlobLastCol + Offset <= GlobLatestPossibleCol Then
                GlobLastCol = GlobLastCol + Offset
            Else
                Beep()
            End If
        End If
        ' The indexes are turned back into names so that the combos and the sticky names stay in
        ' step with the new range.
        GlobFirstColName = GetAPIString(GetColName(hMatrixSales, GlobFirstCol))
        GlobLastColName = GetAPIString(GetColName(hMatrixSales, GlobLastCol))
        SetSelectedIndexColNameCombos(GlobFirstColName, GlobLastColName)

        OldFocusRow = 0
        ResetColSelection(True)
    End Sub

    ''' <summary>
    ''' The custom range is restored from values saved for each mode and period type, then matched
    ''' against the combos.
    ''' </summary>
    Private Sub cmdCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustom.Click
        Timer2.Enabled = False
        GlobSmallMediumLarge = "Custom"
        GlobDoingOldForecast = False
        GlobNumOldForecastCols = 0
        ResetSmallMediumLargeButtons()
        ReadCustomStickyStuff(GlobActProjBud, GlobPeriodType)
        SetSelectedIndexColNameCombos(GlobFirstColName, GlobLastColName)
        ' Reading the names back from the combos swaps a partial or unmatched saved name for the
        ' full item that was selected.
        GlobFirstColName = comboFirstColName.Text
        GlobLastColName = comboLastColName.Text
        OldFocusRow = 0
        ResetColSelection(True)
    End Sub

    Private Sub comboFirstColName_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboFirstColName.SelectedIndexChanged
        ' Filling the combos during load raises this event, and the guard keeps those changes from
        ' being saved or rebuilding the columns.
        If DoneLoad = 0 Then Exit Sub

        OldFocusRow = 0
        Dim myGlobFirstColName As String = comboFirstColName.Text
        ' The saved first column is kept separately for each pair of mode and period type.
        WriteCustomStickyStuff(GlobActProjBud, GlobPeriodType, "First", myGlobFirstColName)
        GlobFirstColName = myGlobFirstColName
        ResetColSelection(False)
    End Sub

    ''' <summary>
    ''' Mirrors the first-column handler, but saves and applies the last column name.
    ''' </summary>
    Private Sub comboLastColName_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboLastColName.SelectedIndexChanged
        If DoneLoad = 0 Then Exit Sub


        OldFocusRow = 0
        Dim myGlobLastColName As String = comboLastColName.Text
        WriteCustomStickyStuff(GlobActProjBud, GlobPeriodType, "Last", myGlobLastColName)
        GlobLastColName = myGlobLastColName
        ResetColSelection(False)
    End Sub

    ''' <summary>
    ''' Only the active mode's button gets the Gone colours, and the fill option's caption names the
    ''' other data source.
    ''' </summary>
    Private Sub ResetActProjBudButtons()
        cmdActuals.BackColor = GoColor
        cmdProjections.BackColor = GoColor
        cmdBudget.BackColor = GoColor

        cmdActuals.ForeColor = GoTextColor
        cmdProjections.ForeColor = GoTextColor
        cmdBudget.ForeColor = GoTextColor

        cmdBudTypeNY.BackColor = GoColor
        cmdBudTypeNY.ForeColor = GoTextColor
        cmdBudTypeCY.BackColor = GoColor
        cmdBudTypeCY.ForeColor = GoTextColor

        Select Case GlobActProjBud
            Case Is = "Act"
                cmdActuals.BackColor = GoneColor
                cmdActuals.ForeColor = GoneTextColor
            Case Is = "Proj"
                cmdProjections.BackColor = GoneColor
                cmdProjections.ForeColor = GoneTextColor
                optFillwithBudget.Text = "Fill with Budget"
            Case Is = "Bud"
                cmdBudget.BackColor = GoneColor
                cmdBudget.ForeColor = GoneTextColor
                optFillwithBudget.Text = "Fill with Projection"
                ' In Budget mode, the CY and NY buttons are shown, and the one matching
                ' GlobBudType is highlighted.
                cmdBudTypeCY.Visible = True
                cmdBudTypeNY.Visible = True
                If GlobBudType = "CY" Then
                    cmdBudTypeCY.BackColor = GoneColor
                    cmdBudTypeCY.ForeColor = GoneTextColor
                    cmdBudTypeNY.BackColor = GoColor
                    cmdBudTypeNY.ForeColor = GoTextColor
                Else
                    cmdBudTypeCY.BackColor = GoColor
                    cmdBudTypeCY.ForeColor = GoTextColor
                    cmdBudTypeNY.BackColor = GoneColor
                    cmdBudTypeNY.ForeColor = GoneTextColor
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Switches to actuals, puts back the auto refresh setting saved by Projections, and reloads
    ''' the combos, columns, searchable row names and layout for the mode.
    ''' </summary>
    Private Sub cmdActuals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActuals.Click
        Timer2.Enabled = False
        GlobActProjBud = "Act"
        CycleNumHistBudProj = 1
        GlobAutoGraphRefresh = OrigAutoGraphRefresh
        ' The matrix's AutoCalc variable is the opposite of auto graph refresh: "AutoCalc" when
        ' refresh is off and "Protected" when it is on.
        If Not GlobAutoGraphRefresh Then
            GlobAutoCalc = "AutoCalc"
        Else
            GlobAutoCalc = "Protected"
        End If
        Call SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)
        ' Prior forecasts exist only in Projections, so leaving for Actuals falls back to the
        ' Medium range.
        If GlobSmallMediumLarge = "PriorFcsts" Then
            GlobSmallMediumLarge = "Medium"
            GlobDoingOldForecast = False
            GlobNumOldForecastCols = 0
        End If
        GlobDDLevel1 = 0
        cmdPriorFcsts.Visible = False
        ResetActProjBudButtons()
        ResetModuleButtons()
        LoadCombos()
        ResetColSelection(False)
        LoadRowNamestoSearch(hMatrixSales, hInput)
        frmDashboard_Resize(sender, e)
        ' Each change of mode empties the drill stack and flags the drill-down arrays to be
        ' rebuilt.
        GlobDDNeedToCreateArrays = True
    End Sub

    ''' <summary>
    ''' Projections always forces auto refresh off and sets AutoCalc on, after saving the refresh
    ''' setting so Actuals can put it back.
    ''' </summary>
    Private Sub cmdProjections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProjections.Click
        Timer2.Enabled = False
        If GlobActProjBud <> "Proj" Then OrigAutoGraphRefresh = GlobAutoGraphRefresh
        GlobActProjBud = "Proj"
        CycleNumHistBudProj = 2
        GlobAutoGraphRefresh = False
        GlobAutoCalc = "AutoCalc"
        Call SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)

        GlobDDLevel1 = 0
        cmdPriorFcsts.Visible = True
        ResetActProjBudButtons()
        ResetModuleButtons()
        LoadCombos()
        ResetColSelection(False)
        UpdateForecastPeriodLabels()
        LoadRowNamestoSearch(hMatrixSales, hInput)
        frmDashboard_Resize(sender, e)
        GlobDDNeedToCreateArrays = True
    End Sub

    ''' <summary>
    ''' Budget always starts on the current-year budget with a moving average of 0, and it changes
    ''' neither auto refresh nor AutoCalc.
    ''' </summary>
    Private Sub cmdBudget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBudget.Click
        Timer2.Enabled = False
        GlobDDLevel1 = 0
        GlobActProjBud = "Bud"
        CycleNumHistBudProj = 3
        GlobChartingMovAvg = 0
        GlobBudType = "CY"

        ' Leaving prior forecasts falls back to Medium, but here GlobNumOldForecastCols keeps its
        ' value.
        If GlobSmallMediumLarge = "PriorFcsts" Then
            GlobSmallMediumLarge = "Medium"
            GlobDoingOldForecast = False
        End If
        cmdPriorFcsts.Visible = False
        ResetActProjBudButtons()
        ResetModuleButtons()
        LoadCombos()
        ResetColSelection(False)
        LoadRowNamestoSearch(hMatrixSales, hInput)
        frmDashboard_Resize(sender, e)
        GlobDDNeedToCreateArrays = True
    End Sub

    ''' <summary>
    ''' Colours the drill buttons from the drill stack: GlobDDLevel1 is its depth, and GlobDDType at
    ''' index GlobDDLevel1 - 1 is the type of the most recent step.
    ''' </summary>
    Private Sub ResetModuleButtons()
        cmdFX.BackColor = GoColor
        cmdFX.ForeColor = GoTextColor
        If GlobDDLevel1 > 0 Then
            cmdDrillBack.Visible = True
            ' Example: at depth 2 with GlobDDType(1) = "DD", Drill Down gets the Gone colours; any
            ' other type gives Drill Up the Gone colours.
            If GlobDDType(GlobDDLevel1 - 1) = "DD" Then
                cmdDrillBack.BackColor = GoColor
                cmdDrillBack.ForeColor = GoTextColor
                cmdDrillDown.BackColor = GoneColor
                cmdDrillDown.ForeColor = GoneTextColor
                CmdDrillUp.BackColor = GoColor
                CmdDrillUp.ForeColor = GoTextColor
            Else
                cmdDrillBack.BackColor = GoColor
                cmdDrillBack.ForeColor = GoTextColor
                cmdDrillDown.BackColor = GoColor
                cmdDrillDown.ForeColor = GoTextColor
                CmdDrillUp.BackColor = GoneColor
                CmdDrillUp.ForeColor = GoneTextColor
            End If
        Else
            ' With an empty stack there is nothing to go back to, so Drill Back is hidden and both
            ' the Drill Down and Drill Up buttons get the Go colours.
            cmdDrillBack.Visible = False
            cmdDrillBack.BackColor = GoneColor
            cmdDrillBack.ForeColor = GoneTextColor
            cmdDrillDown.BackColor = GoColor
            cmdDrillDown.ForeColor = GoTextColor
            CmdDrillUp.BackColor = GoColor
            CmdDrillUp.ForeColor = GoTextColor
        End If
    End Sub

End Class
