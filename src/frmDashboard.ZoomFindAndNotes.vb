Option Compare Text
Imports System.IO
Imports System.IO.Compression

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a 2-pixel blue frame 2 pixels inside the box's client rectangle. Right and bottom are taken as
    ''' Width-2 and Height-2. For a client area of 0,0,200,100 the lines fall at x=2, x=198, y=2 and y=98.
    ''' </summary>
    Private Sub gboxDataType_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles gboxDataType.Paint
        Dim formGraphics As Graphics = e.Graphics

        Dim Rect As Rectangle = gboxDataType.ClientRectangle
        Dim pen1 As New Pen(Brushes.Blue, 2)
        formGraphics.DrawLine(pen1, Rect.Left + 2, Rect.Top + 2, Rect.Left + 2, Rect.Height - 2)
        formGraphics.DrawLine(pen1, Rect.Left + 2, Rect.Top + 2, Rect.Width - 2, Rect.Top + 2)
        formGraphics.DrawLine(pen1, Rect.Width - 2, Rect.Top + 2, Rect.Width - 2, Rect.Height - 2)
        formGraphics.DrawLine(pen1, Rect.Width - 2, Rect.Height - 2, Rect.Left + 2, Rect.Height - 2)
        pen1.Dispose()
    End Sub

    ''' <summary>
    ''' Same frame drawing as gboxDataType_Paint, for the date-range box.
    ''' </summary>
    Private Sub gboxDateRange_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles gboxDateRange.Paint
        Dim formGraphics As Graphics = e.Graphics

        Dim Rect As Rectangle = gboxDateRange.ClientRectangle
        Dim pen1 As New Pen(Brushes.Blue, 2)
        formGraphics.DrawLine(pen1, Rect.Left + 2, Rect.Top + 2, Rect.Left + 2, Rect.Height - 2)
        formGraphics.DrawLine(pen1, Rect.Left + 2, Rect.Top + 2, Rect.Width - 2, Rect.Top + 2)
        formGraphics.DrawLine(pen1, Rect.Width - 2, Rect.Top + 2, Rect.Width - 2, Rect.Height - 2)
        formGraphics.DrawLine(pen1, Rect.Width - 2, Rect.Height - 2, Rect.Left + 2, Rect.Height - 2)
        pen1.Dispose()
    End Sub

    ''' <summary>
    ''' Same frame drawing as gboxDataType_Paint, for the columns box.
    ''' </summary>
    Private Sub gboxColumns_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles gboxColumns.Paint
        Dim formGraphics As Graphics = e.Graphics

        Dim Rect As Rectangle = gboxColumns.ClientRectangle
        Dim pen1 As New Pen(Brushes.Blue, 2)
        formGraphics.DrawLine(pen1, Rect.Left + 2, Rect.Top + 2, Rect.Left + 2, Rect.Height - 2)
        formGraphics.DrawLine(pen1, Rect.Left + 2, Rect.Top + 2, Rect.Width - 2, Rect.Top + 2)
        formGraphics.DrawLine(pen1, Rect.Width - 2, Rect.Top + 2, Rect.Width - 2, Rect.Height - 2)
        formGraphics.DrawLine(pen1, Rect.Width - 2, Rect.Height - 2, Rect.Left + 2, Rect.Height - 2)
        pen1.Dispose()
    End Sub
    Private Sub gboxMTX_Enter(sender As Object, e As System.EventArgs) Handles gboxMTX.Enter

    End Sub

    ''' <summary>
    ''' FocusRow is saved before sorting and written back after it, so whatever DoSortRows leaves in
    ''' FocusRow is overwritten. Focus keeps its row number, not its row content.
    ''' </summary>
    Private Sub SortToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SortToolStripMenuItem.Click
        Dim temp As Short
        temp = FocusRow
        DoSortRows(hInput)
        FocusRow = temp

    End Sub

    ''' <summary>
    ''' ShowDialog is modal, so the refreshes below run only after the row-map tool closes. They
    ''' redraw selection, forecast labels and the caption, which shows the current FMFileName.
    ''' </summary>
    Private Sub RowMapperToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RowMapperToolStripMenuItem.Click
        frmRowMapTool.ShowDialog()
        ResetColSelection(False)
        UpdateForecastPeriodLabels()
        UpdateFormCaption(FMFileName)
    End Sub

    ''' <summary>
    ''' Each zoom item follows the same pattern: apply its percent through DoTheZoom, then check
    ''' only itself, so the six items behave as a radio group.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem5.Click
        DoTheZoom(200)

        ToolStripMenuItem5.Checked = True
        ToolStripMenuItem6.Checked = False
        ToolStripMenuItem7.Checked = False
        ToolStripMenuItem8.Checked = False
        ToolStripMenuItem9.Checked = False
        ToolStripMenuItem10.Checked = False
    End Sub
    ''' <summary>
    ''' The zoom is calculated first, then recorded in GlobZoomPct, then the column selection is
    ''' reset for the new layout.
    ''' </summary>
    Private Sub DoTheZoom(ZoomPct As Double)
        DoTheZoomCalc(ZoomPct)
        GlobZoomPct = ZoomPct
        ResetColSelection(False)
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem6.Click
        DoTheZoom(150)
        ToolStripMenuItem5.Checked = False
        ToolStripMenuItem6.Checked = True
        ToolStripMenuItem7.Checked = False
        ToolStripMenuItem8.Checked = False
        ToolStripMenuItem9.Checked = False
        ToolStripMenuItem10.Checked = False
    End Sub

    Private Sub ToolStripMenuItem7_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem7.Click
        DoTheZoom(125)
        ToolStripMenuItem5.Checked = False
        ToolStripMenuItem6.Checked = False
        ToolStripMenuItem7.Checked = True
        ToolStripMenuItem8.Checked = False
        ToolStripMenuItem9.Checked = False
        ToolStripMenuItem10.Checked = False
    End Sub

    Private Sub ToolStripMenuItem8_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem8.Click
        DoTheZoom(100)
        ToolStripMenuItem5.Checked = False
        ToolStripMenuItem6.Checked = False
        ToolStripMenuItem7.Checked = False
        ToolStripMenuItem8.Checked = True
        ToolStripMenuItem9.Checked = False
        ToolStripMenuItem10.Checked = False
    End Sub

    Private Sub ToolStripMenuItem9_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem9.Click

        DoTheZoom(75)
        ToolStripMenuItem5.Checked = False
        ToolStripMenuItem6.Checked = False
        ToolStripMenuItem7.Checked = False
        ToolStripMenuItem8.Checked = False
        ToolStripMenuItem9.Checked = True
        ToolStripMenuItem10.Checked = False
    End Sub

    Private Sub ToolStripMenuItem10_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem10.Click

        DoTheZoom(50)
        ToolStripMenuItem5.Checked = False
        ToolStripMenuItem6.Checked = False
        ToolStripMenuItem7.Checked = False
        ToolStripMenuItem8.Checked = False
        ToolStripMenuItem9.Checked = False
        ToolStripMenuItem10.Checked = True
    End Sub
    ''' <summary>
    ''' Writes the in-memory notes to the notes file name plus a "Temp" suffix. Any existing temp
    ''' file is deleted first. Each note becomes one line of four quoted, comma-separated fields:
    ''' row name, "Colname: " plus column name, description and timestamp. For example, a note on
    ''' row Sales, column Jan, with text x and time t gives "Sales","Colname: Jan","x","t".
    ''' </summary>
    Private Sub TempWriteNotesFile(MtxFileName As String)
        Dim fileName As String
        fileName = GetNotesFileName(MtxFileName) & "Temp"
        If FileExists(fileName) Then
            FileSystem.Kill(fileName)
        End If

        ' The delete above has already happened, so a zero or negative note count leaves no temp
        ' file at all.
        If GlobNumNotes <= 0 Then Exit Sub
        Dim line As String
        ' Opened in append mode, but the file was just deleted, so it starts empty.
        ' Encoding.Unicode writes UTF-16 text. The note arrays are read from index 1 to
        ' GlobNumNotes.
        Using writer As New StreamWriter(fileName, True, System.Text.Encoding.Unicode)
            For i As Integer = 1 To GlobNumNotes
                line = """" & GlobNoteRowName(i) & """" & ",""" & "Colname: " & GlobNoteColName(i) & """" & ",""" & GlobNoteDesc(i) & """" & ",""" & GlobNoteTimeStamp(i) & """"
                writer.WriteLine(line)

            Next
        End Using
    End Sub

    Private Sub TestAppPathToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        LoadRowNamestoSearch(hMatrixSales, hInput)
    End Sub
    ''' <summary>
    ''' Copies from the matrix of the current view. "CompanyView" uses the sales matrix, "ByColView"
    ''' the by-column matrix, and any other state the by-row matrix. Option Compare Text makes these
    ''' string tests case-insensitive.
    ''' </summary>
    Private Sub CopyCellsOnlyToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CopyCellsOnlyToolStripMenuItem.Click
        If GlobViewState = "CompanyView" Then
            DoTheCopy(hMatrixSales, "Cells")
        ElseIf GlobViewState = "ByColView" Then
            DoTheCopy(hMatrixByCol, "Cells")
        Else
            DoTheCopy(hMatrixByRow, "Cells")
        End If
    End Sub
    ''' <summary>
    ''' The arrow pictures reuse the matching command-button handlers and pass the same sender and
    ''' arguments.
    ''' </summary>
    Private Sub pictRight_Click(sender As Object, e As EventArgs) Handles pictRight.Click
        cmdGoRight_Click(sender, e)
    End Sub
    Private Sub pictLeft_Click(sender As Object, e As EventArgs) Handles pictLeft.Click
        CmdGoLeft_Click(sender, e)
    End Sub


    Private Sub txtFunction_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFunction.KeyPress

    End Sub

    Private Sub txtFunction_MouseLeave(sender As Object, e As System.EventArgs) Handles txtFunction.MouseLeave
    End Sub

    Private Sub txtFunction_TextChanged(sender As Object, e As System.EventArgs) Handles txtFunction.TextChanged

    End Sub


    ''' <summary>
    ''' The wait cursor covers only the NextGraph(0, False) call.
    ''' </summary>
    Private Sub pictMiddle_Click(sender As Object, e As EventArgs) Handles pictMiddle.Click
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        NextGraph(0, False)
        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' Reads the focused cell into FocusRow and FocusCol. It takes the integer value GetRowName
    ''' returns for that row, column 0, of the sales matrix, and GetAPIString turns it into the text
    ''' shown in txtFunction. Focus then goes back to the grid and the same cell before the form is
    ''' laid out again.
    ''' </summary>
    Private Sub cmdFX_Click(sender As System.Object, e As System.EventArgs) Handles cmdFX.Click

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        IFMGetFocusCell(hInput, FocusRow, FocusCol)
        Dim temp2 As String
        Dim pt As Integer
        pt = GetRowName(hMatrixSales, FocusRow, 0)
        temp2 = GetAPIString(pt)
        ShowLineOfLogic(txtFunction, temp2)
        Me.ActiveControl = gboxMTX
        gboxMTX.Select()
        Call IFMSetFocus(hInput)
        IFMSetFocusCell(hInput, hMatrixSales, FocusRow, FocusCol)
        Windows.Forms.Cursor.Current = Cursors.Default
        frmDashboard_Resize(sender, e)

    End Sub

    ''' <summary>
    ''' Each tick takes one second off and shows M:SS. Format(...,"") gives the bare minute count
    ''' and "0#" pads seconds to two digits, so 1 minute 5 seconds shows as "1:05". At 0:00 the
    ''' timer stops and GlobDoing2MD is cleared, so the next click starts a fresh countdown. Focus
    ''' is handed back to the grid on every tick.
    ''' </summary>
    Private Sub Timer3_Tick(sender As System.Object, e As System.EventArgs) Handles Timer3.Tick
        TimeSpan2MD = TimeSpan2MD.Subtract(New TimeSpan(0, 0, 1))
        lblTimeLeft.Text = Format(TimeSpan2MD.Minutes, "") & ":" & Format(TimeSpan2MD.Seconds, "0#")
        lblGrCount.Text = Format(GlobNumViewed2MD, "")
        If TimeSpan2MD.Minutes = 0 AndAlso TimeSpan2MD.Seconds = 0 Then
            Timer3.Stop()
            GlobDoing2MD = False
        End If
        SplitContainer1.Panel1.Focus()
        Call IFMSetFocus(hInput)

    End Sub

    ''' <summary>
    ''' The first click starts a two-minute countdown with the viewed-graph count reset to 0. While
    ''' one is running, further clicks only switch Timer3 on and off. That pauses and resumes it
    ''' without changing the time left.
    ''' </summary>
    Private Sub pictFootball_Click(sender As Object, e As System.EventArgs) Handles pictFootball.Click


        If (GlobDoing2MD = False) Then
            'Start your 2 minute death march
            TimeSpan2MD = New TimeSpan(0, 2, 0)

            lblTimeLeft.Text = Format(TimeSpan2MD.Minutes, "") & ":" & Format(TimeSpan2MD.Seconds, "0#")
            GlobNumViewed2MD = 0
            lblGrCount.Text = Format(GlobNumViewed2MD, "")

            lblGrCount.Visible = True
            lblTimeLeft.Visible = True
            Timer3.Interval = 1000
            Timer3.Enabled = True
            GlobDoing2MD = True

        Else
            Timer3.Enabled = Not Timer3.Enabled
        End If

    End Sub

    ''' <summary>
    ''' Windows Forms raises Click before DoubleClick for the same gesture. Whatever the Click
    ''' handler toggled, this leaves the countdown stopped, its labels hidden and GlobDoing2MD
    ''' cleared.
    ''' </summary>
    Private Sub pictFootball_DoubleClick(sender As Object, e As System.EventArgs) Handles pictFootball.DoubleClick
        Timer3.Stop()
        lblGrCount.Visible = False
        lblTimeLeft.Visible = False
        GlobDoing2MD = False
    End Sub

    ''' <summary>
    ''' GlobShowingNotes uses -1 for shown and 0 for hidden. Setting the menu item's Checked here
    ''' raises no Click, so the two handlers do not loop. ShowNotesToolStripMenuItem_Click sets
    ''' checkNotes.Checked, though, which runs this handler as well.
    ''' </summary>
    Private Sub checkNotes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkNotes.CheckedChanged

        If Not checkNotes.Checked Then
            GlobShowingNotes = 0
            ResetColSelection(False)
            ShowNotesToolStripMenuItem.Checked = False
            frmDashboard_Resize(sender, e)
        Else
            GlobShowingNotes = -1
            ResetColSelection(False)
            ShowNotesToolStripMenuItem.Checked = True
            frmDashboard_Resize(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' GlobLockScale uses -1 for locked and 0 for unlocked. Only unlocking resets the column
    ''' selection and re-runs the layout.
    ''' </summary>
    Private Sub checkLockScale_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkLockScale.CheckedChanged

        If checkLockScale.Checked Then
            GlobLockScale = -1
            LockScale()

        Else
            GlobLockScale = 0
            UnlockScale()
            ResetColSelection(False)
            frmDashboard_Resize(sender, e)
        End If
    End Sub

    Private Sub CloneModelToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CloneModelToolStripMenuItem.Click
        frmCloneModel.ShowDialog()

    End Sub

    Private Sub ExpectedLifeCalculatorToolStripMenuItem_Click_1(sender As Object, e As System.EventArgs) Handles ExpectedLifeCalculatorToolStripMenuItem.Click
        frmCalcExpectedLife.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lets the user pick a .SCL consolidation list, which becomes GlobConsolListFileName; an empty
    ''' file name exits with nothing changed. The list is loaded into treeConsol only when
    ''' DoingTreeView is -1. GetConsolListFile's result then sets the auto-eliminations checkbox.
    ''' The text box always shows the chosen path.
    ''' </summary>
    Private Sub SetDeftaultConsolidationListToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        Dim tempStr As String
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.InitialDirectory = GlobDataPath
        openFileDialog1.Filter = "Consolidation List files (*.SCL)|*.SCL"
        openFileDialog1.RestoreDirectory = True
        openFileDialog1.Title = "Select Default Consolidation List"

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            tempStr = openFileDialog1.FileName
            If tempStr = "" Then Exit Sub
            GlobConsolListFileName = tempStr

            SetGlobSCLFileName(GlobModelName)
            If DoingTreeView = -1 Then
                checkboxCalcAutoElims.Checked = GetConsolListFile(GlobConsolListFileName, treeConsol)
                NeedToGetConsolFile = 0
            End If

            txtHierarchyFile.Text = GlobConsolListFileName
            frmDashboard_Resize(sender, e)
        End If

    End Sub
    ''' <summary>
    ''' Nothing changes unless the user answers Yes. After the copy, the selection is reset and the
    ''' sales matrix is recalculated, so totals reflect the copied months.
    ''' </summary>
    Private Sub CopyNextYearBudgetToProjectionsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CopyNextYearBudgetToProjectionsToolStripMenuItem.Click
        If MessageBox.Show("OK to copy Next Year Budget to the Projected months?", "Copy Next Year Budget", MessageBoxButtons.YesNo) _
              = Windows.Forms.DialogResult.Yes Then
            CopyNYBudgetToProjections(hMatrixSales)
            ResetColSelection(False)
            CalcMatrix(hMatrixSales)
        End If

    End Sub
    ''' <summary>
    ''' Same flow as the next-year copy, using the current-year budget.
    ''' </summary>
    Private Sub CopyCurrentYearBudgetToProjectionsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CopyCurrentYearBudgetToProjectionsToolStripMenuItem.Click
        If MessageBox.Show("OK to copy Current Year Budget to the Projected months?", "Copy Currnt Year Budget", MessageBoxButtons.YesNo) _
              = Windows.Forms.DialogResult.Yes Then
            CopyCYBudgetToProjections(hMatrixSales)
            ResetColSelection(False)
            CalcMatrix(hMatrixSales)
        End If

    End Sub

    ''' <summary>
    ''' Runs either the elimination pass or the plain consolidation, with the same list, path and
    ''' preference arguments. started and elapsed are Object, so TotalSeconds is resolved at run
    ''' time on the TimeSpan from Subtract. GlobDidOK is set to True once either call returns.
    ''' </summary>
    Private Sub cmdCalcConsolidation_Click(sender As System.Object, e As System.EventArgs) Handles cmdCalcConsolidation.Click
        Dim started As Object
        started = Now

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        If checkboxCalcAutoElims.Checked Then
            DoCalcEliminations(GlobConsolListFileName, GlobDataPath, GlobConsolPref, GlobCurrFiscalYear, GlobUseByrowLongNames, GlobConsolCountPref, GlobConsolCreateNodeNames, "")
        Else
            DoConsolidateSCLFile(GlobConsolListFileName, GlobDataPath, GlobConsolPref, GlobCurrFiscalYear, GlobUseByrowLongNames, GlobConsolCountPref, GlobConsolCreateNodeNames, "", "")
        End If

        GlobDidOK = True

        Dim elapsed As Object
        elapsed = Now.Subtract(CDate(started))
        Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox("  Elapsed time: " & FormatSeconds(elapsed.TotalSeconds))

    End Sub

    ''' <summary>
    ''' Divides the loaded matrix by the chosen .MTX file. FMFileName is then cleared and
    ''' FMChangedForSave set to 0, so the result is not tied to a file name, and the caption names
    ''' the divisor instead. The column selection is reset even when the dialog is cancelled.
    ''' </summary>
    Private Sub DivideByMatrixFileToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles DivideByMatrixFileToolStripMenuItem.Click

        Dim file As String
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Title = "Divide by Matrix file"
        openFileDialog1.InitialDirectory = GlobDataPath
        openFileDialog1.Filter = "MTX Files (*.MTX)|*.MTX"
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            file = openFileDialog1.FileName

            DoDivideMatrix(file)
            UpdateFormCaption("DIVIDED BY: " & file)

            FMFileName = ""
            FMChangedForSave = 0
        End If
        ResetColSelection(False)
    End Sub

    ''' <summary>
    ''' Same flow as the divide command, using DoPercentMatrix and a "PERCENT OF:" caption.
    ''' </summary>
    Private Sub PercentOfMatrixFileToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PercentOfMatrixFileToolStripMenuItem.Click

        Dim file As String
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Title = "Percent of Matrix file"
        openFileDialog1.InitialDirectory = GlobDataPath
        openFileDialog1.Filter = "MTX Files (*.MTX)|*.MTX"
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            file = openFileDialog1.FileName
            DoPercentMatrix(file)
            UpdateFormCaption("PERCENT OF: " & file)
            FMFileName = ""
            FMChangedForSave = 0
        End If
        ResetColSelection(False)

    End Sub

    ''' <summary>
    ''' A trailing backslash is added to the chosen folder before it is passed on. The count
    ''' CalculateAllFilesInFolder returns is what the message reports.
    ''' </summary>
    Private Sub CalculateAllFilesInFolderToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CalculateAllFilesInFolderToolStripMenuItem.Click
        Dim FolderPath As String

        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        FolderBrowserDialog1.SelectedPath = GlobDataPath
        FolderBrowserDialog1.Description = "Select Folder with files to Calculate"

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            FolderPath = FolderBrowserDialog1.SelectedPath & "\"

            Dim filesExported As Integer = CalculateAllFilesInFolder(FolderPath, "")
            Windows.Forms.Cursor.Current = Cursors.Default

            MsgBox("Number of files calculated: " & filesExported & "   in folder " & FolderPath)
        End If
    End Sub

    ''' <summary>
    ''' Exports the matrix of the current view, chosen by the same GlobViewState test as the copy
    ''' command. The "SpreadSheet" argument and the company and file names are passed through to
    ''' DoTheExportToCSV. The elapsed time is measured only around this export.
    ''' </summary>
    Private Sub ExportToCSVToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ExportToCSVToolStripMenuItem.Click
        Dim FileName As String
        Dim SaveFile As New SaveFileDialog
        SaveFile.DefaultExt = "*.CSV"
        SaveFile.Filter = "CSV Files|*.CSV"
        'only proceed if we can get a valid (or new) filename
        If (SaveFile.ShowDialog() = DialogResult.OK And SaveFile.FileName.Length > 0) Then
            Dim started As Object
            started = Now
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim tempMtx As Integer
            FileName = SaveFile.FileName
            If GlobViewState = "CompanyView" Then
                tempMtx = hMatrixSales
            ElseIf GlobViewState = "ByColView" Then
                tempMtx = hMatrixByCol
            Else
                tempMtx = hMatrixByRow
            End If
            DoTheExportToCSV(tempMtx, hInput, FileName, GlobCompName, FMFileName, "SpreadSheet")

            Dim elapsed As Object
            elapsed = Now.Subtract(CDate(started))
            Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("  Elapsed time: " & FormatSeconds(elapsed.TotalSeconds))
        End If

    End Sub

    ''' <summary>
    ''' Searches row names from GlobRowNameSearchStart and wraps once to row 1 when nothing is found
    ''' after it. A match becomes the next start row and redraws the graph. Searching is refused
    ''' during drill-down (GlobDDLevel1 &gt; 0).
    ''' </summary>
    Sub DotheFind(SearchStr As String, SuppressMessages As Boolean)
        Dim TempNewrownum As Integer
        Dim jRecordFound As Short

        Dim mtx As Integer
        Dim idx As Integer

        jRecordFound = 0

        If (GlobDDLevel1) > 0 Then
            Beep()
            MsgBox("Search not available during DrillDown.  Click 'Back' first.")
            Exit Sub
        End If

        If (SearchStr <> "") Then
            ' A quote is a position marker. A leading quote becomes vbCr and sets mtx to 1; a
            ' trailing quote becomes a trailing vbCr with mtx left at 0. For example, "Sales
            ' becomes vbCr & Sales, and Sales" becomes Sales & vbCr.
            idx = InStr(SearchStr, """")
            If (idx = 1) Then
                SearchStr = vbCr & Mid(SearchStr, 2)
                mtx = 1
            ElseIf (idx = Len(SearchStr)) Then
                SearchStr = Mid(SearchStr, 1, Len(SearchStr) - 1) & vbCr
            End If

            TempNewrownum = SearchRowNames(hInput, SearchStr, GlobRowNameSearchStart, mtx)
            If TempNewrownum = 0 Then
                ' The second pass from row 1 runs only when the first pass did not already start
                ' there, so each row range is searched at most twice.
                If GlobRowNameSearchStart <> 1 Then
                    TempNewrownum = SearchRowNames(hInput, SearchStr, 1, mtx)
                End If

                If TempNewrownum = 0 Then
                    If SuppressMessages = False Then
                        MsgBox("Search string Not found:  " & SearchStr)
                    End If
                    ' When nothing matches, the message is skipped if SuppressMessages is True.
                    ' Then GlobRowName is searched from row 1 with mtx 0. jRecordFound stays 0, so
                    ' no graph is redrawn.
                    TempNewrownum = SearchRowNames(hInput, GlobRowName, 1, 0)
                Else
                    GlobRowNameSearchStart = TempNewrownum
                    jRecordFound = -1
                End If
            Else
                GlobRowNameSearchStart = TempNewrownum
                jRecordFound = -1
            End If

            'do this to save the most recent search string in the winini file
            UpdateRecentSearchStrings(SearchStr)
            WriteRecentSearchStrings()
        Else
            ' An empty search string only beeps. The recent-search list is not touched, but Timer2
            ' is still reset below.
            Beep()
        End If

        If jRecordFound = -1 Then
            IFMGetFocusCell(hInput, FocusRow, FocusCol)
            Dim ThisMtx As Integer
            ThisMtx = hMatrixSales
            If GlobViewState = "ByRowView" Then
                ThisMtx = hMatrixByRow
            ElseIf GlobViewState = "ByColView" Then
                ThisMtx = hMatrixByCol
            End If

            ' NextGraph(0, False) redraws the graph for the row just found, with FocusRow and
            ' FocusCol freshly read from the grid.
            NextGraph(0, False)

        End If
        Timer2.Enabled = GlobAutoGraphRefresh

    End Sub

    ''' <summary>
    ''' The combo text is used as typed; DotheFind handles the quote markers and an empty string.
    ''' </summary>
    Private Sub pictFindRow_Click(sender As Object, e As EventArgs) Handles pictFindRow.Click
        Dim search As String
        search = comboRecentSearch.Text
        DotheFind(search, False)
    End Sub


    ''' <summary>
    ''' Both forecast menu items open the same modal dialog. They then reread the saved forecast
    ''' settings and reset the selection so the new periods show.
    ''' </summary>
    Private Sub ForecastSettingsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ForecastSettingsToolStripMenuItem.Click
        frmAskForecastPeriods.ShowDialog()
        ReadForecastStickyStuff()
        ResetColSelection(False)

    End Sub

    Private Sub SetForecastPeriodsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SetForecastPeriodsToolStripMenuItem.Click
        frmAskForecastPeriods.ShowDialog()
        ReadForecastStickyStuff()
        ResetColSelection(False)

    End Sub

    ''' <summary>
    ''' GlobUndo is True only for the DoTheForecast call. GetProjections reloads the focused row's
    ''' projections from the by-row or sales matrix. In ByColView neither is called, but
    ''' DoTheForecast still runs. Afterwards all six forecast method buttons are cleared, so none
    ''' shows as applied.
    ''' </summary>
    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles UndoToolStripMenuItem.Click

        GlobUndo = True
        IFMGetFocusCell(hInput, FocusRow, FocusCol)
        If GlobViewState = "ByRowView" Then
            GetProjections(hMatrixByRow, FocusRow)
        ElseIf GlobViewState = "CompanyView" Then
            GetProjections(hMatrixSales, FocusRow)
        End If
        DoTheForecast()
        GlobUndo = False
        optSeasonalForecast.Checked = False
        optYTDAverage.Checked = False
        optSimpleTrend.Checked = False
        optFillwithBudget.Checked = False
        optPercentGrowth.Checked = False
        optMovingAverage.Checked = False

    End Sub

    ''' <summary>
    ''' The check mark is on while GlobAutoNotes is True; each click flips both.
    ''' </summary>
    Private Sub TurnAutoNotesOffToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles TurnAutoNotesOffToolStripMenuItem.Click
        If GlobAutoNotes Then
            GlobAutoNotes = False
            TurnAutoNotesOffToolStripMenuItem.Checked = False
        Else
            GlobAutoNotes = True
            TurnAutoNotesOffToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The menu's Checked is flipped here by hand. Setting checkNotes.Checked raises
    ''' checkNotes_CheckedChanged, so the selection reset and resize also run there.
    ''' </summary>
    Private Sub ShowNotesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ShowNotesToolStripMenuItem.Click
        If ShowNotesToolStripMenuItem.Checked = True Then
            ShowNotesToolStripMenuItem.Checked = False
            GlobShowingNotes = 0
            ResetColSelection(False)
            checkNotes.Checked = False
            frmDashboard_Resize(sender, e)
        Else
            ShowNotesToolStripMenuItem.Checked = True
            GlobShowingNotes = -1
            checkNotes.Checked = True
            ResetColSelection(False)
            frmDashboard_Resize(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' Uses the same -1 and 0 values for GlobLockScale as the checkbox. Only unlocking resets the
    ''' column selection and re-runs the layout.
    ''' </summary>
    Private Sub LockScaleToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles LockScaleToolStripMenuItem.Click
        If LockScaleToolStripMenuItem.Checked = False Then
            LockScaleToolStripMenuItem.Checked = True
            GlobLockScale = -1
            LockScale()

        Else
            LockScaleToolStripMenuItem.Checked = False
            GlobLockScale = 0
            UnlockScale()
            ResetColSelection(False)
            frmDashboard_Resize(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Adds the current graph to the report package named by GlobDefReportPackage.
    ''' </summary>
    Private Sub AddGraphToCollectionToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        AddGraphToCollection(GlobDefReportPackage)
    End Sub

End Class
