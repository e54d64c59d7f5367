Option Compare Text
Imports System.IO
Imports AlmeRen
Imports Microsoft.VisualBasic.FileIO
Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    Private Sub NewCompanyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCompanyToolStripMenuItem.Click

        ' The timer is held off while the dialog and the reload run, then restored to
        ' GlobTimer1Enabled rather than forced on.
        Timer1.Enabled = False

        frmNewCompany.ShowDialog()
        ' Preferences, search strings, tree, mode and caption are reset only when the new-company
        ' dialog reports OK; a cancel leaves the current model untouched.
        If GlobDidOK = True Then
            FMChangedForSave = False
            ReadUserPreferences(GlobUserName)
            ReadRecentSearchStrings()
            If DoingTreeView = True Then
                ' GetConsolListFile fills treeConsol, and its Boolean result drives the auto-elims
                ' checkbox; this happens only while the tree is shown.
                checkboxCalcAutoElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)
                NeedToGetConsolFile = 0
            End If
            txtHierarchyFile.Text = GlobConsolListFileName
            SetBoomerMode(sender, e)
            ResetColSelection(False)
            ResetReadOnly()
            UpdateFormCaption(FMFileName)
            GlobNumNotes = 0
        End If
        Timer1.Enabled = GlobTimer1Enabled
    End Sub

    Private Sub SaveCompanyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveCompanyToolStripMenuItem.Click
        Dim AnsNum As Object

        ' Saving silently does nothing when no file name is set yet or a diff is being shown; Save
        ' As is the route for an unnamed model.
        If FMFileName <> "" And Not GlobShowingDiff Then
            Cursor.Current = Cursors.WaitCursor
            ' The model name is stored as a matrix variable and the matrix recalculated before
            ' SaveMatrix, so the file holds current computed values and the name.
            AnsNum = SetMatrixVar(hMatrixSales, "ModelName", GlobModelName)

            SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")
            CalcMatrix(hMatrixSales)
            AnsNum = SaveMatrix(hMatrixSales, FMFileName, 1)
            If GlobSaveDMF Then
                SaveDMF(hMatrixSales, FMFileName)
            End If
            If GlobSaveZip Then
                SaveZip(FMFileName)
            End If
            SetMatrixMetrics(hMatrixSales, 4, 0)
            ' A nonzero result from SaveMatrix is taken as success and posted to GlobFileMenu.
            If AnsNum <> 0 Then
                GlobFileMenu = "Successful save: " & FMFileName
            End If

            SaveProjLoggingFile(FMFileName, GLobLoggingProjections, "")
            Cursor.Current = Cursors.Default
            If AnsNum <> 0 Then FMChangedForSave = False
        End If

    End Sub

    Private Sub SaveCompanyAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveCompanyAsToolStripMenuItem.Click
        Dim MyFileDialog As New SaveFileDialog()
        Dim NewFile As String
        Dim CompName As String

        MyFileDialog.DefaultExt = "*.MTX"
        MyFileDialog.Filter = "MTX Files|*.MTX"

        ' `And` evaluates both sides, so ShowDialog always runs first and an empty file name is
        ' rejected along with a cancel.
        If (MyFileDialog.ShowDialog() = DialogResult.OK And MyFileDialog.FileName.Length > 0) Then
            Cursor.Current = Cursors.WaitCursor
            NewFile = MyFileDialog.FileName
            ' IsLocked returns the name of whoever holds the target file; a non-empty result stops
            ' the save before anything is written.
            CompName = IsLocked(NewFile)
            If CompName <> "" Then
                MsgBox("Write access denied.  File in use by:  " & CompName)
                Exit Sub
            End If
            CalcMatrix(hMatrixSales)
            DoSaveMatrixBatch(NewFile, "")
            ' The old file's lock is released before the new file is locked and FMFileName is
            ' switched to it, so only one model file stays locked by this session.
            If FMFileName <> "" Then
                UnLock(FMFileName)
            End If
            LockUp(NewFile)
            ResetReadOnly()
            FMFileName = NewFile
            UpdateFormCaption(FMFileName)
            UpdateRecentMTXFileList(FMFileName)
            WriteMostRecentFile()
            WriteRecentMTXFileList()
            SaveProjLoggingFile(FMFileName, GLobLoggingProjections, "")
            FMChangedForSave = False
            Cursor.Current = Cursors.Default
        End If

    End Sub

    Private Sub MigrateDataFromAnotherModelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MigrateDataFromAnotherModelToolStripMenuItem.Click
        Dim dlgOpen As OpenFileDialog = New OpenFileDialog()
        Dim FileToImport As String

        dlgOpen.InitialDirectory = GlobDataPath
        dlgOpen.Filter = "MTX Files (*.MTX)|*.MTX"
        dlgOpen.RestoreDirectory = True
        dlgOpen.Multiselect = False
        dlgOpen.Title = "Migrate Data From Another Model"

        If dlgOpen.ShowDialog() = DialogResult.OK Then
            FileToImport = dlgOpen.FileName
            ' The current matrix is zeroed first, so DoMigrateMatrix starts from zeros rather than
            ' from the open model's figures.
            ZeroMatrix(hMatrixSales)
            DoMigrateMatrix(FileToImport)
            ResetColSelection(False)
        End If

    End Sub

    ''' <summary>
    ''' Counts the tab header markers (the text Tab followed by a quote) in GlobInpFIleContents that
    ''' begin at or before ROwNamePos. The result is the number of tabs opened before that position,
    ''' or 0 when none precede it.
    ''' </summary>
    Private Function GetTabIndexForRow(ROwNamePos As Integer) As Short
        Dim CurrPosition As Integer = 0
        Dim FoundPosition As Integer
        Dim TabIndex As Short = 0
        Dim GoLoop As Short = -1

        Do While GoLoop <> 0
            ' InStr is 1-based and returns 0 when nothing is found; starting at CurrPosition + 1
            ' stops the same marker being counted twice. Under Option Compare Text the match
            ' ignores case. Example: markers at 10 and 50 with ROwNamePos 30 give a count of 1,
            ' then the marker at 50 ends the loop.
            FoundPosition = InStr(CurrPosition + 1, GlobInpFIleContents, "Tab """)
            ' A marker exactly at ROwNamePos is still counted, because only positions greater than
            ' it stop the loop.
            If FoundPosition = 0 Or FoundPosition > ROwNamePos Then
                GoLoop = 0
            Else
                CurrPosition = FoundPosition
                TabIndex = TabIndex + 1
            End If
        Loop
        GetTabIndexForRow = TabIndex
    End Function

    Private Sub AutomatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutomatorToolStripMenuItem.Click
        Dim f As New frmAutomation

        ' GlobInsertStr is cleared before the automator opens; the dialog is owned by this form
        ' and disposed once it closes.
        GlobInsertStr = ""
        f.ShowDialog(Me)
        f.Dispose()
        UpdateFormCaption(FMFileName)

    End Sub

    Private Sub ConsolidatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsolidatorToolStripMenuItem.Click

        ' GlobDidOK is reset before the consolidator opens. The refresh below runs whatever the
        ' dialog's outcome, so the hierarchy box, tree and company view always reflect any list it
        ' changed.
        GlobDidOK = 0
        frmConsolidator.ShowDialog()

        txtHierarchyFile.Text = GlobConsolListFileName
        If DoingTreeView = True Then
            checkboxCalcAutoElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)
        End If
        SwitchToCompanyView()
        SetByRowColors()
        SetBoomerMode(sender, e)
        UpdateFormCaption(FMFileName)

    End Sub

    Private Sub ConsolCreateListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsolCreateListToolStripMenuItem.Click
        frmConsolCreateList.ShowDialog()
    End Sub

    Private Sub MediatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MediatorToolStripMenuItem.Click
        frmMediator.ShowDialog()
    End Sub

    Private Sub MyAppletsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MyAppletsToolStripMenuItem.Click
        frmMyApplets.ShowDialog()
    End Sub

    Private Sub ReportsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportsToolStripMenuItem.Click

        frmReports.ShowDialog()
        UpdateNumReports()
        UpdateFormCaption(FMFileName)
        ' DoneLoad is 0 while the report package combo is refilled and -1 again afterwards.
        DoneLoad = 0
        LoadRPKCombo(GlobDefReportPackage, comboRPK)
        DoneLoad = -1

        DoTheZoom(GlobZoomPct)
        ResetColSelection(False)
    End Sub

    Private Sub cmdDrillDown_Click(sender As Object, e As EventArgs) Handles cmdDrillDown.Click
        Dim RowName As String
        Dim RowNamePos As Integer

        Cursor.Current = Cursors.WaitCursor
        ' The focus cell is read into FocusRow and FocusCol before drilling. The row name for the
        ' logic line is taken after DoDrillDown, from hMatrixSales at that row.
        IFMGetFocusCell(hInput, FocusRow, FocusCol)
        DoDrillDown(FocusCol, FocusRow, False)
        RowNamePos = GetRowName(hMatrixSales, FocusRow, 0)
        ' GetRowName returns a position that GetAPIString turns into the text of the name; the
        ' same two-step lookup is used throughout this form.
        RowName = GetAPIString(RowNamePos)
        ShowLineOfLogic(txtFunction, RowName)
        ResetModuleButtons()
        IFMRefreshDisplay(hInput)
        ' Focus is moved to the panel and then back to the grid so keyboard input returns to the
        ' grid after the button click.
        SplitContainer1.Panel1.Focus()
        IFMSetFocus(hInput)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmdDrillBack_Click(sender As Object, e As EventArgs) Handles cmdDrillBack.Click

        Cursor.Current = Cursors.WaitCursor
        DoGoBack()
        ResetModuleButtons()
        IFMRefreshDisplay(hInput)
        SplitContainer1.Panel1.Focus()
        IFMSetFocus(hInput)
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub spinLagPeriods_ValueChanged(sender As Object, e As EventArgs) Handles spinLagPeriods.ValueChanged
        Dim AnchorName As String = ""
        Dim RowName As String = ""
        Dim RSquaredValue As Double
        Dim RSquaredLabel As String
        Dim RowNamePos As Integer

        ' The lag is always stored, but the graph and R-squared are refreshed only in anchor-row
        ' mode.
        GlobLagNum = Convert.ToInt16(spinLagPeriods.Value)
        If DoingAnchorRow Then
            NextGraph(0, False)
            ' Both the focus row and the anchor row must be positive, or the label keeps its
            ' previous text.
            If FocusRow > 0 And AnchorRow > 0 Then
                RowNamePos = GetRowName(InputForm.hMatrix, FocusRow, 1)
                RowName = GetAPIString(RowNamePos)
                RowNamePos = GetRowName(InputForm.hMatrix, AnchorRow, 1)
                AnchorName = GetAPIString(RowNamePos)
                ' R-squared is computed between the focus row and the anchor row over columns 1 to
                ' the upper bound of GlobSelectColArray, using the chosen actual/projection/budget
                ' set, period type and lag.
                RSquaredValue = CalcRSquared(InputForm.hMatrix, GlobActProjBud, GlobPeriodType, GlobLagNum, FocusRow, AnchorRow, GlobSelectColArray, 1, UBound(GlobSelectColArray))
                RSquaredLabel = GetRsquaredLabel(RowName, AnchorName, GlobActProjBud, GlobPeriodType, GlobLagNum)
                ' The "#.000" format has no required leading digit, so 0.5 shows as ".500" and 1
                ' shows as "1.000".
                lblRSquared.Text = Format(RSquaredValue, "#.000") & "   R-SQUARED for:   " & RSquaredLabel
            End If
        End If

    End Sub

    Private Sub pictModelLogo_Click(sender As Object, e As EventArgs) Handles pictModelLogo.Click
        Dim CurrRow As Short
        Dim CurrCol As Short

        ' Toggles boomer mode. Turning it on records the current tab and row position for the
        ' labels and selects all rows; turning it off only clears the flags.
        If GlobDoingBoomerMode = False Then

            GLobDoingLikesOnly = False
            GlobDoingBoomerMode = True
            BoomerModeToolStripMenuItem.Checked = True

            IFMGetFocusCell(-hInput, CurrRow, CurrCol)
            GlobCurrRowInTab = CurrRow
            ' The row is clamped so the label never reads 0; with no focus row it shows "1 of n".
            If GlobCurrRowInTab < 1 Then GlobCurrRowInTab = 1
            GlobMaxTabRows = IFMGetNumRows(hInput)

            Dim NumTabs As Short = IFMGetNumTabs(hInput)
            CycleNumWhichTab = IFMGetActiveTab(hInput)

            ' Format with an empty pattern gives plain digits. For example, tab 2 of 5 named Sales
            ' reads "2 of 5: Sales".
            lblWhichTab.Text = Format(CycleNumWhichTab, "") & " of " & Format(NumTabs, "") & ": " & GlobCurrTabNames(CycleNumWhichTab)
            lblCurrRowInTab.Text = Format(GlobCurrRowInTab, "") & " of " & Format(GlobMaxTabRows, "")
            SetDoingLikesOnly(False)
            optLikesOnly.Checked = False
            optAllRows.Checked = True
            frmDashboard_Resize(sender, e)
        Else
            GlobDoingBoomerMode = False
            GLobDoingLikesOnly = False
            BoomerModeToolStripMenuItem.Checked = False
            frmDashboard_Resize(sender, e)
        End If

        ' Resize is called once more after SetBoomerMode and SetScreenSplit, so the layout matches
        ' the final mode and split.
        SetBoomerMode(sender, e)
        SetScreenSplit(GlobViewModeStr)
        NextGraph(0, False)
        frmDashboard_Resize(sender, e)
    End Sub

    Private Sub ShowConsolidationTreeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowConsolidationTreeToolStripMenuItem.Click

        ' DoingTreeView uses 0 and -1 for False and True. The tree file is read again only when
        ' the tree is being shown.
        If DoingTreeView Then
            DoingTreeView = 0
            frmDashboard_Resize(sender, e)
            ShowConsolidationTreeToolStripMenuItem.Text = "Show Consolidation Tree"
        Else
            DoingTreeView = -1
            checkboxCalcAutoElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)
            frmDashboard_Resize(sender, e)
            ShowConsolidationTreeToolStripMenuItem.Text = "Hide Consolidation Tree"
        End If
        WriteImportStickyStuff()
        SetByRowColors()

    End Sub

    ''' <summary>
    ''' Returns to single-company view. From by-row or by-column view, the focused row or column
    ''' names a company whose MTX file under GlobDataPath is opened, with lock handling. The
    ''' caption, combos and logic line are then refreshed from hMatrixSales.
    ''' </summary>
    Private Sub SwitchToCompanyView()
        Dim ParentByRowStr As String = ""
        Dim ParentByColStr As String = ""
        Dim LocFileName As String
        Dim LocFileName2 As String
        Dim LockFile As String
        Dim RowNamePos As Integer

        CalcToolStripMenuItem.Enabled = True
        ByCompanyToolStripMenuItem.Checked = True
        ByRowToolStripMenuItem.Checked = False
        ByColumnToolStripMenuItem.Checked = False
        GlobSmallMediumLarge = "Medium"

        ' Under Option Compare Text these view-state matches ignore case.
        Select Case GlobViewState
            Case "CompanyView"
                ResetColSelection(False)
            Case "ByRowView"
                IFMGetFocusCell(hInput, FocusRow, FocusCol)
                ' The state changes to CompanyView before any file checks. If no file exists for
                ' the focused row, the refresh after the Select still runs against the current
                ' hMatrixSales.
                GlobViewState = "CompanyView"
                GlobDDLevel1 = 0
                cmdDrillBack.Visible = False
                If FocusRow > 0 Then
                    Cursor.Current = Cursors.WaitCursor

                    ' When long by-row names are on and the .XL logic file exists, that logic is
                    ' attached to hMatrixByRow before the focused row's name is read from it.
                    If GlobUseByrowLongNames Then
                        XlLogicFileName = GetByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")
                        If FileExists(XlLogicFileName) Then
                            AssociateLogicWithMatrix(hMatrixByRow, XlLogicFileName)
                        End If
                    End If


                    RowNamePos = GetRowName(hMatrixByRow, FocusRow, 0)
                    ParentByRowStr = GetAPIString(RowNamePos)

                    LocFileName2 = GetByColMtxFileName(ParentByRowStr, GlobConsolListFileName)
                    ' A non-empty result from GetByColMtxFileName replaces the row name as the
                    ' file name.
                    If LocFileName2 <> "" Then ParentByRowStr = LocFileName2

                    ' The name is trimmed before being joined to the data path, so "Acme " becomes
                    ' GlobDataPath & "Acme".
                    LocFileName = GlobDataPath & Trim(ParentByRowStr)

                    If FileExists(LocFileName) Then

                        LockFile = IsLocked(LocFileName)

                        ' When another user holds the file, answering No exits before the current
                        ' file is unlocked or replaced; Yes opens it read only.
                        If LockFile <> "" Then
                            If MessageBox.Show("Access denied.  File in use by:  " & LockFile & vbCrLf & "Open as READ ONLY?", "Access Denied", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                                Exit Sub
                            Else
                                SetReadOnly()
                            End If
                        Else
                            ResetReadOnly()
                        End If

                        If FMFileName <> "" Then
                            UnLock(FMFileName)
                        End If
                        FMFileName = LocFileName
                        ' The new file is locked only when it is not opened read only.
                        If GlobDoingReadOnly = False Then
                            LockUp(FMFileName)
                            ResetReadOnly()
                        End If
                        OpenTheMTXFile(FMFileName)
                        FMChangedForSave = False

                        ResetColSelection(False)

                        ' DoneLoad is 0 while the search list is filled from the newly opened
                        ' matrix.
                        DoneLoad = 0
                        LoadRowNamestoSearch(hMatrixSales, hInput)
                        DoneLoad = -1

                    End If

                End If
            ' Same sequence as the by-row case, except the company is named by the focused column
            ' of hMatrixByCol and needs FocusCol > 0.
            Case "ByColView"
                IFMGetFocusCell(hInput, FocusRow, FocusCol)
                GlobViewState = "CompanyView"
                GlobDDLevel1 = 0
                cmdDrillBack.Visible = False
                If FocusCol > 0 Then
                    Cursor.Current = Cursors.WaitCursor
                    RowNamePos = GetColName(hMatrixByCol, FocusCol)
                    ParentByColStr = GetAPIString(RowNamePos)
                    LocFileName2 = GetByColMtxFileName(ParentByColStr, GlobConsolListFileName)
                    If LocFileName2 <> "" Then ParentByColStr = LocFileName2

                    LocFileName = GlobDataPath & Trim(ParentByColStr)
                    If FileExists(LocFileName) = True Then
                        LockFile = IsLocked(LocFileName)
                        If LockFile <> "" Then
                            If MessageBox.Show("Access denied.  File in use by:  " & LockFile & vbCrLf & "Open as READ ONLY?", "Access Denied", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                                Exit Sub
                            Else
                                SetReadOnly()
                            End If
                        Else
                            ResetReadOnly()
                        End If

                        If FMFileName <> "" Then
                            UnLock(FMFileName)
                        End If
                        FMFileName = LocFileName
                        If GlobDoingReadOnly = False Then
                            LockUp(FMFileName)
                            ResetReadOnly()
                        End If
                        OpenTheMTXFile(FMFileName)
                        FMChangedForSave = False
                        ResetColSelection(False)

                    End If
                End If
        End Select
        UpdateFormCaption(FMFileName)
        LoadCombos()


        ' The logic line is shown for FocusRow in hMatrixSales, which after a switch is the newly
        ' opened company's matrix.
        RowNamePos = GetRowName(hMatrixSales, FocusRow, 0)
        ParentByRowStr = GetAPIString(RowNamePos)
        ShowLineOfLogic(txtFunction, ParentByRowStr)
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub ByCompanyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ByCompanyToolStripMenuItem.Click

        ' Choosing the current view only beeps.
        If GlobViewState = "CompanyView" Then
            Beep()
            Exit Sub
        End If

        SwitchToCompanyView()
        SetBoomerMode(sender, e)
        SetByRowColors()
        frmDashboard_Resize(sender, e)


    End Sub

    ''' <summary>
    ''' Builds a by-row view: for the focused row's name, a fresh matrix is built from the
    ''' consolidation list's .XL logic with the sales matrix's columns. GatherByRowData fills it and
    ''' it becomes the grid's source.
    ''' </summary>
    Private Sub ByRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ByRowToolStripMenuItem.Click
        Dim DestRowCount As Short
        Dim DestColCount As Short
        Dim TotCount As Integer
        Dim RowNamePos As Integer
        Dim AssocName As String
        Dim ColHeadName As String
        Dim LongLogicFileName As String = ""
        Dim ColNum As Integer

        ' A consolidation list is required, because the by-row logic file name is derived from it.
        If GlobConsolListFileName = "" Then
            MsgBox("Must select Consolidation List first.")
            Exit Sub
        End If

        IFMGetFocusCell(hInput, FocusRow, FocusCol)

        Select Case GlobViewState
            Case "CompanyView"
                RowNamePos = GetRowName(hMatrixSales, FocusRow, 0)
                GlobByRowName = GetAPIString(RowNamePos)
            Case "ByColView"
                RowNamePos = GetRowName(hMatrixByCol, FocusRow, 0)
                GlobByRowName = GetAPIString(RowNamePos)
            ' From by-row view itself, or any other state, nothing changes.
            Case Else
                Exit Sub
        End Select

        CalcToolStripMenuItem.Enabled = False
        GlobSmallMediumLarge = "Medium"
        GlobViewState = "ByRowView"
        ByCompanyToolStripMenuItem.Checked = False
        ByRowToolStripMenuItem.Checked = True
        ByColumnToolStripMenuItem.Checked = False
        DoingAnchorRow = 0
        DVGraphState = "FocusRowGraph"
        AssocName = "   byrow view of: " & Chr(34) & GlobByRowName & Chr(34)
        txtFunction.Text = AssocName
        UpdateFormCaption(AssocName)

        XlLogicFileName = GetByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")
        ' A new by-row matrix is created on every entry to this view; its row count comes from the
        ' attached logic, metric 1.
        hMatrixByRow = CreateMatrix(1, 0, 0)
        AssociateLogicWithMatrix(hMatrixByRow, XlLogicFileName)

        DestRowCount = GetMatrixMetrics(hMatrixByRow, 1)

        DestColCount = GetMatrixMetrics(hMatrixSales, 2)
        ' The counts are widened before multiplying so large grids cannot overflow Short. For
        ' example, 40 rows by 24 columns gives 960 cells.
        TotCount = CLng(DestRowCount) * CLng(DestColCount)
        ResizeMatrix(hMatrixByRow, TotCount)
        CopyMatrixVars(hMatrixSales, hMatrixByRow)
        SetMatrixMetrics(hMatrixByRow, 2, DestColCount)

        ' If a ~WorkRow row exists, LastRow stops just above it; ~WorkRow at row 31 gives LastRow
        ' 30. Otherwise LastRow is the logic's full row count.
        RowNamePos = GetRowNum(hMatrixByRow, "~WorkRow")
        If RowNamePos > 0 Then DestRowCount = RowNamePos - 1
        SetMatrixVar(hMatrixByRow, "LastRow", Format(DestRowCount))
        ' Column headers are copied one for one from the sales matrix, so by-row columns line up
        ' with the company's periods.
        For ColNum = 1 To DestColCount
            RowNamePos = GetColName(hMatrixSales, ColNum)
            ColHeadName = GetAPIString(RowNamePos)
            SetColName(hMatrixByRow, ColNum, ColHeadName)
        Next
        GatherByRowData(hMatrixByRow, GlobByRowName)
        SetMatrixVar(hMatrixByRow, "ByRowDecimals", Format(GlobByRowDecimals))
        ' Long-name logic, if enabled and present, is attached after the data is gathered.
        If GlobUseByrowLongNames Then
            LongLogicFileName = GetLongByRowFileName(GlobDataPath & GetFileOnly(GlobConsolListFileName), ".XL")
            If FileExists(LongLogicFileName) Then
                AssociateLogicWithMatrix(hMatrixByRow, LongLogicFileName)
            End If
        End If

        LoadCombos()
        ResetColSelection(False)

        ' The search list is rebuilt from the by-row matrix so searches match its row names.
        LoadRowNamestoSearch(hMatrixByRow, hInput)
        frmDashboard_Resize(sender, e)


    End Sub

End Class
