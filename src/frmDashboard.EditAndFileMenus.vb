Option Compare Text

Imports Microsoft.TeamFoundation.Common
Imports Microsoft.TeamFoundation.WorkItemTracking.Proxy
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Threading
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the by-column view from the column under the focus cell in the company or by-row
    ''' view. It fills hMatrixByCol through GatherByColData, then rebuilds the combos, column
    ''' selection, search names and colours.
    ''' </summary>
    Private Sub ByColumnToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ByColumnToolStripMenuItem.Click
        Dim ByColNum As Integer
        Dim LogicFileName As String = ""
        Dim ByRow As Short, ByCol As Short, NumCols As Integer

        ' The .XL logic file name and the caption are both built from the consolidation list file,
        ' so nothing can proceed without one.
        If GlobConsolListFileName = "" Then
            MsgBox("Must select Consolidation List first.")
            Exit Sub
        End If
        LogicFileName = GetConsolLogicFileName(GlobModelName)

        GlobChartingMovAvg = 0
        ' The column name is read from whichever matrix backs the current view. From any other
        ' view, including an existing by-column view, the handler returns before changing any
        ' state.
        If GlobViewState = "CompanyView" Then
            IFMGetFocusCell(hInput, FocusRow, FocusCol)
            ByColNum = GetColName(hMatrixSales, FocusCol)
            GlobByColName = GetAPIString(ByColNum)
        ElseIf GlobViewState = "ByRowView" Then
            IFMGetFocusCell(hInput, FocusRow, FocusCol)
            ByColNum = GetColName(hMatrixByRow, FocusCol)
            GlobByColName = GetAPIString(ByColNum)
        Else

            Exit Sub
        End If

        ' Calc stays disabled after this handler, because nothing here turns it back on.
        CalcToolStripMenuItem.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        ' "Medium" is the size passed to GatherByColData. It becomes "Small" only after some data
        ' was gathered.
        GlobSmallMediumLarge = "Medium"
        ByCompanyToolStripMenuItem.Checked = False
        ByRowToolStripMenuItem.Checked = False
        ByColumnToolStripMenuItem.Checked = True

        GlobViewState = "ByColView"
        DoingAnchorRow = 0
        DVGraphState = "FocusRowGraph"

        Dim sByColView As String = "   bycol view of: " + ChrW(34) + GlobByColName + ChrW(34) + " for: " + GetFileOnly(GlobConsolListFileName)
        txtFunction.Text = sByColView
        UpdateFormCaption(sByColView)
        GlobConsolListByColNum = FocusCol

        XlLogicFileName = GetByRowFileName(GlobDataPath + GetFileOnly(GlobConsolListFileName), ".XL")

        ' Any previous by-column matrix is destroyed before a fresh one is created, so the handle
        ' always refers to a matrix built for the current column.
        If hMatrixByCol > 0 Then DestroyMatrix(hMatrixByCol)
        hMatrixByCol = CreateMatrix(1, 0, 0)

        ' A scratch matrix bound to the .XL logic file is used only to learn its metric 1 count.
        ' That count becomes the number of columns of hMatrixByCol.
        Dim ThisMatrixHan As Integer
        ThisMatrixHan = CreateMatrix(1, 0, 0)
        AssociateLogicWithMatrix(ThisMatrixHan, XlLogicFileName)
        ByRow = GetMatrixMetrics(ThisMatrixHan, 1)
        ByCol = 1
        ' CLng forces the product into a Long. Both factors are Short, and 120 rows × 500 columns
        ' = 60000 would overflow Short's limit of 32767.
        NumCols = CLng(ByCol) * ByRow
        ResizeMatrix(ThisMatrixHan, NumCols)
        AssociateLogicWithMatrix(hMatrixByCol, LogicFileName)
        ByRow = GetMatrixMetrics(hMatrixByCol, 1)
        ByCol = GetMatrixMetrics(ThisMatrixHan, 1)
        DestroyMatrix(ThisMatrixHan)
        ' Columns are capped at 500. With 800 items in the .XL file, only 500 columns are sized
        ' and recorded in metric 2.
        If ByCol > 500 Then ByCol = 500
        NumCols = CLng(ByCol) * ByRow
        ResizeMatrix(hMatrixByCol, NumCols)
        ' Matrix variables are copied from the sales matrix first, and then metric 2 and LastRow
        ' are overwritten with the by-column sizes. LastRow is stored as text.
        CopyMatrixVars(hMatrixSales, hMatrixByCol)
        SetMatrixMetrics(hMatrixByCol, 2, ByCol)
        SetMatrixVar(hMatrixByCol, "LastRow", Format(ByRow, ""))

        ' GatherByColData returns the last filled column number. The follow-up loading runs only
        ' when at least one column came back.
        GlobLastByColNum = GatherByColData(hMatrixByCol, GlobSmallMediumLarge, XlLogicFileName, FocusCol, "", GlobDataPath, GlobConsolListFileName)
        GlobViewState = "ByColView"

        If GlobLastByColNum > 0 Then
            LoadCombos()
            GlobSmallMediumLarge = "Small"
            ResetColSelection(False)
            ResetSmallMediumLargeButtons()
            LoadRowNamestoSearch(hMatrixByCol, hInput)
        End If
        ' Colours and layout are refreshed even when no columns were gathered.
        SetByRowColors()
        frmDashboard_Resize(sender, e)

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the first and last selectable column for a period type from the sales matrix's
    ''' FirstHist and LastProj variables, with 0 passed as the default. Days, Weeks and MTD match no
    ''' case and keep the previous bounds.
    ''' </summary>
    Private Sub SetEarliestAndLatestCols(ByVal PeriodType As String)
        Select Case PeriodType
            Case "Months"
                GlobEarliestPossibleCol = GetMatrixVarInt(hMatrixSales, "FirstHistMon", 0)
                GlobLatestPossibleCol = GetMatrixVarInt(hMatrixSales, "LastProjMon", 0)

            Case "Quarters"
                GlobEarliestPossibleCol = GetMatrixVarInt(hMatrixSales, "FirstHistQtr", 0)
                GlobLatestPossibleCol = GetMatrixVarInt(hMatrixSales, "LastProjQtr", 0)

            Case "YTD"
                GlobEarliestPossibleCol = GetMatrixVarInt(hMatrixSales, "FirstHistYTD", 0)
                GlobLatestPossibleCol = GetMatrixVarInt(hMatrixSales, "LastProjYTD", 0)

            Case "Years"
                GlobEarliestPossibleCol = GetMatrixVarInt(hMatrixSales, "FirstHistYear", 0)
                GlobLatestPossibleCol = GetMatrixVarInt(hMatrixSales, "LastProjYear", 0)
        End Select

    End Sub

    ''' <summary>
    ''' Each full period button stops Timer2, sets the period type and refreshes the column bounds
    ''' before the combos and column selection are rebuilt, then resizes the form. Months keeps
    ''' GlobChartingMovAvg while the others zero it, and only Months and Years update the forecast
    ''' period labels.
    ''' </summary>
    Private Sub cmdMonths_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMonths.Click
        Timer2.Enabled = False

        GlobPeriodType = "Months"
        CycleNumMonthQtrYTDYear = 1
        SetEarliestAndLatestCols(GlobPeriodType)
        ResetPeriodTypeButtons()
        LoadCombos()
        ResetColSelection(True)
        UpdateForecastPeriodLabels()
        frmDashboard_Resize(sender, e)

    End Sub

    ''' <summary>
    ''' Same sequence as Months with code 2, but it clears the moving average and skips the forecast
    ''' period labels.
    ''' </summary>
    Private Sub cmdQuarters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQuarters.Click
        Timer2.Enabled = False
        GlobPeriodType = "Quarters"
        SetEarliestAndLatestCols(GlobPeriodType)
        CycleNumMonthQtrYTDYear = 2
        GlobChartingMovAvg = 0
        ResetPeriodTypeButtons()
        LoadCombos()
        ResetColSelection(True)
        frmDashboard_Resize(sender, e)

    End Sub

    ''' <summary>
    ''' Like Months with code 4, but it also clears the chart moving average.
    ''' </summary>
    Private Sub cmdYears_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdYears.Click
        Timer2.Enabled = False

        GlobPeriodType = "Years"
        SetEarliestAndLatestCols(GlobPeriodType)
        CycleNumMonthQtrYTDYear = 4
        GlobChartingMovAvg = 0
        ResetPeriodTypeButtons()
        LoadCombos()
        ResetColSelection(True)
        UpdateForecastPeriodLabels()
        frmDashboard_Resize(sender, e)

    End Sub

    ''' <summary>
    ''' Like Quarters with code 3.
    ''' </summary>
    Private Sub cmdYTD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdYTD.Click
        Timer2.Enabled = False

        GlobPeriodType = "YTD"
        SetEarliestAndLatestCols(GlobPeriodType)
        CycleNumMonthQtrYTDYear = 3
        GlobChartingMovAvg = 0
        ResetPeriodTypeButtons()
        LoadCombos()
        ResetColSelection(True)
        frmDashboard_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' Pastes tab-separated clipboard text into the matrix of the current view at the current
    ''' selection, then recalculates and refreshes the grid. Each text line is a grid row and
    ''' each tab field a column. Empty fields are written as 0 and non-numeric fields are skipped.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Dim sText As String
        Dim Fld As String, ret As Double
        Dim hardrow As Short, hardcol As Short, RowCtr As Short, ColCtr As Short, MaxColCtr As Short
        Dim SelSRow As Short, SelScol As Short, SelERow As Short, SelEcol As Short, NextLine As String
        Dim CurRow As Short, CurCol As Short
        Dim LastByColNum As Short, ByRow As Short, ByCol As Short
        Dim DoneRowMoves As Boolean, RowOffset As Short, ColOffset As Short
        Dim hPasteMatrix As Integer

        Cursor.Current = Cursors.WaitCursor
        If Clipboard.GetDataObject IsNot Nothing AndAlso Clipboard.GetDataObject.GetDataPresent(DataFormats.Text) Then

            sText = Clipboard.GetText
            If GlobViewState = "CompanyView" Then
                hPasteMatrix = hMatrixSales
            ElseIf GlobViewState = "ByColView" Then
                hPasteMatrix = hMatrixByCol
            Else
                hPasteMatrix = hMatrixByRow
            End If
            ' MM_LastCol of the current view's matrix is the highest column written. ColCtr counts from the
            ' focus column, so fields that would run past that limit are dropped.
            LastByColNum = GetMatrixMetrics(hPasteMatrix, MM_LastCol)
            IFMGetFocusCell(hInput, ByRow, ByCol)
            IFMGetFocusCell(-hInput, CurRow, CurCol)
            IFMGetCurSel(hInput, SelSRow, SelScol, SelERow, SelEcol)
            ' With no selection, the focus cell returned by the -hInput call is the anchor.
            If SelSRow = 0 Then SelSRow = CurRow
            If SelScol = 0 Then SelScol = CurCol
            hardrow = ByRow
            hardcol = ByCol
            ' The outer loop stops at the first empty line, so a blank line in the middle of the
            ' clipboard ends the paste.
            NextLine = GetNextLineFromText(sText)

            RowCtr = 1
            DoneRowMoves = False
            Do While NextLine <> ""

                ColCtr = ByCol
                MaxColCtr = 1

                ' The inner loop relies on GetNextTabField removing each field from NextLine until
                ' nothing is left.
                Do While NextLine <> ""

                    Fld = GetNextTabField(NextLine)
                    ' The first field of the first line decides the layout. If it is empty, the
                    ' block carries a header row and a label column, as Copy produces. In that
                    ' case the first field of every line is skipped, and offsets of -2 shift the
                    ' addresses up one row and left one column. Otherwise fields map straight onto
                    ' the selection with offsets of -1.
                    If MaxColCtr = 1 And RowCtr = 1 Then
                        If Fld = "" Then
                            DoneRowMoves = True
                            RowOffset = -2
                            ColOffset = -2
                        Else
                            DoneRowMoves = False
                            RowOffset = -1
                            ColOffset = -1
                        End If
                    End If
                    ' In the header layout, MaxColCtr 1 is the row label and is never written.
                    If DoneRowMoves Then
                        If MaxColCtr > 1 Then
                            ' A target whose grid address gave matrix row 0 is skipped.
                            If ColCtr <= LastByColNum And hardrow > 0 Then
                                If Fld = "" Then Fld = "0.0"
                                If IsNumeric(Fld) Then
                                    ret = CDbl(Fld)
                                    PutCell(hPasteMatrix, ret, hardrow, hardcol)
                                End If
                            End If
                        End If
                    Else
                        If ColCtr <= LastByColNum And hardrow > 0 Then
                            If Fld = "" Then Fld = "0.0"
                            If IsNumeric(Fld) Then
                                ret = CDbl(Fld)
                                PutCell(hPasteMatrix, ret, hardrow, hardcol)
                            End If
                        End If
                    End If

                    ColCtr = ColCtr + 1
                    MaxColCtr = MaxColCtr + 1
                    IFMGetCellAddress(hInput, SelSRow + RowCtr + RowOffset, SelScol + MaxColCtr + ColOffset, hardrow, hardcol)

                Loop

                NextLine = GetNextLineFromText(sText)
                RowCtr = RowCtr + 1
                ColCtr = ByCol
                MaxColCtr = 1
                ' Computes the address for field 1 of the next line. In the header layout that
                ' field is the skipped label.
                IFMGetCellAddress(hInput, SelSRow + RowCtr + RowOffset, SelScol + MaxColCtr + ColOffset, hardrow, hardcol)

            Loop
            ' A single recalculation runs after all cells are written.
            CalcMatrix(hPasteMatrix)
            IFMRefreshDisplay(hInput)

        Else

            MsgBox("Clipboard Empty.")

        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the status text for the selection: the average, count and sum of the cells read from
    ''' the given matrix. Rows whose column 1 maps to matrix row 0 are skipped entirely, and every
    ''' other selected cell counts, zeros included. A 2×3 selection totalling 60 gives Count 6,
    ''' Average 10 and Sum 60.
    ''' </summary>
    Private Function DoTheSum(ByVal hmatrixsales As Integer) As String
        Dim ThisByRow As Short, ThisByCol As Short, SRow As Short, SCol As Short, ERow As Short, ECol As Short
        Dim MatrixValue As Double, mRow As Short, mCol As Short, hGrid As Short, FocRow As Short, FocCol As Short
        Dim RetStr As String, Tot As Double, CountThem As Integer, Avg As Double

        CountThem = 0
        Tot = 0.0
        Avg = 0.0
        ' -hGrid requests the focus cell the same way the paste does.
        hGrid = hInput

        IFMGetFocusCell(-hGrid, FocRow, FocCol)
        IFMGetCurSel(hGrid, SRow, SCol, ERow, ECol)
        ' With no selection, only the focus cell is summed.
        If SCol = 0 Then
            SCol = FocCol
            ECol = FocCol
        End If
        If SRow = 0 Then
            SRow = FocRow
            ERow = FocRow
        End If

        For ThisByRow = SRow To ERow
            mRow = 0
            mCol = 0
            IFMGetCellAddress(hInput, ThisByRow, 1, mRow, mCol)
            If mRow > 0 Then

                For ThisByCol = SCol To ECol
                    mRow = 0
                    mCol = 0
                    IFMGetCellAddress(hInput, ThisByRow, ThisByCol, mRow, mCol)
                    GetCell(hmatrixsales, MatrixValue, mRow, mCol)
                    CountThem = CountThem + 1
                    Tot = Tot + MatrixValue

                Next
            End If
        Next

        ' When no cells were counted, the average stays 0 instead of dividing by zero.
        If CountThem > 0 Then Avg = Tot / CountThem
        ' Negative results appear in parentheses. The average keeps up to four decimals and the
        ' sum up to two.
        RetStr = "Average: " + Format(Avg, "#,###.###0;(#,###.###0)") + "   Count: " + Format(CountThem, "") + "   Sum: " + Format(Tot, "#,###.#0;(#,###.#0)")

        Return RetStr

    End Function

    ''' <summary>
    ''' Puts the selection of the given matrix on the clipboard as tab-separated text. With "All", a
    ''' header line of column names comes first, starting with a tab, and each row starts on a new
    ''' line with its quoted row name. Otherwise only values are written, one line per row. A 2×2
    ''' "All" copy gives: tab A tab B, then "R1" tab 1 tab 2, then "R2" tab 3 tab 4.
    ''' </summary>
    Private Sub DoTheCopy(hMatrixSales As Integer, CopyType As String)
        Dim mRow As Short, mCol As Short, FirstByRow As Short, lastbyrow As Short, FirstByCol As Short, lastbycol As Short
        Dim hGrid As Short, ByRow As Short, ByCol As Short, Temp As String, MatrixValue As Double, FocRow As Short, FocCol As Short
        Dim DataStr As String

        DataStr = ""

        Cursor.Current = Cursors.WaitCursor
        ' The clipboard is cleared first, so an exception while the text is built leaves it empty.
        My.Computer.Clipboard.Clear()

        hGrid = hInput
        IFMGetFocusCell(-hGrid, FocRow, FocCol)
        IFMGetCurSel(hGrid, FirstByRow, FirstByCol, lastbyrow, lastbycol)
        If FirstByCol = 0 Then
            FirstByCol = FocCol
            lastbycol = FocCol
        End If
        If FirstByRow = 0 Then
            FirstByRow = FocRow
            lastbyrow = FocRow
        End If

        If CopyType = "All" Then
            DataStr = ""
            ' Column names are looked up from the matrix columns behind the first selected row's
            ' cells.
            For ByCol = FirstByCol To lastbycol  'this is for headers
                mRow = 0
                mCol = 0
                IFMGetCellAddress(hInput, FirstByRow, ByCol, mRow, mCol)
                Temp = GetAPIString(GetColName(hMatrixSales, mCol))
                DataStr = DataStr + vbTab + Temp   'this is for headers
            Next
        End If

        For ByRow = FirstByRow To lastbyrow
            mRow = 0
            mCol = 0
            IFMGetCellAddress(hInput, ByRow, 1, mRow, mCol)
            ' Rows whose column 1 maps to matrix row 0 are left out, the same rule DoTheSum uses.
            If mRow > 0 Then
                If CopyType = "All" Then
                    Temp = GetAPIString(GetRowName(hMatrixSales, mRow, 1))
                    DataStr = DataStr + vbCrLf + ChrW(34) + Temp + ChrW(34)
                Else
                    ' Without "All", the first row starts the string and each later row is
                    ' preceded by a line break.
                    If ByRow = FirstByRow Then
                        DataStr = ""
                    Else
                        DataStr = DataStr + vbCrLf
                    End If

                End If
                For ByCol = FirstByCol To lastbycol
                    mRow = 0
                    mCol = 0
                    IFMGetCellAddress(hInput, ByRow, ByCol, mRow, mCol)
                    GetCell(hMatrixSales, MatrixValue, mRow, mCol)
                    ' Option Compare Text makes "all" match "All", so in a full copy every value
                    ' follows a tab after the row name. The other branches serve value-only
                    ' copies. Values keep at least one and up to seven decimal places.
                    If CopyType = "all" Then
                        DataStr = DataStr + vbTab + Format(MatrixValue, "#.######0")
                    ElseIf ByCol = FirstByCol Then
                        DataStr = DataStr + Format(MatrixValue, "#.######0")
                    Else
                        DataStr = DataStr + vbTab + Format(MatrixValue, "#.######0")
                    End If
                Next
            End If
        Next

        Dim iData As New DataObject()
        iData.SetText(DataStr)
        My.Computer.Clipboard.SetDataObject(iData)

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copy always includes headers and takes the matrix of the current view. Any view other than
    ''' company or by-column uses the by-row matrix.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        If GlobViewState = "CompanyView" Then
            DoTheCopy(hMatrixSales, "All")
        ElseIf GlobViewState = "ByColView" Then
            DoTheCopy(hMatrixByCol, "All")
        Else
            DoTheCopy(hMatrixByRow, "All")
        End If
    End Sub

    Private Sub SplitContainer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SplitContainer1.KeyDown
    End Sub


    Private Sub ClearToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        Clipboard.Clear()
    End Sub

    ''' <summary>
    ''' The import dialog is modal and is disposed before the sales matrix is recalculated, so the
    ''' recalculation sees whatever the dialog imported.
    ''' </summary>
    Private Sub ImportDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportDataToolStripMenuItem.Click
        Dim wfrmimportexceltemplate As New frmImportExcelTemplate

        wfrmimportexceltemplate.ShowDialog(Me)
        wfrmimportexceltemplate.Dispose()
        CalcMatrix(hMatrixSales)
        ResetColSelection(False)
    End Sub

    ''' <summary>
    ''' Exports the current view's matrix to an .XLSX file and reports the elapsed time. The big
    ''' logo name is read only in the company view, and other views pass an empty logo.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        Dim Save1 As New SaveFileDialog()
        Dim FileName As String, LogoName As String, HowMuch As Short = 0
        Dim StartTime, Elapsed As Object, ToGetFile As Integer

        Save1.DefaultExt = "*.XLSX"
        Save1.Filter = "XLSX Files|*.XLSX"
        ' The export proceeds only on OK with a non-empty file name.
        If Save1.ShowDialog() = DialogResult.OK And Save1.FileName.Length > 0 Then

            StartTime = Now
            Cursor.Current = Cursors.WaitCursor
            FileName = Save1.FileName

            LogoName = ""
            ToGetFile = 0
            If GlobViewState = "CompanyView" Then
                ToGetFile = hMatrixSales
                LogoName = GetAPIString(GetMatrixVar(hMatrixSales, "BigLogoFileName", ""))
            ElseIf GlobViewState = "ByColView" Then
                ToGetFile = hMatrixByCol
            Else
                ToGetFile = hMatrixByRow
            End If
            ' HowMuch is always 0 here.
            Call DoTheExportToExcel(ToGetFile, hInput, FileName, GlobCompName, LogoName, FMFileName, HowMuch)

            ' Elapsed is late-bound: Now.Subtract returns a TimeSpan, and its TotalSeconds is
            ' formatted for the message.
            Elapsed = Now.Subtract(StartTime)
            Cursor.Current = Cursors.Default
            MsgBox("  Elapsed time: " + FormatSeconds(Elapsed.TotalSeconds))

        End If

    End Sub

    ''' <summary>
    ''' Subtracts a chosen .MTX file through DoSubtractMatrix and marks the caption. It then clears
    ''' FMFileName and FMChangedForSave, so the result is no longer tied to a file name or flagged
    ''' as changed. The column selection is reset even when the dialog is cancelled.
    ''' </summary>
    Private Sub SubtractMatrixFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubtractMatrixFileToolStripMenuItem.Click
        Dim sFileName As String
        Dim openInput As New OpenFileDialog()

        openInput.Title = "Subtract Matrix file"
        openInput.InitialDirectory = GlobDataPath
        openInput.Filter = "MTX Files (*.MTX)|*.MTX"
        openInput.RestoreDirectory = True
        If openInput.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sFileName = openInput.FileName
            Call DoSubtractMatrix(sFileName)
            UpdateFormCaption("SUBTRACTED: " + sFileName)
            FMFileName = ""
            FMChangedForSave = 0
        End If
        ResetColSelection(False)

    End Sub

    ''' <summary>
    ''' Each recent-file item passes its own menu text, as the file name, to ReadRecentFileIfExists.
    ''' The items differ only in which menu entry they read.
    ''' </summary>
    Private Sub Recent2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent2ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent2ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub RecentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecentToolStripMenuItem.Click
        ReadRecentFileIfExists(RecentToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent3ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent3ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent3ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent4ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent4ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent4ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent5ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent5ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent5ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent6ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent6ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent6ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent7ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent7ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent7ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent8ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent8ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent8ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent9ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent9ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent9ToolStripMenuItem.Text, sender, e)
    End Sub

    Private Sub Recent10ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Recent10ToolStripMenuItem.Click
        ReadRecentFileIfExists(Recent10ToolStripMenuItem.Text, sender, e)
    End Sub

    ''' <summary>
    ''' The daily period buttons neither stop Timer2 nor refresh the column bounds or
    ''' CycleNumMonthQtrYTDYear. They also reset the column selection before reloading the combos,
    ''' the reverse of the full period buttons. Days alone keeps the chart moving average and the
    ''' daily roll state.
    ''' </summary>
    Private Sub cmdDays_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDays.Click
        GlobPeriodType = "Days"
        ResetPeriodTypeButtons()
        ResetColSelection(False)
        LoadCombos()

        frmDashboard_Resize(sender, e)
    End Sub

    Private Sub cmdWeeks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdWeeks.Click
        GlobPeriodType = "Weeks"
        GlobChartingMovAvg = 0
        GlobDailyRollState = 0
        ResetPeriodTypeButtons()
        ResetColSelection(False)
        LoadCombos()

        frmDashboard_Resize(sender, e)
    End Sub

    Private Sub cmdMTD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMTD.Click
        GlobPeriodType = "MTD"
        GlobChartingMovAvg = 0
        GlobDailyRollState = 0
        ResetPeriodTypeButtons()
        ResetColSelection(False)
        LoadCombos()

        frmDashboard_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' Sets the same "Months" period type as cmdMonths, but skips its bounds, cycle code and
    ''' forecast label updates.
    ''' </summary>
    Private Sub cmdDailyMonths_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDailyMonths.Click
        GlobPeriodType = "Months"
        GlobChartingMovAvg = 0
        GlobDailyRollState = 0
        ResetPeriodTypeButtons()
        ResetColSelection(False)
        LoadCombos()

        frmDashboard_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' Hovering shows the default report package description as the combo's tooltip.
    ''' </summary>
    Private Sub comboRPK_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboRPK.MouseHover

        ToolTip1.SetToolTip(Me.comboRPK, GlobDefRPKDescription)
        ToolTip1.Show(GlobDefRPKDescription, Me.comboRPK)
    End Sub

    ''' <summary>
    ''' Switches the default report package. Choosing "&lt;New Report Package&gt;" opens frmNewRPK,
    ''' and on OK the new name is added, selected, given a graph control and saved as the default.
    ''' Any other item becomes the default, with GlobUserPath prefixed to its name.
    ''' </summary>
    Private Sub comboRPK_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboRPK.SelectedValueChanged
        Dim SelectionName As String

        If DoneLoad = -1 Then
            SelectionName = comboRPK.SelectedItem
            If SelectionName = "<New Report Package>" Then
                'add it to the menu and refresh the reports in the main window
                GlobInsertStr = ""
                frmNewRPK.ShowDialog()
                If GlobDidOK Then
                    comboRPK.Items.Add(GlobInsertStr)
                    GlobDefReportPackage = GlobUserPath + GlobInsertStr
                    GlobDefRPKDescription = GlobAddNewStr
                    ' DoneLoad drops to 0 while the new item is selected, so the
                    ' SelectedValueChanged raised by that assignment does nothing. It is then
                    ' restored to -1.
                    DoneLoad = 0
                    comboRPK.SelectedIndex = comboRPK.Items.Count - 1
                    DoneLoad = -1
                    AddGraphControlToRPK(GlobDefReportPackage, 1, False)
                    SaveDefReportPackage(GlobDefReportPackage)
                    UpdateNumReports()
                End If
            Else
                GlobDefReportPackage = GlobUserPath + SelectionName
                SaveDefReportPackage(GlobDefReportPackage)
                UpdateNumReports()
            End If
        End If
        ' Timer2 follows GlobAutoGraphRefresh on every selection change, including changes ignored
        ' while DoneLoad is not -1.
        Timer2.Enabled = GlobAutoGraphRefresh

    End Sub

    ''' <summary>
    ''' Rollover runs modally, and the column selection is rebuilt afterwards.
    ''' </summary>
    Private Sub RolloverToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RolloverToolStripMenuItem.Click
        frmRollOver.ShowDialog()
        ResetColSelection(False)
    End Sub

    ''' <summary>
    ''' After a Yes, projected months are copied into next year's budget columns of the sales
    ''' matrix. The matrix is recalculated before the column selection is reset.
    ''' </summary>
    Private Sub CopyProjectionsToNextYearBudgetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyProjectionsToNextYearBudgetToolStripMenuItem.Click
        Dim result As DialogResult

        result = MessageBox.Show("OK to copy Projected Months to Next Year Budget?", "Copy Projections", MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            Call CopyProjectionsToNYBudgetColumns(hMatrixSales)
            CalcMatrix(hMatrixSales)
            ResetColSelection(False)
        End If
    End Sub

    ''' <summary>
    ''' LockScale and UnlockScale only toggle GlobLockScale.
    ''' </summary>
    Private Sub LockScale()
        GlobLockScale = True
    End Sub

    Private Sub UnlockScale()
        GlobLockScale = False
    End Sub

    ''' <summary>
    ''' Same flow as the next-year copy, but it targets the current year's budget columns.
    ''' </summary>
    Private Sub CopyProjectionsToCurrentYearBudgetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyProjectionsToCurrentYearBudgetToolStripMenuItem.Click
        Dim result As DialogResult

        result = MessageBox.Show("OK to copy Projected Months to Current Year Budget?", "Copy Projections", MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            Call CopyProjectionsToCYBudgetColumns(hMatrixSales)
            CalcMatrix(hMatrixSales)
            ResetColSelection(False)
        End If
    End Sub
End Class
