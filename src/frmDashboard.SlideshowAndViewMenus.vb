Option Compare Text

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    Private Const MTXMaxRecentFiles As Integer = 10


    ''' <summary>
    ''' Handles the record-style CSV export. frmExportToPowerBI fills GlobDidOK, PBICSVFileName and
    ''' the PBI* option flags, and nothing is written unless the dialog returned OK.
    ''' </summary>
    Private Sub ExportRecordStyleForPowerBIToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportRecordStyleForPowerBIToolStripMenuItem.Click
        Dim myMsgInt As Integer
        Dim mSaveFileDialog = New SaveFileDialog()
        frmExportToPowerBI.ShowDialog()
        If GlobDidOK Then
            ' Only the file name entered in the dialog is checked; answering anything but Yes
            ' returns before the wait cursor is set or any file is written.
            If FileExists(PBICSVFileName) Then
                myMsgInt = MessageBox.Show(PBICSVFileName & " already exists.  OK to overwrite?", "Export to CSV File", MessageBoxButtons.YesNo)
                If myMsgInt <> Windows.Forms.DialogResult.Yes Then Return
            End If

            Dim starttime = Now
            Cursor.Current = Cursors.WaitCursor

            Dim hMatrix As Integer
            ' The source matrix follows the current view: "CompanyView" uses hMatrixSales,
            ' "ByColView" uses hMatrixByCol, and any other state, including "ByRowView", falls to
            ' hMatrixByRow.
            If GlobViewState = "CompanyView" Then
                hMatrix = hMatrixSales
            ElseIf GlobViewState = "ByColView" Then
                hMatrix = hMatrixByCol
            Else
                hMatrix = hMatrixByRow
            End If
            If Not PBIDoingAllTabs Then
                ' When INP columns are chosen, the actuals, CY budget, NY budget and projections
                ' flags are passed as False whatever the dialog set them to.
                If PBIDoingINPCols Then
                    DoTheExporttoCSVTransposed(hMatrix, hInput, PBICSVFileName, GlobCompName, FMFileName, PBIDoingINPCols, False, False, False, False, PBICompanyIdentifier, PBIDOingAppend, PBIRecordStyle)
                Else
                    DoTheExporttoCSVTransposed(hMatrix, hInput, PBICSVFileName, GlobCompName, FMFileName, PBIDoingINPCols, PBIDoingActuals, PBIDoingCYBudget, PBIDoingNYBudget, PBIDoingProjections, PBICompanyIdentifier, PBIDOingAppend, PBIRecordStyle)
                End If
            Else
                Dim sSheetName As String
                ' In all-tabs mode each tab gets its own file, named from the base name plus
                ' "-Tab" and the tab number; with a base of "Sales", tab 2 goes to
                ' "Sales-Tab2.CSV".
                Dim BaseFileName As String = GetBaseFileName(PBICSVFileName)
                NumTabsSearch = IFMGetNumTabs(hInput)
                For ctr As Integer = 1 To NumTabsSearch
                    ' The export reads whichever tab of hInput is active, so the tab is switched
                    ' before each call; the last tab stays active after the loop.
                    IFMSetActiveTab(hInput, ctr)
                    Dim NumRows = IFMGetNumRows(hInput)
                    sSheetName = BaseFileName & "-Tab" & Format(ctr, "") & ".CSV"
                    If PBIDoingINPCols Then
                        DoTheExporttoCSVTransposed(hMatrix, hInput, sSheetName, GlobCompName, FMFileName, PBIDoingINPCols, False, False, False, False, PBICompanyIdentifier, PBIDOingAppend, PBIRecordStyle)
                    Else
                        DoTheExporttoCSVTransposed(hMatrix, hInput, sSheetName, GlobCompName, FMFileName, PBIDoingINPCols, PBIDoingActuals, PBIDoingCYBudget, PBIDoingNYBudget, PBIDoingProjections, PBICompanyIdentifier, PBIDOingAppend, PBIRecordStyle)
                    End If
                Next
            End If

            ' The elapsed time covers the whole export, whether one file or one per tab, and
            ' FormatSeconds formats it for the closing message.
            Dim EndTime = Now.Subtract(starttime)
            Cursor.Current = Cursors.Default

            myMsgInt = MsgBox("  Elapsed time: " & FormatSeconds(EndTime.TotalSeconds))
        End If
    End Sub

    ''' <summary>
    ''' frmAskColName reads GlobFileMenu and GlobAddNewStr to set up its prompt and returns the
    ''' user's entry in GlobInsertStr.
    ''' </summary>
    Private Sub SetLastActualMonthToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetLastActualMonthToolStripMenuItem.Click
        Dim TestName As String
        GlobFileMenu = "Set Last Actual Month"
        GlobAddNewStr = "Last Actual Month"
        frmAskColName.ShowDialog()
        If GlobDidOK Then
            ' Only the first three characters are kept, so "September" becomes "Sep" before
            ' DoSetLastActMonth receives it.
            TestName = Mid(GlobInsertStr, 1, 3)
            DoSetLastActMonth(TestName, "")
            ' The column selection and forecast period labels depend on the last actual month, so
            ' they are refreshed after it changes.
            ResetColSelection(False)
            UpdateForecastPeriodLabels()
        End If
    End Sub

    ''' <summary>
    ''' Starts the slideshow. The current tab, tab count and row count are captured first,
    ''' NextGraph(0, False) draws the first graph at once, and then Timer1 is enabled at the
    ''' interval set by the time delay menu.
    ''' </summary>
    Private Sub PictPlay_Click(sender As Object, e As EventArgs) Handles PictPlay.Click
        ' GlobDoingVideoGraphs is an Int16, so assigning True stores -1 and False stores 0.
        GlobDoingVideoGraphs = True
        GlobCurrTabNum = IFMGetActiveTab(hInput)
        GlobMaxTabNum = IFMGetNumTabs(hInput)
        GlobMaxTabRows = IFMGetNumRows(hInput)
        NextGraph(0, False)

        Timer1.Enabled = True
        ' The play and pause pictures swap so that only the action that applies can be clicked.
        PictPlay.Visible = False
        pictPause.Visible = True
    End Sub

    ''' <summary>
    ''' Stops the slideshow by clearing the flag and disabling Timer1, then restores the play
    ''' picture.
    ''' </summary>
    Private Sub pictPause_Click(sender As Object, e As EventArgs) Handles pictPause.Click
        GlobDoingVideoGraphs = False
        Timer1.Enabled = False
        PictPlay.Visible = True
        pictPause.Visible = False
    End Sub


    ''' <summary>
    ''' Shows one of two mutually exclusive control sets based on GlobDoingBoomerMode, so callers
    ''' must set that flag first. The choice is saved under "BoomerStyle" in the "Overall" section
    ''' of the user's profile INI file, and the view is forced to Graph in boomer mode or Split
    ''' otherwise.
    ''' </summary>
    Private Sub SetBoomerMode(sender As Object, e As EventArgs)
        Dim UserProfileFile As String = GetUserProfileFile(GlobModelName, GlobUserName)
        Dim SectionName As String = "Overall"

        cmdFX.Visible = Not GlobDoingBoomerMode
        txtFunction.Visible = Not GlobDoingBoomerMode
        gboxForecastMethod.Visible = Not GlobDoingBoomerMode
        lblGraphCollection.Visible = Not GlobDoingBoomerMode
        lblLag.Visible = Not GlobDoingBoomerMode
        spinLagPeriods.Visible = Not GlobDoingBoomerMode
        cmdCustom.Visible = Not GlobDoingBoomerMode
        comboFirstColName.Visible = Not GlobDoingBoomerMode
        comboLastColName.Visible = Not GlobDoingBoomerMode
        lblRSquared.Visible = Not GlobDoingBoomerMode
        cmdDrillDown.Visible = Not GlobDoingBoomerMode
        CmdDrillUp.Visible = Not GlobDoingBoomerMode
        pictPrint.Visible = Not GlobDoingBoomerMode
        imgAddtoRP.Visible = Not GlobDoingBoomerMode

        cmdHistBudProj.Visible = GlobDoingBoomerMode
        cmdSmallMediumLarge.Visible = GlobDoingBoomerMode
        cmdMonthQtrYTDYear.Visible = GlobDoingBoomerMode
        cmdWhichTab.Visible = GlobDoingBoomerMode
        lblHistBudProj.Visible = GlobDoingBoomerMode
        lblSmallMediumLarge.Visible = GlobDoingBoomerMode
        lblMonthQtrYTDYear.Visible = GlobDoingBoomerMode
        lblWhichTab.Visible = GlobDoingBoomerMode

        ' The company name label is hidden in both modes.
        lblCompName.Visible = False

        ' GlobViewModeStr is set before the menu handler runs, and callers such as
        ' BoomerModeToolStripMenuItem_Click then pass it to SetScreenSplit.
        If GlobDoingBoomerMode Then
            GlobViewModeStr = "Graph"
            ToolStripMenuItem7_Click(sender, e)
            WriteINIString(UserProfileFile, SectionName, "BoomerStyle", "Yes")
        Else
            GlobViewModeStr = "Split"
            ToolStripMenuItem9_Click(sender, e)
            WriteINIString(UserProfileFile, SectionName, "BoomerStyle", "No")
        End If
        ' The resize handler runs last so the layout matches the controls that were just shown or
        ' hidden.
        frmDashboard_Resize(sender, e)
    End Sub
    ''' <summary>
    ''' Toggles boomer mode. Likes-only is cleared in both directions; entering the mode also
    ''' records the focus row, row count and active tab for stepping through graphs.
    ''' </summary>
    Private Sub BoomerModeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BoomerModeToolStripMenuItem.Click
        Dim RowCol, OutputRow, NumCols As Int16
        If Not GlobDoingBoomerMode Then
            GLobDoingLikesOnly = False
            GlobDoingBoomerMode = True
            BoomerModeToolStripMenuItem.Checked = True
            ' The focus row is read back through OutputRow, and a value below 1 is raised to 1, so
            ' a focus row of 0 starts at row 1.
            RowCol = IFMGetFocusCell(-hInput, OutputRow, NumCols)
            GlobCurrRowInTab = OutputRow
            If GlobCurrRowInTab < 1 Then GlobCurrRowInTab = 1
            GlobMaxTabRows = IFMGetNumRows(hInput)
            CycleNumWhichTab = IFMGetActiveTab(hInput)
            ' Boomer mode always starts on all rows, with the radio buttons set to match.
            SetDoingLikesOnly(False)
            optLikesOnly.Checked = False
            optAllRows.Checked = True
        Else
            GLobDoingLikesOnly = False
            GlobDoingBoomerMode = False
            BoomerModeToolStripMenuItem.Checked = False
        End If
        ' The order matters: SetBoomerMode sets GlobViewModeStr, SetScreenSplit applies it to the
        ' splitter, and only then is the graph redrawn and the form laid out.
        SetBoomerMode(sender, e)
        SetScreenSplit(GlobViewModeStr)
        NextGraph(0, False)
        frmDashboard_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' The current delay is shown with format "#.#0", so 2 appears as "2.00". Entering "1.5" sets
    ''' Timer1.Interval to 1500 ms, and an empty result, as from Cancel, leaves both unchanged.
    ''' </summary>
    Private Sub TimeDelayForSlideshowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TimeDelayForSlideshowToolStripMenuItem.Click
        Dim SpeedStr As String = Format(GlobSlideShowDelay, "#.#0")
        Dim NewSlideSpeed As String = InputBox("Enter time delay in seconds", "Time Delay for Slide Show", SpeedStr)
        Dim NewDelay As Double
        If Double.TryParse(NewSlideSpeed, NewDelay) AndAlso Math.Round(NewDelay * 1000) >= 1 Then
            GlobSlideShowDelay = NewDelay
            Timer1.Interval = GlobSlideShowDelay * 1000
        End If
    End Sub

    ''' <summary>
    ''' Puts the splitter MTXMaxRecentFiles pixels from the right edge, the same position
    ''' SetScreenSplit uses for "Grid".
    ''' </summary>
    Private Sub ToggleGridVsGraphToolStripMenuItem_Click(sender As Object, e As EventArgs)
        SplitContainer1.SplitterDistance = SplitContainer1.Width - MTXMaxRecentFiles
    End Sub

    ''' <summary>
    ''' Maps the view mode to a splitter position. In a 1000-pixel-wide container, "Grid" gives 990,
    ''' "Split" gives 500, and anything else, such as "Graph", gives 0. For an odd width like 1001,
    ''' CInt rounds 500.5 to the even 500.
    ''' </summary>
    Private Sub SetScreenSplit(ViewModeStr As String)
        If ViewModeStr = "Grid" Then
            SplitContainer1.SplitterDistance = SplitContainer1.Width - MTXMaxRecentFiles
        ElseIf ViewModeStr = "Split" Then
            SplitContainer1.SplitterDistance = CInt(SplitContainer1.Width / 2)
        Else
            SplitContainer1.SplitterDistance = 0
        End If
    End Sub

    ''' <summary>
    ''' Cycles the view Grid → Graph → Split → Grid; any unrecognised mode goes to Split.
    ''' </summary>
    Private Sub SplitScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitScreenToolStripMenuItem.Click
        If GlobViewModeStr = "Grid" Then
            GlobViewModeStr = "Graph"
        ElseIf GlobViewModeStr = "Split" Then
            GlobViewModeStr = "Grid"
        Else
            GlobViewModeStr = "Split"
        End If
        SetScreenSplit(GlobViewModeStr)
        frmDashboard_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' After a note is saved, a liked graph is rewritten into the likes file at
    ''' GLobCurrentLikesIndex so the stored copy keeps the new note, and then the graph is redrawn.
    ''' </summary>
    Private Sub EnterEditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnterEditNoteToolStripMenuItem.Click
        frmEnterEditNote.ShowDialog()
        If GlobDidOK Then
            If GlobIsLiked Then
                PutGraphToRPK(GlobLikesRPKFile, GLobCurrentLikesIndex)
            End If
            NextGraph(0, False)
            frmDashboard_Resize(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Passes the prompted text through EncryptText, clears the clipboard, puts the result on it
    ''' and also shows it in a message box.
    ''' </summary>
    Private Sub KeyGeneratorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KeyGeneratorToolStripMenuItem.Click
        Dim NewString As String, PromptStr As String
        PromptStr = "Enter string to convert to key (Expiration date, Email, First Name, Last Name, License Level: "
        NewString = EncryptText(InputBox(PromptStr))
        Clipboard.Clear()
        Clipboard.SetText(NewString)
        MsgBox(NewString)
    End Sub

    ''' <summary>
    ''' Merges an .MTX file into the loaded data through DoAddMatrix. FMFileName is then cleared and
    ''' the change flag reset, and the caption shows the added file.
    ''' </summary>
    Private Sub AddMatrixFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddMatrixFileToolStripMenuItem.Click
        Dim thisFileOpen As New OpenFileDialog
        thisFileOpen.Title = "Add Matrix file"
        thisFileOpen.InitialDirectory = GlobDataPath
        thisFileOpen.Filter = "MTX Files (*.MTX)|*.MTX"
        thisFileOpen.RestoreDirectory = True
        If thisFileOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fileToOpen As String = thisFileOpen.FileName
            DoAddMatrix(fileToOpen)
            UpdateFormCaption("ADDED: " & fileToOpen)
            FMFileName = ""
            FMChangedForSave = False
        End If
        ' The column selection is reset even when the dialog is cancelled.
        ResetColSelection(False)
    End Sub

    ''' <summary>
    ''' Zeroing clears the cell values of hMatrixSales. Column names are then rebuilt for the
    ''' current fiscal year and year end, and the existing last actual month is reapplied as a
    ''' string so labels and selection stay consistent.
    ''' </summary>
    Private Sub ZeroMatrixToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZeroMatrixToolStripMenuItem.Click
        Dim myMsgInt As Integer
        myMsgInt = MsgBox("OK to Zero out all cells in the matrix? ", vbYesNo)
        If myMsgInt = vbYes Then
            ZeroMatrix(hMatrixSales)
            Dim ThisFiscalYear As Int16 = GlobCurrFiscalYear
            SetFMColNames(hMatrixSales, ThisFiscalYear, GlobModelName, GlobFYEnd)
            DoSetLastActMonth(Format(GlobLastActMonth, ""), "")
            ResetColSelection(False)
        End If
    End Sub

    ''' <summary>
    ''' GlobInsertStr is seeded with the current GlobLastActDate before the dialog opens, and the
    ''' dialog's result in GlobInsertStr is passed to DoSetLastActDate only on OK.
    ''' </summary>
    Private Sub SetLastActualDayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetLastActualDayToolStripMenuItem.Click
        GlobFileMenu = "Set Last Actual Day"
        GlobInsertStr = GlobLastActDate
        frmAskColName.ShowDialog()
        If GlobDidOK Then
            DoSetLastActDate(GlobInsertStr)
            ResetColSelection(False)
        End If
    End Sub

    Private Sub VersionNumberToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles VersionNumberToolStripMenuItem.Click

    End Sub

    Private Sub SplitContainer1_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint

    End Sub

    Private Sub gboxForecastMethod_Enter(sender As Object, e As EventArgs) Handles gboxForecastMethod.Enter

    End Sub

    Private Sub frmDashboard_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged

    End Sub

    ''' <summary>
    ''' Recalculates hMatrixSales under a wait cursor. The menu item is disabled while the by-row
    ''' view is open.
    ''' </summary>
    Private Sub CalcToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalcToolStripMenuItem.Click
        Cursor.Current = Cursors.WaitCursor
        CalcMatrix(hMatrixSales)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The instruction text is saved and replaced with a progress message while LoadAndShowExcel
    ''' runs, then put back.
    ''' </summary>
    Private Sub CmdDrillUp_Click(sender As Object, e As EventArgs) Handles CmdDrillUp.Click
        Dim CurrInstruction As String = txtFunction.Text
        txtFunction.Text = "Preparing Excel worksheet..."
        LoadAndShowExcel()
        txtFunction.Text = CurrInstruction
    End Sub

    ''' <summary>
    ''' GlobDDLevel1 is set to 1 before DoGoBack runs. After that the module buttons and grid
    ''' display are refreshed, and focus goes back to the grid in Panel1.
    ''' </summary>
    Private Sub cmdDrillBack_DoubleClick(sender As Object, e As EventArgs) Handles cmdDrillBack.DoubleClick
        Cursor.Current = Cursors.WaitCursor
        GlobDDLevel1 = 1
        DoGoBack()
        ResetModuleButtons()
        IFMRefreshDisplay(hInput)
        SplitContainer1.Panel1.Focus()
        IFMSetFocus(hInput)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub EditMatrixVariablesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditMatrixVariablesToolStripMenuItem.Click
        frmEditMatrixVars.ShowDialog()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Logging is forced to "Yes" only for this save so SaveProjLoggingFile writes a file, then the
    ''' user's setting is restored. The message shows globProjLoggingFileName as left by the save.
    ''' </summary>
    Private Sub LogProjectionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogProjectionsToolStripMenuItem.Click
        Dim SaveProjLoggingImmed As String
        SaveProjLoggingImmed = GLobLoggingProjections

        GLobLoggingProjections = "Yes"
        SaveProjLoggingFile(FMFileName, GLobLoggingProjections, "")

        GLobLoggingProjections = SaveProjLoggingImmed

        MsgBox("Forecast saved in: " & globProjLoggingFileName)
    End Sub

    ''' <summary>
    ''' Imports the chosen CSV as "Projections" and reapplies the boomer or standard layout. The
    ''' data is marked changed so a later save includes the restored values.
    ''' </summary>
    Private Sub RestoreProjectionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreProjectionsToolStripMenuItem.Click
        Dim MyOpenFile As OpenFileDialog
        MyOpenFile = New OpenFileDialog()
        MyOpenFile.InitialDirectory = GlobProjLoggingPath
        MyOpenFile.Filter = "CSV Files (*.CSV)|*.CSV"
        MyOpenFile.RestoreDirectory = True
        MyOpenFile.Title = "Restore Projections"
        If MyOpenFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DoImportFromCSVTemplate(MyOpenFile.FileName, "Projections", "", 0)
            SetBoomerMode(sender, e)
            FMChangedForSave = True
        End If
        ResetColSelection(False)
    End Sub

    ''' <summary>
    ''' The report list editor is modal and owned by this form, and it is disposed as soon as it
    ''' closes.
    ''' </summary>
    Private Sub ReportListEditorToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim EditUserReportListForm As frmEditReportList = New frmEditReportList
        EditUserReportListForm.ShowDialog(Me)
        EditUserReportListForm.Dispose()
    End Sub


    ''' <summary>
    ''' Timer2 is stopped while prior forecasts load, and the focus column of hMatrixSales names the
    ''' series to look up. It is re-enabled from GlobAutoGraphRefresh only when none are found; on
    ''' success it stays off.
    ''' </summary>
    Private Sub cmdPriorFcsts_Click(sender As Object, e As EventArgs) Handles cmdPriorFcsts.Click
        Timer2.Enabled = False
        Dim RowCol As UInteger = IFMGetFocusCell(hInput, FocusRow, FocusCol)
        GlobByColName = GetAPIString(GetColName(hMatrixSales, FocusCol))
        GlobConsolListByColNum = FocusCol
        GlobDoingOldForecast = True
        GlobNumOldForecastCols = ReadOldForecasts(GlobByColName)
        ' A count above zero switches the size mode to "PriorFcsts". Otherwise the old-forecast
        ' flag is cleared so the normal view continues.
        If GlobNumOldForecastCols > 0 Then
            GlobSmallMediumLarge = "PriorFcsts"
            ResetSmallMediumLargeButtons()
            ResetColSelection(False)
        Else
            GlobDoingOldForecast = False
            CustomMsgBox("No prior forecasts found." & vbCrLf & "Use 'Toolbox / Save Forecast' to save a new forecast.")
            Timer2.Enabled = GlobAutoGraphRefresh
        End If
    End Sub

    ''' <summary>
    ''' Enter or Tab in the search box runs the same search as the find-row picture.
    ''' </summary>
    Private Sub comboRecentSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles comboRecentSearch.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            pictFindRow_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' A change of selection runs the search only while DoneWithFindRow is True.
    ''' </summary>
    Private Sub comboRecentSearch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboRecentSearch.SelectedIndexChanged
        If DoneWithFindRow Then
            pictFindRow_Click(sender, e)
        End If
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Opens help article 3 with no anchor, as a modeless window.
    ''' </summary>
    Private Sub HelpToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem2.Click
        GlobArticleNum = 3
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub

    ''' <summary>
    ''' Beeps and does nothing when the company view is already showing. Otherwise it switches views
    ''' and reapplies colours, the boomer layout and sizing.
    ''' </summary>
    Private Sub cmdCompany_Click(sender As Object, e As EventArgs) Handles cmdCompany.Click
        If GlobViewState = "CompanyView" Then Beep() : Exit Sub

        SwitchToCompanyView()
        SetByRowColors()
        SetBoomerMode(sender, e)
        frmDashboard_Resize(sender, e)

    End Sub

    ''' <summary>
    ''' Builds the by-row view for the focus row. It needs a consolidation list and can start only
    ''' from the company or by-column view; from any other view it exits before changing state.
    ''' </summary>
    Private Sub cmdByRow_Click(sender As Object, e As EventArgs) Handles cmdByRow.Click
        Dim RowCol, XLHdle, NumRows, NumCols As Int16, sNewRow As String, ByRowXLF As String
        Dim ByColName As String
        Dim XLCreatedLogic As String = ""

        If GlobConsolListFileName = "" Then
            MsgBox("Must select Consolidation List first.")
            Exit Sub
        End If

        RowCol = IFMGetFocusCell(hInput, FocusRow, FocusCol)

        If GlobViewState = "CompanyView" Then
            GlobByRowName = GetAPIString(GetRowName(hMatrixSales, FocusRow, 0))
        ElseIf GlobViewState = "ByColView" Then
            GlobByRowName = GetAPIString(GetRowName(hMatrixByCol, FocusRow, 0))
        Else
            Exit Sub 'comes from this screen only from company view or by column view
        End If
        ' Calc is disabled and the size mode set to "Medium" before the view state changes to
        ' "ByRowView".
        CalcToolStripMenuItem.Enabled = False
        GlobSmallMediumLarge = "Medium"

        GlobViewState = "ByRowView"
        ByCompanyToolStripMenuItem.Checked = False
        ByRowToolStripMenuItem.Checked = True
        ByColumnToolStripMenuItem.Checked = False

        ' The anchor row is reset and the graph state set to "FocusRowGraph" so the graph follows
        ' the focused row.
        DoingAnchorRow = 0
        DVGraphState = "FocusRowGraph"

        Dim txtFunctionText As String = "   byrow view of: """ & GlobByRowName & """"
        txtFunction.Text = txtFunctionText

        UpdateFormCaption(txtFunctionText)

        ' The logic file is derived from the consolidation list's file name placed under
        ' GlobDataPath.
        XLLogicFileName = GetByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")

        hMatrixByRow = CreateMatrix(1, 0, 0)
        AssociateLogicWithMatrix(hMatrixByRow, XLLogicFileName)

        ' Rows come from the by-row matrix's logic, columns from hMatrixSales. For example, 50
        ' rows and 24 columns give 1200 cells; the product is taken in Long before it is stored.
        NumRows = GetMatrixMetrics(hMatrixByRow, 1)
        NumCols = GetMatrixMetrics(hMatrixSales, 2)

        Dim sizeOfNewMatrix As Integer = CLng(NumCols) * CLng(NumRows)
        ResizeMatrix(hMatrixByRow, sizeOfNewMatrix)

        CopyMatrixVars(hMatrixSales, hMatrixByRow)
        SetMatrixMetrics(hMatrixByRow, 2, NumCols)

        ' When a "~WorkRow" row exists, LastRow stops just before it, so a work row at 41 gives
        ' "40". Otherwise the full row count is used.
        Dim WorkRowNum As Integer = GetRowNum(hMatrixByRow, "~WorkRow")
        If WorkRowNum > 0 Then NumRows = WorkRowNum - 1
        SetMatrixVar(hMatrixByRow, "LastRow", Format(NumRows, ""))

        ' Column names are copied one by one so the by-row columns line up with the sales columns.
        For ctr1 As Integer = 1 To NumCols
            ByColName = GetAPIString(GetColName(hMatrixSales, ctr1))
            SetColName(hMatrixByRow, ctr1, ByColName)
        Next

        ' Data for GlobByRowName is gathered only after the size, variables and column names are
        ' in place.
        GatherByRowData(hMatrixByRow, GlobByRowName)

        SetMatrixVar(hMatrixByRow, "ByRowDecimals", Format(GlobByRowDecimals, ""))

        ' The long-name logic file is applied only when the option is on and the file exists;
        ' otherwise the first logic association stands.
        If GlobUseByrowLongNames Then
            XLCreatedLogic = GetLongByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")
            If FileExists(XLCreatedLogic) Then AssociateLogicWithMatrix(hMatrixByRow, XLCreatedLogic)
        End If

        ' Combos, column selection, the row-name search list, colours and layout are all refreshed
        ' for the new matrix.
        LoadCombos()
        ResetColSelection(False)
        LoadRowNamestoSearch(hMatrixByRow, hInput)
        SetByRowColors()
        frmDashboard_Resize(sender, e)


    End Sub


End Class
