Option Compare Text

Imports WindowsApplication1.EncoreFunctions
Imports WindowsApplication1.GlobalFunctionsAndSubs
Imports WindowsApplication1.VariousSubs
Imports WindowsApplication1.clsSMTPDirectlyNoDLL
Imports WindowsApplication1.PeriodsFunctions
Imports WindowsApplication1.DBSubsAndFunctions
Imports WindowsApplication1.modDashboard

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Recomputes the whole dashboard layout on every resize from shared global state: boomer mode,
    ''' view state, actual/projection/budget type, period type, model type, graph state and tree
    ''' view. It first works out TopForGraph and HeightForGraph, then places the toolbar row, then
    ''' the charts for the current DVGraphState. Consolidation controls then override the chart
    ''' sizes, and finally the left panel is laid out.
    ''' </summary>
    Private Sub frmDashboard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim HeightForGraph As Integer = 0
        Dim TopForGraph As Integer = 0
        BoomerModeToolStripMenuItem.Checked = GlobalFunctionsAndSubs.GlobDoingBoomerMode
        ' Outside boomer mode the forecast-method box is hidden when viewing actuals or any view
        ' other than CompanyView. Option Compare Text makes these string tests case-insensitive,
        ' so "act" also matches.
        If (GlobActProjBud = "Act" Or GlobViewState <> "CompanyView") And Not GlobalFunctionsAndSubs.GlobDoingBoomerMode Then
            ' Without the forecast box the graph starts one icon row below its top. Example: Top
            ' 10 and pictRoll.Height 20 give 35; with Panel2.Height 500 and pictLeft.Height 24 the
            ' height is 500-35-5-24-5 = 431, leaving room for the navigation strip below.
            TopForGraph = gboxForecastMethod.Top + pictRoll.Height + 5
            HeightForGraph = SplitContainer1.Panel2.Height - TopForGraph - 5 - pictLeft.Height - 5
            gboxForecastMethod.Visible = False
        Else
            ' Here the graph starts below the forecast box's bottom edge, so the icon row sits
            ' between the box and the chart.
            TopForGraph = gboxForecastMethod.Bottom + 5 + pictRoll.Height + 5
            HeightForGraph = SplitContainer1.Panel2.Height - TopForGraph - 5 - pictLeft.Height - 5
            ' In boomer mode the box stays hidden even though this branch still reserves the space
            ' beneath it.
            gboxForecastMethod.Visible = Not GlobalFunctionsAndSubs.GlobDoingBoomerMode
            ' Months allows every forecast method, Years only trend and percent growth, and any
            ' other period type none of them.
            If GlobalFunctionsAndSubs.GlobPeriodType = "Months" Then
                optSeasonalForecast.Enabled = True
                optYTDAverage.Enabled = True
                optFillwithBudget.Enabled = True
                optMovingAverage.Enabled = True
                txtMovingAverage.Enabled = True
                optSimpleTrend.Enabled = True
                optPercentGrowth.Enabled = True
            ElseIf GlobalFunctionsAndSubs.GlobPeriodType = "Years" Then
                optSeasonalForecast.Enabled = False
                optYTDAverage.Enabled = False
                optFillwithBudget.Enabled = False
                optMovingAverage.Enabled = False
                txtMovingAverage.Enabled = False
                optSimpleTrend.Enabled = True
                optPercentGrowth.Enabled = True
            Else
                optSeasonalForecast.Enabled = False
                optYTDAverage.Enabled = False
                optFillwithBudget.Enabled = False
                optMovingAverage.Enabled = False
                txtMovingAverage.Enabled = False
                optSimpleTrend.Enabled = False
                optPercentGrowth.Enabled = False
            End If
        End If
        Dim LeftForStuff As Integer = gboxForecastMethod.Left
        Dim WidthForStuff As Integer = SplitContainer1.Panel2.Width - LeftForStuff - 10
        ' The tree is hidden first and shown again near the end only when DoingTreeView is set.
        treeConsol.Visible = False

        ' The icon row sits one pictRoll height plus 5 above the graph top, and the other toolbar
        ' items take their Top from it.
        lblRSquared.Top = TopForGraph - pictRoll.Height - 5
        imgAnchor.Top = lblRSquared.Top
        imgAnchor2.Top = lblRSquared.Top

        pictPrint.Top = lblRSquared.Top
        imgAddtoRP.Top = lblRSquared.Top
        lblNumReports.Top = imgAddtoRP.Top
        lblGraphCollection.Top = imgAddtoRP.Top
        ' Right-aligns the caption against comboRPK with a 10-pixel gap, so it depends on
        ' comboRPK's current Left.
        lblGraphCollection.Left = comboRPK.Left - lblGraphCollection.Width - 10
        comboRPK.Top = imgAddtoRP.Top
        lblNumReports.Left = comboRPK.Left + comboRPK.Width + 5
        lblNumReports.Text = "***"

        pictModelLogoRight.Visible = GlobalFunctionsAndSubs.GlobDoingBoomerMode
        imgAnchor.Left = spinLagPeriods.Left + spinLagPeriods.Width + 15
        pictRoll.Top = imgAnchor.Top
        ' Outside boomer mode the toolbar icons chain right to left from Panel2's right edge, each
        ' one 10 pixels left of the previous one. Example: width 800 and pictPrint width 32 give
        ' 758, and a 32-wide imgAddtoRP then gets 716.
        If Not GlobalFunctionsAndSubs.GlobDoingBoomerMode Then
            lblLag.Top = comboRPK.Top
            spinLagPeriods.Top = lblLag.Top
            pictCompare.Top = pictRoll.Top
            pictPrint.Left = EnsurePositive(SplitContainer1.Panel2.Width - pictPrint.Width - 10)
            imgAddtoRP.Left = pictPrint.Left - imgAddtoRP.Width - 10
            pictCompare.Left = imgAddtoRP.Left - pictCompare.Width - 10
            pictRoll.Left = pictCompare.Left - pictRoll.Width - 10
            pictGraphScale.Left = pictRoll.Left - pictGraphScale.Width - 10
            spinLagPeriods.Left = pictGraphScale.Left - spinLagPeriods.Width - 20
            lblLag.Left = spinLagPeriods.Left - lblLag.Width - 10

            ' The row navigator, likes controls and chart help icon only appear in boomer mode.
            CmdGoLeft.Visible = False
            cmdGoRight.Visible = False
            lblCurrRowInTab.Visible = False
            lblLikesOnly.Visible = False
            pictModelLogo.Top = gboxColumns.Top
            pictModelLogo.Left = cmdFX.Left + gboxMTX.Width - pictModelLogo.Width
            pictLike.Visible = False
            gboxLikesOnly.Visible = False
            pictHelpGR.Visible = False
            pictHelpGR.Left = gboxDateRange.Left + gboxDateRange.Width - pictHelpGR.Width - 5
            pictHelpGR.Top = cmdSmall.Top + 10
            pictHelpGR.Visible = False

            pictHelpGrid.Top = pictHelpGR.Top
            pictHelpGrid.Left = EnsurePositive(SplitContainer1.Panel2.Width - pictHelpGrid.Width - 10)
            pictHelpGrid.Visible = True

        Else
            ' The counter shows the position in the likes list or in the current tab's rows, and
            ' the caption below names which one.
            If GLobDoingLikesOnly Then
                lblLikesOnly.Text = "LIKES"
                lblCurrRowInTab.Text = Format(GLobCurrentLikesIndex) & " of " & Format(GlobLastLikeIndex)
            Else
                lblLikesOnly.Text = "ROWS"
                ' Writes back into the shared row index, so the counter never reads "0 of N".
                If GlobCurrRowInTab < 1 Then GlobCurrRowInTab = 1
                lblCurrRowInTab.Text = Format(GlobCurrRowInTab) & " of " & Format(GlobMaxTabRows)
            End If
            CmdGoLeft.Visible = True
            cmdGoRight.Visible = True
            lblCurrRowInTab.Visible = True
            lblLikesOnly.Visible = True
            CmdGoLeft.Top = 15
            cmdGoRight.Top = CmdGoLeft.Top
            ' Centres the counter vertically on the arrow button. A 40-high button and a 20-high
            ' label give 15+10 = 25. The Double from "/" is rounded back to an Integer.
            lblCurrRowInTab.Top = CmdGoLeft.Top + (CmdGoLeft.Height - lblCurrRowInTab.Height) / 2
            lblLikesOnly.Top = lblCurrRowInTab.Top + lblCurrRowInTab.Height + 10
            gboxLikesOnly.Top = CmdGoLeft.Top
            gboxLikesOnly.Visible = True
            ' Leaves room at the right edge for both arrows, the counter and a 60-pixel margin.
            ' The counter then goes right of the left arrow, and cmdGoRight is placed 30 pixels
            ' after the counter.
            CmdGoLeft.Left = SplitContainer1.Panel2.Width - lblCurrRowInTab.Width - CmdGoLeft.Width - cmdGoRight.Width - 60
            lblCurrRowInTab.Left = CmdGoLeft.Left + CmdGoLeft.Width + 10
            lblLikesOnly.Left = lblCurrRowInTab.Left + (lblCurrRowInTab.Width - lblLikesOnly.Width) / 2
            gboxLikesOnly.Left = CmdGoLeft.Left - gboxLikesOnly.Width - 10

            pictHelpGR.Visible = True
            ' The help icon sits two of its own widths left of the likes box and half its height
            ' below that box's top.
            pictHelpGR.Left = gboxLikesOnly.Left - pictHelpGR.Width * 2
            pictHelpGR.Top = gboxLikesOnly.Top + pictHelpGR.Height * 0.5

            pictHelpGrid.Visible = False
            cmdGoRight.Left = lblCurrRowInTab.Left + lblCurrRowInTab.Width + 30
            pictLike.Top = PictPlay.Top
            pictLike.Left = cmdGoRight.Left
            pictLike.Visible = True
            spinLagPeriods.Top = pictRoll.Top
            lblLag.Top = spinLagPeriods.Top
            ' In boomer mode the lag label and spinner are anchored to Panel2's right edge instead
            ' of the toolbar chain.
            lblLag.Left = SplitContainer1.Panel2.Width - lblLag.Width - spinLagPeriods.Width - 25
            spinLagPeriods.Left = lblLag.Left + lblLag.Width + 5
            pictCompare.Top = pictRoll.Top
            ' pictRoll and pictCompare form a pair ending 10 pixels left of lblLag.
            pictRoll.Left = lblLag.Left - pictRoll.Width - pictCompare.Width - 20
            pictCompare.Left = pictRoll.Left + pictRoll.Width + 10

            ' The four cycle buttons line up in one row from 25 pixels inside Panel2, with
            ' 25-pixel gaps.
            cmdHistBudProj.Top = 15
            cmdSmallMediumLarge.Top = cmdHistBudProj.Top
            cmdMonthQtrYTDYear.Top = cmdHistBudProj.Top
            cmdWhichTab.Top = cmdHistBudProj.Top
            cmdHistBudProj.Left = SplitContainer1.Panel2.Left + 25
            cmdSmallMediumLarge.Left = cmdHistBudProj.Left + cmdHistBudProj.Width + 25
            cmdMonthQtrYTDYear.Left = cmdSmallMediumLarge.Left + cmdSmallMediumLarge.Width + 25
            cmdWhichTab.Left = cmdMonthQtrYTDYear.Left + cmdMonthQtrYTDYear.Width + 25

            lblHistBudProj.Top = cmdHistBudProj.Top + cmdHistBudProj.Height + 5
            ' Centres each caption under its button. Example: Left 25, button width 100 and label
            ' width 60 give 25+20 = 45.
            lblHistBudProj.Left = EnsurePositiveLong(cmdHistBudProj.Left + ((cmdHistBudProj.Width - lblHistBudProj.Width) / 2))
            lblSmallMediumLarge.Top = lblHistBudProj.Top
            lblSmallMediumLarge.Left = EnsurePositiveLong(cmdSmallMediumLarge.Left + ((cmdSmallMediumLarge.Width - lblSmallMediumLarge.Width) / 2))
            lblMonthQtrYTDYear.Top = cmdMonthQtrYTDYear.Top + cmdMonthQtrYTDYear.Height + 5
            lblMonthQtrYTDYear.Left = EnsurePositiveLong(cmdMonthQtrYTDYear.Left + ((cmdMonthQtrYTDYear.Width - lblMonthQtrYTDYear.Width) / 2))
            lblWhichTab.Top = cmdWhichTab.Top + cmdWhichTab.Height + 5
            lblWhichTab.Left = cmdWhichTab.Left
            ' Indexes GlobCurrTabNames with CycleNumWhichTab, so that index must lie within the
            ' array's bounds. Text reads like "2 of 5: " followed by the tab name.
            lblWhichTab.Text = Format(CycleNumWhichTab) & " of " & Format(GlobNumTabs) & ": " & GlobCurrTabNames(CycleNumWhichTab)
            lblCompName.Top = cmdWhichTab.Top
            pictModelLogoRight.Top = gboxLikesOnly.Top + gboxLikesOnly.Height + 10
            pictModelLogoRight.Left = cmdWhichTab.Left + cmdWhichTab.Width + 50
            pictModelLogoRight.Visible = True
            lblCompName.Left = pictModelLogoRight.Left + pictModelLogoRight.Width + 50
            ' Reads the company name from the sales matrix on every boomer-mode resize and stores
            ' it in the shared GlobCompName before showing it.
            Dim ReturnValue6 As Integer = GetMatrixVar(hMatrixSales, "CompName", "")
            GlobCompName = GetAPIString(ReturnValue6)
            lblCompName.Text = GlobCompName
            ' Each caption is prefixed with its cycle number, as in "2. Months".
            lblSmallMediumLarge.Text = Format(CycleNumSmallMediumLarge) & ". " & GlobSmallMediumLarge
            lblMonthQtrYTDYear.Text = Format(CycleNumMonthQtrYTDYear) & ". " & GlobPeriodType
            lblHistBudProj.Text = Format(CycleNumHistBudProj) & ". " & GetLongColumnType(GlobActProjBud)
        End If
        ' Applies in both modes, overriding the scale icon's place from the non-boomer chain: it
        ' goes 1.2 of its own widths left of pictRoll.
        pictGraphScale.Top = pictRoll.Top
        pictGraphScale.Left = pictRoll.Left - (pictGraphScale.Width * 1.2)
        lblTimeLeft.Top = 3
        ' Multiplying by 1.2 yields a Double that is rounded back to an Integer pixel position.
        lblTimeLeft.Left = comboLastColName.Left + comboLastColName.Width * 1.2
        pictFootball.Top = lblTimeLeft.Top
        pictFootball.Left = lblTimeLeft.Left + lblTimeLeft.Width * 1.2
        lblGrCount.Top = pictFootball.Top
        lblGrCount.Left = pictFootball.Left + pictFootball.Width * 1.2
        lblGraphRPKIndicator.Left = comboRPK.Left
        lblGraphRPKIndicator.Top = comboRPK.Top + comboRPK.Height + 5
        checkNotes.Top = lblGraphRPKIndicator.Top
        checkNotes.Left = lblGraphRPKIndicator.Left + lblGraphRPKIndicator.Width * 1.1
        checkLockScale.Top = checkNotes.Top
        checkLockScale.Left = checkNotes.Left + checkNotes.Width * 1.05

        ' The date-range box is only shown in view modes other than Grid and Graph.
        If GlobalFunctionsAndSubs.GlobViewModeStr = "Grid" Or GlobalFunctionsAndSubs.GlobViewModeStr = "Graph" Then
            gboxDateRange.Visible = False
        Else
            gboxDateRange.Visible = True
        End If
        gboxColumns.Top = gboxDataType.Top
        gboxColumns.Left = gboxDataType.Left + gboxDataType.Width + 15

        gboxDailyColumns.Top = gboxColumns.Top
        gboxDailyColumns.Left = gboxColumns.Left
        gboxFind.Top = gboxColumns.Top + gboxColumns.Height + 5
        ' Daily models show the daily column box in exactly the position of the normal one.
        If GlobModelType = ModType.Daily Then
            gboxColumns.Visible = False
            gboxDailyColumns.Visible = True
        Else
            gboxColumns.Visible = True
            gboxDailyColumns.Visible = False
        End If
        SetLastActVisibility()
        ' Keeps the find box below the model logo even when the column box sits higher.
        Dim MinFindY As Integer = pictModelLogo.Height + 10
        If gboxFind.Top < MinFindY Then gboxFind.Top = MinFindY
        gboxFind.Left = gboxMTX.Left
        ' The find box and the drill-down box together fill the left half of the form. Example:
        ' width 1200, Left 10 and a 150-wide drill-down box give 600-10-150-10 = 430.
        gboxFind.Width = (Me.Width / 2) - gboxFind.Left - gboxDrillDown.Width - 10
        gboxDrillDown.Left = gboxFind.Left + gboxFind.Width + 5
        gboxDrillDown.Top = gboxFind.Top
        ' The text box fills the find box right of cmdFX. The recent-search combo is narrower by
        ' pictFindRow's width, so the icon fits at its right.
        txtFunction.Width = gboxFind.Width - cmdFX.Left - cmdFX.Width - 10
        comboRecentSearch.Width = txtFunction.Width - pictFindRow.Width - 10
        pictFindRow.Left = comboRecentSearch.Left + comboRecentSearch.Width + 5
        ' pictRoll is hidden by default. It shows only for daily models on Days, or for non-daily
        ' Months outside ByColView and not on budget, when the moving average is on.
        pictRoll.Visible = False
        If GlobModelType = ModType.Daily Then
            cmdProjections.Visible = False
            cmdBudget.Visible = False
            If GlobPeriodType = "Days" Then
                pictRoll.Visible = True
            End If
        Else
            cmdProjections.Visible = True
            cmdBudget.Visible = True
            If GlobPeriodType = "Months" And GlobViewState <> "ByColView" Then
                If GlobActProjBud <> "Bud" Then
                    pictRoll.Visible = GlobDoingMovAvg <> 0
                Else
                    pictRoll.Visible = False
                End If
            End If
        End If

        ' Tree view hides the R-squared label and the anchor chart. Anchor-row mode shows the
        ' R-squared label and the lag controls. The anchor icons end up hidden on every path.
        If DoingTreeView Then
            lblRSquared.Visible = False
            dvchartanchor.Visible = False
            imgAnchor.Visible = False
            imgAnchor2.Visible = False
        Else
            If DoingAnchorRow Then
                lblRSquared.Visible = True
                lblLag.Visible = True
                spinLagPeriods.Visible = True
                imgAnchor.Visible = False
                imgAnchor2.Visible = False
            Else
                lblRSquared.Visible = False
                lblLag.Visible = False
                spinLagPeriods.Visible = False
                imgAnchor.Visible = False
                imgAnchor2.Visible = False
            End If
        End If


        ' Chooses how the two charts share the graph area. Option Compare Text makes the case
        ' labels match in any letter case. An unlisted state leaves the chart positions as they
        ' were.
        Select Case DVGraphState
            Case "AnchorRowGraph"
                treeConsol.Visible = False
                lblHierarchyFile.Visible = False
                txtHierarchyFile.Visible = False
                cmdBrowseHierarchyFile.Visible = False

                lblRSquared.Visible = True
                lblRSquared.Top = TopForGraph
                dvchartanchor.Top = lblRSquared.Top + lblRSquared.Height + 5
                dvchart.Top = dvchartanchor.Top
                ' Example: HeightForGraph 431 and a 20-high R-squared label give 431-5-20-5 = 401
                ' for the anchor chart.
                dvchartanchor.Height = HeightForGraph - 5 - lblRSquared.Height - 5
                dvchartanchor.Visible = True
                dvchart.Visible = False

                ' The navigation strip always goes just below the visible chart.
                pictLeft.Top = dvchartanchor.Top + dvchartanchor.Height + 5
                pictRight.Top = pictLeft.Top

            Case "FocusRowGRaph"
                treeConsol.Visible = False
                lblHierarchyFile.Visible = False
                txtHierarchyFile.Visible = False
                cmdBrowseHierarchyFile.Visible = False
                lblRSquared.Visible = False
                dvchart.Top = TopForGraph
                dvchart.Height = HeightForGraph - 5
                dvchartanchor.Visible = False
                dvchart.Visible = True
                pictLeft.Top = dvchart.Top + dvchart.Height + 5
                pictRight.Top = pictLeft.Top

            Case "Both-AnchorBottom"
                treeConsol.Visible = False
                lblHierarchyFile.Visible = False
                txtHierarchyFile.Visible = False
                cmdBrowseHierarchyFile.Visible = False
                dvchartanchor.Visible = True
                dvchart.Visible = True
                dvchart.Top = TopForGraph
                ' Each chart gets half the area less the gap. Example: (431-10)/2 = 210.5, which
                ' rounds to the even 210.
                dvchart.Height = (HeightForGraph - 10) / 2
                lblRSquared.Top = TopForGraph + dvchart.Height + 10
                dvchartanchor.Top = lblRSquared.Top + lblRSquared.Height + 5
                dvchartanchor.Height = dvchart.Height - lblRSquared.Height - 5
                ' Unlike the other states, the strip's Top comes from the full graph height rather
                ' than from dvchart's own height.
                pictLeft.Top = dvchart.Top + HeightForGraph + 5
                pictRight.Top = pictLeft.Top

            Case "Both-AnchorTop"
                treeConsol.Visible = False
                lblHierarchyFile.Visible = False
                txtHierarchyFile.Visible = False
                cmdBrowseHierarchyFile.Visible = False
                dvchartanchor.Visible = True
                dvchart.Visible = True
                lblRSquared.Visible = True
                lblRSquared.Top = TopForGraph
                dvchartanchor.Top = lblRSquared.Top + lblRSquared.Height + 5
                ' Example: 431/2 = 215.5, and 215.5-5-20-5 = 185.5, which rounds to the even 186.
                ' dvchart below then gets 186+20+5 = 211.
                dvchartanchor.Height = (HeightForGraph / 2) - 5 - lblRSquared.Height - 5
                dvchart.Top = dvchartanchor.Top + dvchartanchor.Height + 10
                dvchart.Height = dvchartanchor.Height + lblRSquared.Height + 5
                pictLeft.Top = dvchart.Top + dvchart.Height + 5
                pictRight.Top = pictLeft.Top

        End Select
        lblGraphLevelNote.Top = dvchart.Top + lblGraphLevelNote.Height + 25
        pictMiddle.Top = pictLeft.Top
        ' Centres the three navigation icons under the chart. Example: Left 10, Width 780 and
        ' pictLeft width 24 give 10+(780-10-96)/2 = 347. pictMiddle then sits 36 pixels later.
        pictLeft.Left = dvchart.Left + EnsurePositive(((dvchart.Width - dvchart.Left - (pictLeft.Width * 4)) / 2))
        pictMiddle.Left = pictLeft.Left + pictLeft.Width * 1.5
        pictRight.Left = pictMiddle.Left + pictMiddle.Width + pictLeft.Width * 0.5
        PictPlay.Top = pictMiddle.Top
        ' Play is centred on the middle icon, and pause takes the same spot.
        PictPlay.Left = pictMiddle.Left + (pictMiddle.Width - PictPlay.Width) / 2
        pictLike.Top = PictPlay.Top
        pictPause.Top = pictMiddle.Top
        pictPause.Left = PictPlay.Left
        ' Consolidation buttons are hidden by default and return only in tree view below.
        cmdCalcConsolidation.Visible = False
        checkboxCalcAutoElims.Visible = False
        cmdCompany.Visible = False
        cmdByRow.Visible = False
        cmdByColumn.Visible = False

        ' In tree view the state's main chart shrinks to the top half and the other chart is
        ' hidden. The hierarchy-file row and the tree fill the lower half. Both-AnchorBottom keeps
        ' dvchart, and Both-AnchorTop keeps the anchor chart.
        If DoingTreeView Then
            If treeConsol.Visible = False Then treeConsol.Visible = True
            cmdCalcConsolidation.Visible = True
            checkboxCalcAutoElims.Visible = True
            cmdCompany.Visible = True
            cmdByColumn.Visible = True
            cmdByRow.Visible = True

            Select Case DVGraphState
                Case "FocusRowGraph"
                    dvchart.Height = HeightForGraph / 2 - 5
                    lblHierarchyFile.Top = TopForGraph + dvchart.Height + 10
                    dvchartanchor.Visible = False
                Case "AnchorRowGraph"
                    dvchartanchor.Height = HeightForGraph / 2 - 5
                    lblHierarchyFile.Top = TopForGraph + dvchartanchor.Height + 10
                    dvchart.Visible = False
                Case "Both-AnchorBottom"
                    dvchart.Height = HeightForGraph / 2 - 5
                    lblHierarchyFile.Top = TopForGraph + dvchart.Height + 10
                    dvchartanchor.Visible = False
                Case "Both-AnchorTop"
                    dvchartanchor.Height = HeightForGraph / 2 - 5
                    lblHierarchyFile.Top = TopForGraph + dvchartanchor.Height + 10
                    dvchart.Visible = False
            End Select

            txtHierarchyFile.Top = lblHierarchyFile.Top
            cmdBrowseHierarchyFile.Top = lblHierarchyFile.Top
            lblHierarchyFile.Left = dvchart.Left + 5
            txtHierarchyFile.Left = lblHierarchyFile.Left + lblHierarchyFile.Width + 5
            cmdBrowseHierarchyFile.Left = txtHierarchyFile.Left + txtHierarchyFile.Width + 5
            lblHierarchyFile.Visible = True
            txtHierarchyFile.Visible = True
            cmdBrowseHierarchyFile.Visible = True

            treeConsol.Top = cmdBrowseHierarchyFile.Top + cmdBrowseHierarchyFile.Height + 5
            ' The tree takes half the graph height less 5 and less the browse button's height, so
            ' it ends within the graph area.
            treeConsol.Height = HeightForGraph / 2 - 5 - cmdBrowseHierarchyFile.Height
            cmdCalcConsolidation.Top = treeConsol.Top

            ' The consolidation buttons stack in a column to the left of the tree, 1.2 button
            ' widths away, with 15-pixel gaps.
            cmdCalcConsolidation.Left = treeConsol.Left - (cmdCalcConsolidation.Width * 1.2)
            checkboxCalcAutoElims.Top = cmdCalcConsolidation.Top + cmdCalcConsolidation.Height + 5
            checkboxCalcAutoElims.Left = cmdCalcConsolidation.Left
            cmdCompany.Left = cmdCalcConsolidation.Left
            cmdByRow.Left = cmdCalcConsolidation.Left
            cmdByColumn.Left = cmdCalcConsolidation.Left
            cmdCompany.Top = checkboxCalcAutoElims.Top + checkboxCalcAutoElims.Height + 15
            cmdByRow.Top = cmdCompany.Top + cmdCompany.Height + 15
            cmdByColumn.Top = cmdByRow.Top + cmdByRow.Height + 15

        End If
        ' A second search row appears only in boomer mode, under the tab caption and aligned with
        ' the first cycle button.
        lblFind2.Visible = GlobalFunctionsAndSubs.GlobDoingBoomerMode
        comboRecentSearch2.Visible = GlobalFunctionsAndSubs.GlobDoingBoomerMode
        pictFindRow2.Visible = GlobalFunctionsAndSubs.GlobDoingBoomerMode
        If GlobalFunctionsAndSubs.GlobDoingBoomerMode Then
            lblFind2.Top = lblWhichTab.Top + lblWhichTab.Height + 10
            comboRecentSearch2.Top = lblFind2.Top
            pictFindRow2.Top = lblFind2.Top
            lblFind2.Left = cmdHistBudProj.Left
            comboRecentSearch2.Left = lblFind2.Left + lblFind2.Width + 10
            pictFindRow2.Left = comboRecentSearch2.Left + comboRecentSearch2.Width + 10
        End If
        ' The matrix box fills Panel1 below the find box, leaving one lblSumStr height at the
        ' bottom. Example: height 700, Top 150 and a 20-high label give 700-150-10-20 = 520.
        gboxMTX.Top = gboxFind.Top + gboxFind.Height + 10
        gboxMTX.Height = SplitContainer1.Panel1.Height - gboxMTX.Top - 10 - lblSumStr.Height
        lblSumStr.Top = gboxMTX.Top + gboxMTX.Height + 5
        txtSumStr.Top = lblSumStr.Top
        lblSumStr.Visible = False

        ' The drill-up button's caption is reset to "EXCEL" on every resize.
        CmdDrillUp.Text = "EXCEL"
        cmdBudTypeCY.Top = 4
        cmdBudTypeNY.Top = cmdBudTypeCY.Top
        cmdActuals.Top = cmdMonths.Top
        cmdBudget.Top = cmdActuals.Top
        cmdProjections.Top = cmdActuals.Top
        cmdQuarters.Top = cmdMonths.Top
        cmdYTD.Top = cmdMonths.Top
        cmdYears.Top = cmdMonths.Top
        ' The drill buttons are spaced by a quarter of cmdDrillBack's width.
        cmdDrillBack.Left = cmdDrillDown.Left + cmdDrillDown.Width + (cmdDrillBack.Width / 4)
        CmdDrillUp.Left = cmdDrillBack.Left + cmdDrillBack.Width + (cmdDrillBack.Width / 4)
        CmdDrillUp.Top = cmdDrillBack.Top
        ' These controls were positioned above but are hidden on every resize.
        checkNotes.Visible = False
        comboRPK.Visible = False
        lblNumReports.Visible = False
        lblGraphCollection.Visible = False
        lblGraphRPKIndicator.Visible = False
        ' Both charts stretch to 5 pixels short of Panel2's right edge. The plus and minus icons
        ' then sit at the chart's two ends on the navigation strip's row.
        dvchart.Width = SplitContainer1.Panel2.Width - dvchart.Left - 5
        dvchartanchor.Width = dvchart.Width
        pictLeftPlus.Left = dvchart.Left + 5
        pictRightPlus.Left = dvchart.Left + dvchart.Width - pictRightPlus.Width - 5
        pictLeftMinus.Left = pictLeftPlus.Left + pictLeftPlus.Width + 10
        pictRIghtMinus.Left = pictRightPlus.Left - pictRIghtMinus.Width - 10
        pictLeftPlus.Top = pictLeft.Top
        pictRightPlus.Top = pictLeftPlus.Top
        pictLeftMinus.Top = pictLeftPlus.Top
        pictRIghtMinus.Top = pictLeftPlus.Top
    End Sub

    Private Sub imgConsolidation_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Lets the user pick a .MTX model from the data folder. On OK it opens the file, then calls
    ''' SetBoomerMode with the same sender and arguments.
    ''' </summary>
    Private Sub icoOpen_Click(sender As Object, e As EventArgs)

        Dim mtxVarDatabaseName As String
        Dim dialog As New OpenFileDialog
        dialog.InitialDirectory = GlobDataPath
        dialog.Filter = "MTX Files (*.MTX)|*.MTX"
        ' RestoreDirectory puts the process's current directory back once the dialog closes.
        dialog.RestoreDirectory = True
        If dialog.ShowDialog() = DialogResult.OK Then
            mtxVarDatabaseName = dialog.FileName()
            OpenTheMTXFile(mtxVarDatabaseName)
            SetBoomerMode(sender, e)
        End If
        ' Runs whether or not a file was chosen, so cancelling still resets the column selection.
        ResetColSelection(False)

    End Sub
    Private Sub comboFirstColName_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' Column combo changes only reset the selection while a custom column range is in use.
        If DoingCustom = True Then
            ResetColSelection(False)
        End If
    End Sub
    Private Sub comboLastColName_SelectedIndexChanged(sender As Object, e As EventArgs)

        If DoingCustom = True Then
            ResetColSelection(False)
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged fires for the option losing its check as well, so the Checked test runs the
    ''' forecast only once, for the new choice. DoneLoad keeps option changes made during loading
    ''' from forecasting. Timer2 is paused so an automatic refresh cannot fire mid-forecast.
    ''' </summary>
    Private Sub optSeasonalForecast_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSeasonalForecast.CheckedChanged
        Timer2.Enabled = False
        If optSeasonalForecast.Checked And DoneLoad Then

            DoTheForecast()

        End If
        ' The timer is restored from GlobAutoGraphRefresh, not from its state before the change.
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub
    ''' <summary>
    ''' Same pause, forecast and restore sequence as the seasonal option.
    ''' </summary>
    Private Sub optYTDAverage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optYTDAverage.CheckedChanged
        Timer2.Enabled = False
        If optYTDAverage.Checked And DoneLoad Then
            DoTheForecast()

        End If
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub


    ''' <summary>
    ''' Percent growth is one of the two methods that stay enabled for Years.
    ''' </summary>
    Private Sub optPercentGrowth_CheckedChanged(sender As Object, e As EventArgs) Handles optPercentGrowth.CheckedChanged
        Timer2.Enabled = False
        If optPercentGrowth.Checked And DoneLoad Then
            DoTheForecast()

        End If
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub

    ''' <summary>
    ''' Simple trend is also enabled for both Months and Years, and follows the same timer sequence.
    ''' </summary>
    Private Sub optSimpleTrend_CheckedChanged(sender As Object, e As EventArgs) Handles optSimpleTrend.CheckedChanged
        Timer2.Enabled = False
        If optSimpleTrend.Checked And DoneLoad Then
            DoTheForecast()

        End If
        Timer2.Enabled = GlobAutoGraphRefresh
    End Sub

End Class
