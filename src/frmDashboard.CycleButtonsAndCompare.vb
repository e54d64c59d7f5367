Option Compare Text

Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.Drawing.Drawing2D
Imports System.IO.Compression

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    'Logic for 'ByColumn' button - re-gather all data into hMatrixByCol, for use in DoTheByCol charts & grid
    Private Sub cmdByColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdByColumn.Click
        ' Int16 limits both counts to 32767, so the element count below is widened to Long before
        ' multiplying.
        Dim NumColsInModel As Int16, NumRowstoGather As Int16
        Dim NumElements As Integer, ModelLogicFileName As String = ""
        ' A consolidation list is required: with no list file chosen, the user is told so and
        ' nothing else changes.
        If GlobConsolListFileName = "" Then
            MsgBox("Must select Consolidation List first.")
            Exit Sub
        Else
            ' This logic file is resolved before the view check, so it is fetched even when the
            ' view check below exits.
            ModelLogicFileName = GetConsolLogicFileName(GlobModelName)
        End If

        GlobChartingMovAvg = 0
        ' The focus column is taken from hInput. Its name is read from hMatrixSales in CompanyView
        ' and from hMatrixByRow in ByRowView. Any other view, including ByColView itself, leaves
        ' without touching state.
        If GlobViewState = "CompanyView" Then
            Call IFMGetFocusCell(hInput, FocusRow, FocusCol)
            GlobByColName = GetAPIString(GetColName(hMatrixSales, FocusCol))
        ElseIf GlobViewState = "ByRowView" Then
            Call IFMGetFocusCell(hInput, FocusRow, FocusCol)
            GlobByColName = GetAPIString(GetColName(hMatrixByRow, FocusCol))
        Else
            Exit Sub
        End If

        ' Calc is disabled and the wait cursor is shown only once the view is known to be
        ' switchable. The cursor is restored at the end of this handler.
        CalcToolStripMenuItem.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        ' Gathering runs with "Medium". After a successful gather the setting is changed to
        ' "Small" further down.
        GlobSmallMediumLarge = "Medium"
        ByCompanyToolStripMenuItem.Checked = False
        ByRowToolStripMenuItem.Checked = False
        ByColumnToolStripMenuItem.Checked = True

        ' The view state is set before the gather and set again after it, so ByColView holds
        ' whether or not any data came back.
        GlobViewState = "ByColView"     'Set new view state
        DoingAnchorRow = 0
        DVGraphState = "FocusRowGraph"

        Dim MsgString As String = "   bycol view of: " & Chr(34) & GlobByColName & Chr(34) & " for: " & GetFileOnly(GlobConsolListFileName)
        txtFunction.Text = MsgString
        UpdateFormCaption(MsgString)

        ' The focus column number is kept so later by-column work knows which model column the
        ' consolidation list was gathered on.
        GlobConsolListByColNum = FocusCol

        XLLogicFileName = GetByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")

        ' A handle above zero means an earlier by-column matrix exists. It is destroyed before a
        ' fresh one is created under the same field.
        If hMatrixByCol > 0 Then
            Call DestroyMatrix(hMatrixByCol)
        End If

        hMatrixByCol = CreateMatrix(1, 0, 0)
        ' A temporary matrix is tied to the consolidation list's .XL logic only to read its size.
        ' Metric 1 is used as the list's column count.
        Dim hTempConsolList As Integer = CreateMatrix(1, 0, 0)
        Call AssociateLogicWithMatrix(hTempConsolList, XLLogicFileName)
        NumColsInModel = GetMatrixMetrics(hTempConsolList, 1) 'Use ConsolList for number of cols

        NumRowstoGather = 1
        ' The temporary matrix gets one row of storage, for example 1 * 40 = 40 elements when the
        ' list has 40 columns.
        NumElements = CLng(NumRowstoGather) * NumColsInModel
        Call ResizeMatrix(hTempConsolList, NumElements)

        Call AssociateLogicWithMatrix(hMatrixByCol, ModelLogicFileName)
        ' NumColsInModel is now overwritten with the column count of the model logic bound to
        ' hMatrixByCol.
        NumColsInModel = GetMatrixMetrics(hMatrixByCol, 1) 'Use ByCol for number of cols

        ' The number of entries to gather is the temporary matrix's metric 1 after resizing. Each
        ' gathered entry becomes one row of hMatrixByCol.
        NumRowstoGather = GetMatrixMetrics(hTempConsolList, 1)
        Call DestroyMatrix(hTempConsolList)
        'If we are being asked to gather more than 500 cols, reduce this to 500
        If NumRowstoGather > 500 Then NumRowstoGather = 500

        ' For example, 620 list entries are capped to 500. With 36 model columns this gives 500 *
        ' 36 = 18000 elements. Multiplied as Int16 the product would overflow, which is why one
        ' side is widened with CLng.
        NumElements = CLng(NumRowstoGather) * NumColsInModel    'MUST have at least 1 element
        Call ResizeMatrix(hMatrixByCol, NumElements)

        ' Matrix variables are copied from hMatrixSales first, then the row count and "LastRow"
        ' are overridden. "LastRow" is stored as the model column count, formatted as text.
        Call CopyMatrixVars(hMatrixSales, hMatrixByCol)
        Call SetMatrixMetrics(hMatrixByCol, 2, NumRowstoGather)
        Call SetMatrixVar(hMatrixByCol, "LastRow", Format(NumColsInModel, ""))

        'GlobLastByColNum gets the index of the last data cell that was written to
        GlobLastByColNum = GatherByColData(hMatrixByCol, GlobSmallMediumLarge, XLLogicFileName, FocusCol, "", GlobDataPath, GlobConsolListFileName)

        GlobViewState = "ByColView"
        ' A result of zero or less means nothing was written. In that case combos, column
        ' selection and search names are not reloaded, but colours and layout are still refreshed.
        If GlobLastByColNum > 0 Then
            Call LoadCombos()
            GlobSmallMediumLarge = "Small"
            ResetColSelection(False)
            ResetSmallMediumLargeButtons()
            LoadRowNamestoSearch(hMatrixByCol, hInput)
        End If
        SetByRowColors()
        ' The resize handler is called directly so the charts and grid lay themselves out for the
        ' new view.
        frmDashboard_Resize(sender, e)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ConsolidationSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConsolidationSettingsToolStripMenuItem.Click
        ' The dialog is modal, so column selection is rebuilt only after the settings form closes.
        frmConsolSettings.ShowDialog()
        ResetColSelection(False)
    End Sub

    Private Sub txtPercentGrowth_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentGrowth.Leave
        ' Leaving the growth box re-arms Timer2 only when automatic graph refresh is on.
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub

    Private Sub txtMovingAverage_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMovingAverage.Leave
        ' This follows the same rule as the growth box: Timer2 resumes only if
        ' GlobAutoGraphRefresh is set.
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub

    Private Sub comboRecentSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboRecentSearch.Click
        ' Both timers are stopped while the user works in this list. Leaving the growth or
        ' moving-average boxes can restart Timer2.
        Timer1.Enabled = False
        Timer2.Enabled = False    'WAS True
    End Sub

    Private Sub comboRPK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboRPK.Click
        ' This also stops both timers, the same as the recent-search list.
        Timer1.Enabled = False
        Timer2.Enabled = False    'WAS True
    End Sub

    Private Sub comboFirstColName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboFirstColName.Click
        ' This stops both timers, the same as the other selection lists.
        Timer1.Enabled = False
        Timer2.Enabled = False    'WAS True
    End Sub

    Private Sub comboLastColName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboLastColName.Click
        ' Unlike the other lists, only Timer2 is stopped here. Timer1 keeps its current state.
        Timer2.Enabled = False    'WAS True
    End Sub

    Private Sub gboxMTX_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles gboxMTX.KeyPress

    End Sub

    Private Sub frmDashboard_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

    End Sub

    Private Sub TempSetYearToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub gboxDailyColumns_Enter(sender As Object, e As EventArgs) Handles gboxDailyColumns.Enter

    End Sub

    Private Sub AutoGraphToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub pictCompare_Click(sender As Object, e As EventArgs) Handles pictCompare.Click
        'Need to set Bar/Line chart always for recent graphs

        If GlobDoingSimpleCompare Or GlobDoingDualCompare Then  'If you are already in the Compare mode, then switch to bar chart
            ' When compare is turned off, the roll button returns only for monthly periods outside
            ' Budget, matching the rule in cmdMonthQtrYTDYear_Click.
            If GlobPeriodType = "Months" AndAlso GlobActProjBud <> "Bud" Then pictRoll.Visible = True
            pictGraphScale.Visible = False  'Only show when comparing
            ' All compare flags and the dual-scale value are cleared together. The moving-average
            ' charting setting is also zeroed, so leaving compare starts from a plain chart.
            GlobUsingDualScale = 0
            GlobDoingSimpleCompare = False
            GlobDoingDualCompare = False
            GlobChartingMovAvg = 0
            TurnOffTheCompare()
            DVGraphState = "FocusRowGraph"
            ' The button's picture shows the mode the next click will enter. After compare ends it
            ' offers lines, and while comparing it offers bars.
            pictCompare.Image = pictLines.Image
            frmDashboard_Resize(CType(sender, Object), e)

        Else
            ' Entering compare always starts on a single scale. Dual scale is only reached through
            ' pictGraphScale_Click.
            GlobUsingDualScale = 0  'Turn dual scale off?
            GlobDoingSimpleCompare = True
            If GlobDoingDualCompare Then
                GlobDoingDualCompare = False
                Call DoTheCompare("Old")
            Else
                Call DoTheCompare("New")
            End If
            ' In compare mode the graph state is "AnchorRowGraph", and outside it "FocusRowGraph".
            ' pictGraphScale_Click also sets the anchor state.
            DVGraphState = "AnchorRowGraph"
            pictCompare.Image = pictBars.Image
            frmDashboard_Resize(CType(sender, Object), e)
            ' The scale toggle is shown only after the compare chart is drawn and laid out, and it
            ' is hidden again when compare ends.
            pictGraphScale.Visible = True

        End If

    End Sub
    Private Sub pictCompare_DoubleClick(sender As Object, e As EventArgs) Handles pictCompare.DoubleClick

    End Sub
    Private Sub cmdSmallMediumLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmallMediumLarge.Click
        '*   Has 2 buttons: Which column group (EG: Actuals or Budget or Projections), plus Rate & Volumes 
        '*	And select how many months of data to reva in **** (Small (5/6 mo), Medium (11/12 mo), Large (18/24 mo)
        SetDoingLikesOnly(False)
        ' The counter wraps within 1 to 3. For example, a click at 3 gives 4, which wraps to 1
        ' ("Small"). lblSmallMediumLarge_Click steps the other way.
        CycleNumSmallMediumLarge += 1
        If CycleNumSmallMediumLarge > 3 Then
            CycleNumSmallMediumLarge = 1    'Only go from 1 - 3
        End If

        Timer2.Enabled = False    'WAS True
        Cursor.Current = Cursors.WaitCursor
        ' Any prior-forecast state is cleared so the new period size starts from current data.
        ' OldFocusRow is zeroed as well.
        GlobNumOldForecastCols = 0  'Reset, in case we did a PriorFcsts, now goto the next data Period
        GlobDoingOldForecast = False
        OldFocusRow = 0

        Select Case CycleNumSmallMediumLarge
            Case 1
                GlobSmallMediumLarge = "Small"
            Case 2
                GlobSmallMediumLarge = "Medium"
            Case 3
                GlobSmallMediumLarge = "Large"

        End Select

        ' The label shows position and name, for example "2. Medium".
        lblSmallMediumLarge.Text = Format(CycleNumSmallMediumLarge, "") & ". " & GlobSmallMediumLarge
        ' Column selection is rebuilt with True here, as it is for other period changes. The
        ' consolidation dialog and by-column view pass False.
        ResetColSelection(True)
        ResetSmallMediumLargeButtons()

        Cursor.Current = Cursors.Default
    End Sub

    Private Function GetLongColumnType(ByVal ShortColumnType As String) As String
        ' Only "Act", "Bud" and "Proj" are mapped. Any other code leaves the String result as
        ' Nothing, which joins into a label as an empty string, for example "2. ".
        Select Case ShortColumnType
            Case "Act"
                GetLongColumnType = "Actuals"
            Case "Bud"
                GetLongColumnType = "Budget"
            Case "Proj"
                GetLongColumnType = "Projections"
        End Select

    End Function
    Private Sub cmdHistBudProj_Click(sender As Object, e As EventArgs) Handles cmdHistBudProj.Click

        Dim RowName As String = "", RowNameNum As Integer

        ' The focus row's name is captured before the column group changes. DotheFind can then
        ' bring the same row back into focus in the new layout.
        RowNameNum = GetRowName(hMatrixSales, FocusRow, 0)  'For findrownamehere
        RowName = GetAPIString(RowNameNum)

        ' The order is 1 Act, 2 Proj, 3 Bud, then back to 1. The Select below lists its cases in a
        ' different order but keys on the same numbers.
        CycleNumHistBudProj += 1
        If CycleNumHistBudProj > 3 Then
            CycleNumHistBudProj = 1
        End If

        SetDoingLikesOnly(False)

        Timer2.Enabled = False    'WAS True

        Cursor.Current = Cursors.WaitCursor
        ' The DD level is reset here, and GlobDDNeedToCreateArrays is set at the end, so those
        ' arrays are rebuilt for the new column group.
        GlobDDLevel1 = 0

        Select Case CycleNumHistBudProj
            Case 1
                'HIST
                GlobActProjBud = "Act"
                ' Returning to Actuals restores the auto-refresh setting saved when Projections
                ' was entered. "AutoCalc" is used when auto-refresh is off, and "Protected" when
                ' it is on.
                GlobAutoGraphRefresh = OrigAutoGraphRefresh
                If GlobAutoGraphRefresh = False Then
                    GlobAutoCalc = "AutoCalc"
                Else
                    GlobAutoCalc = "Protected"
                End If
                Call SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)
                ' "PriorFcsts" is not kept across a group change. It drops back to "Medium" with
                ' the old-forecast flag and column count cleared.
                If GlobSmallMediumLarge = "PriorFcsts" Then
                    GlobSmallMediumLarge = "Medium"
                    GlobDoingOldForecast = False
                    GlobNumOldForecastCols = 0
                End If
            Case 3
                'BUDGET
                GlobActProjBud = "Bud"
                GlobChartingMovAvg = 0
                ' Budget always starts with the "CY" budget type and without a moving average. The
                ' old-forecast column count is not reset in this branch.
                GlobBudType = "CY"
                If GlobSmallMediumLarge = "PriorFcsts" Then
                    GlobSmallMediumLarge = "Medium"
                    GlobDoingOldForecast = False
                End If
            Case 2
                'PROJECTIONS
                GlobActProjBud = "Proj"
                ' Projections saves the current auto-refresh setting, turns auto-refresh off and
                ' sets hMatrixSales to "AutoCalc". Returning to Actuals restores the saved
                ' setting.
                OrigAutoGraphRefresh = GlobAutoGraphRefresh
                GlobAutoGraphRefresh = False
                GlobAutoCalc = "AutoCalc"
                Call SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)

        End Select

        lblHistBudProj.Text = Format(CycleNumHistBudProj, "") & ". " & GetLongColumnType(GlobActProjBud)

        ' Every group change goes back to the first tab and hides the prior-forecasts button
        ' before the buttons and combos are rebuilt.
        CycleNumWhichTab = 1     'Set Which Tab
        cmdPriorFcsts.Visible = False
        Call ResetActProjBudButtons()
        Call ResetModuleButtons()
        Call LoadCombos()

        ResetColSelection(False)
        ' The tab row count and search names are reloaded from hInput and hMatrixSales before the
        ' saved row name is searched for.
        GlobMaxTabRows = IFMGetNumRows(hInput)
        LoadRowNamestoSearch(hMatrixSales, hInput)
        Call DotheFind(RowName, True)

        frmDashboard_Resize(CType(sender, Object), e)
        GlobDDNeedToCreateArrays = True
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmdMonthQtrYTDYear_Click(sender As Object, e As EventArgs) Handles cmdMonthQtrYTDYear.Click

        SetDoingLikesOnly(False)

        ' The period type cycles Months, Quarters, YTD, Years and wraps from 4 back to 1.
        CycleNumMonthQtrYTDYear += 1
        If CycleNumMonthQtrYTDYear > 4 Then
            CycleNumMonthQtrYTDYear = 1
        End If
        Timer2.Enabled = False    'WAS True
        Cursor.Current = Cursors.WaitCursor
        Select Case CycleNumMonthQtrYTDYear
            Case 1
                'MONTHS
                GlobPeriodType = "Months"
                GlobChartingMovAvg = 0
                ' For Months the roll button is shown unless Budget is active. Compare visibility
                ' is left as it is in this case.
                If GlobActProjBud <> "Bud" Then pictRoll.Visible = True
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)

                ' Only Months and Years refresh the forecast period labels. Quarters and YTD skip
                ' this step.
                UpdateForecastPeriodLabels()

            Case 2
                'QUARTERS
                GlobPeriodType = "Quarters"
                GlobChartingMovAvg = 0
                ' Quarters, YTD and Years hide the roll button and make sure the compare button is
                ' visible.
                pictRoll.Visible = False    'WAS True         
                pictCompare.Visible = True  'WAS False
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)
            Case 3
                'YTD
                GlobPeriodType = "YTD"
                GlobChartingMovAvg = 0
                pictRoll.Visible = False    'WAS True        
                pictCompare.Visible = True  'WAS False
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)

            Case 4
                'ANNUALS (YEARS)
                GlobPeriodType = "Years"
                GlobChartingMovAvg = 0
                pictRoll.Visible = False    'WAS True        
                pictCompare.Visible = True  'WAS False
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)
                UpdateForecastPeriodLabels()

        End Select

        ' The label shows the step and type, for example "3. YTD".
        lblMonthQtrYTDYear.Text = Format(CycleNumMonthQtrYTDYear, "") & ". " & GlobPeriodType

        ' Timer2 is stopped again after the period branches, before the layout is redrawn.
        Timer2.Enabled = False
        frmDashboard_Resize(CType(sender, Object), e)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmdWhichTab_Click(sender As Object, e As EventArgs) Handles cmdWhichTab.Click
        Dim NumTabs As Short
        'Cycles thru the various Tabs in the current logic file

        SetDoingLikesOnly(False)

        ' The tab count is re-read from hInput on every click, so the wrap point follows the logic
        ' file currently loaded.
        NumTabs = IFMGetNumTabs(hInput)
        GlobNumTabs = NumTabs
        Timer2.Enabled = False    'WAS True
        Cursor.Current = Cursors.WaitCursor
        CycleNumWhichTab += 1
        ' For example, with 3 tabs a click at tab 3 gives 4, which wraps to 1. The new tab is then
        ' made active in hInput.
        If CycleNumWhichTab > GlobNumTabs Then
            CycleNumWhichTab = 1
        End If

        Call IFMSetActiveTab(hInput, CycleNumWhichTab)

        GlobMaxTabRows = IFMGetNumRows(hInput)
        ' The row position restarts at 1 for the new tab, and the tab's row count is refreshed for
        ' next and previous row stepping.
        GlobCurrRowInTab = 1    'Set for same reson as in NextPriorGraph for next/last Row
        ' GlobCurrTabNames is indexed from 1 by tab number, giving labels such as "2 of 3: "
        ' followed by the tab name.
        lblWhichTab.Text = Format(CycleNumWhichTab, "") & " of " & Format(NumTabs, "") & ": " & GlobCurrTabNames(CycleNumWhichTab)

        ResetColSelection(True)

        frmDashboard_Resize(CType(sender, Object), e)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmDashboard_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

    End Sub

    Private Sub lblCompName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCompName.Click
        ' Clicking the company name toggles boomer mode and keeps the menu check mark in step.
        ' Layout is then reapplied for the current view mode string.
        If GlobDoingBoomerMode = False Then
            GlobDoingBoomerMode = True
            BoomerModeToolStripMenuItem.Checked = True
        Else
            GlobDoingBoomerMode = False
            BoomerModeToolStripMenuItem.Checked = False
        End If
        SetBoomerMode(CType(sender, Object), e)
        SetScreenSplit(GlobViewModeStr)
        frmDashboard_Resize(CType(sender, Object), e)

    End Sub
    Private Sub cmdGoRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGoRight.Click
        ''AUTO GRAPH DOES NOT GET TURNED OFF WHEN WE DO THIS

        'Do same as lblCompName_Click UNLESS it is Likes Only (Restricted to Likes File only)
        Cursor.Current = Cursors.WaitCursor
        ' In likes-only mode, stepping moves through saved favourites instead of rows. With 5
        ' likes, going forward from 5 wraps to 1.
        If GLobDoingLikesOnly Then
            If GLobCurrentLikesIndex < GlobLastLikeIndex Then
                GLobCurrentLikesIndex += 1
            Else
                GLobCurrentLikesIndex = 1
            End If
            ' The prior index is kept equal to the current one after every step.
            GlobPriorLikesIndex = GLobCurrentLikesIndex
            ' The graph is loaded from the likes RPK file at the chosen index. Column selection,
            ' layout and cycle labels then follow that graph.
            Call GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
            ResetColSelection(True)
            frmDashboard_Resize(CType(sender, Object), e)
            Call SetCycleLabels()
            ' The position label reads, for example, "3 of 5".
            lblCurrRowInTab.Text = Format(GLobCurrentLikesIndex, "") & " of " & Format(GlobLastLikeIndex, "")
        Else
            ' Outside likes-only mode, the tab number, tab count and row count are refreshed from
            ' hInput before NextGraph moves forward by one.
            GlobCurrTabNum = IFMGetActiveTab(hInput)
            GlobMaxTabNum = IFMGetNumTabs(hInput)
            GlobMaxTabRows = IFMGetNumRows(hInput)
            NextGraph(1, False)
            frmDashboard_Resize(CType(sender, Object), e)
        End If

        Cursor.Current = Cursors.Default
    End Sub
    Private Sub CmdGoLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGoLeft.Click
        ''AUTO GRAPH DOES NOT GET TURNED OFF WHEN WE DO THIS

        Cursor.Current = Cursors.WaitCursor
        If GLobDoingLikesOnly Then
            ' Stepping back wraps from the first like to GlobLastLikeIndex. For example, with 5
            ' likes, going back from 1 lands on 5.
            If GLobCurrentLikesIndex > 1 Then
                GLobCurrentLikesIndex -= 1
            Else
                GLobCurrentLikesIndex = GlobLastLikeIndex
            End If
            GlobPriorLikesIndex = GLobCurrentLikesIndex
            Call GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
            ResetColSelection(True)
            frmDashboard_Resize(CType(sender, Object), e)
            Call SetCycleLabels()
            lblCurrRowInTab.Text = Format(GLobCurrentLikesIndex, "") & " of " & Format(GlobLastLikeIndex, "")
        Else
            ' This mirrors cmdGoRight_Click but calls NextGraph with -1 to move back one row.
            GlobCurrTabNum = IFMGetActiveTab(hInput)
            GlobMaxTabNum = IFMGetNumTabs(hInput)
            GlobMaxTabRows = IFMGetNumRows(hInput)
            NextGraph(-1, False)
            frmDashboard_Resize(CType(sender, Object), e)
        End If

        Cursor.Current = Cursors.Default
    End Sub
    Private Sub pictGraphScale_Click(sender As Object, e As EventArgs) Handles pictGraphScale.Click
        'Switches ligne compare between single scale and dual scale
        If GlobDoingDualCompare Then
            ' The two compare flags are always set as opposites. GlobUsingDualScale is -1 for dual
            ' scale and 0 for single scale.
            GlobUsingDualScale = 0
            GlobDoingDualCompare = False
            GlobDoingSimpleCompare = True
        Else
            GlobUsingDualScale = -1
            GlobDoingDualCompare = True
            GlobDoingSimpleCompare = False

        End If
        ' The compare is redrawn with "Old" so the current comparison is kept and only the scale
        ' changes.
        DVGraphState = "AnchorRowGraph"
        Call DoTheCompare("Old")
        frmDashboard_Resize(CType(sender, Object), e)
    End Sub
    Private Sub pictGraphScale_MouseHover(sender As Object, e As EventArgs) Handles pictGraphScale.MouseHover

        Dim toolTip As String

        ' The tooltip describes what the next click will do, based on the current scale state.
        If GlobDoingDualCompare Then
            toolTip = "Go back to SINGLE Scale"
        Else
            toolTip = "Switch to DUAL Scale"
        End If

        ToolTip1.SetToolTip(pictGraphScale, toolTip)
        ' The tip is both registered and shown at once, so it appears on this hover without
        ' waiting for the tooltip's own delay.
        ToolTip1.Show(toolTip, pictGraphScale)

    End Sub
    Private Sub pictCompare_MouseHover(sender As Object, e As EventArgs) Handles pictCompare.MouseHover

        '* THIS IS COMPARE CHART button
        Dim toolTip As String

        ' Either compare flag counts as being in compare mode, the same test pictCompare_Click
        ' uses.
        If GlobDoingSimpleCompare Or GlobDoingDualCompare Then
            toolTip = "Go back to BARCHART"
        Else
            toolTip = "Compare with LINECHART"
        End If

        ToolTip1.SetToolTip(pictCompare, toolTip)
        ToolTip1.Show(toolTip, pictCompare)
    End Sub
    Private Sub cmdWhichTab_MouseHover(sender As Object, e As EventArgs) Handles cmdWhichTab.MouseHover

        Dim toolTip As String

        toolTip = "Go to the Next Tab (Group of Rows)"

        ToolTip1.SetToolTip(cmdWhichTab, toolTip)
        ToolTip1.Show(toolTip, cmdWhichTab)
    End Sub

    Private Sub cmdSmallMediumLarge_MouseHover(sender As Object, e As EventArgs) Handles cmdSmallMediumLarge.MouseHover
        Dim toolTip As String

        toolTip = "Go to the next set: Small, Medium, or Large number of time periods"

        ToolTip1.SetToolTip(cmdSmallMediumLarge, toolTip)
        ToolTip1.Show(toolTip, cmdSmallMediumLarge)
    End Sub

    Private Sub cmdMonthQtrYTDYear_MouseHover(sender As Object, e As EventArgs) Handles cmdMonthQtrYTDYear.MouseHover

        Dim toolTip As String

        toolTip = "Zoom out from Month, to Quarter, Year-to-Date, and Year views"

        ToolTip1.SetToolTip(cmdMonthQtrYTDYear, toolTip)
        ToolTip1.Show(toolTip, cmdMonthQtrYTDYear)
    End Sub
    Private Sub cmdHistBudProj_MouseHover(sender As Object, e As EventArgs) Handles cmdHistBudProj.MouseHover

        Dim toolTip As String

        toolTip = "Go to Next group of Rows and Columns: Actuals, Budget, or Projections"

        ToolTip1.SetToolTip(cmdHistBudProj, toolTip)
        ToolTip1.Show(toolTip, cmdHistBudProj)
    End Sub
    Private Sub pictModelLogoRight_Click(sender As Object, e As EventArgs) Handles pictModelLogoRight.Click
        'Do same as lblCompName_Click, but also reset all the buttons to their original states

        Dim FocusRow As Int16, FocusCol As Int16
        ' Boomer mode is toggled like lblCompName_Click. Only when switching it on are the tab and
        ' row labels refreshed from the focus cell.
        If GlobDoingBoomerMode = False Then
            GlobDoingBoomerMode = True
            BoomerModeToolStripMenuItem.Checked = True   'Checks the Boomer Mode setting in the menu of Viewing Modes

            ' These FocusRow and FocusCol are locals, so the form-level focus values used
            ' elsewhere are left unchanged. The negated handle is passed here, as in
            ' pictFindRow2_Click.
            Call IFMGetFocusCell(-hInput, FocusRow, FocusCol)
            ' The focus row becomes the current row in the tab, so the label below reads, for
            ' example, "7 of 42".
            GlobCurrRowInTab = FocusRow
            GlobMaxTabRows = IFMGetNumRows(hInput)
            Dim NumTabs As Int16 = IFMGetNumTabs(hInput)
            CycleNumWhichTab = IFMGetActiveTab(hInput)
            lblWhichTab.Text = Format(CycleNumWhichTab, "") & " of " & Format(NumTabs, "") & ": " & GlobCurrTabNames(CycleNumWhichTab)
            lblCurrRowInTab.Text = Format(GlobCurrRowInTab, "") & " of " & Format(GlobMaxTabRows, "")

        Else
            GlobDoingBoomerMode = False
            BoomerModeToolStripMenuItem.Checked = False
        End If
        ' The group, size, period and module buttons are reset whether boomer mode was switched on
        ' or off.
        Call ResetActProjBudButtons()   'Always reset the buttons
        Call ResetSmallMediumLargeButtons()
        Call ResetPeriodTypeButtons()
        Call ResetModuleButtons()

        Call SetBoomerMode(CType(sender, Object), e)
        Call SetScreenSplit(GlobViewModeStr)
        frmDashboard_Resize(CType(sender, Object), e)
    End Sub

    Private Sub pictFindRow2_Click(sender As Object, e As EventArgs) Handles pictFindRow2.Click
        Dim TempName As String
        ' A manual search leaves likes-only mode first, so the arrow buttons step through rows
        ' again.
        SetDoingLikesOnly(False)
        TempName = comboRecentSearch2.Text
        Call DotheFind(TempName, False)
        Dim FocusRow As Int16, FocusCol As Int16
        ' After the find, the focus cell is read back into local variables, and the tab and row
        ' labels are rebuilt from it as in pictModelLogoRight_Click.
        Call IFMGetFocusCell(-hInput, FocusRow, FocusCol)
        GlobCurrRowInTab = FocusRow
        GlobMaxTabRows = IFMGetNumRows(hInput)
        Dim NumTabs As Int16 = IFMGetNumTabs(hInput)
        CycleNumWhichTab = IFMGetActiveTab(hInput)
        lblWhichTab.Text = Format(CycleNumWhichTab, "") & " of " & Format(NumTabs, "") & ": " & GlobCurrTabNames(CycleNumWhichTab)
        lblCurrRowInTab.Text = Format(GlobCurrRowInTab, "") & " of " & Format(GlobMaxTabRows, "")
    End Sub

    Private Sub comboRecentSearch2_KeyDown(sender As Object, e As KeyEventArgs) Handles comboRecentSearch2.KeyDown

        ' Enter or Tab in the second search box runs the same find as clicking its picture. The
        ' key event arguments are passed on as plain EventArgs.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            pictFindRow2_Click(CType(sender, Object), e)
        End If

    End Sub

    Private Sub lblSmallMediumLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSmallMediumLarge.Click
        '*   Has 2 buttons: Which column group (EG: Actuals or Budget or Projections), plus Rate & Volumes 
        '*	And select how many months of data to revas in **** (Small (5/6 mo), Medium (11/12 mo), Large (18/24 mo)
        SetDoingLikesOnly(False)
        ' The label steps the size backwards and wraps below 1 to 3. For example, clicking at "1.
        ' Small" gives 0, which wraps to "3. Large". Everything else matches
        ' cmdSmallMediumLarge_Click.
        CycleNumSmallMediumLarge -= 1
        If CycleNumSmallMediumLarge < 1 Then
            CycleNumSmallMediumLarge = 3
        End If

        Timer2.Enabled = False    'WAS True
        Cursor.Current = Cursors.WaitCursor
        ' As in cmdSmallMediumLarge_Click, prior-forecast state and OldFocusRow are cleared before
        ' the new size is applied.
        GlobNumOldForecastCols = 0  'Reset, in case we did a PriorFcsts, now goto the next data Period
        GlobDoingOldForecast = False
        OldFocusRow = 0

        Select Case CycleNumSmallMediumLarge
            Case 1
                GlobSmallMediumLarge = "Small"
            Case 2
                GlobSmallMediumLarge = "Medium"
            Case 3
                GlobSmallMediumLarge = "Large"

        End Select

        lblSmallMediumLarge.Text = Format(CycleNumSmallMediumLarge, "") & ". " & GlobSmallMediumLarge
        ResetColSelection(True)
        ResetSmallMediumLargeButtons()

        Cursor.Current = Cursors.Default
    End Sub
End Class
