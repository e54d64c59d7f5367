Option Compare Text
Imports System.IO
''' <summary>
''' Edits one of three lists in the grid, chosen at load by GlobInsertStr; Option Compare Text makes
''' every string test here case-insensitive, so "Colsets" and "ColSets" match.
''' </summary>
Public Class frmEditReportList
    ''' <summary>
    ''' Set by any reorder, delete or CSV restore of a report list and cleared by SaveRepList and
    ''' LoadRepList; NeedToSaveList reads it to decide whether to prompt.
    ''' </summary>
    Private NeedtoSaveRepList As Boolean = False
    ''' <summary>
    ''' The column-set counterpart of NeedtoSaveRepList, serving both the plain and the consolidated
    ''' column-set lists.
    ''' </summary>
    Private NeedToSaveColSetList As Boolean = False
    ''' <summary>
    ''' Holds the mode string from load time, because GlobInsertStr is later overwritten by the
    ''' insert dialog with a new entry's file name; SaveColSetList and the help icon read this copy
    ''' instead.
    ''' </summary>
    Private WhatToEdit As String = ""

    ''' <summary>
    ''' Swaps the contents of Row and the row above it cell by cell rather than moving row objects,
    ''' so Row must be at least 1, which pictUpArrow_Click checks; columns 0 and 1 are text and
    ''' column 2 is the checkbox.
    ''' </summary>
    Private Sub MoveUp(Row As Short)
        Dim tmpcell(2) As String
        Dim currentcell(2) As String

        Dim tempbool As Boolean
        Dim tempbool2 As Boolean
        For i As Short = 1 To 2
            tmpcell(i) = gridRepList.Item(i - 1, Row).Value
            ' An empty or Nothing cell is stored as a single space, so a blank name or file name
            ' comes back as " " after the swap.
            If tmpcell(i) = "" Then tmpcell(i) = " "
        Next
        ' The checkbox column is swapped only for report lists; column-set lists leave column 2
        ' untouched.
        If GlobDoingRepList = True Then tempbool = gridRepList.Item(2, Row).Value
        For i As Short = 1 To 2
            currentcell(i) = gridRepList.Item(i - 1, Row - 1).Value
            If currentcell(i) = "" Then currentcell(i) = " "
            gridRepList.Item(i - 1, Row - 1).Value = tmpcell(i)
        Next
        If GlobDoingRepList = True Then
            tempbool2 = gridRepList.Item(2, Row - 1).Value
            gridRepList.Item(2, Row - 1).Value = tempbool
        End If
        For i As Short = 1 To 2
            gridRepList.Item(i - 1, Row).Value = currentcell(i)
        Next
        ' Only the flag of the list being edited is raised, chosen by GlobDoingRepList.
        If GlobDoingRepList = True Then
            gridRepList.Item(2, Row).Value = tempbool2
            NeedtoSaveRepList = True
        Else
            NeedToSaveColSetList = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of MoveUp toward the row below, so Row must be less than RowCount - 1, which
    ''' pictDownArrow_Click checks before calling.
    ''' </summary>
    Private Sub MoveDown(Row As Short)
        Dim tmpcell(2) As String
        Dim currentcell(2) As String
        Dim tempbool As Boolean
        Dim tempbool2 As Boolean
        For i As Short = 1 To 2
            tmpcell(i) = gridRepList.Item(i - 1, Row).Value
            If tmpcell(i) = "" Then tmpcell(i) = " "
        Next
        If GlobDoingRepList = True Then tempbool = gridRepList.Item(2, Row).Value
        For i As Short = 1 To 2
            currentcell(i) = gridRepList.Item(i - 1, Row + 1).Value
            If currentcell(i) = "" Then currentcell(i) = " "
            gridRepList.Item(i - 1, Row + 1).Value = tmpcell(i)
        Next
        If GlobDoingRepList = True Then
            tempbool2 = gridRepList.Item(2, Row + 1).Value
            gridRepList.Item(2, Row + 1).Value = tempbool
        End If
        For i As Short = 1 To 2
            gridRepList.Item(i - 1, Row).Value = currentcell(i)
        Next
        If GlobDoingRepList = True Then
            gridRepList.Item(2, Row).Value = tempbool2
            NeedtoSaveRepList = True
        Else
            NeedToSaveColSetList = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid to the [Reports] section as numbered keys Rep, RepName and ByPassColSets,
    ''' then NumReps; keys are numbered by saved position, so row order is the stored order.
    ''' </summary>
    Private Sub SaveRepList(FileName As String)
        Dim section As String
        Dim cntr As Short = 0
        Dim DispRepName As String
        Dim RepFileNm As String
        Dim BypassColSet As String

        section = "Reports"
        For i As Short = 1 To gridRepList.Rows.Count
            RepFileNm = gridRepList.Rows(i - 1).Cells(1).Value ' The report file name item
            ' Rows with an empty file name are skipped and the rest renumbered without gaps; rows
            ' A, blank, C give Rep1=A, Rep2=C and NumReps=2.
            If RepFileNm <> "" Then
                cntr += 1
                WriteINIString(FileName, section, "Rep" & Format(cntr), RepFileNm)
                DispRepName = gridRepList.Rows(i - 1).Cells(0).Value
                WriteINIString(FileName, section, "RepName" & Format(cntr), DispRepName)
                ' The flag is stored inverted: a ticked "Column Set Required" box writes
                ' ByPassColSets No and an unticked one writes Yes, which LoadRepList reverses.
                If gridRepList.Rows(i - 1).Cells(2).Value = False Then
                    BypassColSet = "Yes"
                Else
                    BypassColSet = "No"
                End If
                WriteINIString(FileName, section, "ByPassColSets" & Format(cntr), BypassColSet)
            End If
        Next
        WriteINIString(FileName, section, "NumReps", Format(cntr))
        NeedtoSaveRepList = False
    End Sub

    ''' <summary>
    ''' Unlike SaveRepList this writes the count first and keeps every grid row, blank ones
    ''' included, numbering ColSetName and ColSet keys from 1.
    ''' </summary>
    Private Sub SaveColSetList(FileName As String)
        Dim section As String
        Dim NumColSets As Short = gridRepList.Rows.Count
        Dim colname As String
        Dim colstr As String

        ' WhatToEdit picks between the ColSets and Consol-ColSets sections; the test is
        ' case-insensitive, so the load value "Colsets" selects ColSets.
        If WhatToEdit = "ColSets" Then
            section = "ColSets"
            WriteINIString(FileName, section, "NumColSets", Format(NumColSets))
        Else
            section = "Consol-ColSets"
            WriteINIString(FileName, section, "NumConsolColSets", Format(NumColSets))
        End If
        For i As Short = 1 To NumColSets
            colname = gridRepList.Rows(i - 1).Cells(0).Value
            WriteINIString(FileName, section, "ColSetName" & Format(i), colname)
            colstr = gridRepList.Rows(i - 1).Cells(1).Value
            WriteINIString(FileName, section, "ColSet" & Format(i), colstr)
        Next
        NeedToSaveColSetList = False
    End Sub

    ''' <summary>
    ''' Expects an empty grid, since rows are addressed from index 0; SetupGrid clears it first in
    ''' every caller.
    ''' </summary>
    Private Sub LoadRepList(FileName As String)
        Dim section As String = "Reports"
        Dim KeyStr As String
        Dim NumReps As Short
        Dim retstr As String
        Dim tempstr As String
        Dim BypassColSets As String
        Dim ReturnValue As Short

        retstr = ReadINIString(section, "NumReps", FileName, ReturnValue)
        ' A missing NumReps key leaves the count at 0, so the loop adds no rows.
        If retstr <> "" Then NumReps = retstr
        For i As Short = 1 To NumReps
            gridRepList.Rows.Add()
            gridRepList.Rows(i - 1).Height = 30
            KeyStr = "RepName" & Format(i)
            tempstr = ReadINIString(section, KeyStr, FileName, ReturnValue)
            gridRepList.Rows(i - 1).Cells(0).Value = tempstr
            KeyStr = "Rep" & Format(i)
            tempstr = ReadINIString(section, KeyStr, FileName, ReturnValue)
            gridRepList.Rows(i - 1).Cells(1).Value = tempstr
            KeyStr = "ByPassColSets" & Format(i)
            BypassColSets = ReadINIString(section, KeyStr, FileName, ReturnValue)
            ' Only the exact value Yes, in any case, unticks the box; any other value or a missing
            ' key leaves it ticked.
            If BypassColSets = "Yes" Then
                gridRepList.Rows(i - 1).Cells(2).Value = False
            Else
                gridRepList.Rows(i - 1).Cells(2).Value = True
            End If
        Next
        NeedtoSaveRepList = False
    End Sub

    ''' <summary>
    ''' Same numbered-key layout as LoadColSetList, read from the Consol-ColSets section and its
    ''' NumConsolColSets count.
    ''' </summary>
    Private Sub LoadConsColSetList(FIleName As String)
        Dim section As String = "Consol-ColSets"
        Dim KeyStr As String
        Dim NumReps As Short
        Dim retstr As String
        Dim tempstr As String
        Dim ReturnValue As Short
        retstr = ReadINIString(section, "NumConsolColSets", FIleName, ReturnValue)
        If retstr <> "" Then NumReps = retstr
        For i As Short = 1 To NumReps
            gridRepList.Rows.Add()
            gridRepList.Rows(i - 1).Height = 30
            KeyStr = "ColSetName" & Format(i)
            tempstr = ReadINIString(section, KeyStr, FIleName, ReturnValue)
            gridRepList.Rows(i - 1).Cells(0).Value = tempstr
            KeyStr = "ColSet" & Format(i)
            tempstr = ReadINIString(section, KeyStr, FIleName, ReturnValue)
            gridRepList.Rows(i - 1).Cells(1).Value = tempstr
        Next
        NeedToSaveColSetList = False
    End Sub
    Private Sub LoadColSetList(FileName As String)
        Dim section As String = "ColSets"
        Dim KeyStr As String
        Dim NumReps As Short
        Dim retstr As String
        Dim tempstr As String
        Dim ReturnValue As Short
        retstr = ReadINIString(section, "NumColSets", FileName, ReturnValue)
        If retstr <> "" Then NumReps = retstr
        For i As Short = 1 To NumReps
            gridRepList.Rows.Add()
            gridRepList.Rows(i - 1).Height = 30
            KeyStr = "ColSetName" & Format(i)
            tempstr = ReadINIString(section, KeyStr, FileName, ReturnValue)
            gridRepList.Rows(i - 1).Cells(0).Value = tempstr
            KeyStr = "ColSet" & Format(i)
            tempstr = ReadINIString(section, KeyStr, FileName, ReturnValue)
            gridRepList.Rows(i - 1).Cells(1).Value = tempstr
        Next
        NeedToSaveColSetList = False
    End Sub

    ''' <summary>
    ''' Clears all rows and relabels the three designer columns; any GridType other than "Reports"
    ''' gets the column-set layout, which also narrows the checkbox column.
    ''' </summary>
    Private Sub SetupGrid(GridType As String)
        gridRepList.Rows.Clear()
        gridRepList.Columns(0).DefaultCellStyle.Font = New Font(gridRepList.DefaultCellStyle.Font, FontStyle.Bold)
        If GridType = "Reports" Then
            gridRepList.ColumnCount = 3
            gridRepList.Columns(0).Name = "Report Name"
            gridRepList.Columns(1).Name = "File Name"
            gridRepList.Columns(2).Name = "Column Set Required"
            gridRepList.Columns(2).Width = 100
        Else
            gridRepList.ColumnCount = 3
            gridRepList.Columns(0).Name = "Column Set Name"
            gridRepList.Columns(1).Name = "File Name"
            gridRepList.Columns(2).Width = gridRepList.Columns(2).MinimumWidth
        End If

        ' Sorting is turned off because saved key numbers follow row order, so a header-click sort
        ' would silently change the stored order.
        For col As Short = 0 To gridRepList.Columns.Count - 1
            gridRepList.Columns(col).SortMode = DataGridViewColumnSortMode.NotSortable
            gridRepList.Columns(col).DefaultCellStyle.SelectionBackColor = Color.Blue
        Next
        gridRepList.Columns(0).Width = 300
        gridRepList.Columns(1).Width = 300
    End Sub

    ''' <summary>
    ''' The mode string in GlobInsertStr selects which file section is loaded, the title and
    ''' GlobDoingRepList, which every other handler uses to tell report lists from column-set lists.
    ''' </summary>
    Private Sub frmEditReportList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ControlFileName As String
        Dim FileName As String

        WhatToEdit = GlobInsertStr

        ' Lists are read from the file that GetSMDFileToUse picks for the section, while
        ' cmdSave_Click writes back to the control file itself.
        ControlFileName = GetControlFileName(GlobModelName)

        If GlobInsertStr = "Reports" Then
            FileName = GetSMDFileToUse(ControlFileName, "Reports")
            SetupGrid("Reports")
            LoadRepList(FileName)
            lblTitle.Text = "Report List Editor"
            GlobDoingRepList = True
        ElseIf GlobInsertStr = "Colsets" Then
            FileName = GetSMDFileToUse(ControlFileName, "ColSets")
            SetupGrid(GlobInsertStr)
            LoadColSetList(FileName)
            lblTitle.Text = "Column Set List Editor"
            GlobDoingRepList = False
        Else ' Consol-ColSets
            FileName = GetSMDFileToUse(ControlFileName, "Consol-ColSets")
            SetupGrid(GlobInsertStr)
            LoadConsColSetList(FileName)
            lblTitle.Text = "Column Set List Editor for ByCol Reports"
            GlobDoingRepList = False
        End If
        NeedtoSaveRepList = False

    End Sub

    ''' <summary>
    ''' Moves the entry up and keeps it selected; CurrentRow must exist, and row 0 is left alone.
    ''' </summary>
    Private Sub pictUpArrow_Click(sender As Object, e As EventArgs) Handles pictUpArrow.Click
        Dim currentrow As Short
        currentrow = gridRepList.CurrentRow.Index
        If currentrow > 0 Then
            MoveUp(currentrow)
            currentrow = currentrow - 1
            ' After MoveUp the entry sits one row higher, so the old row is deselected and the
            ' current cell follows the entry.
            gridRepList.Rows(currentrow + 1).Selected = False
            gridRepList.Rows(currentrow).Selected = True
            gridRepList.CurrentCell = gridRepList.Rows(currentrow).Cells(0)
            gridRepList.Refresh()
        End If
    End Sub

    Private Sub pictDownArrow_Click(sender As Object, e As EventArgs) Handles pictDownArrow.Click
        Dim currentrow As Short
        currentrow = gridRepList.CurrentRow.Index
        ' RowCount includes the grid's blank new-entry row when adding rows is enabled, which is
        ' counted in this bound.
        If currentrow < gridRepList.RowCount - 1 Then
            MoveDown(currentrow)
            currentrow = currentrow + 1
            gridRepList.Rows(currentrow - 1).Selected = False
            gridRepList.Rows(currentrow).Selected = True
            gridRepList.CurrentCell = gridRepList.Rows(currentrow).Cells(0)
            gridRepList.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Writes the edited list to the control file and closes; the save clears the dirty flag, so
    ''' the FormClosing check lets the close through without prompting.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Cursor = Cursors.WaitCursor
        Dim ControlFileName As String

        ControlFileName = GetControlFileName(GlobModelName)

        If GlobDoingRepList = True Then
            SaveRepList(ControlFileName)
        Else
            SaveColSetList(ControlFileName)
        End If

        Cursor = Cursors.Default
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when the user picks Cancel on the prompt, meaning stay open; with no
    ''' pending change, Yes or No it returns False.
    ''' </summary>
    Private Function NeedToSaveList() As Boolean
        Dim ReturnValue As Boolean
        Dim SaveBoolean As Boolean
        Dim ButtonPressed As DialogResult
        Dim message As String
        Dim FileName As String
        Dim FileName2 As String

        If GlobDoingRepList = True Then
            SaveBoolean = NeedtoSaveRepList
            message = "Report List"
        Else
            SaveBoolean = NeedToSaveColSetList
            message = "Column Set List"
        End If
        If SaveBoolean = True Then
            ButtonPressed = MessageBox.Show(message & " has been changed.  Save changes?", "Need to Save", MessageBoxButtons.YesNoCancel)
            If ButtonPressed = DialogResult.Yes Then
                ' A Yes here writes to the file from GetUserReplistsFile for the control file, not
                ' to the control file that cmdSave_Click uses.
                FileName2 = GetControlFileName(GlobModelName)
                If GlobDoingRepList = True Then
                    FileName = GetUserReplistsFile(FileName2)
                    SaveRepList(FileName)
                    ' SaveRepList and SaveColSetList also clear the form's flag, so the
                    ' FormClosing check after the caller's Close finds nothing to save and stays
                    ' silent.
                    SaveBoolean = False
                Else
                    FileName = GetUserReplistsFile(FileName2)
                    SaveColSetList(FileName)
                    SaveBoolean = False
                End If
            ElseIf ButtonPressed = DialogResult.No Then
                SaveBoolean = False
                If GlobDoingRepList = True Then
                    NeedtoSaveRepList = False
                Else
                    NeedToSaveColSetList = False
                End If
            End If
        End If
        ReturnValue = SaveBoolean
        Return ReturnValue
    End Function

    Private Sub pictHome_Click(sender As Object, e As EventArgs) Handles pictHome.Click
        If NeedToSaveList() = False Then Call Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        If NeedToSaveList() = False Then Call Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close path, including after Save, Cancel and Home, and keeps the form open
    ''' when the user cancels the prompt.
    ''' </summary>
    Private Sub frmEditReportList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If NeedToSaveList() = True Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Removes the current row and marks the active list changed; renumbering happens only when the
    ''' list is saved.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim CurrentRow As Short

        CurrentRow = gridRepList.CurrentRow.Index

        gridRepList.Rows.Remove(gridRepList.CurrentRow)
        If GlobDoingRepList = True Then
            NeedtoSaveRepList = True
        Else
            NeedToSaveColSetList = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the insert dialog modally and, on OK, puts a new row at the current row's index,
    ''' pushing that row down.
    ''' </summary>
    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click
        Dim currentrow As Short
        currentrow = gridRepList.CurrentRow.Index

        Call frmInsertReport.ShowDialog()
        If GlobDidOK Then
            gridRepList.Rows.Insert(currentrow, 1)
            gridRepList.Rows(currentrow).Height = 30
            ' The dialog returns the name in GlobAddNewStr, the file name in GlobInsertStr and the
            ' checkbox state in GlobColSetRequired.
            gridRepList.Rows(currentrow).Cells(0).Value = GlobAddNewStr
            gridRepList.Rows(currentrow).Cells(1).Value = GlobInsertStr
            If GlobDoingRepList = True Then
                gridRepList.Rows(currentrow).Cells(2).Value = GlobColSetRequired
                NeedtoSaveRepList = True
            Else
                NeedToSaveColSetList = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per grid row: quoted name, quoted file name and, for report lists, an
    ''' unquoted Yes or No using the same inversion as SaveRepList, e.g. "Sales","sales.rep",No.
    ''' </summary>
    Private Sub SaveListAsCSVFile(CSVFileName As String, DoingRepList As Boolean)
        ' Any old file is deleted first because the StreamWriter below opens in append mode;
        ' without this, rows would accumulate across exports.
        If FileExists(CSVFileName) = True Then Kill(CSVFileName)
        Dim rowstr As String
        Dim FileString As String
        Dim BypassColSets As String
        Dim numrows As Short = gridRepList.Rows.Count
        Dim reportname As String
        Dim filename As String

        ' Unicode encoding is needed because RestoreListFromCSVFile opens the file as a Unicode
        ' text stream.
        Using outputFile As New StreamWriter(CSVFileName, True, System.Text.Encoding.Unicode)

            For i As Short = 1 To numrows
                reportname = gridRepList.Rows(i - 1).Cells(0).Value
                filename = gridRepList.Rows(i - 1).Cells(1).Value
                rowstr = Chr(34) & reportname & Chr(34) & "," & Chr(34) & filename & Chr(34)
                If DoingRepList = True Then
                    If gridRepList.Rows(i - 1).Cells(2).Value = False Then
                        BypassColSets = "Yes"
                    Else
                        BypassColSets = "No"
                    End If
                    rowstr = rowstr & "," & BypassColSets
                End If
                outputFile.WriteLine(rowstr)
            Next

        End Using

    End Sub

    ''' <summary>
    ''' Replaces the grid with the file's rows and marks the list changed, so closing without saving
    ''' still prompts.
    ''' </summary>
    Private Sub RestoreListFromCSVFile(CSVFileName As String, DoingRepList As Boolean)
        Dim numrows As Short
        Dim reportname As String
        Dim filename As String
        Dim bypasscolsetsstr As String

        If DoingRepList = True Then
            SetupGrid("Reports")
            NeedtoSaveRepList = True
        Else
            ' Both column-set kinds use the "ColSets" layout; SetupGrid treats any value other
            ' than "Reports" the same.
            SetupGrid("ColSets")
            NeedToSaveColSetList = True
        End If

        Dim fs, f, ts
        Dim stuff As String
        fs = CreateObject("Scripting.FileSystemObject")
        f = fs.GetFile(CSVFileName)
        ' In the Scripting runtime, 1 opens the stream for reading and -1 reads it as Unicode,
        ' matching what SaveListAsCSVFile writes.
        ts = f.openastextstream(1, -1)
        ' A 1-based row counter; each line read becomes grid row numrows - 1.
        numrows = 1
        Do While ts.AtEndOfStream = False
            If ts.AtEndofStream = False Then
                stuff = ts.ReadLine
                gridRepList.Rows.Add()
                gridRepList.Rows(numrows - 1).Height = 30
                reportname = GetCSVItem(stuff, 1)
                gridRepList.Rows(numrows - 1).Cells(0).Value = reportname
                filename = GetCSVItem(stuff, 2)
                gridRepList.Rows(numrows - 1).Cells(1).Value = filename
                If DoingRepList = True Then
                    bypasscolsetsstr = GetCSVItem(stuff, 3)
                    ' Fields are taken by position with GetCSVItem; a third field of Yes unticks
                    ' the box and anything else ticks it, mirroring the export.
                    If bypasscolsetsstr = "Yes" Then
                        gridRepList.Rows(numrows - 1).Cells(2).Value = False
                    Else
                        gridRepList.Rows(numrows - 1).Cells(2).Value = True
                    End If
                End If
                numrows = numrows + 1
            End If
        Loop
        ts.close()

    End Sub

    ''' <summary>
    ''' The file name is built from the user path and the control file name, so each model has one
    ''' report CSV and one column-set CSV, shared by both column-set kinds.
    ''' </summary>
    Private Sub SaveAsCSVToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsCSVToolStripMenuItem.Click
        Dim CSVFileName As String

        If GlobDoingRepList = True Then
            CSVFileName = GlobUserPath & GetFileOnly(GetControlFileName(GlobModelName)) & "-User-Report-List.CSV"
        Else
            CSVFileName = GlobUserPath & GetFileOnly(GetControlFileName(GlobModelName)) & "-User-ColSet-List.CSV"
        End If
        SaveListAsCSVFile(CSVFileName, GlobDoingRepList)
        MsgBox("CSV File saved: " & CSVFileName)
    End Sub

    ''' <summary>
    ''' Uses the same file name as the save item, so a restore reads only the last export of the
    ''' same list type.
    ''' </summary>
    Private Sub RestoreFromCSVFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreFromCSVFileToolStripMenuItem.Click
        Dim CSVFileName As String

        If GlobDoingRepList = True Then
            CSVFileName = GlobUserPath & GetFileOnly(GetControlFileName(GlobModelName)) & "-User-Report-List.CSV"
        Else
            CSVFileName = GlobUserPath & GetFileOnly(GetControlFileName(GlobModelName)) & "-User-ColSet-List.CSV"
        End If

        If FileExists(CSVFileName) = True Then
            RestoreListFromCSVFile(CSVFileName, GlobDoingRepList)
        Else
            MsgBox("CSV File not found.  Must do Save CSV first.")
        End If
    End Sub

    ''' <summary>
    ''' Lays out the form around the grid: its width leaves room for two Save-button widths and its
    ''' height for 2.5 Insert-button heights; with the designer sizes, a 1135-wide form gives 1135 -
    ''' 113 - 238 = 784 for the grid.
    ''' </summary>
    Private Sub frmEditReportList_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        gridRepList.Width = EnsurePositiveLong(Me.Width - gridRepList.Left - (2 * cmdSave.Width))
        gridRepList.Height = EnsurePositiveLong(Me.Height - gridRepList.Top - (2.5 * cmdInsert.Height))
        ' The arrows and the Insert and Delete buttons share one row a quarter of a button height
        ' below the grid, about 11 pixels for the 44-high Insert button.
        pictDownArrow.Top = gridRepList.Top + gridRepList.Height + (cmdInsert.Height / 4)
        pictUpArrow.Top = pictDownArrow.Top
        cmdInsert.Top = pictDownArrow.Top
        cmdDelete.Top = pictDownArrow.Top
        ' Save and Cancel keep their left edge 1.5 button widths in from the form's right edge.
        cmdSave.Left = EnsurePositiveLong(Me.Width - (cmdSave.Width * 1.5))
        cmdCancel.Left = cmdSave.Left
    End Sub

    ''' <summary>
    ''' Picks help article 143 for report lists and 144 for either column-set list, then opens the
    ''' help viewer without blocking this form.
    ''' </summary>
    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        If WhatToEdit = "Reports" Then
            GlobArticleNum = 143
        Else
            GlobArticleNum = 144
        End If
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub
End Class
