Option Compare Text
Imports System.Windows.Forms
Imports System.Math
Partial Public Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    '02/11/16******

    ''' <summary>
    ''' Runs a full import. It picks the source from the option buttons, then imports the P&amp;L
    ''' and then the balance sheet, records the last month loaded and recalculates the matrix. It
    ''' then runs the balance checks and shows one message with mapping-error counts and failed
    ''' checks. The untyped parameter shadows the form's own txtLoadStatus field, so calls on it
    ''' inside are late-bound. Every caller passes that same text box.
    ''' </summary>
    Private Sub DoTheLoadData(txtLoadStatus)
        Dim NumErrors, BSBalCheckFailed As Integer
        Dim ActiveMonth As Integer
        Dim strLoadFileInfo As String
        Dim CYMon1 As Integer

        strLoadFileInfo = ""
        Cursor.Current = Cursors.WaitCursor

        CYMon1 = EncoreFunctions.GetMatrixVar(hMatrixSales, "CYActMon", "")
        ActiveMonth = EncoreFunctions.GetAPIString(CYMon1)

        ' Check box for selecting source
        If optQuickBooks.Checked Then
            GLobImportType = "QB"
        ElseIf optMas90.Checked Then
            GLobImportType = "MAS90"
        ElseIf optSage.Checked Then
            GLobImportType = "Sage"
        ElseIf optDailyStats.Checked Then
            GLobImportType = "DailyStats"
            NumErrors = LoadDailyStats(GlobPLImportFile, GlobPLWorkSheetName, GlobRowMapFileName, 1, txtLoadStatus, hMatrixSales)
            Cursor.Current = Cursors.Default
            '09/28/16
            MsgBox(Format(NumErrors) & " rows processed.")
            Exit Sub
        Else
            GLobImportType = "Other"
        End If
        GlobRCLOutputStr = ""
        '09/28/16
        txtLoadStatus.Text = "Loading Income Statement"
        txtLoadStatus.Refresh()
        ' The QB source goes through the batch import with the "PL" section. Every other source
        ' uses ImportDataGeneralized with the worksheet name and the last month loaded. Both
        ' results are read as a count of mapping errors.
        If GLobImportType = "QB" Then
            GlobDefineImport = "QB"
            '06/05/17
            NumErrors = DoBatchRunQBImport(hMatrixSales, GlobRowMapFileName, "PL", GlobPLImportFile, "", txtLoadStatus, "", "", "")
        Else
            '02/18/17
            NumErrors = ImportDataGeneralized(hMatrixSales, GlobPLImportFile, GlobPLWorkSheetName, "PL", GlobRowMapFileName, GlobLastMonthLoadedStr, txtLoadStatus, -1)
        End If
        ' The summary is built in parts. For example, 0 P&L errors and 3 balance-sheet errors give
        ' "No mapping errors detected: P&L" followed by a line "3 mapping errors during loading of
        ' the Balance Sheet".
        If NumErrors = 0 Then
            strLoadFileInfo = "No mapping errors detected: P&L"
        Else
            strLoadFileInfo = Format(NumErrors) & " mapping errors during loading of the P&L"
        End If

        GlobDefineImport = "QB"
        txtLoadStatus.Text = txtLoadStatus.Text & vbCrLf & "Loading Balance Sheet"
        txtLoadStatus.Refresh()
        If GLobImportType = "QB" Then
            GlobDefineImport = "QB"
            '06/05/17
            NumErrors = DoBatchRunQBImport(hMatrixSales, GlobRowMapFileName, "BS", GlobBSImportFile, "", txtLoadStatus, "", "", "")
        Else
            NumErrors = ImportDataGeneralized(hMatrixSales, GlobBSImportFile, GlobBSWorkSheetName, "BS", GlobRowMapFileName, GlobLastMonthLoadedStr, txtLoadStatus, -1)
        End If

        If NumErrors = 0 Then
            strLoadFileInfo = strLoadFileInfo & vbLf & "No mapping errors detected: Balance Sheet"
        Else
            strLoadFileInfo = strLoadFileInfo & vbLf & Format(NumErrors) & " mapping errors during loading of the Balance Sheet"
        End If
        txtLoadStatus.Refresh()
        ' The order matters: first record the last imported column, then write the matrix
        ' variables, then recalculate. This way the month read back afterwards and the balance
        ' checks see the imported values.
        UpdateLastMonth(hMatrixSales, GlobLastColImported)

        ' Set LastActMonth in GlobalConfig matrix
        SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")

        '03/31/17
        CalcMatrix(hMatrixSales)
        ' The active month is read again after CalcMatrix, so the balance checks use the month as
        ' the import left it.
        ActiveMonth = EncoreFunctions.GetAPIString(EncoreFunctions.GetMatrixVar(hMatrixSales, "CYActMon", ""))

        ' 06/22/17
        BSBalCheckFailed = WriteOutImportCheck(txtLoadStatus, hMatrixSales, ActiveMonth)
        txtLoadStatus.Refresh()
        ' WriteOutImportCheck returns the number of failed balance checks. A line is added to the
        ' message only when at least one failed.
        If BSBalCheckFailed > 0 Then
            strLoadFileInfo = strLoadFileInfo & vbCrLf & Format(BSBalCheckFailed) & " balance checks failed."
        End If
        Cursor.Current = Cursors.Default
        '09/28/16
        MsgBox(strLoadFileInfo)
    End Sub
    ''' <summary>
    ''' First works out the same per-source settings as ToolsToolStripMenuItem_Click. Then, only
    ''' when DoneLoad is true, it acts on the tab being entered. Index 1 rebuilds the row list and
    ''' map tree as needed. Index 0 refills the file fields from the globals. Index 2 copies the
    ''' fields into the globals and runs the import if the row map is saved.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Save data on the tab you are leaving
        Dim BRunQB As Boolean
        Dim AWorkStr1 As String
        Dim RowTextColumn, BSTextColumn, PLTextColumn, YearRow, StartMonth As Short

        AWorkStr1 = ""
        RowTextColumn = 0 : BSTextColumn = 0 : PLTextColumn = 0 : YearRow = 0
        ' Per-source layout. QB starts at month 1 with no column settings. MAS90 and Sage take the
        ' period from comboMonthYear, read row text from column 1, balance-sheet values from
        ' column 2 and P&L values from column 3, and use year row 1. DailyStats uses only P&L
        ' column 1 and blanks the balance-sheet file, so only P&L names load. BRunQB is set true
        ' only for QB and Other.
        If optQuickBooks.Checked Then
            GLobImportType = "QB"
            BRunQB = True
            StartMonth = 1
            AWorkStr1 = ""
        ElseIf optMas90.Checked Then
            GLobImportType = "MAS90"
            BRunQB = False
            StartMonth = 0
            AWorkStr1 = comboMonthYear.Text
            RowTextColumn = 1 : BSTextColumn = 2 : PLTextColumn = 3
            YearRow = 1
        ElseIf optSage.Checked Then
            GLobImportType = "SAGE"
            StartMonth = 0
            RowTextColumn = 1 : BSTextColumn = 2 : PLTextColumn = 3
            AWorkStr1 = comboMonthYear.Text
            YearRow = 1
        ElseIf optDailyStats.Checked Then
            GLobImportType = "DailyStats"
            GlobBSImportFile = ""
            StartMonth = 1
            RowTextColumn = 0
            BSTextColumn = 0
            PLTextColumn = 1
            AWorkStr1 = ""
            YearRow = 1
        Else
            GLobImportType = "Other"
            BRunQB = True
            StartMonth = 1
        End If

        ' While DoneLoad is false the form is still filling its controls, so a tab change does
        ' nothing.
        If DoneLoad Then
            If TabControl1.SelectedIndex = 1 Then
                GlobRowMapFileName = txtRowMapFileName.Text
                lblBSFileNameMain.Text = GlobBSImportFile
                lblPLDataFileNameMain.Text = GlobPLImportFile
                ' After a data file change, the P&L names load first with "Clear" so the list
                ' starts over, and the balance-sheet names are appended. With no P&L file,
                ' GlobLastPLRowNum is zeroed, so balance-sheet line numbers in the drag-drop
                ' handler start at 1. The tree is then cleared and rebuilt from the saved map so
                ' it matches the new list.
                If CSVChanged Then
                    Dim AWorkString As String
                    If FileExists(GlobPLImportFile) Then
                        LoadRowNameFileBasedOnType(GlobPLImportFile, GlobPLWorkSheetName, "Clear", GLobImportType,
                                    BRunQB, StartMonth, AWorkStr1, RowTextColumn, BSTextColumn,
                                    PLTextColumn, YearRow)
                        AWorkString = ""
                    Else
                        GlobLastPLRowNum = 0
                        AWorkString = ""
                    End If
                    If GLobImportType <> "DailyStats" Then
                        If FileExists(GlobBSImportFile) Then
                            LoadRowNameFileBasedOnType(GlobBSImportFile, GlobBSWorkSheetName, AWorkString,
                                GLobImportType, BRunQB, StartMonth, AWorkStr1, RowTextColumn, BSTextColumn,
                                PLTextColumn, YearRow)
                        End If
                    End If
                    ClearTreeViewNodes()
                    If GlobRowMapFileName <> "" Then
                        If FileExists(GlobRowMapFileName) Then
                            GetMap(GlobRowMapFileName, hMatrixSales, "")
                            ' A map just read from disk has nothing unsaved.
                            NeedToSaveRowMap = False
                        End If
                    End If
                ElseIf RowMapChanged Then
                    ClearTreeViewNodes()
                    If GlobRowMapFileName <> "" Then
                        If FileExists(GlobRowMapFileName) Then
                            GetMap(GlobRowMapFileName, hMatrixSales, "")
                            NeedToSaveRowMap = False
                        End If
                    End If
                End If
                ' Selecting Nodes(0) assumes the tree has at least one top-level node after the
                ' rebuild.
                TreeView1.ExpandAll()
                TreeView1.SelectedNode = TreeView1.Nodes(0)
            ElseIf TabControl1.SelectedIndex = 0 Then
                ' DoneLoad is cleared so that filling these boxes does not set CSVChanged or
                ' RowMapChanged through their handlers. Both flags are then reset and DoneLoad is
                ' restored. txtBSFileName_TextChanged still copies its text into GlobBSImportFile
                ' during the refill.
                DoneLoad = False
                txtPLFileName.Text = GlobPLImportFile
                txtBSFileName.Text = GlobBSImportFile
                txtRowMapFileName.Text = GlobRowMapFileName
                comboPLWorkSheet.Text = GlobPLWorkSheetName
                comboBSWorksheet.Text = GlobBSWorkSheetName
                lblBSFileNameMain.Text = GlobBSImportFile
                lblPLDataFileNameMain.Text = GlobPLImportFile
                comboMonthYear.Text = GlobLastMonthLoadedStr
                CSVChanged = False : RowMapChanged = False
                DoneLoad = True
            ElseIf TabControl1.SelectedIndex = 2 Then
                Dim AWorkString As Integer

                ' The import runs only when RMNeedToSave returns False. Otherwise the status box
                ' asks for the row map to be saved first.
                If RMNeedToSave() = False Then
                    GlobRCLOutputStr = ""
                    ' The field values are copied into the globals first, because DoTheLoadData
                    ' reads only the globals.
                    GlobLastMonthLoadedStr = comboMonthYear.Text
                    GlobPLImportFile = txtPLFileName.Text
                    GlobBSImportFile = txtBSFileName.Text
                    GlobRowMapFileName = txtRowMapFileName.Text
                    GlobPLWorkSheetName = comboPLWorkSheet.Text
                    GlobBSWorkSheetName = comboBSWorksheet.Text
                    lblBSFileNameMain.Text = GlobBSImportFile
                    lblPLDataFileNameMain.Text = GlobPLImportFile
                    Call DoTheLoadData(txtLoadStatus)
                    ' The name of the last imported column becomes the month string that is shown
                    ' in comboMonthYear the next time tab 0 is entered.
                    AWorkString = EncoreFunctions.GetColName(hMatrixSales, GlobLastColImported)
                    GlobLastMonthLoadedStr = EncoreFunctions.GetAPIString(AWorkString)
                Else
                    txtLoadStatus.Text = "Need to save Rowmap before loading data."
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Save As writes the map to a chosen file with the SRM extension. It makes that file the
    ''' current row map, shows it in the title bar and clears the unsaved-map flag. Nothing is
    ''' written when the dialog is cancelled or returns an empty name.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        ' Add
        Dim mySaveFileDialog As New SaveFileDialog
        mySaveFileDialog.DefaultExt = "*.SRM"
        mySaveFileDialog.Filter = "SRM Files|*.SRM"
        If (mySaveFileDialog.ShowDialog() = DialogResult.OK) And (mySaveFileDialog.FileName.Length > 0) Then
            Cursor.Current = Cursors.WaitCursor
            GlobRowMapFileName = mySaveFileDialog.FileName
            txtRowMapFileName.Text = GlobRowMapFileName
            ' Write the RM file
            SaveMap(GlobRowMapFileName)
            Me.Text = "Map Rows: " & GlobRowMapFileName
            NeedToSaveRowMap = 0
            Cursor.Current = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' While DoneLoad is true, editing the row map path marks only the map as changed. Entering the
    ''' mapping tab then reloads the map without reloading the row names. The global follows the
    ''' text at once.
    ''' </summary>
    Private Sub txtRowMapFileName_TextChanged(sender As System.Object, e As System.EventArgs)
        If DoneLoad Then
            RowMapChanged = True
            GlobRowMapFileName = txtRowMapFileName.Text
        End If
    End Sub

    ''' <summary>
    ''' The balance-sheet global and label always follow the text box, even during programmatic
    ''' refills. The worksheet combo and its label are shown only for .XLS or .XLSX files. Under
    ''' Option Compare Text, ".xlsx" also matches. The combo is refilled only when the file exists
    ''' and DoneLoad is true.
    ''' </summary>
    Private Sub txtBSFileName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtBSFileName.TextChanged
        Dim AWorkStr, AFileName As String
        If DoneLoad Then CSVChanged = True
        AFileName = txtBSFileName.Text
        GlobBSImportFile = AFileName
        lblBSFileNameMain.Text = GlobBSImportFile
        ' Populate worksheet combo
        AWorkStr = GetExtensionOnly(AFileName)
        If AWorkStr = ".XLS" Or AWorkStr = ".XLSX" Then
            If FileExists(AFileName) = True And DoneLoad Then
                UpdateBSWorksheetCombo(AFileName)
            End If
            comboBSWorksheet.Visible = True
            lblBSWorkSheet.Visible = True
        Else
            comboBSWorksheet.Visible = False
            lblBSWorkSheet.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Maps every selected list line onto the level-1 tree node under the drop point. A line
    ''' already present anywhere at level 2 is skipped without a message. Otherwise the line is
    ''' classed as P&amp;L, BS or Other and checked against the target row's class. It is then
    ''' recorded in GLOmitted and GLMappedTo through GetArrayIndex and added as a child node.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        ' Get the Treeview node that the item was dragged to, if any.
        Dim MapNode, ChildNode, ChildNode2 As TreeNode
        Dim MapF As Boolean = False
        Dim RowNx, LineNx As Short
        Dim NewNodeType As String
        Dim ANum As Integer
        Dim RowName, GLClass As String
        Dim RowNameObtained As String = ""
        Dim GLNumber As Short
        Dim ThisNodeText As String
        Dim ALBnx As Short

        ' Only a ListBox selection payload is accepted, the same format DragEnter checks. The
        ' lines mapped are read from the selection state of listQBRowNames itself.
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListBox.SelectedObjectCollection).ToString, False) Then
            Dim data As System.Windows.Forms.ListBox.SelectedObjectCollection
            ' The mouse locations are relative to the screen, so they must be
            ' converted to client coordinates.
            Dim targetPoint As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            ' Get the node at the mouse position.
            Dim targetNode As TreeNode = CType(sender, TreeView).GetNodeAt(targetPoint)
            ' Only level-1 nodes are drop targets. A drop on a root, on an already mapped line or
            ' on empty space maps nothing but still refreshes the list.
            If targetNode IsNot Nothing AndAlso targetNode.Level = 1 Then
                data = CType(e.Data.GetData(GetType(System.Windows.Forms.ListBox.SelectedObjectCollection)),
                                System.Windows.Forms.ListBox.SelectedObjectCollection)
                '02/02/16
                ANum = listQBRowNames.SelectedIndex
                '12/05/18
                For RowNx = 0 To listQBRowNames.Items.Count - 1
                    If listQBRowNames.GetSelected(RowNx) = True Then
                        RowName = listQBRowNames.Items(RowNx).ToString
                        'Check to make sure that RowName has not already been mapped to some other row.
                        MapF = False
                        ' Scans every level-2 node in the whole tree. Under Option Compare Text
                        ' the match ignores case, so "Cash" and "CASH" count as the same line.
                        For Each MapNode In TreeView1.Nodes
                            For Each ChildNode In MapNode.Nodes
                                For Each ChildNode2 In ChildNode.Nodes
                                    If RowName = ChildNode2.Text Then MapF = True
                                Next
                            Next
                        Next
                        If MapF = False Then
                            'RowName has not been mapped to another row so we can now map it.
                            ThisNodeText = targetNode.Text
                            ' RowNx is the 0-based index of this selected line in the list, so RowNx + 1 is
                            ' the position compared with BSStart.
                            ' Get the BS Start = 1st BS row always has a # in col A
                            If GLobImportType = "DailyStats" Then
                                LineNx = 1
                                NewNodeType = "Other"
                            Else
                                ' Example: with BSStart = 40, a line at index 39 gives 40 >= 40,
                                ' so it is BS with LineNx = GlobLastPLRowNum + 1, which is 36 if
                                ' the P&L held 35 rows. A line at index 38 is P&L with LineNx = 1.
                                If RowNx + 1 >= BSStart Then
                                    NewNodeType = "BS"
                                    LineNx = GlobLastPLRowNum + 1
                                Else
                                    LineNx = 1
                                    NewNodeType = "PL"
                                End If
                            End If
                            ' The date indicator row takes class Other, so any kind of line may be
                            ' dropped on it.
                            If ThisNodeText = GlobDateIndicatorStr Then
                                LineNx = 1 : ANum = listQBRowNames.SelectedIndex : GLClass = "Other"
                            Else
                                ' Otherwise the target text is looked up in the matrix. The row's
                                ' own name is fetched and classed with GetClassType. That name is
                                ' what GLMappedTo records, and it replaces the node text used
                                ' here.
                                GLNumber = EncoreFunctions.FindRowName(hMatrixSales, 1, ThisNodeText, 32)
                                RowNameObtained = EncoreFunctions.GetAPIString(EncoreFunctions.GetRowName(hMatrixSales, GLNumber, 0))
                                GLClass = GetClassType(RowNameObtained)
                                ThisNodeText = RowNameObtained
                            End If
                            ' A BS line may map only to a BS row and a P&L line only to a P&L row,
                            ' while any line may map to an Other row. For example, a P&L line
                            ' dropped on a BS row beeps and shows "Can't map this line to a
                            ' Balance Sheet row". The message names the target's class.
                            If GLClass = NewNodeType Or GLClass = "Other" Then
                                ALBnx = GetArrayIndex(RowName, LineNx)
                                ' A line that becomes mapped is no longer omitted.
                                GLOmitted(ALBnx) = 0
                                GLMappedTo(ALBnx) = RowNameObtained
                                ' Weird but seems to work OK with Bold being applied in this way from UnMap to here.
                                ' UnMap applies the Bold correctly as well. Also items can be collapsed corectly.
                                targetNode.NodeFont = New Font(TreeView1.Font, FontStyle.Bold)
                                targetNode.Nodes.Add(RowName)
                                targetNode.Expand()
                                NeedToSaveRowMap = True
                            Else  ' Display an error message.
                                Beep()
                                Select Case GLClass
                                    Case "PL"
                                        MsgBox(RowName & " - Can't map this line to an Income Statement row.")
                                    Case "BS"
                                        MsgBox(RowName & " - Can't map this line to a Balance Sheet row.")
                                    Case "Other"
                                        MsgBox(RowName & " - Can't map this line to an 'Other Data Item' row.")
                                End Select
                            End If
                        End If
                    End If
                Next RowNx
            End If
            ' In the Unmapped view the list is rebuilt, so newly mapped lines drop out. The old
            ' index is restored only while it is still in range, so it can now select the line
            ' that followed.
            If optUnmapped.Checked = True Then
                Call UpdateRowNameList("UnMapped")
            End If
            If ANum >= 0 And ANum < listQBRowNames.Items.Count Then
                listQBRowNames.SelectedIndex = ANum
            End If
        Else
            ' Reached when the dropped data is not a list-box selection.
            MsgBox("Must select a Row Name to map to")
        End If
    End Sub
    ''' <summary>
    ''' Only a list-box selection gets the Move effect. Any other payload keeps the effect None, so
    ''' the cursor shows no-drop and DragDrop is not raised.
    ''' </summary>
    Private Sub TreeView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListBox.SelectedObjectCollection)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub
    ''' <summary>
    ''' Starts a new, empty row map, provided nothing is unsaved. It uses the same per-source
    ''' settings as the tab handler. It clears the map path, reloads the mapped-to variables from
    ''' the matrix and resets every line's omit and mapped-to entries. It then reloads the row
    ''' names, P&amp;L first with "Clear" and balance sheet appended.
    ''' </summary>
    Private Sub ToolsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolsToolStripMenuItem.Click
        Dim BRunQB As Boolean
        Dim AWorkStr1 As String
        Dim RowTextColumn, BSTextColumn, PLTextColumn, YearRow, StartMonth As Short

        AWorkStr1 = ""
        RowTextColumn = 0 : BSTextColumn = 0 : PLTextColumn = 0 : YearRow = 0
        If optQuickBooks.Checked Then
            GLobImportType = "QB"
            BRunQB = True
            StartMonth = 1
            AWorkStr1 = ""
        ElseIf optMas90.Checked Then
            GLobImportType = "MAS90"
            BRunQB = False
            StartMonth = 0
            AWorkStr1 = comboMonthYear.Text
            RowTextColumn = 1 : BSTextColumn = 2 : PLTextColumn = 3
            YearRow = 1
        ElseIf optSage.Checked Then
            GLobImportType = "SAGE"
            StartMonth = 0
            RowTextColumn = 1 : BSTextColumn = 2 : PLTextColumn = 3
            AWorkStr1 = comboMonthYear.Text
            YearRow = 1
        ElseIf optDailyStats.Checked Then
            GLobImportType = "DailyStats"
            StartMonth = 1
            RowTextColumn = 0
            BSTextColumn = 0
            PLTextColumn = 1
            AWorkStr1 = ""
            YearRow = 1
        Else
            GLobImportType = "Other"
            BRunQB = True
            StartMonth = 1
        End If
        If RMNeedToSave() = False Then
            Dim AWorkString As String
            Cursor.Current = Cursors.WaitCursor
            ' The path is blanked before LoadMappedToVariables and then shown in the text box.
            ' Entering the mapping tab with an empty path skips GetMap.
            GlobRowMapFileName = ""
            Call LoadMappedToVariables(hMatrixSales, GLobImportType, 0)
            txtRowMapFileName.Text = GlobRowMapFileName
            ' GLOmitted and GLMappedTo are used here from index 1 through NumRowNames.
            For ALBnx As Integer = 1 To NumRowNames
                GLOmitted(ALBnx) = 0 : GLMappedTo(ALBnx) = ""
            Next ALBnx
            TreeView1.ExpandAll()
            Me.Text = "Map Rows: [New Rowmap File]"
            If FileExists(GlobPLImportFile) Then
                LoadRowNameFileBasedOnType(GlobPLImportFile, GlobPLWorkSheetName, "Clear", GLobImportType,
                    BRunQB, StartMonth, AWorkStr1, RowTextColumn, BSTextColumn,
                    PLTextColumn, YearRow)
                AWorkString = ""
            Else
                GlobLastPLRowNum = 0
                AWorkString = ""
            End If
            If GLobImportType <> "DailyStats" Then
                If FileExists(GlobBSImportFile) Then
                    LoadRowNameFileBasedOnType(GlobBSImportFile, GlobBSWorkSheetName, AWorkString,
                        GLobImportType, BRunQB, StartMonth, AWorkStr1, RowTextColumn, BSTextColumn,
                        PLTextColumn, YearRow)
                End If
            End If
            Cursor.Current = Cursors.Default
        End If
    End Sub
    Private Sub ToolsToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolsToolStripMenuItem1.Click
    End Sub
    ''' <summary>
    ''' Refills the three file boxes from the globals and runs the import with them. Setting
    ''' txtBSFileName.Text runs its change handler, which copies the text back into GlobBSImportFile
    ''' and its label.
    ''' </summary>
    Private Sub LoadTheDataToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        txtLoadStatus.Text = ""
        GlobRCLOutputStr = ""
        txtPLFileName.Text = GlobPLImportFile
        txtBSFileName.Text = GlobBSImportFile
        txtRowMapFileName.Text = GlobRowMapFileName
        DoTheLoadData(txtLoadStatus)
    End Sub

    ''' <summary>
    ''' Find is a case-insensitive substring search over level-1 rows and their level-2 lines, in
    ''' tree order. With unchanged text it resumes after the previous hit. It does not wrap: after
    ''' the last match the counters stay put, so further clicks keep beeping until the search text
    ''' changes.
    ''' </summary>
    Private Sub cmdFindRow_Click(sender As System.Object, e As System.EventArgs) Handles cmdFindRow.Click
        ' Handle the tree node find operation
        Dim ANode, ChildNode, ChildNode2 As TreeNode
        Dim AWorkStr As String
        Dim RowNoCtr, LineNoCtr As Short

        AWorkStr = txtFindRow.Text
        If AWorkStr <> GlobLastFindStr Then
            GlobLastRowCtr = 0
            GlobLastGLLineCtr = 0
        End If
        GlobLastFindStr = AWorkStr
        RowNoCtr = 0 : LineNoCtr = 0
        For Each ANode In TreeView1.Nodes
            For Each ChildNode In ANode.Nodes
                RowNoCtr = RowNoCtr + 1
                ' A row's own text is tested only when the row lies past the last hit. LineNoCtr
                ' is always 0 at this point, because it is reset after each row's lines are
                ' scanned.
                If RowNoCtr > GlobLastRowCtr And LineNoCtr = 0 Then
                    If InStr(ChildNode.Text, AWorkStr, vbTextCompare) > 0 Then
                        TreeView1.SelectedNode = ChildNode
                        GlobLastNodx = ANode
                        GlobLastRowCtr = RowNoCtr
                        GlobLastGLLineCtr = 0
                        Exit Sub
                    Else
                        LineNoCtr = 0
                    End If
                End If
                If RowNoCtr >= GlobLastRowCtr Then
                    For Each ChildNode2 In ChildNode.Nodes
                        LineNoCtr = LineNoCtr + 1
                        If LineNoCtr > GlobLastGLLineCtr Or RowNoCtr > GlobLastRowCtr Then
                            If InStr(ChildNode2.Text, AWorkStr, vbTextCompare) > 0 Then
                                TreeView1.SelectedNode = ChildNode2
                                GlobLastNodx = ANode
                                GlobLastRowCtr = RowNoCtr
                                GlobLastGLLineCtr = LineNoCtr
                                Exit Sub
                            End If
                        End If
                    Next ChildNode2
                    LineNoCtr = 0
                End If
            Next ChildNode
        Next ANode
        Beep()
    End Sub

    ''' <summary>
    ''' Lays the controls out in proportion to the form. The tab control sits 120 pixels down with
    ''' 3% margins. The list takes 45% of the tab width, and the tree starts after a further 4% gap
    ''' at the same width. Example: with form width 1000, the tab is at left 30 and 940 wide. The
    ''' list is at left 28 (28.2 rounded) and 423 wide. The tree is at left 489 (488.8 rounded).
    ''' </summary>
    Private Sub frmRowMapTool_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Handle resizing of this form
        ' Relative to screen.
        ' Variables to be set in LoadForm
        Dim ExtraTabSpace As Integer = 120                '  ExtraTabSpace - Diff between the screen w and the tabcontrol w
        Dim SideBordProp As Double = 0.03                 '  SideBordProp - Proportion of tabcontrol width on each side of lbox in tabcontrol
        Dim GBoxPropLRowsW As Double = 0.45               '  Width of the listbox as proportion of tab width
        Dim BtwnLboxTBoxPropor As Double = 0.04           '  BtwnLboxTBoxPropor - How wide is the space between the LRowsList and the TreeView
        Dim BtwnBoxBtMarginLft As Integer = 30            '  BtwnBoxBtMarginLft - top of last box to to edge of the tab control

        pictModelLogo.Top = 0   ' Moves model logo to top of form

        ' Handle vertical resizing
        TabControl1.Top = ExtraTabSpace              ' Sets top of tab control
        ' The tab height is the client height minus the 120-pixel top minus 3% of the client
        ' height. For a client height of 800 that gives 800 − 120 − 24 = 656.
        TabControl1.Height = EnsurePositiveLong(ClientSize.Height - TabControl1.Top - (ClientSize.Height * SideBordProp))  ' Sets bottom margin
        ' Positions inside the tab are measured from the tab page, with margins of 3% of the tab
        ' height.
        gboxLineItemsBS.Top = TabControl1.Height * SideBordProp
        listQBRowNames.Top = gboxLineItemsBS.Top + gboxLineItemsBS.Height + CInt(TabControl1.Height * SideBordProp)
        TreeView1.Top = listQBRowNames.Top
        gboxExpandCollapseBS.Top = gboxLineItemsBS.Top
        ' The Find text box and button are bottom-aligned with the expand/collapse group.
        txtFindRow.Top = gboxExpandCollapseBS.Top + gboxExpandCollapseBS.Height - txtFindRow.Height
        cmdFindRow.Top = gboxExpandCollapseBS.Top + gboxExpandCollapseBS.Height - cmdFindRow.Height

        ' Handle Horizontal resizing of this form
        TabControl1.Left = Me.Width * SideBordProp     ' For full form
        TabControl1.Width = Me.Width * (1 - SideBordProp * 2)
        gboxLineItemsBS.Left = TabControl1.Width * SideBordProp
        listQBRowNames.Left = gboxLineItemsBS.Left
        cmdOmit.Left = gboxLineItemsBS.Left
        lblStatus.Left = gboxLineItemsBS.Left

        gboxLineItemsBS.Width = TabControl1.Width * GBoxPropLRowsW
        listQBRowNames.Width = gboxLineItemsBS.Width
        lblStatus.Width = gboxLineItemsBS.Width

        gboxExpandCollapseBS.Left = TabControl1.Width * (SideBordProp + GBoxPropLRowsW + BtwnLboxTBoxPropor)
        TreeView1.Left = gboxExpandCollapseBS.Left
        cmdMap.Left = gboxExpandCollapseBS.Left
        cmdUnMap.Left = cmdMap.Left + cmdMap.Width + CInt(TabControl1.Width * SideBordProp)
        TreeView1.Width = TabControl1.Width * GBoxPropLRowsW

        ' The Find box starts one margin to the right of the expand/collapse group. It takes what
        ' is left of the tree's width after that group, the Find button and the margin.
        txtFindRow.Left = TreeView1.Left + gboxExpandCollapseBS.Width + TabControl1.Width * SideBordProp
        txtFindRow.Width = EnsurePositiveLong(TreeView1.Width - gboxExpandCollapseBS.Width - cmdFindRow.Width - TabControl1.Width * SideBordProp)
        cmdFindRow.Left = txtFindRow.Left + txtFindRow.Width
        cmdFindRow.Top = txtFindRow.Top


        ' The list height fills the tab page after leaving room for the 30-pixel bottom gap, the
        ' Omit button, the status label and two 3% margins. The tree copies this height so both
        ' columns end level. The buttons below each column are spaced by half a margin.
        listQBRowNames.Height = EnsurePositive(TabControl1.Height - listQBRowNames.Top - BtwnBoxBtMarginLft - cmdOmit.Height - lblStatus.Height - CInt(TabControl1.Height * SideBordProp * 2))
        cmdOmit.Top = listQBRowNames.Top + listQBRowNames.Height + CInt((TabControl1.Height * SideBordProp) / 2)
        lblStatus.Top = cmdOmit.Top + cmdOmit.Height + CInt((TabControl1.Height * SideBordProp) / 2)

        TreeView1.Height = listQBRowNames.Height
        cmdMap.Top = TreeView1.Top + TreeView1.Height + CInt((TabControl1.Height * SideBordProp) / 2)
        cmdUnMap.Top = cmdMap.Top

        ' File selection and broswse box
        gboxFileSelection.Width = TabControl1.Width - gboxFileSelection.Left - CInt(Me.Width * (SideBordProp * 2))
        txtPLFileName.Width = gboxFileSelection.Width - cmdBrowsePL.Width - CInt(Me.Width * (SideBordProp * 2))
        cmdBrowsePL.Left = txtPLFileName.Left + txtPLFileName.Width + CInt(Me.Width * SideBordProp)
        txtBSFileName.Width = txtPLFileName.Width
        cmdBrowseBS.Left = cmdBrowsePL.Left
        txtRowMapFileName.Width = txtPLFileName.Width
        cmdBrowseRowMap.Left = cmdBrowsePL.Left

        ' The help picture stays two of its own widths in from the form's right edge.
        pictHelp.Left = Me.Width - 2 * pictHelp.Width

    End Sub

    Private Sub pictLoadData_Click(sender As Object, e As EventArgs) Handles pictLoadData.Click
        ' 10/29/16
        ' Load Data workflow
        ' First see if any changes in Rowmapping have been made without savng.
        ' Force maps to be saved before the data load - so use this tab for the data load
        If TabControl1.SelectedIndex <> 2 Then
            ' Setting SelectedIndex raises SelectedIndexChanged. While DoneLoad is true, its
            ' index-2 branch copies the fields into the globals and runs the import there, so this
            ' handler just returns.
            TabControl1.SelectedIndex = 2
            Exit Sub
        End If
        ' Already on the load tab: the boxes are refilled from the globals, and the import runs
        ' only when there are no unsaved row-map changes.
        If RMNeedToSave() = False Then
            GlobRCLOutputStr = ""
            txtPLFileName.Text = GlobPLImportFile
            txtBSFileName.Text = GlobBSImportFile
            txtRowMapFileName.Text = GlobRowMapFileName
            DoTheLoadData(txtLoadStatus)
        Else
            txtLoadStatus.Text = "Need to save Rowmap before loading data."
        End If

    End Sub

End Class
