Option Compare Text

Imports System.Math
Imports System.IO.Compression
Imports System.Runtime.InteropServices

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Event handlers for the dashboard form: cycling labels for period type, Act/Bud/Proj view and
    ''' tab, a likes mode for browsing saved graphs, tooltips, and right-click help on menu items.
    ''' Each cycling label steps its counter backwards, wraps to the top value, sets shared Glob*
    ''' state, runs the reset/load routines and then calls frmDashboard_Resize directly to lay the
    ''' form out again. Likes mode is shared through GLobDoingLikesOnly and the likes indexes, and
    ''' SetDoingLikesOnly keeps the menu check, label and radio buttons in step with that flag.
    ''' Every cycling click leaves likes mode before changing anything. The help handlers set
    ''' GlobArticleNum and GlobArticleAnchor and then show frmDisplayWebPage.
    ''' </summary>
    Private Sub lblMonthQtrYTDYear_Click(sender As Object, e As EventArgs) Handles lblMonthQtrYTDYear.Click

        ' Leave likes mode first so the period change applies to the normal row view.
        ' SetDoingLikesOnly also reloads GlobCurrRowInTab from the grid's focus cell.
        SetDoingLikesOnly(False)

        ' The cycle runs backwards and wraps: 4 -> 3 -> 2 -> 1 -> 4. Example: at 1, subtracting
        ' gives 0, which is below 1, so the counter becomes 4 (Years).
        CycleNumMonthQtrYTDYear = CycleNumMonthQtrYTDYear - 1
        If CycleNumMonthQtrYTDYear < 1 Then CycleNumMonthQtrYTDYear = 4
        ' Timer2 is turned off before the rebuild and again after the Select, so the rebuild runs
        ' with the timer off.
        Timer2.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Select Case CycleNumMonthQtrYTDYear
            Case 1
                GlobPeriodType = "Months"
                GlobChartingMovAvg = False
                ' For Months only, pictRoll is shown unless the view is budget. The other three
                ' cases hide pictRoll and show pictCompare, and this case leaves pictCompare as it
                ' was.
                If GlobActProjBud <> "Bud" Then						'Added 11/28/16 to not show this which is used for actuals only
                    pictRoll.Visible = True
                End If
                ' Every case runs the same sequence: reset the period buttons, reload the combos,
                ' then reset the column selection with True. Only Months and Years also refresh
                ' the forecast period labels.
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)
                UpdateForecastPeriodLabels()
            Case 2
                GlobPeriodType = "Quarters"
                GlobChartingMovAvg = False
                pictRoll.Visible = False
                pictCompare.Visible = True
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)
            Case 3
                GlobPeriodType = "YTD"
                GlobChartingMovAvg = False
                pictRoll.Visible = False
                pictCompare.Visible = True
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)
            Case 4
                GlobPeriodType = "Years"
                GlobChartingMovAvg = False
                pictRoll.Visible = False
                pictCompare.Visible = True
                ResetPeriodTypeButtons()
                LoadCombos()
                ResetColSelection(True)
                UpdateForecastPeriodLabels()
        End Select
        ' Shows the counter with the period name, for example "3. YTD" after stepping back from
        ' Years.
        lblMonthQtrYTDYear.Text = Format(CycleNumMonthQtrYTDYear, "") & ". " & GlobPeriodType
        Timer2.Enabled = False
        ' The resize handler is called directly to lay the controls out again for the new period
        ' type.
        frmDashboard_Resize(sender, e)
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub lblHistBudProj_Click(sender As Object, e As EventArgs) Handles lblHistBudProj.Click

        SetDoingLikesOnly(False)
        ' Same backward wrap over three views: 3 -> 2 -> 1 -> 3. Starting at 1 gives 3 (Bud).
        CycleNumHistBudProj = CycleNumHistBudProj - 1
        If CycleNumHistBudProj < 1 Then CycleNumHistBudProj = 3
        Timer2.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        GlobDDLevel1 = 0        'Reset since probably not on Boomer tab 

        Select Case CycleNumHistBudProj
            Case 1
                GlobActProjBud = "Act"		'These are code that is used within the model, so we Act etc., not AP etc.
                ' Back on Actuals, the graph refresh setting saved when Projections was entered is
                ' restored. Going Proj -> Bud -> Act still restores that value, because Bud does
                ' not touch OrigAutoGraphRefresh.
                GlobAutoGraphRefresh = OrigAutoGraphRefresh
                ' AutoCalc is the inverse of the refresh flag: "AutoCalc" when auto graph refresh
                ' is off, "Protected" when it is on. The chosen value is written into the sales
                ' matrix.
                If Not GlobAutoGraphRefresh Then
                    GlobAutoCalc = "AutoCalc"
                Else
                    GlobAutoCalc = "Protected"
                End If
                SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)

                ' Actuals and Budget both leave the prior-forecasts size by resetting it to Medium
                ' and clearing the old-forecast flag. Only Actuals also zeroes the old forecast
                ' column count.
                If GlobSmallMediumLarge = "PriorFcsts" Then
                    GlobSmallMediumLarge = "Medium"		'Reset to unlock oldest forecast
                    GlobDoingOldForecast = False
                    GlobNumOldForecastCols = 0
                End If
            Case 3
                GlobActProjBud = "Bud"		'These are code that is used within the tab.
                GlobChartingMovAvg = False       'must be first
                GlobBudType = "CY" ' default is current budget, so rows will be  named Act-P or similar
                If GlobSmallMediumLarge = "PriorFcsts" Then
                    GlobSmallMediumLarge = "Medium"		'Reset to unlock oldest forecast
                    GlobDoingOldForecast = False
                End If
            Case 2
                GlobActProjBud = "Proj"	'Projections ACTPROJ
                ' Save the refresh flag before forcing it off, so that case 1 can restore it
                ' later. Projections always uses "AutoCalc", whatever the refresh setting was.
                OrigAutoGraphRefresh = GlobAutoGraphRefresh
                GlobAutoGraphRefresh = False    'turn off auto refresh of graph in projections method
                GlobAutoCalc = "AutoCalc"
                SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)
        End Select

        ' Label example: counter 3 with "Bud" shows "3. " followed by the long name that
        ' GetLongColumnType returns for "Bud".
        lblHistBudProj.Text = Format(CycleNumHistBudProj, "") & ". " & GetLongColumnType(GlobActProjBud)

        ' A new view brings a different row set, so the tab cycle restarts at tab 1 and the prior
        ' forecasts button is hidden.
        CycleNumWhichTab = 1
        cmdPriorFcsts.Visible = False

        ' Order matters: buttons and combos first, then the column selection (False here, unlike
        ' the other cycles). After that the row count is re-read from hInput before the row names
        ' are reloaded for search, and the resize lays out the result.
        ResetActProjBudButtons()
        ResetModuleButtons()
        LoadCombos()
        ResetColSelection(False)
        GlobMaxTabRows = IFMGetNumRows(hInput)
        LoadRowNamestoSearch(hMatrixSales, hInput)
        frmDashboard_Resize(sender, e)

        GlobDDNeedToCreateArrays = True     'We need drill down/up arrrays created now since on first row

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub lblWhichTab_Click(sender As Object, e As EventArgs) Handles lblWhichTab.Click

        SetDoingLikesOnly(False)
        ' The tab count is read from hInput on every click and stored in GlobNumTabs, so the wrap
        ' always uses the current number of tabs.
        Dim NumTabs As Int16
        NumTabs = IFMGetNumTabs(hInput)
        GlobNumTabs = NumTabs

        Timer2.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        ' Backward wrap over the tabs. Example: on tab 1 of 5, the counter goes to 0, which is
        ' below 1, so it becomes 5.
        CycleNumWhichTab = CycleNumWhichTab - 1
        If CycleNumWhichTab < 1 Then CycleNumWhichTab = GlobNumTabs

        ' Activate the tab in the grid before reading its row count. Each tab change restarts at
        ' row 1.
        IFMSetActiveTab(hInput, CycleNumWhichTab)
        GlobMaxTabRows = IFMGetNumRows(hInput)
        GlobCurrRowInTab = 1
        ' Label example: "5 of 5: " plus GlobCurrTabNames(5). The names array is indexed by the
        ' 1-based tab number.
        lblWhichTab.Text = Format(CycleNumWhichTab, "") & " of " & Format(NumTabs, "") & ": " & GlobCurrTabNames(CycleNumWhichTab)

        ResetColSelection(True)

        frmDashboard_Resize(sender, e)
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' SetToolTip attaches the text to the control, and Show displays it at once instead of waiting
    ''' for the tooltip delay.
    ''' </summary>
    Private Sub lblWhichTab_MouseHover(sender As Object, e As EventArgs) Handles lblWhichTab.MouseHover

        Dim sMsg As String
        sMsg = "Go to the Previous Tab (Group of Rows)"
        ToolTip1.SetToolTip(lblWhichTab, sMsg)
        ToolTip1.Show(sMsg, lblWhichTab)

    End Sub

    Private Sub lblSmallMediumLarge_MouseHover(sender As Object, e As EventArgs) Handles lblSmallMediumLarge.MouseHover

        Dim sMsg As String
        sMsg = "Go to the previos set: Small, Medium, or Large number of time periods"
        ToolTip1.SetToolTip(lblSmallMediumLarge, sMsg)
        ToolTip1.Show(sMsg, lblSmallMediumLarge)

    End Sub

    Private Sub lblMonthQtrYTDYear_MouseHover(sender As Object, e As EventArgs) Handles lblMonthQtrYTDYear.MouseHover

        Dim sMsg As String
        sMsg = "Zoom in from Year to Year-to-Date, Quarter, Month views"
        ToolTip1.SetToolTip(lblMonthQtrYTDYear, sMsg)
        ToolTip1.Show(sMsg, lblMonthQtrYTDYear)

    End Sub

    Private Sub lblHistBudProj_MouseHover(sender As Object, e As EventArgs) Handles lblHistBudProj.MouseHover

        Dim sMsg As String
        sMsg = "Go to Previous group of Rows and Columns: Actuals, Budget, or Projections"
        ToolTip1.SetToolTip(lblHistBudProj, sMsg)
        ToolTip1.Show(sMsg, lblHistBudProj)

    End Sub

    ''' <summary>
    ''' Toggles the like for the current graph. Unliking deletes the graph at GLobCurrentLikesIndex
    ''' from the likes RPK file and steps back one. Liking appends the current graph and opens the
    ''' note editor.
    ''' </summary>
    Private Sub pictLike_Click(sender As Object, e As EventArgs) Handles pictLike.Click

        If GlobIsLiked Then
            GlobIsLiked = False
            pictLike.Image = pictLikeBlank.Image
            ' Example: at index 3, graph 3 is deleted, the index becomes 2, and graph 2 is loaded
            ' and remembered as the prior index. At index 1 the index drops to 0 and nothing is
            ' loaded. At 0 the delete is still called with 0.
            DeleteGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)		'Deletes the newly added one at the end
            If GLobCurrentLikesIndex > 0 Then GLobCurrentLikesIndex -= 1
            If GLobCurrentLikesIndex > 0 Then
                GlobPriorLikesIndex = GLobCurrentLikesIndex
                GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)		'Load the prior one if it exists
                ResetColSelection(True)
                frmDashboard_Resize(sender, e)
            End If
            Exit Sub
        Else
            GlobIsLiked = True
            ' Liking does not change GLobCurrentLikesIndex. The graph is appended to the likes
            ' file, the icon is filled, and the same note editor used by the menu item opens for
            ' this graph.
            AddGraphToCollection(GlobLikesRPKFile)
            pictLike.Image = pictLikeFilled.Image
            EnterEditNoteToolStripMenuItem_Click(sender, e)
        End If

    End Sub

    Private Sub pictModelLogoRight_MouseHover(sender As Object, e As EventArgs) Handles pictModelLogoRight.MouseHover

        Dim sMsg As String
        sMsg = "Switch back to Grid View"

        ToolTip1.SetToolTip(Me.pictModelLogoRight, sMsg)
        ToolTip1.Show(sMsg, Me.pictModelLogoRight)

    End Sub


    ''' <summary>
    ''' Central switch for likes mode. It sets the global flag, the menu check mark, the label text
    ''' ("LIKES" or "ROWS") and the two radio buttons together, so that they never disagree.
    ''' </summary>
    Private Sub SetDoingLikesOnly(DoingLikesOnly As Boolean)

        GLobDoingLikesOnly = DoingLikesOnly
        LikesOnlyToolStripMenuItem.Checked = DoingLikesOnly
        ' Changing the radio buttons' Checked values raises their CheckedChanged handlers below,
        ' which may load a liked graph and call this method again. Setting a value it already has
        ' raises no further event, which ends the chain.
        If DoingLikesOnly Then
            lblLikesOnly.Text = "LIKES"
            optLikesOnly.Checked = True
            optAllRows.Checked = False
        Else
            lblLikesOnly.Text = "ROWS"
            optLikesOnly.Checked = False
            optAllRows.Checked = True
        End If

        Dim iRow As Int16, jCol As Int16
        ' The grid's focus cell is read with the handle negated, and its row becomes the current
        ' row in the tab. The column is read but not used.
        IFMGetFocusCell(-hInput, iRow, jCol)
        GlobCurrRowInTab = iRow

    End Sub

    ''' <summary>
    ''' The menu toggle always starts at the first liked graph and writes "1 of N" into the row
    ''' counter label. The label and radio paths resume at GlobPriorLikesIndex instead.
    ''' </summary>
    Private Sub LikesOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LikesOnlyToolStripMenuItem.Click

        If Not GLobDoingLikesOnly Then
            SetDoingLikesOnly(True)
            GLobCurrentLikesIndex = 1
            GlobLastLikeIndex = GetNumGraphs(GlobLikesRPKFile)
            GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
            ResetColSelection(True)

            SetCycleLabels()
            lblCurrRowInTab.Text = Format(GLobCurrentLikesIndex, "") & " of " & Format(GlobLastLikeIndex, "")

            frmDashboard_Resize(sender, e)
            Exit Sub
        Else
            ' Turning likes off falls through to the single resize below. The likes-on branch has
            ' already resized and exits.
            SetDoingLikesOnly(False)
        End If

        frmDashboard_Resize(sender, e)

    End Sub

    ''' <summary>
    ''' Like the menu toggle, but it resumes at the last liked graph viewed (GlobPriorLikesIndex)
    ''' when one is recorded, otherwise at graph 1.
    ''' </summary>
    Private Sub lblLikesOnly_Click(sender As Object, e As EventArgs) Handles lblLikesOnly.Click

        If Not GLobDoingLikesOnly Then
            SetDoingLikesOnly(True)
            If GlobPriorLikesIndex > 0 Then
                GLobCurrentLikesIndex = GlobPriorLikesIndex
            Else
                GLobCurrentLikesIndex = 1
            End If

            ' The like count is re-read from the file each time, because liking and unliking
            ' change it.
            GlobLastLikeIndex = GetNumGraphs(GlobLikesRPKFile)
            GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
            ResetColSelection(True)
            SetCycleLabels()
            frmDashboard_Resize(sender, e)
            Exit Sub
        Else
            SetDoingLikesOnly(False)
        End If

        frmDashboard_Resize(sender, e)
    End Sub

    Private Sub gboxDateRange_Enter(sender As Object, e As EventArgs) Handles gboxDateRange.Enter

    End Sub

    ''' <summary>
    ''' Likes mode is entered here only when the likes file exists and holds at least one graph. The
    ''' index resumes at the prior like when there is one.
    ''' </summary>
    Private Sub optLikesOnly_CheckedChanged(sender As Object, e As EventArgs) Handles optLikesOnly.CheckedChanged

        If optLikesOnly.Checked Then
            If FileExists(GlobLikesRPKFile) Then
                GlobLastLikeIndex = GetNumGraphs(GlobLikesRPKFile)
                If GlobLastLikeIndex > 0 Then
                    SetDoingLikesOnly(True)
                    If GlobPriorLikesIndex > 0 Then
                        GLobCurrentLikesIndex = GlobPriorLikesIndex
                    Else
                        GLobCurrentLikesIndex = 1
                    End If
                    GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
                    ResetColSelection(True)
                    SetCycleLabels()
                    frmDashboard_Resize(sender, e)
                End If
            Else
                ' With no likes file, the radios are put back to All Rows and a beep signals the
                ' refusal. Checking optAllRows raises its own handler, which calls
                ' SetDoingLikesOnly(False).
                optLikesOnly.Checked = False
                optAllRows.Checked = True
                Beep()
                Exit Sub
            End If
        Else
            SetDoingLikesOnly(False)
            frmDashboard_Resize(sender, e)
        End If

    End Sub


    ''' <summary>
    ''' Mirror of the handler above, reacting to the All Rows button being unchecked. Here only the
    ''' file's existence is checked, not whether it holds any graphs.
    ''' </summary>
    Private Sub optAllRows_CheckedChanged(sender As Object, e As EventArgs) Handles optAllRows.CheckedChanged

        If Not optAllRows.Checked Then
            If FileExists(GlobLikesRPKFile) Then
                SetDoingLikesOnly(True)
                If GlobPriorLikesIndex > 0 Then
                    GLobCurrentLikesIndex = GlobPriorLikesIndex
                Else
                    GLobCurrentLikesIndex = 1
                End If

                GlobLastLikeIndex = GetNumGraphs(GlobLikesRPKFile)
                GetGraphFromRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
                ResetColSelection(True)
                SetCycleLabels()
                frmDashboard_Resize(sender, e)
            Else
                Exit Sub
            End If
        Else
            SetDoingLikesOnly(False)
            frmDashboard_Resize(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Clicking the note label opens the same note editor as the menu item.
    ''' </summary>
    Private Sub lblGraphLevelNote_Click(sender As Object, e As EventArgs) Handles lblGraphLevelNote.Click

        EnterEditNoteToolStripMenuItem_Click(sender, e)

    End Sub


    ''' <summary>
    ''' Right-click help pattern used by every menu MouseDown handler below: on a right button
    ''' press, set the article number, clear or set the anchor, and show the help page form. Left
    ''' clicks fall through to the items' normal Click handlers.
    ''' </summary>
    Private Sub ExportToCSVToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ExportToCSVToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 18
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub lblFind_Click(sender As Object, e As EventArgs) Handles lblFind.Click


    End Sub

    ''' <summary>
    ''' Left-click on the grid help icon opens the help article without the right-click test that
    ''' the menu items use.
    ''' </summary>
    Private Sub pictHelpGrid_Click(sender As Object, e As EventArgs) Handles pictHelpGrid.Click

        GlobArticleNum = 3		'Grid View articles is #3
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()

    End Sub


    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click

        ' The graph help icon opens a different article depending on whether Boomer mode is
        ' active.
        If GlobDoingBoomerMode Then
            GlobArticleNum = 93		'Boomer Mode is the alternate Graph Page
        Else
            GlobArticleNum = 92		'Graph Page is the alternate Graph Page
        End If
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()

    End Sub


    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click


    End Sub

    Private Sub ToolStripMenuItem1_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripMenuItem1.MouseDown

    End Sub

    ''' <summary>
    ''' Right-clicking opens the RPK editor as a modal dialog. ShowDialog blocks, so the caption
    ''' refresh, the DoneLoad flag, the zoom reapply and the column selection reset all run only
    ''' after the editor closes.
    ''' </summary>
    Private Sub imgAddtoRP_MouseDown(sender As Object, e As MouseEventArgs) Handles imgAddtoRP.MouseDown

        Dim sMsg As String
        sMsg = "Going to RPK Editor.."

        If (e.Button = MouseButtons.Right) Then

            ToolTip1.SetToolTip(Me.imgAddtoRP, sMsg)
            ToolTip1.Show(sMsg, Me.imgAddtoRP)

            ' The tooltip is shown before the dialog opens, so the user sees the message while the
            ' editor loads.
            frmReports.ShowDialog()

            UpdateFormCaption(FMFileName)
            DoneLoad = True

            ' The saved zoom percentage is reapplied after the dialog closes, followed by a column
            ' selection reset with False.
            DoTheZoom(GlobZoomPct)
            ResetColSelection(False)

        End If

    End Sub

    ''' <summary>
    ''' Right-click help for the open-company item. It has the same pattern as the others, and only
    ''' the article number differs.
    ''' </summary>
    Private Sub OpenCompanyToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles OpenCompanyToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 89
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub UserSettingsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles UserSettingsToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 12
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub CompanySettingsToolStripMenuItem_MouseHover(sender As Object, e As EventArgs) Handles CompanySettingsToolStripMenuItem.MouseHover


    End Sub
    Private Sub CompanySettingsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CompanySettingsToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 11
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub NewCompanyToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles NewCompanyToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 88
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub SaveCompanyToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SaveCompanyToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 90
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub SaveCompanyAsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SaveCompanyAsToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 91
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub EditToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles EditToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 98
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    ''' <summary>
    ''' Unlike most items, this one passes an anchor ("EditMatrixVars") so the help page opens at a
    ''' section of article 8.
    ''' </summary>
    Private Sub EditMatrixVariablesToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles EditMatrixVariablesToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 8
            GlobArticleAnchor = "EditMatrixVars"
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub MigrateDataFromAnotherModelToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles MigrateDataFromAnotherModelToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 125
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub CalcToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CalcToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 118
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub CalculateAllFilesInFolderToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CalculateAllFilesInFolderToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 126
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub ConsolidatorToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ConsolidatorToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 5
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub AutomatorToolStripMenuItem_MouseEnter(sender As Object, e As EventArgs) Handles AutomatorToolStripMenuItem.MouseEnter


    End Sub

    Private Sub AutomatorToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles AutomatorToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 4
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub PasteToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles PasteToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 101
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub PercentOfMatrixFileToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles PercentOfMatrixFileToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 123
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    ''' <summary>
    ''' Shares article 8 with Edit Matrix Variables but uses the "RollOver" anchor to reach a
    ''' different section.
    ''' </summary>
    Private Sub RolloverToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles RolloverToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 8
            GlobArticleAnchor = "RollOver"
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub RowMapperToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles RowMapperToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 6
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub SetLastActualMonthToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SetLastActualMonthToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 119
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    ''' <summary>
    ''' Right-click help for the consolidation tree item, article 110, with no anchor.
    ''' </summary>
    Private Sub ShowConsolidationTreeToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ShowConsolidationTreeToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 110
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub SortToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SortToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 136
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub SubtractMatrixFileToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SubtractMatrixFileToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 121
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub ToolboxToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolboxToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 117
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub ImportDataToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ImportDataToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 94
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    ''' <summary>
    ''' The export items (Excel, record-style, CSV) each use their own article number. None of them
    ''' sets an anchor.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ExportToExcelToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 96
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub ExportRecordStyleForPowerBIToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ExportRecordStyleForPowerBIToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 97
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    ''' <summary>
    ''' Copy and Copy Cells Only have separate articles, 99 and 100, even though both copy from the
    ''' grid.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CopyToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 99
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub
    Private Sub CopyCellsOnlyToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles CopyCellsOnlyToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 100
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    Private Sub ClearToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ClearToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 102
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

    ''' <summary>
    ''' Last of the right-click help handlers: the settings item opens article 103 with no anchor.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SettingsToolStripMenuItem.MouseDown

        If (e.Button = MouseButtons.Right) Then
            GlobArticleNum = 103
            GlobArticleAnchor = ""
            frmDisplayWebPage.Show()
        End If

    End Sub

End Class
