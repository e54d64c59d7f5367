Option Compare Text

Imports WindowsApplication1.EncoreFunctions
Imports WindowsApplication1.GlobalFunctionsAndSubs
Imports WindowsApplication1.StructuresandConstants
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Permissions


Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    '*GlobCurrentLikesIndex IS SHARED WITH A TIMER SUB SO CAN NOT BE LOCAL

    ''' <summary>
    ''' Each tick runs one of three modes. When GlobDoingVideoGraphs is 0, it polls the grid's focus
    ''' cell and redraws when that cell changes. Otherwise it steps through saved favourites if
    ''' GLobDoingLikesOnly is set. Failing that, it steps to the next graph tab by tab.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim CalcedMeasure As Double
        Dim PlotLabel, AnchorLabel, TempString As String
        Dim LInt As Integer

        ' GlobDoingVideoForward and GlobVideoMaxRowThisTab are reset on every tick, whatever the
        ' mode.
        PlotLabel = "" : AnchorLabel = "" : GlobVideoMaxRowThisTab = MTXMaxRecentFiles
        GlobDoingVideoForward = -1

        If GlobDoingVideoGraphs = 0 Then 'IF DOING VIDEO, DO NOT CHECK FOR ROW CHANGE, JUST TURN AROUND TO SHOW ADVANCE TO THE NEXT ROW
            EncoreFunctions.IFMGetFocusCell(GlobalFunctionsAndSubs.hInput, EncoreFunctions.FocusRow, EncoreFunctions.FocusCol)
            ' A focus row of 0 or less falls back to the last charted row, so the chart does not
            ' change.
            If EncoreFunctions.FocusRow <= 0 Then EncoreFunctions.FocusRow = OldFocusRow

            ' And binds tighter than Or, so this reads as: row changed, or (column changed and row
            ' above 0). For example, row 5 to 5 with column 2 to 3 passes. Both sides are always
            ' evaluated because Or does not short-circuit.
            If DoneLoad = -1 AndAlso (Not (EncoreFunctions.FocusRow = OldFocusRow) Or Not (EncoreFunctions.FocusCol = OldFocusCol) And EncoreFunctions.FocusRow > 0) Then
                ' With Option Compare Text this match ignores case, so "proj" also saves.
                If GlobalFunctionsAndSubs.GlobActProjBud = "Proj" Or GlobalFunctionsAndSubs.GlobActProjBud = "Bud" Then
                    optSeasonalForecast.Checked = False : optYTDAverage.Checked = False : optSimpleTrend.Checked = False : optFillwithBudget.Checked = False : optPercentGrowth.Checked = False : optMovingAverage.Checked = False
                    GlobUndo = False
                    ' The view picks which matrix receives the save, and the current FocusRow is
                    ' passed. ByColView has no case, so nothing is saved there.
                    Select Case GlobViewState
                        Case "ByRowView"
                            SaveProjections(hMatrixByRow, EncoreFunctions.FocusRow)
                        Case "CompanyView"
                            SaveProjections(hMatrixSales, EncoreFunctions.FocusRow)

                    End Select
                End If

                ' Each view charts from its own matrix: CompanyView uses hMatrixSales, ByRowView
                ' uses hMatrixByRow and ByColView uses hMatrixByCol.
                Select Case GlobViewState
                    Case "CompanyView"
                        ReportingFunctions.UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobBudType, GlobalFunctionsAndSubs.GlobSmallMediumLarge, GlobalFunctionsAndSubs.GlobPeriodType, EncoreFunctions.FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
                        If DoingAnchorRow <> 0 Then
                            ReportingFunctions.UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobBudType, GlobalFunctionsAndSubs.GlobSmallMediumLarge, GlobalFunctionsAndSubs.GlobPeriodType, EncoreFunctions.FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
                            ' The R-squared label is only computed in CompanyView, and only when
                            ' both rows are valid; otherwise lblRSquared keeps its previous text.
                            If EncoreFunctions.FocusRow > 0 And AnchorRow > 0 Then
                                LInt = EncoreFunctions.GetRowName(hMatrixSales, EncoreFunctions.FocusRow, 1)
                                PlotLabel = EncoreFunctions.GetAPIString(LInt)
                                LInt = EncoreFunctions.GetRowName(hMatrixSales, AnchorRow, 1)
                                AnchorLabel = EncoreFunctions.GetAPIString(LInt)
                                ' The fit uses the selected columns from index 1 up to the array's
                                ' upper bound, which means element 0 of GlobSelectColArray is
                                ' skipped.
                                CalcedMeasure = GlobalFunctionsAndSubs.CalcRSquared(hMatrixSales, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobPeriodType, GlobLagNum, EncoreFunctions.FocusRow, AnchorRow, GlobSelectColArray, 1, UBound(GlobSelectColArray))
                                TempString = GetRsquaredLabel(PlotLabel, AnchorLabel, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobPeriodType, GlobLagNum)
                                ' "#.000" gives three decimals and no leading zero below 1, so
                                ' 0.8567 shows as ".857" and 1 shows as "1.000".
                                lblRSquared.Text = Format(CalcedMeasure, "#.000") & "   R-SQUARED for:   " & TempString

                            End If

                        Else
                            ' GetRowName returns an integer handle, which GetAPIString turns into
                            ' the row's text.
                            LInt = EncoreFunctions.GetRowName(hMatrixSales, EncoreFunctions.FocusRow, 1)
                            PlotLabel = EncoreFunctions.GetAPIString(LInt)
                        End If

                    Case "ByRowView"
                        ReportingFunctions.UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobBudType, GlobalFunctionsAndSubs.GlobSmallMediumLarge, GlobalFunctionsAndSubs.GlobPeriodType, EncoreFunctions.FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
                        If DoingAnchorRow <> 0 Then
                            ReportingFunctions.UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobBudType, GlobalFunctionsAndSubs.GlobSmallMediumLarge, GlobalFunctionsAndSubs.GlobPeriodType, EncoreFunctions.FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
                        Else
                            LInt = EncoreFunctions.GetRowName(hMatrixByRow, EncoreFunctions.FocusRow, 1)
                            PlotLabel = EncoreFunctions.GetAPIString(LInt)
                        End If

                    ' ByColView charts only; it sets no labels and computes no R-squared.
                    Case "ByColView"
                        ReportingFunctions.UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByCol, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobBudType, GlobalFunctionsAndSubs.GlobSmallMediumLarge, GlobalFunctionsAndSubs.GlobPeriodType, EncoreFunctions.FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
                        If DoingAnchorRow <> 0 Then
                            ReportingFunctions.UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByCol, GlobalFunctionsAndSubs.GlobActProjBud, GlobalFunctionsAndSubs.GlobBudType, GlobalFunctionsAndSubs.GlobSmallMediumLarge, GlobalFunctionsAndSubs.GlobPeriodType, EncoreFunctions.FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
                        End If
                End Select

                ' Updated only after charting, so the next tick compares against the row and
                ' column that were actually drawn.
                OldFocusRow = EncoreFunctions.FocusRow : OldFocusCol = EncoreFunctions.FocusCol
            End If
            ' Runs on every polling tick, changed or not, and then hands focus back to the grid so
            ' the user can keep navigating.
            UpdateNumReports()
            EncoreFunctions.IFMSetFocus(GlobalFunctionsAndSubs.hInput)
            Exit Sub
        End If
        If GLobDoingLikesOnly Then
            ' The favourites cycle is 1-based and wraps around after GlobLastLikeIndex.
            If GLobCurrentLikesIndex < GlobLastLikeIndex Then
                GLobCurrentLikesIndex = GLobCurrentLikesIndex + 1
            Else
                GLobCurrentLikesIndex = 1
            End If


            GlobPriorLikesIndex = GLobCurrentLikesIndex
            ' Loads the favourite at this index from GlobLikesRPKFile, then resets the column
            ' selection and re-lays out the form before the labels are refreshed.
            GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
            ResetColSelection(True)
            frmDashboard_Resize(sender, e)
            SetCycleLabels()
            ' Shows the position in the cycle, for example "2 of 5".
            lblCurrRowInTab.Text = Format(GLobCurrentLikesIndex) & " of " & Format(GlobLastLikeIndex)
            Exit Sub
        End If

        ' Tab, tab-count and row-count values are re-read on every tick, so NextGraph works from
        ' the grid's current state even if the user switched tabs.
        GlobCurrTabNum = EncoreFunctions.IFMGetActiveTab(GlobalFunctionsAndSubs.hInput)
        GlobMaxTabNum = EncoreFunctions.IFMGetNumTabs(GlobalFunctionsAndSubs.hInput)
        GlobMaxTabRows = EncoreFunctions.IFMGetNumRows(GlobalFunctionsAndSubs.hInput)
        ' Advances one graph forward, then resizes so the newly drawn chart fits the form.
        NextGraph(1, False) : frmDashboard_Resize(sender, e)

    End Sub

    Private Sub frmDashboard_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter

    End Sub

    Private Sub frmDashboard_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove


    End Sub
End Class
