Option Compare Text
Imports System.IO
Partial Public Class frmReports
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets the tooltip and also shows it at once, so the hint appears on the first hover without
    ''' waiting for the tooltip's own delay.
    ''' </summary>
    Private Sub pictPrint_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictPrint.MouseHover
        Dim ButtonName As String
        ButtonName = "Print Report."
        ToolTip1.SetToolTip(pictPrint, ButtonName)
        ToolTip1.Show(ButtonName, pictPrint)
    End Sub

    ''' <summary>
    ''' Puts the package buttons back to the normal GoColor background with GoTextColor text.
    ''' </summary>
    Private Sub ResetRPKButtons()
        cmdDeleteRPK.BackColor = GoColor
        cmdInsertDividerRPK.BackColor = GoColor
        cmdRunRPK.BackColor = GoColor
        cmdDeleteRPK.ForeColor = GoTextColor
        cmdInsertDividerRPK.ForeColor = GoTextColor
        cmdRunRPK.ForeColor = GoTextColor
    End Sub
    ''' <summary>
    ''' Gives the two run buttons GoColor text on a GoTextColor background, which is the inverse of
    ''' the pairing used by the other reset methods.
    ''' </summary>
    Private Sub ResetOtherButtons()
        cmdRunByRow.ForeColor = GoColor
        cmdRunByCol.ForeColor = GoColor
        cmdRunByRow.BackColor = GoTextColor
        cmdRunByCol.BackColor = GoTextColor
    End Sub
    ''' <summary>
    ''' First sets every type button to the Go colours and hides all three option groups, then
    ''' lights up only the button and group matching GlobReportType, so exactly one group is ever
    ''' visible afterwards. An unrecognised type leaves all three hidden.
    ''' </summary>
    Private Sub ResetReportTypeButtons()
        cmdNormal.BackColor = GoColor
        cmdNormal.ForeColor = GoTextColor
        cmdByRow.BackColor = GoColor
        cmdByRow.ForeColor = GoTextColor
        cmdByCol.BackColor = GoColor
        cmdByCol.ForeColor = GoTextColor
        gboxNormal.Visible = False
        gboxByRow.Visible = False
        gBoxByCol.Visible = False
        Select Case GlobReportType
        Case "Normal"
            gboxNormal.Visible = True
            cmdNormal.BackColor = GoneColor
            cmdNormal.ForeColor = GoneTextColor
            lblRepBodyFile.Text = "Row Set File:"
            lblColSetFile.Text = "Column Set File:"
            ' Each branch reloads the month combos for the chosen type, so the combo contents
            ' follow the report type rather than keeping earlier entries.
            LoadAsOfMonthCombos(GlobReportType)
        Case "ByRow"
            gboxByRow.Visible = True
            cmdByRow.BackColor = GoneColor
            cmdByRow.ForeColor = GoneTextColor
            lblRepBodyFile.Text = "Row Name:"
            lblColSetFile.Text = "Column Set File:"
            LoadAsOfMonthCombos(GlobReportType)
            ' ByRow reuses whatever consolidation list file is already in GlobConsolListFileName,
            ' while ByCol below first re-reads it for the current model, so switching to ByCol can
            ' replace a file picked earlier with the browse button.
            txtSCLFileNameByRow.Text = GlobConsolListFileName
            spinFirstLevelByRow.Value = 0
            ' The level range always starts at 0 and runs to the deepest level found in the list
            ' file, so each type switch discards any range the user had set.
            spinLastLevelByRow.Value = GetMaxLevel(GlobConsolListFileName)
            optNodesFirstByROw.Checked = True
        Case "ByCol"
            gBoxByCol.Visible = True
            cmdByCol.BackColor = GoneColor
            cmdByCol.ForeColor = GoneTextColor
            lblRepBodyFile.Text = "Row Set File:"
            lblColSetFile.Text = "Column Set File:"
            LoadAsOfMonthCombos(GlobReportType)
            GlobConsolListFileName = GetGlobConsolListFileName(GlobModelName)
            txtSCLFileNameByCol.Text = GlobConsolListFileName
            spinFirstLevelByCol.Value = 0
            spinLastLevelByCol.Value = GetMaxLevel(GlobConsolListFileName)
            optNodesFirstByCol.Checked = True
            ' Column layout values come from the shared settings, so ByCol always opens with the
            ' stored columns-per-page and width rather than the last values typed on this form.
            spinColumnsPerPageByCol.Value = GlobColumnsPerPage
            spinColumnWidthByCol.Value = GlobByColWidth

        End Select

    End Sub
    ''' <summary>
    ''' Each type button follows the same order: store the type, reload the report and column-set
    ''' lists for it, restyle the buttons and groups, then run the resize handler so the layout fits
    ''' the group now showing.
    ''' </summary>
    Private Sub cmdNormal_Click(sender As Object, e As EventArgs) Handles cmdNormal.Click
        GlobReportType = "Normal"
        LoadReportBodies(GlobReportType)
        LoadColsets(GlobReportType)
        ResetReportTypeButtons()
        ' The report list edit button is offered for Normal and ByCol but hidden for ByRow.
        cmdEditRepList.Visible = True
        frmReports_Resize(sender, e)
    End Sub
    Private Sub cmdByRow_Click(sender As Object, e As EventArgs) Handles cmdByRow.Click
        GlobReportType = "ByRow"
        LoadReportBodies(GlobReportType)
        LoadColsets(GlobReportType)
        ResetReportTypeButtons()
        cmdEditRepList.Visible = False
        frmReports_Resize(sender, e)
    End Sub

    Private Sub cmdByCol_Click(sender As Object, e As EventArgs) Handles cmdByCol.Click
        GlobReportType = "ByCol"
        LoadReportBodies(GlobReportType)
        LoadColsets(GlobReportType)
        ResetReportTypeButtons()
        cmdEditRepList.Visible = True
        frmReports_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' The chosen order is kept in GlobRowOrder before the buttons are restyled, because
    ''' ResetRowOrderButtons receives it as its argument.
    ''' </summary>
    Private Sub cmdAlpha_Click(sender As Object, e As EventArgs) Handles cmdAlpha.Click
        GlobRowOrder = "Alpha"
        ResetRowOrderButtons(GlobRowOrder)

    End Sub

    Private Sub cmdNatural_Click(sender As Object, e As EventArgs) Handles cmdNatural.Click
        GlobRowOrder = "Natural"
        ResetRowOrderButtons(GlobRowOrder)

    End Sub


    Private Sub PrintPreviewControl1_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles PrintPreviewControl1.PreviewKeyDown

    End Sub

    ''' <summary>
    ''' Turns the picked entry into a month counted from the month after the fiscal year end,
    ''' treating the 1-based combo position as the month number. With GlobFYEnd = 6, entry 7 gives 7
    ''' - 6 = 1 and entry 6 gives 6 + 12 - 6 = 12. With GlobFYEnd = 12 the position is used
    ''' unchanged.
    ''' </summary>
    Private Sub comboAsOfMonth_SelectedValueChanged(sender As Object, e As EventArgs) Handles comboAsOfMonth.SelectedValueChanged
        Dim tempMonth As Int16
        tempMonth = comboAsOfMonth.SelectedIndex + 1
        If GlobFYEnd = 12 Then
            GlobLastActMonth = tempMonth
        Else
            If tempMonth <= GlobFYEnd Then
                GlobLastActMonth = tempMonth + 12 - GlobFYEnd
            Else
                GlobLastActMonth = tempMonth - GlobFYEnd
            End If
        End If
        ' For the Normal type the preview is refreshed straight away; the ByRow and ByCol combos
        ' below only store the month and wait for their run buttons.
        pictPreview_Click(sender, e)

    End Sub


    ''' <summary>
    ''' After a file is chosen, its path replaces the shared consolidation list file name and the
    ''' level range is reset to run from 0 to that file's maximum level. Cancelling leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub cmdBrowseSCLFileNameByRow_Click(sender As Object, e As EventArgs) Handles cmdBrowseSCLFileNameByRow.Click
        Dim myBrowser As New OpenFileDialog()
        myBrowser.InitialDirectory = GlobDataPath
        myBrowser.Filter = "Consolidation List Files (*.SCL)|*.SCL"
        myBrowser.RestoreDirectory = True

        If myBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtSCLFileNameByRow.Text = myBrowser.FileName
            GlobConsolListFileName = txtSCLFileNameByRow.Text
            spinFirstLevelByRow.Value = 0
            spinLastLevelByRow.Value = GetMaxLevel(GlobConsolListFileName)
        End If

    End Sub

    ''' <summary>
    ''' Does the same as the ByRow browse but fills the ByCol text box and spinners; both write the
    ''' same shared file name.
    ''' </summary>
    Private Sub cmdBrowseSCLFileNameByCol_Click(sender As Object, e As EventArgs) Handles cmdBrowseSCLFileNameByCol.Click
        Dim myBrowser As New OpenFileDialog()
        myBrowser.InitialDirectory = GlobDataPath
        myBrowser.Filter = "Consolidation List Files (*.SCL)|*.SCL"
        myBrowser.RestoreDirectory = True

        If myBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtSCLFileNameByCol.Text = myBrowser.FileName
            GlobConsolListFileName = txtSCLFileNameByCol.Text
            spinFirstLevelByCol.Value = 0
            spinLastLevelByCol.Value = GetMaxLevel(GlobConsolListFileName)
        End If

    End Sub

    ''' <summary>
    ''' The run buttons do no work of their own and go through the same preview routine as the
    ''' picture box.
    ''' </summary>
    Private Sub cmdRunByRow_Click(sender As Object, e As EventArgs) Handles cmdRunByRow.Click
        pictPreview_Click(sender, e)
    End Sub

    Private Sub spinFirstLevelByCol_ValueChanged(sender As Object, e As EventArgs) Handles spinFirstLevelByCol.ValueChanged

    End Sub

    Private Sub cmdRunByCol_Click(sender As Object, e As EventArgs) Handles cmdRunByCol.Click
        pictPreview_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Uses the same fiscal month conversion as comboAsOfMonth, but does not refresh the preview.
    ''' </summary>
    Private Sub comboMonthByCol_SelectedValueChanged(sender As Object, e As EventArgs) Handles comboMonthByCol.SelectedValueChanged
        Dim tempMonth As Int16

        tempMonth = comboMonthByCol.SelectedIndex + 1
        If GlobFYEnd = 12 Then
            GlobLastActMonth = tempMonth
        Else
            If tempMonth <= GlobFYEnd Then
                GlobLastActMonth = tempMonth + 12 - GlobFYEnd
            Else
                GlobLastActMonth = tempMonth - GlobFYEnd
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same fiscal month conversion again, for the ByRow combo; the preview waits for
    ''' cmdRunByRow.
    ''' </summary>
    Private Sub comboAsOfMonthByRow_SelectedValueChanged(sender As Object, e As EventArgs) Handles comboAsOfMonthByRow.SelectedValueChanged
        Dim tempMonth As Int16

        tempMonth = comboAsOfMonthByRow.SelectedIndex + 1
        If GlobFYEnd = 12 Then
            GlobLastActMonth = tempMonth
        Else
            If tempMonth <= GlobFYEnd Then
                GlobLastActMonth = tempMonth + 12 - GlobFYEnd
            Else
                GlobLastActMonth = tempMonth - GlobFYEnd
            End If
        End If
    End Sub

    ''' <summary>
    ''' Offers to save pending changes to the current package path before another package is opened,
    ''' so a "No" answer discards them. The flag is cleared only after a new file is actually
    ''' loaded, so cancelling the open dialog keeps the unsaved state.
    ''' </summary>
    Private Sub cmdOpenPackage_Click(sender As Object, e As EventArgs)
        If NeedToSaveRPK = -1 Then
            If MessageBox.Show("Report Package (.RPK) has changed.  Save changes?", "Need to Save RPK File",
           MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                SaveRPKFile(GlobDefReportPackage)
            End If
        End If
        Dim myBrowser As New OpenFileDialog()
        myBrowser.InitialDirectory = GlobUserPath
        myBrowser.Filter = "Report Package(*.RPK)|*.RPK"
        myBrowser.RestoreDirectory = True
        If myBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            GlobDefReportPackage = myBrowser.FileName
            GetRPKFile(GlobDefReportPackage, -1, 0)
            NeedToSaveRPK = 0
        End If
    End Sub
    ''' <summary>
    ''' Opens NumToInsert blank rows at Row in GlobRPKArray, whose first dimension holds 28 fields
    ''' (0 to 27) and whose second holds the rows. The array is grown by ReDim Preserve, which can
    ''' only resize that last dimension. Rows are then copied from the bottom up so no source row is
    ''' overwritten before it has been read. Example: with 5 rows, inserting 2 at row 1 makes the
    ''' count 7, copies rows 5 down to 1 into 7 down to 3, then blanks rows 1 and 2. With
    ''' NumToInsert = 0, every copy is onto itself and no row is blanked.
    ''' </summary>
    Private Sub InsertRowRPKArray(Row As Int16, NumToInsert As Int16)
        Dim i As Int16
        Dim j As Int16
        GlobNumGridRPKRows = GlobNumGridRPKRows + NumToInsert
        ReDim Preserve GlobRPKArray(27, GlobNumGridRPKRows)
        For j = GlobNumGridRPKRows To Row + NumToInsert Step -1
            For i = 0 To 27 'Shift the rows down
                GlobRPKArray(i, j) = GlobRPKArray(i, j - NumToInsert)
            Next i
        Next j

        For j = Row To Row + NumToInsert - 1 'Blank-out the rows
            For i = 0 To 27
                GlobRPKArray(i, j) = ""
            Next i
        Next j
    End Sub
    ''' <summary>
    ''' Removes one row by moving every later row up one place; the array is not shrunk, so only
    ''' GlobNumGridRPKRows marks where the data ends. Example: with 5 rows, deleting row 2 makes the
    ''' count 4 and copies rows 3 to 5 into 2 to 4. When the deleted row is at or past the new
    ''' count, no rows are moved and the smaller count alone drops it.
    ''' </summary>
    Private Sub DeleteRowRPKArray(Row As Int16)
        Dim i As Int16
        Dim j As Int16
        GlobNumGridRPKRows = GlobNumGridRPKRows - 1
        If Row < GlobNumGridRPKRows Then
            For j = Row To GlobNumGridRPKRows
                For i = 0 To 27
                    GlobRPKArray(i, j) = GlobRPKArray(i, j + 1)
                Next i
            Next j
        End If
    End Sub

    ''' <summary>
    ''' Shows the modal insert dialog, then reads back the choice it left in GlobAddNewStr and
    ''' related shared values. Each case inserts a grid row above the current row and the same row
    ''' in GlobRPKArray, keeping grid row index and array row index aligned. Array field 0 holds the
    ''' entry type, while grid cell 0 later gets a picture.
    ''' </summary>
    Private Sub cmdInsertRPK_Click(sender As Object, e As EventArgs) Handles cmdInsertDividerRPK.Click
        Dim RowPick As Int16
        Dim ColPick As Int16

        'Take the returnvalue from frmInsertRPK and deal with it

        Dim MyInsFilePath As String
        Dim NumReportsStr As String
        Dim NumReports As Int16
        ' These locals hide the class fields ColSetTitle and ByPassColSets inside this method, so
        ' the assignments below never touch the class arrays.
        Dim ColSetTitle As String
        Dim ReportType As String
        Dim FileName As String
        Dim ByPassColSets As String
        Dim i As Int16
        Dim GlobInsType As String = ""
        Dim BitMapFN As String = ""

        frmInsertRPK.ShowDialog()

        ' An empty GlobAddNewStr means the dialog produced nothing, so no row is added; the row
        ' heights and counter label below are still refreshed.
        If GlobAddNewStr <> "" Then

            ' Option Compare Text makes these case labels match regardless of letter case.
            Select Case GlobAddNewStr

                Case "Title Page"
                    RowPick = gridReportPackage.CurrentRow.Index
                    gridReportPackage.Rows.Insert(RowPick, 1)
                    InsertRowRPKArray(RowPick, 1)
                    ColPick = 0
                    GlobRPKArray(ColPick, RowPick) = GlobAddNewStr
                    ColPick = 1
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = GlobTitle1
                    GlobRPKArray(ColPick, RowPick) = GlobTitle1
                    ColPick = 2
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = GlobTitle2
                    GlobRPKArray(ColPick, RowPick) = GlobTitle2
                    ColPick = 5
                    ' Field 5 is set to "1" for title pages, dividers, includes and the current
                    ' report.
                    GlobRPKArray(ColPick, RowPick) = "1"
                    NeedToSaveRPK = True
                    GlobInsType = GlobAddNewStr

                Case "DIVIDER"
                    RowPick = gridReportPackage.CurrentRow.Index
                    gridReportPackage.Rows.Insert(RowPick, 1)
                    InsertRowRPKArray(RowPick, 1)
                    ColPick = 0
                    GlobRPKArray(ColPick, RowPick) = GlobAddNewStr
                    ColPick = 1
                    ' The path is stored with a "<UserPath>" token in front of the name instead of
                    ' the full folder path; Matrix entries use "<DataPath>" instead.
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = "<UserPath>" & GlobInsertStr
                    GlobRPKArray(ColPick, RowPick) = "<UserPath>" + GlobInsertStr
                    ColPick = 5
                    GlobRPKArray(ColPick, RowPick) = "1"
                    ColPick = 6
                    GlobRPKArray(ColPick, RowPick) = ""
                    NeedToSaveRPK = True
                    GlobInsType = GlobAddNewStr

                Case "TOC"
                    RowPick = gridReportPackage.CurrentRow.Index
                    gridReportPackage.Rows.Insert(RowPick, 1)
                    InsertRowRPKArray(RowPick, 1)
                    ColPick = 0
                    GlobRPKArray(ColPick, RowPick) = GlobAddNewStr
                    GlobInsType = GlobAddNewStr
                    ColPick = 1
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = "Table of Contents"
                    NeedToSaveRPK = True

                ' Splices a whole saved package in at the current row. The number of entries comes
                ' from NumReports in section RepPack1 of that package file, and a missing value
                ' gives 0 rows. Row 0 is moved to 1, so a spliced package never goes above the
                ' first row. GetRPKFile is then called on that file after the blank rows are
                ' opened.
                Case "Insert"
                    GlobLastRowPicked = gridReportPackage.CurrentRow.Index + 1
                    MyInsFilePath = GlobUserPath & GlobInsertStr
                    NumReportsStr = ReadINIString("RepPack1", "NumReports", MyInsFilePath, 0)
                    NumReports = 0
                    If NumReportsStr <> "" Then
                        NumReports = CShort(NumReportsStr)
                    End If
                    RowPick = gridReportPackage.CurrentRow.Index
                    If RowPick = 0 Then
                        RowPick = 1
                    End If
                    If NumReports > 0 Then
                        gridReportPackage.Rows.Insert(RowPick, NumReports)
                    End If
                    InsertRowRPKArray(RowPick, NumReports)

                    GetRPKFile(MyInsFilePath, 0, 0)
                    NeedToSaveRPK = True

                Case "Include"
                    RowPick = gridReportPackage.CurrentRow.Index
                    gridReportPackage.Rows.Insert(RowPick, 1)
                    InsertRowRPKArray(RowPick, 1)
                    ColPick = 0
                    GlobRPKArray(ColPick, RowPick) = GlobAddNewStr
                    ColPick = 4
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = "<UserPath>" & GlobInsertStr
                    GlobRPKArray(ColPick, RowPick) = "<UserPath>" + GlobInsertStr
                    ColPick = 5
                    GlobRPKArray(ColPick, RowPick) = "1"
                    ColPick = 6
                    GlobRPKArray(ColPick, RowPick) = ""
                    NeedToSaveRPK = True
                    GlobInsType = GlobAddNewStr

                ' Builds a Normal entry from what is currently selected on the form. The list
                ' indices are made 1-based to form the INI keys, so the third column set is read
                ' as "ColSetName3". The keys are read from the model's control file.
                Case "CURRENT REPORT"
                    Dim myReportName, ColSetFileName, RepBodyFileName As String
                    Dim ColSetNum, RepNum As Int16
                    Dim ColSetOptStr As String = "Colsets"
                    Dim RepListOptStr As String = "Reports"
                    Dim tempFile As String = GetControlFileName(GlobModelName)
                    RowPick = gridReportPackage.CurrentRow.Index
                    gridReportPackage.Rows.Insert(RowPick, 1)
                    InsertRowRPKArray(RowPick, 1)
                    RepBodyFileName = txtRepBodyFile.Text
                    ColSetTitle = txtColSetFile.Text
                    ColSetNum = listColSet.SelectedIndex + 1
                    ReadINIString(ColSetOptStr, ("ColSetTitle" & Format(ColSetNum, "")), tempFile, 0)
                    ColSetFileName = ReadINIString(ColSetOptStr, ("ColSetName" & Format(ColSetNum, "")), tempFile, 0)
                    RepNum = listReports.SelectedIndex + 1
                    ByPassColSets = ReadINIString(RepListOptStr, ("ByPassColSets" & Format(RepNum, "")), tempFile, 0)
                    myReportName = ReadINIString(RepListOptStr, ("RepName" & Format(RepNum, "")), tempFile, 0)
                    ' A report marked ByPassColSets "Yes" is stored with no column set file or
                    ' title, and that empty title later selects the "NoColSet" picture.
                    If ByPassColSets = "Yes" Then
                        ColSetFileName = ""
                        ColSetTitle = ""
                    End If
                    'Defaults (for now)
                    ColPick = 0
                    ReportType = "Normal"
                    GlobRPKArray(ColPick, RowPick) = ReportType
                    ColPick = 1
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = myReportName
                    GlobRPKArray(ColPick, RowPick) = myReportName
                    ColPick = 2
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = ColSetFileName
                    GlobRPKArray(ColPick, RowPick) = ColSetFileName
                    ColPick = 4
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = RepBodyFileName
                    GlobRPKArray(ColPick, RowPick) = RepBodyFileName
                    ColPick = 5
                    GlobRPKArray(ColPick, RowPick) = "1"
                    ColPick = 6
                    ' The title is shown in grid cell 5 but stored in array field 6, so grid
                    ' columns and array fields do not line up one to one for this entry.
                    gridReportPackage.Rows(RowPick).Cells(5).Value = ColSetTitle
                    GlobRPKArray(ColPick, RowPick) = ColSetTitle
                    NeedToSaveRPK = True
                    GlobInsType = "Normal"
                    If ColSetTitle = "" Then
                        BitMapFN = "NoColSet"
                    Else
                        BitMapFN = "Normal"
                    End If
                ' Adds a row only when GlobDidOK is True; otherwise nothing is inserted and the
                ' image step below finds no GlobInsType.
                Case "Graph Control"
                    If GlobDidOK = True Then
                        RowPick = gridReportPackage.CurrentRow.Index
                        gridReportPackage.Rows.Insert(RowPick, 1)
                        InsertRowRPKArray(RowPick, 1)
                        ColPick = 0
                        GlobRPKArray(ColPick, RowPick) = GlobAddNewStr
                        ColPick = 1
                        gridReportPackage.Rows(RowPick).Cells(ColPick).Value = GlobTitle1
                        GlobRPKArray(ColPick, RowPick) = GlobTitle1
                        ColPick = 2
                        gridReportPackage.Rows(RowPick).Cells(ColPick).Value = GlobTitle2
                        GlobRPKArray(ColPick, RowPick) = GlobTitle2
                        ColPick = 3
                        gridReportPackage.Rows(RowPick).Cells(ColPick).Value = Format(GlobMaxGraphsOnPage)
                        GlobRPKArray(ColPick, RowPick) = Format(GlobMaxGraphsOnPage)
                        ColPick = 4
                        ' The title margin percentage is stored as a whole number, since CInt
                        ' rounds it before formatting.
                        GlobRPKArray(ColPick, RowPick) = Format(CInt(GlobTitleMarginPCT))
                        ColPick = 6
                        ' ReportType is reused here only as scratch space for the "Yes"/"No" text
                        ' of the three graph flags in fields 6 to 8.
                        If GlobIncludeLogoOnGraphs = True Then
                            ReportType = "Yes"
                        Else
                            ReportType = "No"
                        End If
                        GlobRPKArray(ColPick, RowPick) = ReportType
                        ColPick = 7
                        If GlobShowingNotes = True Then
                            ReportType = "Yes"
                        Else
                            ReportType = "No"
                        End If
                        GlobRPKArray(ColPick, RowPick) = ReportType
                        ColPick = 8
                        If GlobDoing4QuadSpecial = True Then
                            ReportType = "Yes"
                        Else
                            ReportType = "No"
                        End If
                        GlobRPKArray(ColPick, RowPick) = ReportType
                        NeedToSaveRPK = True
                        ' The image key carries the graphs-per-page count, for example "Graph
                        ' Control-4" when four graphs fit on a page.
                        GlobInsType = GlobAddNewStr & "-" & Format(GlobMaxGraphsOnPage)
                    End If
                Case "Matrix"
                    RowPick = gridReportPackage.CurrentRow.Index
                    gridReportPackage.Rows.Insert(RowPick, 1)
                    InsertRowRPKArray(RowPick, 1)
                    ColPick = 0
                    GlobRPKArray(ColPick, RowPick) = GlobAddNewStr
                    ColPick = 3
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = "<DataPath>" & GlobInsertStr
                    GlobRPKArray(ColPick, RowPick) = "<DataPath>" + GlobInsertStr
                    NeedToSaveRPK = True
                    GlobInsType = GlobAddNewStr
                Case "Automator"
                    RowPick = gridReportPackage.CurrentRow.Index
                    gridReportPackage.Rows.Insert(RowPick, 1)
                    InsertRowRPKArray(RowPick, 1)
                    ColPick = 0
                    GlobRPKArray(ColPick, RowPick) = GlobAddNewStr
                    ColPick = 3
                    gridReportPackage.Rows(RowPick).Cells(ColPick).Value = "<UserPath>" & GlobInsertStr
                    GlobRPKArray(ColPick, RowPick) = "<USerPath>" & GlobInsertStr
                    NeedToSaveRPK = True
                    GlobInsType = GlobAddNewStr
            End Select


            ' Spliced packages are skipped here. Every other type looks up a picture by
            ' GlobInsType and BitMapFN and places it in grid cell 0 of the new row, but only when
            ' a file name comes back and that file exists.
            If GlobAddNewStr <> "Insert" Then
                FileName = GetRPKImageFile(GlobInsType, BitMapFN, "", "")
                If FileName <> "" Then
                    If FileExists(FileName) Then
                        Dim img As Image = System.Drawing.Image.FromFile(FileName)
                        gridReportPackage.Rows(RowPick).Cells(0).Value = img
                    End If
                End If
            End If
        End If
        ' Every row, not just the new ones, is set to height 60 and renumbered with a 1-based
        ' header, because inserting shifts the numbers of all rows below.
        For i = 0 To gridReportPackage.Rows.Count - 1
            gridReportPackage.Rows(i).Height = 60
            gridReportPackage.Rows(i).HeaderCell.Value = Format(i + 1)
        Next i

        ' The counter shows the 1-based MasterGridRow against the package row count, for example
        ' "3 / 10".
        lblNumReports.Text = Format(MasterGridRow + 1) + " / " + Format(GlobNumGridRPKRows)
    End Sub

End Class
