Option Compare Text

Partial Public Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the item count stored under NumItems in the GLRowMapping section. A missing file or
    ''' empty value gives 0, and the arrays are then left as they were.
    ''' </summary>
    Private Function LoadPrintArrays(ByVal RowMapFileName As String) As Short
        ' returns number of lines loaded, will return zero if file does not exist
        Dim GlobCtr As Short
        Dim PrivNumItems As Short
        Dim TempStr As String = ""
        Dim DefaultValue As Short
        Dim APPNAME As String
        PrivNumItems = 0
        APPNAME = "GLRowMapping"
        If FileExists(RowMapFileName) Then
            TempStr = ReadINIString(APPNAME, "NumItems", RowMapFileName, DefaultValue)
            ' The text is converted implicitly to Short, so the value must be numeric and within
            ' the Short range.
            If TempStr <> "" Then PrivNumItems = TempStr
        End If
        PrintNumItems = PrivNumItems
        If PrivNumItems > 0 Then
            ' The arrays are sized to the count so that indexes 1 to PrivNumItems are valid. Slot
            ' 0 stays empty.
            ReDim PrintMappedTo(PrivNumItems)
            ReDim PrintGLLine(PrivNumItems)
            ReDim PrintRankNum(PrivNumItems)            ' rank numbers for output order
            For GlobCtr = 1 To PrivNumItems
                PrintGLLine(GlobCtr) = ReadINIString(APPNAME, "GLLine" & Format(GlobCtr), RowMapFileName, DefaultValue)
                PrintMappedTo(GlobCtr) = ReadINIString(APPNAME, "MappedTo" & Format(GlobCtr), RowMapFileName, DefaultValue)
                ' Each rank starts as its own index, so before sorting position i points at entry
                ' i.
                PrintRankNum(GlobCtr) = GlobCtr
                TempStr = ReadINIString(APPNAME, "Omitted" & Format(GlobCtr), RowMapFileName, DefaultValue)
                ' An omitted line keeps its GL text but gets an empty MappedTo, so it matches no
                ' non-empty row name. Under Option Compare Text, "yes" also matches.
                If TempStr = "Yes" Then
                    PrintMappedTo(GlobCtr) = ""
                End If
            Next GlobCtr
        End If
        LoadPrintArrays = PrivNumItems
    End Function

    ''' <summary>
    ''' Orders the entries by MappedTo so that all GL lines mapped to one row name sit at adjacent
    ''' rank positions. TryToQueue and TryToPrint depend on this adjacency.
    ''' </summary>
    Private Sub SortPrintArrays()
        ' sort the print arrays based on PrintMappedTo
        Call ShellSortStringArray(PrintMappedTo, PrintRankNum)
    End Sub

    ''' <summary>
    ''' Returns a rank position, or 0 for no match. With FirstTime True it scans forward for the
    ''' first match. With FirstTime False it tests only the single position StartSearchAtNum.
    ''' Example: rank-ordered MappedTo values "", "Cash", "Cash", "Rent" with RowName "Cash".
    ''' FirstTime True from 1 gives 2, False at 3 gives 3, and False at 4 gives 0. The FirstTime
    ''' parameter hides the form-level FirstTime field inside this method.
    ''' </summary>
    Private Function FindNextMappedTo(ByVal RowName As String, _
                                     ByVal StartSearchAtNum As Short, _
                                     ByVal FirstTime As Boolean) As Short
        ' finds the next Mapped To item that matches the rowname
        ' returns the PrintIndex (PrintRankNum) of the line found
        ' if FirstTime is true, searches for the first full named match after the specified value
        ' if FirstTime is false, searches to see if the next item equals the rowname
        Dim PrivPrintIndex As Short
        Dim GlobPrintIndex As Short
        PrivPrintIndex = 0
        If FirstTime Then
            For GlobPrintIndex = StartSearchAtNum To PrintNumItems
                If PrintMappedTo(PrintRankNum(GlobPrintIndex)) = RowName Then
                    PrivPrintIndex = GlobPrintIndex
                    Exit For
                End If
            Next
        Else
            ' A start past the last item ends a run, so callers can step past the end without an
            ' index error.
            If StartSearchAtNum <= PrintNumItems Then
                GlobPrintIndex = StartSearchAtNum
                If PrintMappedTo(PrintRankNum(GlobPrintIndex)) = RowName Then
                    PrivPrintIndex = GlobPrintIndex
                End If
            Else
                PrivPrintIndex = 0
            End If
        End If
        FindNextMappedTo = PrivPrintIndex
    End Function

    ''' <summary>
    ''' Reports whether two more lines would cross into the bottom margin. Example: line height 10,
    ''' page height 1100 and BottomMarginLines 5 give a limit of 1050, so Y 1035 (1035 + 20 = 1055)
    ''' needs a new page. When it does, the print position is reset to (1,1) as a side effect.
    ''' </summary>
    Private Function CheckIfNeedNewPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        Dim PrivNeedNewPage As Boolean
        If (globprinterpos.Y + (2 * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)) > (e.PageBounds.Height - (BottomMarginLines * globfont(FontActiveIndex, SizeActiveIndex, StyleActiveIndex).Height)) Then
            PrivNeedNewPage = True
            globprinterpos.Y = 1
            globprinterpos.X = 1
        Else
            PrivNeedNewPage = False
        End If
        CheckIfNeedNewPage = PrivNeedNewPage
    End Function

    ''' <summary>
    ''' Appends one block to the queue: a "MappedTo" header for RowName followed by every GL line
    ''' mapped to it. A row name with no mapped GL lines adds nothing.
    ''' </summary>
    Private Sub TryToQueue(ByVal RowName As String)
        Dim PrintIndex As Short
        Dim GlobPrintIndex As Short
        Dim FoundIndex As Short
        ' The search starts after PrintLastFoundItem. That value is 0 between row names, so each
        ' name is searched from the first rank position.
        PrintIndex = FindNextMappedTo(RowName, PrintLastFoundItem + 1, True)
        If PrintIndex > 0 Then
            ' there is at least one mapped to RowName to print, try to print them
            GlobNumLinesInQueue = GlobNumLinesInQueue + 2           ' always have one Mapped To and at least one GLLine item, maybe more
            ReDim Preserve OutStrItems(GlobNumLinesInQueue)
            ReDim Preserve OutStrType(GlobNumLinesInQueue)
            ' The header goes in the first of the two new slots and the first GL line in the
            ' second.
            OutStrItems(GlobNumLinesInQueue - 1) = RowName
            OutStrType(GlobNumLinesInQueue - 1) = "MappedTo"
            OutStrItems(GlobNumLinesInQueue) = PrintGLLine(PrintRankNum(PrintIndex))
            OutStrType(GlobNumLinesInQueue) = "GLLine"
            PrintLastFoundItem = PrintIndex
            ' The loop bound only caps the iterations. The run ends when the next rank position no
            ' longer matches, because sorting keeps matches contiguous.
            For GlobPrintIndex = PrintIndex To PrintNumItems
                FoundIndex = FindNextMappedTo(RowName, PrintLastFoundItem + 1, False)
                If FoundIndex > 0 Then
                    GlobNumLinesInQueue = GlobNumLinesInQueue + 1
                    ReDim Preserve OutStrItems(GlobNumLinesInQueue)
                    ReDim Preserve OutStrType(GlobNumLinesInQueue)
                    OutStrItems(GlobNumLinesInQueue) = PrintGLLine(PrintRankNum(FoundIndex))
                    OutStrType(GlobNumLinesInQueue) = "GLLine"
                    PrintLastFoundItem = FoundIndex
                Else
                    ' Resetting to 0 here lets the next row name search the whole list from the
                    ' start.
                    PrintLastFoundItem = 0
                    Exit For
                End If
            Next
        Else
            PrintLastFoundItem = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints the same block as TryToQueue, but directly onto the page. PrivNeedAnotherPage starts
    ''' True and is set False whenever CheckIfNeedNewPage reports a full page. It stays True when no
    ''' match is found. PrintLastFoundItem keeps the last GL line printed, so a later call resumes
    ''' after it.
    ''' </summary>
    Private Function TryToPrint(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByVal RowName As String) As Boolean
        ' Tries to print a mapped to item.
        ' returns true if need another page to finish printing
        ' Searches for the Mapped To item, if found prints
        ' if more than one GL Line maps to the item, prints the others as well
        ' if finds a one (or more) of the Mapped To item, prints the first one matching
        ' Each time called, continues from where left off
        ' resets PrintLastFoundItem to zero when completely done printing Mapped To item
        ' if returns TRUE, then has finished printing the page before reaching the end
        Dim PrivNeedAnotherPage As Boolean
        Dim PrintIndex As Short
        Dim GlobPrintIndex As Short
        Dim FoundIndex As Short
        PrivNeedAnotherPage = True
        PrintIndex = FindNextMappedTo(RowName, PrintLastFoundItem + 1, True)
        If PrintIndex > 0 Then
            ' there is at least one mapped to RowName to print, try to print them
            If CheckIfNeedNewPage(e) Then
                PrivNeedAnotherPage = False
            Else
                ' ok first item may fit on the page, print it and the GL lines mapped to it
                Call PrintFontSize(e, "8")
                Call PrintBold("on")
                Call PrintSkip(e, "1")
                globprinterpos.X = LM
                Call PrintPrint(e, "   " & RowName)
                Call PrintFontSize(e, "6")
                Call PrintBold("off")
                globprinterpos.X = LM
                If CheckIfNeedNewPage(e) Then
                    PrivNeedAnotherPage = False
                Else
                    Call PrintPrint(e, "            " & PrintGLLine(PrintRankNum(PrintIndex)))
                    PrintLastFoundItem = PrintIndex
                    For GlobPrintIndex = PrintIndex To PrintNumItems
                        FoundIndex = FindNextMappedTo(RowName, PrintLastFoundItem + 1, False)
                        If FoundIndex > 0 Then
                            globprinterpos.X = LM
                            If CheckIfNeedNewPage(e) Then
                                PrivNeedAnotherPage = False
                                Exit For
                            Else
                                Call PrintPrint(e, "            " & PrintGLLine(PrintRankNum(FoundIndex)))
                                PrintLastFoundItem = FoundIndex
                            End If
                        Else
                            PrintLastFoundItem = 0
                            Exit For
                        End If
                    Next
                End If
            End If
        Else
            PrintLastFoundItem = 0
        End If
        TryToPrint = PrivNeedAnotherPage
    End Function

    ''' <summary>
    ''' The queue follows RowNamesToTry order. Only the count is reset, because the arrays are
    ''' regrown with ReDim Preserve as blocks are appended.
    ''' </summary>
    Private Sub CreatePrintLineQueue()
        ' this sub creates the output line print queue
        ' calls TryToQueue for each row name to try
        Dim LineCtr As Short
        GlobNumLinesInQueue = 0
        For LineCtr = 1 To NumNamesToTry
            Call TryToQueue(RowNamesToTry(LineCtr))
        Next
    End Sub

    ''' <summary>
    ''' Order matters here. The arrays are loaded and sorted, and the row names are read from
    ''' hMatrixSales, before the queue is built from both. The report settings are set before Print
    ''' raises the PrintPage events. A file with no items prints nothing.
    ''' </summary>
    Private Sub DoPrintRowMap(ByVal RowMapFileName As String)
        ' prints the row map details based on the RowMapFilename sent to it
        Dim NumSavedLinesInFile As Short
        NumSavedLinesInFile = LoadPrintArrays(RowMapFileName)
        If NumSavedLinesInFile > 0 Then
            ' load the arrays and continue printing
            Call SortPrintArrays()
            hMatrix = hMatrixSales
            Call LoadRowNamesToTry()
            Call CreatePrintLineQueue()
            VLastCol = GetMatrixMetrics(hMatrixSales, 2)
            Call ResetReportParams(-1)
            ' set up globals on height, width, margins
            ' must come before call to get the printer
            Call InitExecVars()     ' sets execvariables from .default to current
            RowLeftOffAt = 1
            PrintDocument1.Print()
        End If
    End Sub

    Private Sub PrintRowmapToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) Handles PrintRowmapToolStripMenuItem.Click
        Dim FirstChoice As Integer
        FirstChoice = AskPrinter(PrintDocument1)
        ' Printing proceeds only when AskPrinter returns a nonzero value.
        If FirstChoice <> 0 Then
            DoPrintRowMap(GlobRowMapFileName)
        End If
    End Sub

    Private Sub pictHome_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles pictHome.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub TabPage1_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub comboMonthYear_SelectedIndexChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) Handles comboMonthYear.SelectedIndexChanged
        ' Changes made before DoneLoad is set, such as filling the combo during load, do not
        ' overwrite GlobLastMonthLoadedStr.
        If DoneLoad Then
            ' user must have changed the combo, so set last month loaded
            GlobLastMonthLoadedStr = comboMonthYear.Text
        End If
    End Sub

    ''' <summary>
    ''' Starts a separate Excel instance, lists the non-empty worksheet names in workbook order and
    ''' selects the first one. It then closes the workbook and quits Excel.
    ''' </summary>
    Private Sub UpdateBSWorksheetCombo(ByVal XLSFileName As String)
        ' gets worksheet names from the XLS or XLSX file for the balance sheet
        ' adds them to the balance Sheet worksheet combo box associated with this file
        ' does not update the rowmap file
        Dim xlapp As Object
        Dim shcount As Integer
        Dim name As Object
        Dim index As Long
        Cursor.Current = Cursors.WaitCursor
        xlapp = CreateObject("Excel.Application")
        Try
        comboBSWorksheet.Items.Clear()
        xlapp.Workbooks.Open(XLSFileName)
        shcount = xlapp.Worksheets.Count
        ' Excel worksheet collections are 1-based, so the loop runs from 1 to Count.
        For index = 1 To shcount
            name = xlapp.Worksheets(index).Name
            If IsError(name) Then
                name = ""
            End If
            If name <> "" Then
                comboBSWorksheet.Items.Add(name)
            End If
        Next index
        If comboBSWorksheet.Items.Count > 0 Then
            ' Setting SelectedIndex raises comboBSWorksheet_SelectedIndexChanged. Once DoneLoad is
            ' set, that handler stores the first sheet name in GlobBSWorkSheetName.
            comboBSWorksheet.SelectedIndex = 0
        End If
        Finally
        ' Alerts are turned off first so that closing the workbook does not stop on a save prompt.
        xlapp.DisplayAlerts = False
        xlapp.Workbooks.Close()
        xlapp.Application.Quit()
        xlapp = Nothing
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Does the same as UpdateBSWorksheetCombo but fills comboPLWorkSheet. Selecting the first
    ''' entry updates GlobPLWorkSheetName through its change handler once DoneLoad is set.
    ''' </summary>
    Private Sub UpdatePLWorksheetCombo(ByVal XLSFileName As String)
        ' gets worksheet names from the XLS or XLSX file for the profit and loss data
        ' adds them to the profit and loss worksheet combo box associated with this file
        ' does not update the rowmap file
        Dim xlapp As Object
        Dim shcount As Integer
        Dim name As Object
        Dim index As Long
        Cursor.Current = Cursors.WaitCursor
        xlapp = CreateObject("Excel.Application")
        Try
        comboPLWorkSheet.Items.Clear()
        xlapp.Workbooks.Open(XLSFileName)
        shcount = xlapp.Worksheets.Count
        For index = 1 To shcount
            name = xlapp.Worksheets(index).Name
            If IsError(name) Then
                name = ""
            End If
            If name <> "" Then
                comboPLWorkSheet.Items.Add(name)
            End If
        Next index
        If comboPLWorkSheet.Items.Count > 0 Then
            comboPLWorkSheet.SelectedIndex = 0
        End If
        Finally
        xlapp.DisplayAlerts = False
        xlapp.Workbooks.Close()
        xlapp.Application.Quit()
        xlapp = Nothing
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on every edit. GlobPLImportFile always follows the text box, even while a path is only
    ''' partly typed.
    ''' </summary>
    Private Sub txtPLFileName_TextChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles txtPLFileName.TextChanged
        Dim ExtensionOnly As String
        Dim TempStr As String
        If DoneLoad Then
            CSVChanged = True
        End If
        TempStr = txtPLFileName.Text
        GlobPLImportFile = TempStr
        ExtensionOnly = GetExtensionOnly(TempStr)
        ' Under Option Compare Text, lower-case extensions also match.
        If ExtensionOnly = ".XLS" Or ExtensionOnly = ".XLSX" Then
            ' update the worksheetdropdown list
            If FileExists(TempStr) And DoneLoad Then
                Call UpdatePLWorksheetCombo(TempStr)
            End If
            comboPLWorkSheet.Visible = True
            lblPLWorkSheet.Visible = True
        Else
            comboPLWorkSheet.Visible = False
            lblPLWorkSheet.Visible = False
        End If
    End Sub

    Private Sub frmRowMapTool_Enter(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Enter

    End Sub

    Private Sub comboPLWorkSheet_SelectedIndexChanged(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles comboPLWorkSheet.SelectedIndexChanged
        If DoneLoad Then
            GlobPLWorkSheetName = comboPLWorkSheet.Text
        End If
    End Sub

    Private Sub comboBSWorksheet_SelectedIndexChanged(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles comboBSWorksheet.SelectedIndexChanged
        If DoneLoad Then
            GlobBSWorkSheetName = comboBSWorksheet.Text
        End If
    End Sub

    Private Sub frmRowMapTool_Leave(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Leave

    End Sub

    ''' <summary>
    ''' Undoes the changes optDailyStats makes and shows both worksheet pickers, whatever the
    ''' current file extensions are.
    ''' </summary>
    Private Sub RestoreFilePrompts()
        lblProfitAndLoss.Text = "Profit and Loss Data"
        lblBalanceSheet.Visible = True
        txtBSFileName.Visible = True
        lblBSWorkSheet.Visible = True
        comboBSWorksheet.Visible = True
        comboPLWorkSheet.Visible = True
        lblPLWorkSheet.Visible = True
    End Sub

    Private Sub optMas90_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles optMas90.CheckedChanged
        ' CheckedChanged fires for the button being cleared as well as the one being set, so only
        ' the newly checked option acts.
        If optMas90.Checked Then
            lblImportMonth.Visible = True
            comboMonthYear.Visible = True
            ' The month prompt is moved level with this option so it appears beside the selected
            ' source.
            lblImportMonth.Top = optMas90.Top
            comboMonthYear.Top = optMas90.Top
            Call RestoreFilePrompts()
        End If
    End Sub

    Private Sub optSage_CheckedChanged(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles optSage.CheckedChanged
        If optSage.Checked Then
            lblImportMonth.Visible = True
            comboMonthYear.Visible = True
            lblImportMonth.Top = optSage.Top
            comboMonthYear.Top = optSage.Top
            Call RestoreFilePrompts()
        End If
    End Sub

    Private Sub optQuickBooks_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles optQuickBooks.CheckedChanged
        If optQuickBooks.Checked Then
            lblImportMonth.Visible = False
            comboMonthYear.Visible = False
            ' The prompts are restored before the worksheet pickers are hidden. Reversing the two
            ' steps would leave the pickers visible.
            Call RestoreFilePrompts()
            lblBSWorkSheet.Visible = False
            comboBSWorksheet.Visible = False
            comboPLWorkSheet.Visible = False
            lblPLWorkSheet.Visible = False
        End If
    End Sub

    Private Sub optDailyStats_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles optDailyStats.CheckedChanged
        ' Unlike the other options, this one does not call RestoreFilePrompts. The profit and loss
        ' worksheet picker keeps whatever visibility it already had.
        If optDailyStats.Checked Then
            lblImportMonth.Visible = False
            comboMonthYear.Visible = False
            lblProfitAndLoss.Text = "Daily Stats Data"
            lblBalanceSheet.Visible = False
            txtBSFileName.Visible = False
            lblBSWorkSheet.Visible = False
            comboBSWorksheet.Visible = False
        End If
    End Sub

    Private Sub listQBRowNames_SelectedIndexChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) Handles listQBRowNames.SelectedIndexChanged

    End Sub

    Private Sub pictHelp_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles pictHelp.Click
        ' Sets the global article selection, then shows frmDisplayWebPage.
        GlobArticleNum = 6
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub

    ''' <summary>
    ''' Prints the centered title, the row map file name and the current date and time, then leaves
    ''' two blank lines. An empty format string gives Format's general date and time form.
    ''' </summary>
    Private Sub PrintTItleBlock(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByVal RowMapFileName As String)
        Dim CurrDate As String
        Dim RowMapStr As String
        Call PrintFontSize(e, "14")
        Call PrintBold("On")
        Call PrintSkip(e, 2)
        Call PrintCenter(e, "    Row Map    ", 0)
        Call PrintSkip(e, 1)
        Call PrintFontSize(e, "10")
        Call PrintBold("Off")
        globprinterpos.X = LM
        RowMapStr = "Row Map file: " & RowMapFileName
        Call PrintPrint(e, RowMapStr)
        CurrDate = Format(Now, "")
        globprinterpos.X = LM
        Call PrintPrint(e, CurrDate)
        Call PrintSkip(e, 2)
    End Sub

    Private Sub AddRowNameToTryList(ByVal RowName As String)
        ' appends a new row name to the RowNameToTry List
        NumNamesToTry = NumNamesToTry + 1
        ReDim Preserve RowNamesToTry(NumNamesToTry)
        RowNamesToTry(NumNamesToTry) = RowName
    End Sub

    ''' <summary>
    ''' Builds RowNamesToTry in four passes over the rows of hMatrixSales. The first pass takes
    ''' ImportPL rows whose subclass starts with "Sales". The second takes the other ImportPL rows,
    ''' including those with no subclass. The third takes ImportBS rows and the fourth ImportOT
    ''' rows. Within each pass the rows keep matrix order.
    ''' </summary>
    Private Sub LoadRowNamesToTry()
        ' scan indicated column for every formula that has a balance sheet mapping formula in it
        ' in order based on class rank
        Dim CellRow As Short
        Dim ClassNum As Short
        Dim SubClassNum As Short
        Dim GlobRowName As String
        Dim GlobClassName As String
        Dim GlobSubClassName As String
        Dim PrivNumRows As Short
        ' Class names are read into 20-character buffers, so only the leading characters are
        ' compared, using Mid.
        GlobClassName = Space(20)
        GlobSubClassName = Space(20)
        ReDim RowNamesToTry(0)
        NumNamesToTry = 0
        PrivNumRows = GetMatrixMetrics(hMatrixSales, 1)
        ' look at column one for class names and column 2 for subclass names
        ' First do import pl row names that have a "Sales" class, sorted by subclass
        For CellRow = 1 To PrivNumRows
            ClassNum = RCGetRowClass(hMatrixSales, CellRow, 1)
            SubClassNum = RCGetRowClass(hMatrixSales, CellRow, 2)
            If ClassNum > 0 Then
                Call RCGetClassName(hMatrixSales, 1, ClassNum, GlobClassName, 20)
                ' The subclass buffer is cleared on each row so that a name left over from an
                ' earlier row cannot match "Sales".
                GlobSubClassName = "                  "
                If SubClassNum > 0 Then
                    Call RCGetClassName(hMatrixSales, 2, SubClassNum, GlobSubClassName, 20)
                    ' Example: class "ImportPL Revenue" with subclass "Sales Food" is taken here.
                    ' A subclass of "Payroll" waits for the second pass. Comparisons ignore case
                    ' under Option Compare Text.
                    If Mid(GlobClassName, 1, 8) = "ImportPL" And Mid(GlobSubClassName, 1, 5) = "Sales" Then
                        GlobRowName = GetAPIString(GetRowName(hMatrixSales, CellRow, 1))
                        Call AddRowNameToTryList(GlobRowName)
                    End If
                End If
            End If
        Next CellRow
        ' second do all import pl rownames with subclasses not equal to "Sales" sorted by subclass
        For CellRow = 1 To PrivNumRows
            ClassNum = RCGetRowClass(hMatrixSales, CellRow, 1)
            SubClassNum = RCGetRowClass(hMatrixSales, CellRow, 2)
            If ClassNum > 0 Then
                Call RCGetClassName(hMatrixSales, 1, ClassNum, GlobClassName, 20)
                If Mid(GlobClassName, 1, 8) = "ImportPL" Then
                    GlobSubClassName = "                   "
                    If SubClassNum > 0 Then
                        Call RCGetClassName(hMatrixSales, 2, SubClassNum, GlobSubClassName, 20)
                        If Mid(GlobSubClassName, 1, 5) <> "Sales" Then
                            GlobRowName = GetAPIString(GetRowName(hMatrixSales, CellRow, 1))
                            Call AddRowNameToTryList(GlobRowName)
                        End If
                    Else
                        GlobRowName = GetAPIString(GetRowName(hMatrixSales, CellRow, 1))
                        Call AddRowNameToTryList(GlobRowName)
                    End If
                End If
            End If
        Next CellRow
        ' third do all of the import balance sheet row names
        For CellRow = 1 To PrivNumRows
            ClassNum = RCGetRowClass(hMatrixSales, CellRow, 1)
            If ClassNum > 0 Then
                Call RCGetClassName(hMatrixSales, 1, ClassNum, GlobClassName, 20)
                If Mid(GlobClassName, 1, 8) = "ImportBS" Then
                    GlobRowName = GetAPIString(GetRowName(hMatrixSales, CellRow, 1))
                    Call AddRowNameToTryList(GlobRowName)
                End If
            End If
        Next CellRow
        ' and finally forth do all of the import other row names
        For CellRow = 1 To PrivNumRows
            ClassNum = RCGetRowClass(hMatrixSales, CellRow, 1)
            If ClassNum > 0 Then
                Call RCGetClassName(hMatrixSales, 1, ClassNum, GlobClassName, 20)
                If Mid(GlobClassName, 1, 8) = "ImportOT" Then
                    GlobRowName = GetAPIString(GetRowName(hMatrixSales, CellRow, 1))
                    Call AddRowNameToTryList(GlobRowName)
                End If
            End If
        Next CellRow
    End Sub

    ''' <summary>
    ''' Each page repeats the title block and resumes the queue after LastLinePrinted. Page breaks
    ''' are checked after each line.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' outer loop through all of the names in the row names list
        ' inner loop through all of the GL lines mapped to that row name
        Dim PrintLineCtr As Short
        Dim NeedAnotherPage As Boolean = True
        Call PrintFontSize(e, "14")
        Call PrintBold("On")
        Call PrintFontName(e, "Arial")
        Call PrintTItleBlock(e, GlobRowMapFileName)
        For PrintLineCtr = LastLinePrinted + 1 To GlobNumLinesInQueue
            If OutStrType(PrintLineCtr) = "GLLine" Then
                Call PrintPrint(e, Space(GLLineIndent) & OutStrItems(PrintLineCtr))
            Else
                Call PrintSkip(e, "1")
                Call PrintBold("On")
                Call PrintPrint(e, Space(MappedToIndent) & OutStrItems(PrintLineCtr))
                Call PrintBold("Off")
            End If
            If CheckIfNeedNewPage(e) Then
                NeedAnotherPage = True
                ' The line just printed is recorded, so the next page starts at the following
                ' queue entry. Example: with 50 entries and a break after entry 30, the next page
                ' starts at entry 31.
                LastLinePrinted = PrintLineCtr
                Exit For
            End If
        Next PrintLineCtr
        ' When the loop runs to the end, PrintLineCtr is one past GlobNumLinesInQueue. A break on
        ' the last entry leaves it equal to the count. Either way no further page is requested.
        If PrintLineCtr >= GlobNumLinesInQueue Then
            NeedAnotherPage = False
        End If
        If NeedAnotherPage Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' SetToolTip registers the hover text, and Show displays it at once at the picture box.
    ''' </summary>
    Private Sub pictHelp_MouseHover(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles pictHelp.MouseHover
        Dim TempStr As String
        TempStr = "Help"
        ToolTip1.SetToolTip(pictHelp, TempStr)
        ToolTip1.Show(TempStr, pictHelp)
    End Sub

    Private Sub pictHome_MouseHover(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles pictHome.MouseHover
        Dim TempStr As String
        TempStr = "Home"
        ToolTip1.SetToolTip(pictHome, TempStr)
        ToolTip1.Show(TempStr, pictHome)
    End Sub

    Private Sub pictLoadData_MouseHover(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles pictLoadData.MouseHover
        Dim TempStr As String
        TempStr = "Load data"
        ToolTip1.SetToolTip(pictLoadData, TempStr)
        ToolTip1.Show(TempStr, pictLoadData)
    End Sub
End Class
