Option Compare Text

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The handler reacts to MouseDown and only to the right button, so left presses are not
    ''' touched here. Both globals are assigned before Show, so they already hold this item's values
    ''' when the page form appears. GlobArticleAnchor is overwritten every time, so a value left by
    ''' an earlier caller is never reused. Show is non-modal and uses the form's default instance,
    ''' so repeated right-clicks reuse one window and the dashboard stays usable.
    ''' </summary>
    Private Sub ForecastSettingsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ForecastSettingsToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 13
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    ''' <summary>
    ''' This follows the same pattern as the forecast settings handler and differs only in the
    ''' number. Every help handler in this class uses a different number.
    ''' </summary>
    Private Sub GraphSettingsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles GraphSettingsToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 14
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub ConsolidationSettingsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ConsolidationSettingsToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 15
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub ExpectedLifeCalculatorToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ExpectedLifeCalculatorToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 17
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub
    ''' <summary>
    ''' The number reaches the page form only through GlobArticleNum. A handler copied for a new
    ''' menu item must change this value, or it will set the same number as its source.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ViewToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 109
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub BoomerModeToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles BoomerModeToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 111
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    ''' <summary>
    ''' The By Column, By Company and By Row handlers are not numbered in menu order: column uses
    ''' 116, company 114 and row 115. Keep each number with its own item when moving handlers
    ''' around.
    ''' </summary>
    Private Sub ByColumnToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ByColumnToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 116
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub ByCompanyToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ByCompanyToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 114
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub ByRowToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ByRowToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 115
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub
    ''' <summary>
    ''' Zoom uses 113 and Likes Only uses 112, so the numbers run opposite to the order of the
    ''' handlers here.
    ''' </summary>
    Private Sub ZoomToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ZoomToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 113
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub LikesOnlyToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles LikesOnlyToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 112
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles HelpToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 137
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub SplitScreenToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SplitScreenToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 138
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    ''' <summary>
    ''' The matrix-file items use 120 for add and 122 for divide, which leaves a gap in the
    ''' numbering.
    ''' </summary>
    Private Sub AddMatrixFileToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles AddMatrixFileToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 120
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub DivideByMatrixFileToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles DivideByMatrixFileToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 122
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    ''' <summary>
    ''' The copy items pair crosswise. Projections to the current-year budget is 128 and to the
    ''' next-year budget is 127. Current-year budget to projections is 130 and next-year budget to
    ''' projections is 129. Check each pairing directly rather than inferring it from the menu
    ''' order.
    ''' </summary>
    Private Sub CopyProjectionsToCurrentYearBudgetToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CopyProjectionsToCurrentYearBudgetToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 128
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub CopyProjectionsToNextYearBudgetToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CopyProjectionsToNextYearBudgetToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 127
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub CopyCurrentYearBudgetToProjectionsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CopyCurrentYearBudgetToProjectionsToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 130
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub CopyNextYearBudgetToProjectionsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CopyNextYearBudgetToProjectionsToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 129
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub LogProjectionsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles LogProjectionsToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 131
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub RestoreProjectionsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles RestoreProjectionsToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 132
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    Private Sub ZeroMatrixToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ZeroMatrixToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 134
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    ''' <summary>
    ''' This is the last help handler. The click handlers that follow open editors instead of the
    ''' page form.
    ''' </summary>
    Private Sub CloneModelToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CloneModelToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            GlobArticleNum = 135
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If
    End Sub

    ''' <summary>
    ''' GlobInsertStr tells frmEditReportList which list to edit and is set before ShowDialog, so it
    ''' is in place when the dialog opens. ShowDialog is modal, so the dashboard waits until the
    ''' editor closes.
    ''' </summary>
    Private Sub ReportListEditorToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles ReportListEditorToolStripMenuItem.Click
        GlobInsertStr = "Reports"
        frmEditReportList.ShowDialog()
    End Sub

    ''' <summary>
    ''' This opens the same editor form as the report list, selected by "ColSets" instead of
    ''' "Reports". Any new list type would need its own string assigned here in the same way.
    ''' </summary>
    Private Sub ReportColumnSetListEditorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportColumnSetListEditorToolStripMenuItem.Click
        GlobInsertStr = "ColSets"
        frmEditReportList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Option Compare Text makes this comparison case-insensitive, so "bud", "BUD" and "Bud" all
    ''' skip GoCustom and sound Beep instead. Left-minus passes a positive step of one.
    ''' </summary>
    Private Sub pictLeftMinus_Click(sender As Object, e As EventArgs) Handles pictLeftMinus.Click
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Left", 1)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' The two sides use opposite signs. Left-plus passes -1 while right-plus passes 1, and
    ''' left-minus passes 1 while right-minus passes -1. Any change to how GoCustom reads the step
    ''' must respect this pairing on both sides.
    ''' </summary>
    Private Sub pictLeftPlus_Click(sender As Object, e As EventArgs) Handles pictLeftPlus.Click
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Left", -1)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Right-minus passes -1, which mirrors the 1 that left-minus passes.
    ''' </summary>
    Private Sub pictRIghtMinus_Click(sender As Object, e As EventArgs) Handles pictRIghtMinus.Click
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Right", -1)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Right-plus passes a positive step, the same sign that left-minus uses.
    ''' </summary>
    Private Sub pictRightPlus_Click(sender As Object, e As EventArgs) Handles pictRightPlus.Click
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Right", 1)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Windows Forms raises Click for the first press of a double-click, so the single-click
    ''' handler runs with a step of one before this handler passes four. The sign here matches the
    ''' single-click handler for the same picture.
    ''' </summary>
    Private Sub pictLeftMinus_DoubleClick(sender As Object, e As EventArgs) Handles pictLeftMinus.DoubleClick
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Left", 4)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' The sign matches right-minus's single click at -1, now with a magnitude of four.
    ''' </summary>
    Private Sub pictRIghtMinus_DoubleClick(sender As Object, e As EventArgs) Handles pictRIghtMinus.DoubleClick
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Right", -4)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' The sign matches left-plus's single click at -1, scaled to four.
    ''' </summary>
    Private Sub pictLeftPlus_DoubleClick(sender As Object, e As EventArgs) Handles pictLeftPlus.DoubleClick
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Left", -4)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Right-plus's double click passes 4, the scaled form of its single-click step of 1.
    ''' </summary>
    Private Sub pictRightPlus_DoubleClick(sender As Object, e As EventArgs) Handles pictRightPlus.DoubleClick
        If GlobActProjBud <> "Bud" Then
            Call GoCustom("Right", 4)
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until frmAskForecastPeriods closes, so the three calls run only afterwards
    ''' and see whatever state the dialog left behind. ReadForecastStickyStuff runs first, ahead of
    ''' the column reset and the earliest/latest calculation. SetEarliestAndLatestCols receives
    ''' GlobPeriodType as it stands at the moment of the click.
    ''' </summary>
    Private Sub gboxForecastMethod_Click(sender As Object, e As EventArgs) Handles gboxForecastMethod.Click
        frmAskForecastPeriods.ShowDialog()
        Call ReadForecastStickyStuff()
        Call ResetColSelection(False)
        Call SetEarliestAndLatestCols(GlobPeriodType)
    End Sub

    ''' <summary>
    ''' SetToolTip registers the text for later hovers, and Show displays it at once because the
    ''' hover that would normally trigger the tooltip has already happened. Both calls run on every
    ''' hover and replace this control's previous text.
    ''' </summary>
    Private Sub pictLeftMinus_MouseHover(sender As Object, e As EventArgs) Handles pictLeftMinus.MouseHover
        Dim htmlstr As String = "Remove one column on the left"
        ToolTip1.SetToolTip(pictLeftMinus, htmlstr)
        ToolTip1.Show(htmlstr, pictLeftMinus)
    End Sub

    Private Sub pictLeftPlus_MouseHover(sender As Object, e As EventArgs) Handles pictLeftPlus.MouseHover
        Dim htmlstr As String = "Add one column to the left"
        ToolTip1.SetToolTip(pictLeftPlus, htmlstr)
        ToolTip1.Show(htmlstr, pictLeftPlus)
    End Sub

    Private Sub pictRIghtMinus_MouseHover(sender As Object, e As EventArgs) Handles pictRIghtMinus.MouseHover
        Dim htmlstr As String = "Remove one column from the right"
        ToolTip1.SetToolTip(pictRIghtMinus, htmlstr)
        ToolTip1.Show(htmlstr, pictRIghtMinus)
    End Sub

    Private Sub pictRightPlus_MouseHover(sender As Object, e As EventArgs) Handles pictRightPlus.MouseHover
        Dim htmlstr As String = "Add one column to the right"
        ToolTip1.SetToolTip(pictRightPlus, htmlstr)
        ToolTip1.Show(htmlstr, pictRightPlus)
    End Sub

    ''' <summary>
    ''' The view buttons use the same tooltip pattern. The text is a fixed string, so changing a
    ''' description only means editing it here.
    ''' </summary>
    Private Sub cmdActuals_MouseHover(sender As Object, e As EventArgs) Handles cmdActuals.MouseHover
        Dim htmlstr As String = "Display Actual time periods"
        ToolTip1.SetToolTip(cmdActuals, htmlstr)
        ToolTip1.Show(htmlstr, cmdActuals)
    End Sub

    Private Sub cmdProjections_MouseHover(sender As Object, e As EventArgs) Handles cmdProjections.MouseHover
        Dim htmlstr As String = "Display Actual and Projected time periods"
        ToolTip1.SetToolTip(cmdProjections, htmlstr)
        ToolTip1.Show(htmlstr, cmdProjections)
    End Sub

    Private Sub cmdBudget_MouseHover(sender As Object, e As EventArgs) Handles cmdBudget.MouseHover
        Dim htmlstr As String = "Display Budget vs. Actual time periods"
        ToolTip1.SetToolTip(cmdBudget, htmlstr)
        ToolTip1.Show(htmlstr, cmdBudget)
    End Sub

    ''' <summary>
    ''' The two budget-type buttons share the same tooltip pattern, with CY and NY texts kept
    ''' separate.
    ''' </summary>
    Private Sub cmdBudTypeCY_MouseHover(sender As Object, e As EventArgs) Handles cmdBudTypeCY.MouseHover
        Dim htmlstr As String = "Current Year budget"
        ToolTip1.SetToolTip(cmdBudTypeCY, htmlstr)
        ToolTip1.Show(htmlstr, cmdBudTypeCY)
    End Sub

    Private Sub cmdBudTypeNY_MouseHover(sender As Object, e As EventArgs) Handles cmdBudTypeNY.MouseHover
        Dim htmlstr As String = "Next Year budget"
        ToolTip1.SetToolTip(cmdBudTypeNY, htmlstr)
        ToolTip1.Show(htmlstr, cmdBudTypeNY)
    End Sub

    ''' <summary>
    ''' The period-type buttons follow the same pattern, one fixed string per button.
    ''' </summary>
    Private Sub cmdMonths_MouseHover(sender As Object, e As EventArgs) Handles cmdMonths.MouseHover
        Dim htmlstr As String = "Display time periods as Months"
        ToolTip1.SetToolTip(cmdMonths, htmlstr)
        ToolTip1.Show(htmlstr, cmdMonths)
    End Sub

    Private Sub cmdQuarters_MouseHover(sender As Object, e As EventArgs) Handles cmdQuarters.MouseHover
        Dim htmlstr As String = "Display time periods as Quarters"
        ToolTip1.SetToolTip(cmdQuarters, htmlstr)
        ToolTip1.Show(htmlstr, cmdQuarters)
    End Sub

    Private Sub cmdYears_MouseHover(sender As Object, e As EventArgs) Handles cmdYears.MouseHover
        Dim htmlstr As String = "Display time periods as Years"
        ToolTip1.SetToolTip(cmdYears, htmlstr)
        ToolTip1.Show(htmlstr, cmdYears)
    End Sub

    Private Sub cmdYTD_MouseHover(sender As Object, e As EventArgs) Handles cmdYTD.MouseHover
        Dim htmlstr As String = "Display time periods as Year-to-Date values"
        ToolTip1.SetToolTip(cmdYTD, htmlstr)
        ToolTip1.Show(htmlstr, cmdYTD)
    End Sub
    ''' <summary>
    ''' The size buttons describe only a relative number of periods. No count appears in these
    ''' strings.
    ''' </summary>
    Private Sub cmdSmall_MouseHover(sender As Object, e As EventArgs) Handles cmdSmall.MouseHover
        Dim htmlstr As String = "Display a Small number of time periods"
        ToolTip1.SetToolTip(cmdSmall, htmlstr)
        ToolTip1.Show(htmlstr, cmdSmall)
    End Sub

    Private Sub cmdMedium_MouseHover(sender As Object, e As EventArgs) Handles cmdMedium.MouseHover
        Dim htmlstr As String = "Display a Medium number of time periods"
        ToolTip1.SetToolTip(cmdMedium, htmlstr)
        ToolTip1.Show(htmlstr, cmdMedium)
    End Sub

    Private Sub cmdLarge_MouseHover(sender As Object, e As EventArgs) Handles cmdLarge.MouseHover
        Dim htmlstr As String = "Display a Large number of time periods"
        ToolTip1.SetToolTip(cmdLarge, htmlstr)
        ToolTip1.Show(htmlstr, cmdLarge)
    End Sub

    ''' <summary>
    ''' This uses the same immediate-show pattern as the other buttons, with text for the
    ''' prior-forecast comparison.
    ''' </summary>
    Private Sub cmdPriorFcsts_MouseHover(sender As Object, e As EventArgs) Handles cmdPriorFcsts.MouseHover
        Dim htmlstr As String = "Compare to Prior Forecasts for the focus time period"
        ToolTip1.SetToolTip(cmdPriorFcsts, htmlstr)
        ToolTip1.Show(htmlstr, cmdPriorFcsts)
    End Sub

    Private Sub gboxDrillDown_Enter(sender As Object, e As EventArgs) Handles gboxDrillDown.Enter

    End Sub

    Private Sub SplitContainer1_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint

    End Sub

    Private Sub lblSumStr_Paint(sender As Object, e As PaintEventArgs) Handles lblSumStr.Paint

    End Sub

    Private Sub lblSumStr_MouseLeave(sender As Object, e As EventArgs) Handles lblSumStr.MouseLeave

    End Sub

    ''' <summary>
    ''' The label's own sender and event args are passed through, so CmdDrillUp_Click receives the
    ''' label rather than the drill-up button as its sender.
    ''' </summary>
    Private Sub lblSumStr_Click(sender As Object, e As EventArgs) Handles lblSumStr.Click
        CmdDrillUp_Click(sender, e)
    End Sub

    ''' <summary>
    ''' A click on the text box takes the same path as a click on the label, passing its own sender.
    ''' </summary>
    Private Sub txtSumStr_Click(sender As Object, e As EventArgs) Handles txtSumStr.Click
        CmdDrillUp_Click(sender, e)
    End Sub
End Class
