Option Compare Text

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic


Partial Public Class frmRowMapTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps every selected list row under the selected tree node, filing each one under that node
    ''' and recording the target name in GLMappedTo. A row already shown anywhere at the third tree
    ''' level is skipped, so mapping the same row twice never adds a duplicate node.
    ''' </summary>
    Private Sub cmdMap_Click(sender As System.Object, e As System.EventArgs) Handles cmdMap.Click
        Dim MappedTo, GLName, RowName As String
        Dim SelectIndex As Integer, iRowNum As Integer, ClassType As String
        Dim rowNameRes1 As Integer
        Dim AlreadyAdded As Boolean = False
        Dim TypeInd As Short, LastGLIdx As Short = 0
        Dim GlIdx As Short
        Dim iTotalActMon As Integer, MappedToType As String
        Dim iRow As Short
        Dim SelectNode As TreeNode
        Dim CurNode As Object
        Dim CurSubNode As Object
        Dim SubNode As Object

        'Check to see if the node selected is a subcategory
        SelectNode = TreeView1.SelectedNode
        MappedTo = TreeView1.SelectedNode.Text
        If MappedTo = "" Then Exit Sub

        'This allows user to use 'Map' function to map specific GL rows together (if necessary)
        If MappedTo = GlobDateIndicatorStr Then  'For mapping "Date.."
            TypeInd = 1  'This tells it to look for "Date.." within the income statement rows of the Row Map Dialog Box
            GLName = MappedTo
            SelectIndex = listQBRowNames.SelectedIndex
            For iRowNum = 0 To listQBRowNames.Items.Count - 1
                If listQBRowNames.GetSelected(iRowNum) Then
                    RowName = listQBRowNames.Items(iRowNum).ToString
                    AlreadyAdded = False
                    'The below code just checks to be sure...if it is already added, then don't do it again
                    For Each CurNode In TreeView1.Nodes
                        For Each CurSubNode In CurNode.Nodes
                            For Each SubNode In CurSubNode.Nodes
                                If RowName = SubNode.Text Then
                                    AlreadyAdded = True
                                End If
                            Next
                        Next
                    Next
                    If AlreadyAdded = False Then
                        GlIdx = GetArrayIndex(RowName, TypeInd)
                        GLOmitted(GlIdx) = 0
                        GLMappedTo(GlIdx) = GLName

                        'code copied from useroptions form
                        SelectNode.NodeFont = New Font(TreeView1.Font, FontStyle.Bold)
                        SelectNode.Nodes.Add(RowName)
                        SelectNode.Expand()
                        NeedToSaveRowMap = -1
                    End If
                End If
            Next
            Exit Sub
        End If

        ' A result above zero means the node's text names a row in the model matrix; any other
        ' result just beeps.
        rowNameRes1 = FindRowName(hMatrixSales, 1, MappedTo, FRN_Fuzzy)  'find the line item text in the encore model

        If rowNameRes1 > 0 Then
            GLName = GetAPIString(GetRowName(hMatrixSales, rowNameRes1, 0))

            ' Only level-1 nodes (subcategories under a section) accept mapped rows; with any
            ' other node selected the loop is skipped and only the list refresh runs.
            If TreeView1.SelectedNode.Level = 1 Then
                SelectIndex = listQBRowNames.SelectedIndex

                For iRowNum = 0 To listQBRowNames.Items.Count - 1
                    If listQBRowNames.GetSelected(iRowNum) Then
                        RowName = listQBRowNames.Items(iRowNum).ToString
                        AlreadyAdded = False

                        ' "Net Income" bypasses the duplicate check, so it can be mapped under
                        ' more than one node.
                        If RowName <> "Net Income" Then
                            For Each CurNode In TreeView1.Nodes
                                For Each CurSubNode In CurNode.Nodes
                                    For Each SubNode In CurSubNode.Nodes
                                        If RowName = SubNode.Text Then
                                            AlreadyAdded = True
                                        End If
                                    Next
                                Next
                            Next
                        End If

                        If AlreadyAdded = False Then
                            MappedTo = SelectNode.Text
                            ' The selected row's own list position decides the P&L / balance-sheet
                            ' side used below.
                            'find mapped to row type
                            If GlobImportType = "DailyStats" Then
                                LastGLIdx = 1
                                MappedToType = "Other"
                            Else
                                If (iRowNum + 1) >= BSStart Then 'then this line is BS
                                    MappedToType = "BS"
                                    LastGLIdx = GlobLastPLRowNum + 1  'already set if IS import type
                                Else
                                    LastGLIdx = 1
                                    MappedToType = "PL"
                                End If
                            End If

                            iRow = FindRowName(hMatrixSales, 1, MappedTo, FRN_Fuzzy)

                            iTotalActMon = GetRowName(hMatrixSales, iRow, 0)
                            GLName = GetAPIString(iTotalActMon)
                            ClassType = GetClassType(GLName)

                            ' The target's class must match the row's side, or be "Other", which
                            ' accepts either. For example, a balance-sheet row dropped on a P&L
                            ' target is refused with the "Income Statement" message.
                            If ClassType = MappedToType Or ClassType = "Other" Then
                                GlIdx = GetArrayIndex(RowName, LastGLIdx)
                                GLOmitted(GlIdx) = 0
                                GLMappedTo(GlIdx) = GLName

                                'code copied from useroptions form
                                SelectNode.NodeFont = New Font(TreeView1.Font, FontStyle.Bold)
                                SelectNode.Nodes.Add(RowName)
                                SelectNode.Expand()
                                NeedToSaveRowMap = -1
                            Else
                                Beep()
                                Select Case ClassType
                                    Case "PL" : MsgBox(RowName + " - Can't map this line to an Income Statement row.")
                                    Case "BS" : MsgBox(RowName + " - Can't map this line to a Balance Sheet row.")
                                    Case "Other" : MsgBox(RowName + " - Can't map this line to an 'Other Data Item' row.")
                                End Select
                            End If
                        End If
                    End If
                Next
            End If

            'Redo the listbox
            If optUnmapped.Checked = True Then UpdateRowNameList("UnMapped")
            ' Re-selects the index held before the list was rebuilt, if it is still in range.
            ' Rebuilding the unmapped view removes the rows just mapped, so a different row may
            ' now sit at that index.
            If SelectIndex >= 0 And SelectIndex < listQBRowNames.Items.Count Then listQBRowNames.SelectedIndex = SelectIndex
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' With Expand checked the whole tree opens. Otherwise the tree collapses and only the
    ''' top-level sections reopen, which shows the subcategories but hides the mapped rows. The
    ''' first node is then selected either way.
    ''' </summary>
    Private Sub optExpand_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optExpand.CheckedChanged
        Dim CurNode As TreeNode
        If DoneLoad Then
            If optExpand.Checked = True Then
                TreeView1.ExpandAll()
            Else
                TreeView1.CollapseAll()
                For Each CurNode In TreeView1.Nodes
                    CurNode.Expand()
                Next
            End If
            TreeView1.SelectedNode = TreeView1.Nodes(0)
        End If
    End Sub

    Private Sub optUnmapped_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optUnmapped.CheckedChanged
        If DoneLoad Then
            If optUnmapped.Checked = True Then UpdateRowNameList("UnMapped")
        End If
    End Sub

    Private Sub optAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optAll.CheckedChanged
        If DoneLoad Then
            If optAll.Checked = True Then UpdateRowNameList("All")
        End If
    End Sub

    Private Sub optOmitted_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optOmitted.CheckedChanged
        If DoneLoad Then
            If optOmitted.Checked = True Then UpdateRowNameList("Omitted")
        End If
    End Sub

    ''' <summary>
    ''' Finds a row's array index by name for IDF and model-to-model work. It searches the combined
    ''' GL names when a GL account column is present or in model-to-model mode, and the GL
    ''' descriptions otherwise.
    ''' </summary>
    Private Function GetArrayIndexXLS(ByVal RowName As String) As Short
        Dim GLName As String
        Dim GlIdx As Short

        GLName = RowName
        If CBool(ColumnWithGLAcct) Or GlobDoingModelToModel Then
            GlIdx = FindRowNameIndex(GLName, CombinedGLRowNames, TempRank, NumRowNames, 0, 0)
        Else
            GlIdx = FindRowNameIndex(GLName, GLRowDesc, TempRank, NumRowNames, 0, 0)
        End If
        GetArrayIndexXLS = GlIdx
    End Function

    ''' <summary>
    ''' Marks the selected list rows as omitted. Rows that are already mapped are left alone and
    ''' listed in a message instead, so a row is never both mapped and omitted.
    ''' </summary>
    Private Sub cmdOmit_Click(sender As System.Object, e As System.EventArgs) Handles cmdOmit.Click
        Dim iRowNum, GlIdx As Integer, RowName, MappedList, BackSlashN As String
        Dim iError As Integer, LastGLIdx As Integer, CurSel As Integer
        Dim FirstTime As Boolean = False, Start As Integer

        MappedList = ""
        iError = 0
        BackSlashN = vbLf
        FirstTime = False


        ' Runs from the bottom of the list upward; CurSel is captured inside the loop and used
        ' afterwards to restore the selection.
        For iRowNum = listQBRowNames.Items.Count - 1 To 0 Step -1
            If listQBRowNames.GetSelected(iRowNum) Then
                RowName = listQBRowNames.Items(iRowNum).ToString
                CurSel = listQBRowNames.SelectedIndex

                'NOW FIND backside IF TWO SAME ROWS
                If (iRowNum + 1) >= BSStart Then
                    Start = GlobLastPLRowNum + 1
                Else
                    Start = 1
                End If

                'NOW FIND GL INDEX
                LastGLIdx = 0
                ' For IDF and model-to-model imports the spreadsheet lookup is used, with no
                ' second search.
                If GlobDoingIDF Or GlobDoingModelToModel Then
                    GlIdx = GetArrayIndexXLS(RowName)
                Else
                    GlIdx = GetArrayIndex(RowName, Start)
                    ' Searches again from just past the first hit so a second row with the same
                    ' name is omitted too. This is skipped when nothing was found or when the hit
                    ' is the last P&L row.
                    If GlIdx > 0 And GlIdx <> GlobLastPLRowNum Then LastGLIdx = GetArrayIndex(RowName, GlIdx + 1)
                End If

                If GLMappedTo(GlIdx) <> "" Then
                    MappedList = MappedList & BackSlashN & RowName & " --> " & GLMappedTo(GlIdx)
                    iError = iError + 1
                Else
                    NeedToSaveRowMap = -1
                    GLOmitted(GlIdx) = True
                    If LastGLIdx > 0 Then GLOmitted(LastGLIdx) = True

                    ' The list is rebuilt once after the loop, and only if at least one row was
                    ' actually omitted while the unmapped view is showing.
                    If optUnmapped.Checked Then FirstTime = True
                End If
            End If
        Next

        If optUnmapped.Checked And FirstTime Then UpdateRowNameList("UnMapped")
        If CurSel >= 0 And CurSel < listQBRowNames.Items.Count Then listQBRowNames.SelectedIndex = CurSel
        ' The wording is singular for one refused row and plural for more; nothing is shown when
        ' every row was omitted.
        If iError = 1 Then
            MsgBox("This row is mapped.  You must un-map it first:" & BackSlashN & MappedList)
        ElseIf iError > 1 Then
            MsgBox("These rows are mapped.  You must un-map them first:" & BackSlashN & MappedList)
        End If
    End Sub

    ''' <summary>
    ''' Shows the state of one row in the status label. Omitted takes precedence over mapped, and a
    ''' row that is neither shows as Un-Mapped. The lookup side comes from the selected list
    ''' position, as in mapping.
    ''' </summary>
    Private Sub DisplayStatus(ByVal ItemName As String)
        Dim GlIdx As Short
        Dim Status As String
        Dim RowVal As Short
        Dim iStart As Short

        Status = ""
        RowVal = listQBRowNames.SelectedIndex + 1

        If RowVal >= BSStart Then
            iStart = GlobLastPLRowNum + 1
        Else
            iStart = 1
        End If
        GlIdx = GetArrayIndex(ItemName, iStart)
        If GLOmitted(GlIdx) Then
            Status = "  OMITTED"
        ElseIf GLMappedTo(GlIdx) <> "" Then
            Status = "  Mapped To:   " & GLMappedTo(GlIdx)
        Else
            Status = "  Un-Mapped"
        End If
        lblStatus.Text = Status
    End Sub

    ''' <summary>
    ''' Starts a move drag with all selected items. DoDragDrop returns only when the drag ends, so
    ''' the status label is updated after the drop or cancel.
    ''' </summary>
    Private Sub listQBRowNames_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles listQBRowNames.MouseDown
        Dim objs As System.Windows.Forms.ListBox.SelectedObjectCollection
        Dim ItemName As String

        If listQBRowNames.SelectedItem Is Nothing Then Exit Sub
        ItemName = listQBRowNames.SelectedItem.ToString
        objs = listQBRowNames.SelectedItems
        listQBRowNames.DoDragDrop(objs, DragDropEffects.Move)
        If ItemName <> "" Then DisplayStatus(ItemName)
    End Sub

    ''' <summary>
    ''' Unmaps a row by removing its node from the tree and clearing its GLMappedTo entry.
    ''' </summary>
    Private Sub cmdUnMap_Click(sender As System.Object, e As System.EventArgs) Handles cmdUnMap.Click
        Dim rowname As String, SelectNode As TreeNode
        Dim SubCat As String, section As String
        Dim RowIndex As Integer, parentnode As TreeNode
        Dim TypeInd As Integer

        SelectNode = TreeView1.SelectedNode
        ' Only third-level nodes (mapped rows) qualify; sections and subcategories lack a
        ' grandparent and end the handler here.
        If SelectNode Is Nothing OrElse SelectNode.Parent Is Nothing OrElse SelectNode.Parent.Parent Is Nothing Then Exit Sub
        rowname = SelectNode.Text
        SubCat = SelectNode.Parent.Text
        parentnode = SelectNode.Parent
        section = parentnode.Parent.Text
        TypeInd = 0 'hard set to zero so code works

        ' The section's text picks the starting index for the lookup. A node under any other
        ' section leaves TypeInd at 0, and nothing is changed.
        If section = "Balance Sheet" Then
            TypeInd = GlobLastPLRowNum + 1
        ElseIf section = "Income Statement" Then
            TypeInd = 1
        End If

        If TypeInd > 0 Then
            NeedToSaveRowMap = -1

            ' The node is removed before the array is cleared; both use the name captured above,
            ' so the order does not affect the lookup.
            TreeView1.SelectedNode.Remove()

            If GlobDoingIDF Or GlobDoingModelToModel Then
                RowIndex = GetArrayIndexXLS(rowname)
            Else
                RowIndex = GetArrayIndex(rowname, TypeInd)
            End If

            GLMappedTo(RowIndex) = ""

            If optUnmapped.Checked Then UpdateRowNameList("UnMapped")

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list with the filter of whichever view option is checked; if none is checked,
    ''' the list is left as it is.
    ''' </summary>
    Private Sub RefreshRowNameList()
        If optAll.Checked Then
            UpdateRowNameList("All")
        ElseIf optUnmapped.Checked Then
            UpdateRowNameList("UnMapped")
        ElseIf optOmitted.Checked Then
            UpdateRowNameList("Omitted")
        End If
    End Sub

    Private Sub lblProfitAndLoss_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Lets the user pick the P&amp;L import file, which updates the text box, the global import
    ''' path, the main-screen label and the shared folder. The QuickBooks option limits the choice
    ''' to CSV, and cancelling changes nothing.
    ''' </summary>
    Private Sub cmdBrowsePL_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowsePL.Click
        Dim oFileDialog As New OpenFileDialog
        Dim CurrentText As String
        Dim PathInfo As String
        CurrentText = txtPLFileName.Text
        PathInfo = GetPathOnly(CurrentText)
        If PathSelected <> "" Then
            PathInfo = PathSelected
        End If
        oFileDialog.InitialDirectory = PathInfo
        oFileDialog.Title = "Select Profit and Loss file"
        If optQuickBooks.Checked Then
            oFileDialog.Filter = "CSV files (*.CSV)|*.CSV"
        Else
            oFileDialog.Filter = "Excel Files (.XLSX)|*.XLSX|Excel Files (.XLS)|*.XLS|CSV files (*.CSV)|*.CSV"
        End If
        If oFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            CurrentText = oFileDialog.FileName
            If CurrentText <> "" Then
                txtPLFileName.Text = CurrentText
                GlobPLImportFile = CurrentText
                lblPLDataFileNameMain.Text = GlobPLImportFile
                PathSelected = GetPathOnly(GlobPLImportFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the FileType key of the FileFormat section from the row map file, which is read as an
    ''' INI file; the section count it returns is not used.
    ''' </summary>
    Private Function GetMapType(ByVal RowMapFileName As String) As String
        Dim FileType As String
        Dim iNumSects As Short
        FileType = ReadINIString("FileFormat", "FileType", RowMapFileName, iNumSects)
        GetMapType = FileType
    End Function

    ''' <summary>
    ''' Loads a row map file. The mapped-to variables are first reset for the file's map type, then
    ''' the map is read in "no" (replace) mode, and the list is refreshed. The unsaved flag is
    ''' cleared because the screen now matches the file.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim oFileDialog As New OpenFileDialog
        Dim RowMapFN As String
        Dim MapType As String

        oFileDialog.InitialDirectory = GlobDataPath
        oFileDialog.Filter = "Rowmap Files (*.SRM)|*.SRM"
        oFileDialog.RestoreDirectory = True

        If oFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            RowMapFN = oFileDialog.FileName
            If RowMapFN <> "" Then
                GlobRowMapFileName = RowMapFN
                txtRowMapFileName.Text = GlobRowMapFileName

                MapType = GetMapType(GlobRowMapFileName)
                LoadMappedToVariables(hMatrixSales, MapType, 0)
                GetMap(RowMapFN, hMatrixSales, "no")
                RefreshRowNameList()
                NeedToSaveRowMap = 0
                TreeView1.ExpandAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads another map file in "merge" mode on top of the current mapping. The flag is set to
    ''' unsaved because the combined result is not on disk anywhere.
    ''' </summary>
    Private Sub MergeRowmapToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MergeRowmapToolStripMenuItem.Click
        Dim oFileDialog As New OpenFileDialog
        Dim RowMapFN As String

        oFileDialog.InitialDirectory = GlobDataPath
        oFileDialog.Filter = "Rowmap Files (*.SRM)|*.SRM"
        oFileDialog.RestoreDirectory = True

        If oFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            RowMapFN = oFileDialog.FileName
            If RowMapFN <> "" Then
                GetMap(RowMapFN, hMatrixSales, "merge")
                RefreshRowNameList()
                NeedToSaveRowMap = -1
                TreeView1.ExpandAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves to the current map file if one is named; otherwise a Save As dialog picks the name,
    ''' which also becomes the current map and the window title. Cancelling the dialog leaves the
    ''' unsaved flag set.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        If GlobRowMapFileName <> "" Then
            Cursor.Current = Cursors.WaitCursor
            SaveMap(GlobRowMapFileName)
            Cursor.Current = Cursors.Default
            NeedToSaveRowMap = 0
        Else 'time to bring up the SaveAs Dialog Box
            Dim SaveDialogBox As New SaveFileDialog
            With SaveDialogBox
                .DefaultExt = "*.SRM"
                .Filter = "SRM Files|*.SRM"
            End With

            If SaveDialogBox.ShowDialog() = DialogResult.OK And SaveDialogBox.FileName.Length > 0 Then
                Cursor.Current = Cursors.WaitCursor
                GlobRowMapFileName = SaveDialogBox.FileName
                txtRowMapFileName.Text = GlobRowMapFileName
                SaveMap(GlobRowMapFileName)
                Me.Text = "Map Rows: " & GlobRowMapFileName
                Cursor.Current = Cursors.Default
                NeedToSaveRowMap = 0
            End If
        End If
    End Sub


    ''' <summary>
    ''' Balance-sheet counterpart of the P&amp;L browse; it updates the text box, the global
    ''' balance-sheet import path and the shared folder, but no main-screen label.
    ''' </summary>
    Private Sub cmdBrowseBS_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseBS.Click
        Dim oFileDialog As New OpenFileDialog
        Dim CurrentText As String
        Dim PathInfo As String
        CurrentText = txtBSFileName.Text
        PathInfo = GetPathOnly(CurrentText)
        If PathSelected <> "" Then
            PathInfo = PathSelected
        End If
        oFileDialog.InitialDirectory = PathInfo
        oFileDialog.Title = "Select Balance Sheet file"

        If optQuickBooks.Checked Then
            oFileDialog.Filter = "CSV files (*.CSV)|*.CSV"
        Else
            oFileDialog.Filter = "Excel Files (.XLSX)|*.XLSX|Excel Files (.XLS)|*.XLS|CSV files (*.CSV)|*.CSV"
        End If
        If oFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            CurrentText = oFileDialog.FileName
            If CurrentText <> "" Then
                txtBSFileName.Text = CurrentText
                GlobBSImportFile = CurrentText
                PathSelected = GetPathOnly(GlobBSImportFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the chosen map file as the current one without loading it; RowMapChanged notes that
    ''' it was picked here.
    ''' </summary>
    Private Sub cmdBrowseRowMap_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseRowMap.Click
        Dim oFileDialog As New OpenFileDialog
        Dim FileName As String
        oFileDialog.InitialDirectory = GlobDataPath
        oFileDialog.Filter = "SRM files (*.SRM)|*.SRM"

        If oFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileName = oFileDialog.FileName
            If FileName <> "" Then
                txtRowMapFileName.Text = FileName
                GlobRowMapFileName = FileName
                RowMapChanged = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the import balance checks for one column of the matrix passed in, prepends a pass/fail
    ''' report to the control's text, and returns the number of failed checks. The check row names
    ''' and the tolerance come from the ImportChecks section of the model's control file.
    ''' </summary>
    Private Function WriteOutImportCheck(ByVal Source As System.Windows.Forms.Control, ByVal hMatrixSales As Long, ByVal CYActMon As Integer) As Integer
        Dim CellValue As Double
        Dim iCheck As Integer
        Dim TempStr As String
        Dim RowNum, DashPos As Integer
        Dim ControlFN, SectionName As String
        Dim CheckRowNames() As String
        Dim NumChecks As Integer, iNumSects As Integer
        Dim CheckLimit As Double = 3
        Dim ColName As String
        Dim CheckValues() As Double
        Dim NumFailed As Integer
        Dim ReportText As String

        ControlFN = GetControlFileName(GlobModelName)
        SectionName = "ImportChecks"
        TempStr = ReadINIString(SectionName, "NumChecks", ControlFN, iNumSects)
        ' Without a NumChecks entry, five standard check rows and the default limit of 3 are used.
        ' Check arrays are one-based and slot 0 stays unused.
        If TempStr = "" Then
            NumChecks = 5
            ReDim CheckRowNames(NumChecks)
            ReDim CheckValues(NumChecks)
            CheckRowNames(1) = "Net Income - Check"
            CheckRowNames(2) = "Balance - Check"
            CheckRowNames(3) = "Total Assets - Check"
            CheckRowNames(4) = "Total Liabilities - Check"
            CheckRowNames(5) = "Total Equity - Check"
        Else
            NumChecks = CInt(TempStr)
            ReDim CheckRowNames(NumChecks)
            ReDim CheckValues(NumChecks)
            TempStr = ReadINIString(SectionName, "CheckLimit", ControlFN, iNumSects)
            If TempStr <> "" Then CheckLimit = CDbl(TempStr)
            For iCheck = 1 To NumChecks
                CheckRowNames(iCheck) = ReadINIString(SectionName, "CheckRow" & Format(iCheck), ControlFN, iNumSects)
            Next
        End If
        ' This count is replaced by the failure count before returning, so callers get NumFailed.
        WriteOutImportCheck = NumChecks

        ColName = GetAPIString(GetColName(hMatrixSales, CYActMon))
        ReportText = "  Import Checks for: " & ColName
        NumFailed = 0
        For iCheck = 1 To NumChecks
            RowNum = GetRowNum(hMatrixSales, CheckRowNames(iCheck))
            ' Check rows missing from the matrix are skipped with no report line, so the numbers
            ' shown can have gaps.
            If RowNum > 0 Then
                GetCell(hMatrixSales, CellValue, RowNum, CYActMon)
                CheckValues(iCheck) = CellValue
                DashPos = InStrRev(CheckRowNames(iCheck), "-")
                TempStr = CheckRowNames(iCheck)
                ' Cuts the name just before the space in front of its last dash. For "Net Income -
                ' Check" the dash is at 12, and Mid(name, 1, 10) gives "Net Income".
                If DashPos > 0 Then TempStr = Mid(CheckRowNames(iCheck), 1, DashPos - 2)
                ' Fails when the absolute value exceeds the limit: with limit 3, 2.5 passes and -4
                ' fails. Format "#,###" prints 1234.6 as "1,235".
                If Math.Abs(CellValue) > CheckLimit Then
                    ReportText = ReportText & vbCrLf & "  " & Format(iCheck) & ". " & TempStr & ":  Out of Bal " & Format(CellValue, "#,###")
                    NumFailed = NumFailed + 1
                Else
                    ReportText = ReportText & vbCrLf & "  " & Format(iCheck) & ". " & TempStr & ":  PASSED"
                End If
            End If
        Next
        ' New reports go above the control's existing text, so the latest run is shown first;
        ' Refresh repaints it at once.
        Source.Text = ReportText & vbCrLf & vbCrLf & Source.Text
        WriteOutImportCheck = NumFailed
        Source.Refresh()
    End Function

End Class
