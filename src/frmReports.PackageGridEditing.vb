Option Compare Text

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads each selected graph's settings from GlobRPKIncludeFilename and writes them into new
    ''' rows placed at the current grid row. The grid and GlobRPKArray stay aligned row for row.
    ''' </summary>
    Private Sub InsertTheGraphs()
        '******************************************************************
        'purpose: load an array with the graphs that were requested from a called data entry form by the user
        'called by: cmdInsertGraphs_Click
        'calls:
        'tables:
        '
        '
        '******************************************************************

        Dim TempName As String
        Dim TempValue As String
        Dim GraphNumber As Short
        Dim BlankChar As Short
        Dim Row As Short
        Dim TempDoc As String
        Dim NumGraphsToAdd As Short
        Dim InsertAtRow As Short
        Dim FullDocFileName As String
        Dim TempTracker As String = ""

        '*****set up which graphs to add*****
        NumGraphsToAdd = UBound(GlobRPKNumSelected)
        ' All settings for the selected graphs come from this one include file; only the key name
        ' changes per graph and per setting.
        FullDocFileName = GlobRPKIncludeFilename
        '****insert a space in the array and on the form****
        InsertAtRow = gridReportPackage.CurrentRow.Index
        ' Selections are read from index 1, so the upper bound of GlobRPKNumSelected is the number
        ' of graphs. Rows.Insert puts that many blank rows at the current index and pushes that
        ' row down: with the current row at 4 and two graphs, the new rows are 4 and 5 and the old
        ' row 4 becomes 6.
        gridReportPackage.Rows.Insert(InsertAtRow, NumGraphsToAdd)
        ' The array gets the same gap at the same index, so the loop below can fill grid cells and
        ' array slots with one row number.
        InsertRowRPKArray(InsertAtRow, NumGraphsToAdd)
        '*****loop for requested graphs******

        For Row = 1 To NumGraphsToAdd
            ' Each selection is a graph number that suffixes every key read below. Graph 3 reads
            ' "GraphType3", "RowName3" and so on; Format with no pattern gives plain digits.
            GraphNumber = GlobRPKNumSelected(Row)
            '*****graph type*****

            TempName = "GraphType" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            ' Slot 1 takes the graph type. It is kept in the array only and is not shown in the
            ' grid.
            GlobRPKArray(1, InsertAtRow) = TempValue
            TempTracker = TempTracker & "-" & TempValue

            '*****graph title*****
            TempName = "RowName" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            ' Grid cells 1 to 5 take array slots 2, 3, 5, 6 and 7 (title, anchor row, period,
            ' size, budget). UpdateGRaphGridRow uses the same mapping when it refreshes a row.
            gridReportPackage.Rows(InsertAtRow).Cells(1).Value = TempValue
            GlobRPKArray(2, InsertAtRow) = TempValue

            '*****anchor row name*****
            TempName = "AnchorRowName" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            gridReportPackage.Rows(InsertAtRow).Cells(2).Value = TempValue
            GlobRPKArray(3, InsertAtRow) = TempValue

            '*****change view*****
            TempName = "ViewState" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            ' The view state goes to slot 4 only. Slot 4 and slots 8 to 20 below live only in the
            ' array, not in the grid.
            GlobRPKArray(4, InsertAtRow) = TempValue

            '*****graph period*****
            TempName = "PeriodType" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            gridReportPackage.Rows(InsertAtRow).Cells(3).Value = TempValue
            GlobRPKArray(5, InsertAtRow) = TempValue

            '*****size of when to insert*****
            TempName = "SmallMediumLarge" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            gridReportPackage.Rows(InsertAtRow).Cells(4).Value = TempValue
            GlobRPKArray(6, InsertAtRow) = TempValue

            '*****budget show*****
            TempName = "ActProjBud" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            gridReportPackage.Rows(InsertAtRow).Cells(5).Value = TempValue
            GlobRPKArray(7, InsertAtRow) = TempValue

            ' Under Option Compare Text this test ignores case, so "bud" matches as well.
            If TempValue = "Bud" Then
                TempTracker = TempTracker & "-" & TempValue
            End If


            '*****budget insert name*****
            TempName = "BudType" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            ' Slots 8 through 20 are filled in a fixed order that other code indexes by number;
            ' for example, UpdateGRaphGridRow reads slot 14 for the moving average. Changing the
            ' order would shift what those readers see.
            GlobRPKArray(8, InsertAtRow) = TempValue
            '*****first column name****
            TempName = "FirstColName" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(9, InsertAtRow) = TempValue

            '*****last column name*****
            TempName = "LastColName" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(10, InsertAtRow) = TempValue

            '*****by column number*****
            TempName = "ByColNum" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(11, InsertAtRow) = TempValue

            '*****by row name*****
            TempName = "ByRowName" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(12, InsertAtRow) = TempValue

            '*****consol list file name*****
            TempName = "ConsolListFileName" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(13, InsertAtRow) = TempValue

            '*****moving avg*****
            TempName = "ChartingMovAvg" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(14, InsertAtRow) = TempValue

            '*****dual scale*****
            TempName = "UsingDualScale" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(15, InsertAtRow) = TempValue
            '*****daily rollup*****
            TempName = "DailyRollState" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(16, InsertAtRow) = TempValue

            '*****lag number*****
            TempName = "LagNum" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(17, InsertAtRow) = TempValue


            '*****lock scale*****
            TempName = "Lockscale" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(18, InsertAtRow) = TempValue

            '*****old forecasting*****
            TempName = "OldForecast" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(19, InsertAtRow) = TempValue

            '*****target first*****
            TempName = "TargetFirst" & Format(GraphNumber)
            TempValue = ReadINIString(FullDocFileName, TempName, RepPackFile, BlankChar)
            GlobRPKArray(20, InsertAtRow) = TempValue

            ' Moves on so the next selected graph fills the next inserted row, keeping graphs in
            ' the order they were selected.
            InsertAtRow = InsertAtRow + 1
        Next Row

        '***********

    End Sub

    ''' <summary>
    ''' Removes the current row from both the grid and GlobRPKArray, then renumbers the row headers.
    ''' </summary>
    Private Sub cmdDeleteRPK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteRPK.Click
        '******************************************************************
        'purpose: delete a row in the report list of a RPK file
        'called by: 
        'calls: DeleteRowRPKArray
        'tables:
        '******************************************************************
        Dim Row As Short
        Dim DeleteRowForArray As Short
        '***** get the row clicked on *****
        DeleteRowForArray = gridReportPackage.CurrentRow.Index
        '*****delete row in row and arrays*****
        If gridReportPackage.CurrentRow.Index < GlobNumGridRPKRows Then
            ' Only rows whose index is below GlobNumGridRPKRows are package entries. On any other
            ' row nothing is removed, though the header loop below still runs.
            gridReportPackage.Rows.Remove(gridReportPackage.CurrentRow)
            ' Uses the index captured before the grid removal, because after Rows.Remove the
            ' CurrentRow refers to a different row.
            DeleteRowRPKArray(DeleteRowForArray)
            ' MasterGridRow is the shared index kept by gridReportPackage_SelectionChanged; the
            ' label shows it one-based against the row count.
            lblNumReports.Text = Format(MasterGridRow + 1, "") & " / " & Format(GlobNumGridRPKRows, "")
            NeedToSaveRPK = -1
        End If
        ' Row headers are one-based, so grid row 0 is labelled "1". The loop covers as many rows
        ' as GlobNumGridRPKRows reports after the delete.
        For Row = 1 To GlobNumGridRPKRows
            gridReportPackage.Rows(Row - 1).HeaderCell.Value = Format(Row, "")
        Next Row

    End Sub

    Private Sub comboRPK_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboRPK.SelectedIndexChanged

    End Sub

    Private Sub RPKArrayClear()
        ' ReDim without Preserve discards every entry and leaves slots 0 to 27 for a single row at
        ' index 0, which is the empty state a new package starts from.
        ReDim GlobRPKArray(27, 0)
    End Sub

    ''' <summary>
    ''' Either creates a package when "&lt;New Report Package&gt;" is picked, or loads the picked
    ''' name as a file under GlobUserPath.
    ''' </summary>
    Private Sub comboRPK_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboRPK.SelectedValueChanged
        '******************************************************************
        'purpose: when the report package is selected by the user, then load the values into the grid the lis.
        'called by: 
        'calls: GetRPKFile
        'tables:
        'a form -frmNewRPK
        '******************************************************************
        Dim FileName As String
        If DoingLoad = 0 Then 'if doing a load I don't want to trigger this code
            FileName = comboRPK.SelectedItem

            ' The sentinel match ignores case under Option Compare Text.
            If FileName = "<New Report Package>" Then
                GlobInsertStr = "" 'blank values on report names
                ' The dialog reports back through globals: GlobDidOK for confirmation,
                ' GlobInsertStr for the new name and GlobAddNewStr for its description.
                frmNewRPK.ShowDialog()
                If GlobDidOK Then
                    ' Selecting the new item below raises this same event again. DoingLoad makes
                    ' that nested call skip, so it does not try to load a file that has not been
                    ' written yet.
                    DoingLoad = -1
                    comboRPK.Items.Add(GlobInsertStr)
                    ' The path is built by plain concatenation, so GlobUserPath must end with a
                    ' path separator for the result to be a valid path.
                    GlobDefReportPackage = GlobUserPath & GlobInsertStr
                    GlobDefRPKDescription = GlobAddNewStr
                    comboRPK.SelectedIndex = comboRPK.Items.Count - 1
                    DoingLoad = 0
                    '*** Write a RPK file ***
                    WriteINIString(GlobDefReportPackage, "RepPack1", "NumReports", "0")
                    ' After NumReports 0 is written into section "RepPack1" above, the same path is
                    ' recorded as the default package.
                    SaveDefReportPackage(GlobDefReportPackage)
                    GlobLastRowPicked = 0
                    lblNumReports.Text = "0"
                    GlobNumGridRPKRows = 0
                    ' The grid is emptied to match the 0 already put in the label and
                    ' GlobNumGridRPKRows, and GlobRPKArray is reset to match.
                    gridReportPackage.Rows.Clear()
                    gridReportPackage.Rows.Add()
                    gridReportPackage.Rows.Remove(gridReportPackage.CurrentRow)
                    RPKArrayClear() 'clear the RPK array for a new file

                End If

                ' Setting a default form instance to Nothing disposes it, so the next ShowDialog
                ' builds a fresh dialog with empty fields.
                frmNewRPK = Nothing
            Else 'user picked a RPK file
                GlobDefReportPackage = GlobUserPath & FileName
                ' Loading happens only here, on a pick made while DoingLoad is 0.
                GetRPKFile(GlobDefReportPackage, -1, 0)
            End If
        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' The wait cursor covers the write of GlobDefReportPackage, the package currently open.
        Me.Cursor = Cursors.WaitCursor
        SaveRPKFile(GlobDefReportPackage)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAs.Click
        Dim SaveFileDlg As New SaveFileDialog()
        SaveFileDlg.DefaultExt = "*.RPK"
        SaveFileDlg.Filter = "Report Package|*.RPK"
        SaveFileDlg.InitialDirectory = GlobUserPath

        ' Besides OK, a non-empty file name is required; And evaluates both sides.
        If SaveFileDlg.ShowDialog() = DialogResult.OK And SaveFileDlg.FileName.Length > 0 Then
            Me.Cursor = Cursors.WaitCursor
            ' The chosen full path becomes the current package, so later plain saves go to the new
            ' file.
            GlobDefReportPackage = SaveFileDlg.FileName
            SaveRPKFile(GlobDefReportPackage)

            ' Refreshes comboRPK so the newly saved file appears in the list.
            LoadRPKCombo(GlobDefReportPackage, Me.comboRPK)
            Me.Cursor = Cursors.Default

        End If

    End Sub

    Private Sub chkSuppressColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSuppressColor.CheckedChanged
        If chkSuppressColor.Checked Then
            ' -1 and 0 are the values stored in the shared colour-suppression flag.
            GlobDoingColorSuppress = -1
        Else
            GlobDoingColorSuppress = 0
        End If

        ' Re-runs the preview handler so the preview redraws at once with the new colour setting.
        pictPreview_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Loads a package from any folder through a file dialog, then shows its name in comboRPK
    ''' without triggering a second load.
    ''' </summary>
    Private Sub cmdBrowseRPK_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseRPK.Click
        Dim OpenFileDlog As New OpenFileDialog
        Dim FileName As String


        OpenFileDlog.InitialDirectory = GlobUserPath
        OpenFileDlog.Filter = "Report Package Files (*.RPK)|*.RPK"
        OpenFileDlog.RestoreDirectory = True

        If OpenFileDlog.ShowDialog() = DialogResult.OK Then
            GlobDefReportPackage = OpenFileDlog.FileName

            ' The package is loaded before the combo text changes, and only if the picked file
            ' exists.
            If FileExists(GlobDefReportPackage) Then
                GetRPKFile(GlobDefReportPackage, -1, 0)
                FileName = GetFileOnly(GlobDefReportPackage)
                ' Changing the combo text can raise comboRPK_SelectedValueChanged. DoingLoad makes
                ' it skip, so the file is not reloaded from GlobUserPath, which may differ from
                ' the folder picked here.
                DoingLoad = -1
                ' ".RPK" is appended to the bare name so the text has the same form as the combo
                ' items.
                comboRPK.Text = FileName & ".RPK"
                DoingLoad = 0

            End If

        End If

    End Sub

    Private Sub comboRPK_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboRPK.EnabledChanged

    End Sub

    ''' <summary>
    ''' ChangeGraphControl sets this flag from a row's data, so clearing it here stops that setting
    ''' from outliving the form.
    ''' </summary>
    Private Sub frmReports_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'form is closed, so turn off the flag for not printing grid lines.
        GlobDoing4QuadSpecial = False
    End Sub

    Private Sub frmReports_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    Private Sub listReports_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles listReports.MouseUp


    End Sub

    ''' <summary>
    ''' Follows the same new-package steps as the sentinel branch of comboRPK_SelectedValueChanged.
    ''' The difference is that the grid is rebuilt by SetupRPKGrid instead of being cleared, and
    ''' GlobRPKArray is not reset here.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '******************************************************************
        'purpose Create a new report package - get a name
        'called by:
        'calls: SetupRPKGrid
        'tables:
        'a form -frmNewRPK
        '******************************************************************

        GlobInsertStr = "" 'blank values on report names
        frmNewRPK.ShowDialog()
        If GlobDidOK Then
            ' Keeps the selection change below from loading a package file that has not been
            ' written yet.
            DoingLoad = -1
            comboRPK.Items.Add(GlobInsertStr)
            GlobDefReportPackage = GlobUserPath & GlobInsertStr
            GlobDefRPKDescription = GlobAddNewStr
            comboRPK.SelectedIndex = comboRPK.Items.Count - 1
            DoingLoad = 0
            '*** Write a RPK file ***
            WriteINIString(GlobDefReportPackage, "RepPack1", "NumReports", "0")
            ' Records the new path as the default package, as the combo branch does.
            SaveDefReportPackage(GlobDefReportPackage)
            GlobLastRowPicked = 0
            lblNumReports.Text = "0"
            GlobNumGridRPKRows = 0
            SetupRPKGrid()
        End If

    End Sub

    ''' <summary>
    ''' Opens frmEdit for a report file in the current model's folder and passes the full path
    ''' through GlobInsertStr. A missing file opens nothing.
    ''' </summary>
    Private Sub ChangeRepFile(ByVal RepFileName As String)
        Dim FullRepFileName As String

        ' GetModelPath's result is joined directly to the file name, so it must already end with a
        ' separator.
        FullRepFileName = GetModelPath(GlobModelName) & RepFileName

        If FileExists(FullRepFileName) = True Then
            GlobInsertStr = FullRepFileName
            frmEdit.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' For a title-page row, slots 1 and 2 hold the two title lines. They go to frmInsertTitlePage
    ''' through GlobTitle1 and GlobTitle2 and come back only when it reports OK.
    ''' </summary>
    Private Sub ChangeTitlePage(ByVal Row As Short)
        '****************************************************
        'purpose: edit the title page.
        'calls: na
        'called by: cmdEditTitlePage_Click()
        ' 
        '****************************************************
        Dim FileName As String

        ' The dialog receives the package path and the "Update" mode through GlobInsertStr and
        ' GlobAddNewStr.
        GlobInsertStr = GlobDefReportPackage
        GlobAddNewStr = "Update"
        GlobTitle1 = GlobRPKArray(1, Row)
        GlobTitle2 = GlobRPKArray(2, Row)
        '***call a form to edit the title page
        frmInsertTitlePage.ShowDialog()

        If GlobDidOK Then

            ' Copied back only after OK, so Cancel leaves both the array and the grid as they
            ' were.
            GlobRPKArray(1, Row) = GlobTitle1
            GlobRPKArray(2, Row) = GlobTitle2

            '**** change the grid
            gridReportPackage.Rows(Row).Cells(1).Value = GlobTitle1
            ' Title rows show their two lines in cells 1 and 2, unlike graph rows, where cell 1
            ' shows slot 2.
            gridReportPackage.Rows(Row).Cells(2).Value = GlobTitle2

        End If

    End Sub



    ''' <summary>
    ''' Format-control rows use their own slot layout: 1 and 2 are titles, 3 is the maximum graphs
    ''' per page, 4 is the title margin percent, and 6, 7 and 8 are the logo, notes and
    ''' four-quadrant flags stored as "Yes" or "No".
    ''' </summary>
    Private Sub ChangeGraphControl(ByVal Row As Short)
        '****************************************************
        'purpose: used to edit the graph format control record.
        'calls: na
        'called by:  cmdEditGraphFormatControl_Click()
        '
        '****************************************************

        Dim FileName As String

        GlobAddNewStr = "Update"
        FileName = GlobDefReportPackage

        GlobInsertStr = GlobDefReportPackage
        GlobTitle1 = GlobRPKArray(1, Row)
        GlobTitle2 = GlobRPKArray(2, Row)
        ' Values go out through globals that frmInsertGraphFormatControl reads and edits in place.
        GlobMaxGraphsOnPage = GlobRPKArray(3, Row)
        GlobTitleMarginPCT = GlobRPKArray(4, Row)

        ' Any text other than "Yes" (case ignored) counts as No.
        If GlobRPKArray(6, Row) = "Yes" Then
            GlobIncludeLogoOnGraphs = True
        Else
            GlobIncludeLogoOnGraphs = False
        End If

        If GlobRPKArray(7, Row) = "Yes" Then
            GlobShowingNotes = -1
        Else
            GlobShowingNotes = 0
        End If

        If GlobRPKArray(8, Row) = "Yes" Then
            ' This global stays set after the dialog closes, until frmReports_Closing clears it.
            GlobDoing4QuadSpecial = True
        Else
            GlobDoing4QuadSpecial = False
        End If

        frmInsertGraphFormatControl.ShowDialog()

        '**** change the grid
        If GlobDidOK = -1 Then
            ' Nothing below runs unless the dialog set GlobDidOK to -1.
            Dim ColNum As Short
            Dim TempStr As String

            ColNum = 1
            gridReportPackage.Rows(Row).Cells(ColNum).Value = GlobTitle1
            GlobRPKArray(ColNum, Row) = GlobTitle1

            ColNum = 2
            gridReportPackage.Rows(Row).Cells(ColNum).Value = GlobTitle2
            GlobRPKArray(ColNum, Row) = GlobTitle2

            ColNum = 3
            ' Format with an empty pattern gives plain number text, so 4 becomes "4".
            gridReportPackage.Rows(Row).Cells(ColNum).Value = Format(GlobMaxGraphsOnPage, "")
            GlobRPKArray(ColNum, Row) = Format(GlobMaxGraphsOnPage, "")

            ColNum = 4
            ' CInt rounds the margin to a whole number: 12.6 becomes 13, and 12.5 becomes 12 under
            ' banker's rounding. Only the array receives slot 4, not the grid.
            GlobRPKArray(ColNum, Row) = Format(CInt(GlobTitleMarginPCT), "")

            ColNum = 6
            If GlobIncludeLogoOnGraphs = True Then
                TempStr = "Yes"
            Else
                TempStr = "No"
            End If
            ' Flags are written back as "Yes" or "No", the same text the checks above read.
            GlobRPKArray(ColNum, Row) = TempStr

            ColNum = 7
            If GlobShowingNotes = -1 Then
                TempStr = "Yes"
            Else
                TempStr = "No"
            End If
            GlobRPKArray(ColNum, Row) = TempStr

            ColNum = 8
            If GlobDoing4QuadSpecial = True Then
                TempStr = "Yes"
            Else
                TempStr = "No"
            End If
            GlobRPKArray(ColNum, Row) = TempStr

            NeedToSaveRPK = -1
        End If

    End Sub

    ''' <summary>
    ''' Replaces a divider row's page file with one picked from GlobUserPath.
    ''' </summary>
    Private Sub ChangeDivider(ByVal Row As Short)
        '***********************************************************************
        'purpose: add a divider page into the RPK file.
        'called by: cmdInsertDivider_Click
        ' 
        'calls: 
        '***********************************************************************
        Dim ColNum As Short
        Dim FileName As String

        GlobAddNewStr = "DIVIDER"

        Dim OpenFileDlog As New OpenFileDialog

        OpenFileDlog.InitialDirectory = GlobUserPath
        ' The filter lists only .REP files whose names begin with "Divider".
        OpenFileDlog.Filter = "Divider pages (Divider*.Rep)|Divider*.REP"
        OpenFileDlog.RestoreDirectory = True

        If OpenFileDlog.ShowDialog() = DialogResult.OK Then
            GlobInsertStr = GetFileAndExtension(OpenFileDlog.FileName)

            ColNum = 1
            ' Only the file name and extension are kept, behind a "<UserPath>" token in place of
            ' the folder the dialog returned.
            gridReportPackage.Rows(Row).Cells(ColNum).Value = "<UserPath>" & GlobInsertStr
            GlobRPKArray(ColNum, Row) = "<UserPath>" & GlobInsertStr

            ColNum = 5 'number of graphs on each page
            ' A divider also gets a blank size in slot 6 below.
            GlobRPKArray(ColNum, Row) = "1"

            ColNum = 6 'size
            GlobRPKArray(ColNum, Row) = ""

            ' Only a confirmed pick marks the package changed; Cancel leaves the row untouched.
            NeedToSaveRPK = -1
        End If
    End Sub

    ''' <summary>
    ''' Replaces a standalone row's report file with one picked from the model folder, stored in
    ''' slot and cell 4 behind a "&lt;ModelPath&gt;" token.
    ''' </summary>
    Private Sub ChangeStandAlone(ByVal Row As Short)
        '***************************************************
        'purpose: edit the standalone record
        'called by:cmdDeleteReportInReportBook_Click
        'calls: _delete
        '
        '***************************************************
        Dim ColNum As Short
        Dim FileName As String
        Dim ModelPath As String

        GlobAddNewStr = "STANDALONE"

        Dim OpenFileDlog As New OpenFileDialog
        ' The dialog opens in the folder for GlobModelName, the folder the "<ModelPath>" token
        ' stands for.
        ModelPath = GetModelPath(GlobModelName)
        OpenFileDlog.InitialDirectory = ModelPath
        OpenFileDlog.Filter = "Standalone Report Files (*.Rep)|*.REP"
        OpenFileDlog.RestoreDirectory = True

        If OpenFileDlog.ShowDialog() = DialogResult.OK Then
            GlobInsertStr = GetFileAndExtension(OpenFileDlog.FileName)

            ColNum = 4
            gridReportPackage.Rows(Row).Cells(ColNum).Value = "<ModelPath>" & GlobInsertStr
            GlobRPKArray(ColNum, Row) = "<ModelPath>" & GlobInsertStr

            ColNum = 5
            ' Slot 5 is set to "1" and slot 6 blanked, as for divider rows.
            GlobRPKArray(ColNum, Row) = "1"

            ColNum = 6
            GlobRPKArray(ColNum, Row) = ""

            NeedToSaveRPK = -1
        End If

    End Sub

    ''' <summary>
    ''' Replaces a matrix row's .MTX file, stored in slot and cell 3 behind a "&lt;DataPath&gt;"
    ''' token. The dialog opens in GlobDataPath.
    ''' </summary>
    Private Sub ChangeRPKMatrix(ByVal Row As Short)
        '***************************************************
        'purpose: edit a matrix file.
        'called by: cmdInsertMatrix_Click()
        ' 
        'calls: 
        '***************************************************
        Dim ColNum As Short
        Dim FileName As String

        GlobAddNewStr = "Matrix"

        Dim OpenFileDlog As New OpenFileDialog

        OpenFileDlog.InitialDirectory = GlobDataPath
        OpenFileDlog.Filter = "Matrix files (*.MTX)|*.MTX"
        OpenFileDlog.RestoreDirectory = True

        If OpenFileDlog.ShowDialog() = DialogResult.OK Then
            GlobInsertStr = GetFileAndExtension(OpenFileDlog.FileName)

            ColNum = 3
            gridReportPackage.Rows(Row).Cells(ColNum).Value = "<DataPath>" & GlobInsertStr
            ' Only slot 3 and cell 3 change for matrix rows; other slots keep their values.
            GlobRPKArray(ColNum, Row) = "<DataPath>" & GlobInsertStr

            NeedToSaveRPK = -1

        End If

    End Sub

    ''' <summary>
    ''' Replaces an automation row's .RCL file using the same pattern, stored in slot and cell 3
    ''' behind "&lt;UserPath&gt;".
    ''' </summary>
    Private Sub ChangeRPKAutomator(ByVal Row As Short)
        '***************************************************
        'purpose: when you want to add a automator file into the RPK, use this sub.
        'called by: cmdInsertAutomator_Click
        ' 
        'calls: 
        '***************************************************
        Dim ColNum As Short
        Dim FileName As String

        GlobAddNewStr = "Automator"

        Dim OpenFileDlog As New OpenFileDialog

        OpenFileDlog.InitialDirectory = GlobUserPath
        OpenFileDlog.Filter = "Automator files (*.RCL)|*.RCL"
        OpenFileDlog.RestoreDirectory = True

        If OpenFileDlog.ShowDialog() = DialogResult.OK Then
            GlobInsertStr = GetFileAndExtension(OpenFileDlog.FileName)

            ColNum = 3
            gridReportPackage.Rows(Row).Cells(ColNum).Value = "<UserPath>" & GlobInsertStr
            GlobRPKArray(ColNum, Row) = "<UserPath>" & GlobInsertStr

            NeedToSaveRPK = -1
        End If

    End Sub

    Private Sub UpdateGraphRPKArray()

    End Sub


    Private Sub gridReportPackage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridReportPackage.DoubleClick

    End Sub

    Private Sub gridReportPackage_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridReportPackage.CellContentClick

    End Sub

    ''' <summary>
    ''' Toggles the full-screen preview. Entering shrinks the grid panel to 10 pixels and zooms in
    ''' by 0.5; leaving splits the form in half and zooms out by 0.5.
    ''' </summary>
    Private Sub pictFullScreen_Click(sender As Object, e As EventArgs) Handles pictFullScreen.Click
        If DoingFullScreen Then
            pictFullScreen.Visible = True
            pictExitFullScreen.Visible = False
            DoingFullScreen = False
            ' Half the width goes into an Integer property, so an odd width is rounded: 801 gives
            ' 400.5, which banker's rounding makes 400.
            SplitContainer1.SplitterDistance = SplitContainer1.Width / 2
            ' Zoom is lowered only while above 0.5, so 1.5 becomes 1.0 while 0.5 stays as it is.
            If GlobZoomFactor > 0.5 Then
                GlobZoomFactor = GlobZoomFactor - 0.5
                PrintPreviewControl1.Zoom = GlobZoomFactor
            End If

            ' Re-runs the form's resize handling so controls are laid out for the new splitter
            ' position.
            frmReports_Resize(sender, e)
        Else
            DoingFullScreen = True
            pictFullScreen.Visible = False
            pictExitFullScreen.Visible = True
            SplitContainer1.SplitterDistance = 10
            ' Zoom is raised only while below 2.5, so 2.0 becomes 2.5, and later toggles leave it
            ' there.
            If GlobZoomFactor < 2.5 Then
                GlobZoomFactor = GlobZoomFactor + 0.5
                PrintPreviewControl1.Zoom = GlobZoomFactor
            End If

            frmReports_Resize(sender, e)
        End If
    End Sub

    Private Sub frmReports_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress

    End Sub

    ''' <summary>
    ''' Keeps MasterGridRow and the position label in step with the grid's current row.
    ''' </summary>
    Private Sub gridReportPackage_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridReportPackage.SelectionChanged
        '******************************************************************
        'purpose:  when the cell pointer is moved in the rep book it will show the selected item in the text box. It will also populate the other controls if the item exists. 
        ' 
        'called by: 
        'calls: 
        'tables:
        '
        '******************************************************************

        '****both the listview and the grid are now synced to the same 
        'place in the combo box. Sync them properly.

        MasterGridRow = gridReportPackage.CurrentRow.Index
        ' MasterGridRow is zero-based, so the third of seven rows shows "3 / 7". UpdateGraphGrid
        ' and cmdDeleteRPK_Click read the same shared index.
        lblNumReports.Text = Format(MasterGridRow + 1, "") & " / " & Format(GlobNumGridRPKRows, "")
    End Sub

    ''' <summary>
    ''' Lets the user edit the report list in frmEditReportList, then reloads the report bodies.
    ''' </summary>
    Private Sub cmdEditRepList_Click(sender As Object, e As EventArgs) Handles cmdEditRepList.Click
        '*******************************************************************
        'purpose: add a report to the report list
        'called by: 
        'calls: LoadReportBodies
        '*******************************************************************
        'show the list of reports and add one 
        GlobInsertStr = "Reports" 'for title
        Dim filetoaddstr As String
        Dim EditRepListForm As New frmEditReportList

        ' GlobInsertStr tells the dialog which list to show, "Reports" here.
        EditRepListForm.ShowDialog(Me)

        ' Reloads from whatever GlobInsertStr holds after the dialog; the dialog's result is not
        ' checked, so the reload also runs after Cancel.
        LoadReportBodies(GlobInsertStr)

        ' ShowDialog does not dispose a form created with New, so it is disposed here.
        EditRepListForm.Dispose()

    End Sub

    ''' <summary>
    ''' Same flow as cmdEditRepList_Click, but for column-set lists.
    ''' </summary>
    Private Sub cmdEditColSetList_Click(sender As Object, e As EventArgs) Handles cmdEditColSetList.Click
        '*******************************************************************
        'purpose: edit the list of column sets
        'called by: 
        'calls: LoadReportBodies
        '*******************************************************************

        If GlobReportType = "ByCol" Then
            ' "ByCol" reports edit the "Consol-ColSets" list; every other report type edits
            ' "ColSets".
            GlobInsertStr = "Consol-ColSets"
        Else
            GlobInsertStr = "ColSets"
        End If


        'show the list of column sets
        Dim filetoaddstr As String
        Dim lblInitial As New frmEditReportList

        lblInitial.ShowDialog(Me)

        LoadReportBodies(GlobInsertStr)

        ' Disposed for the same reason as in cmdEditRepList_Click.
        lblInitial.Dispose()

    End Sub


    Private Sub gridReportPackage_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gridReportPackage.CellFormatting

    End Sub

    ''' <summary>
    ''' Same body as pictFullScreen_Click. The two icons swap visibility so only one shows at a
    ''' time, but either one toggles the state.
    ''' </summary>
    Private Sub pictExitFullScreen_Click(sender As Object, e As EventArgs) Handles pictExitFullScreen.Click
        '*******************************************************************
        'purpose: switches the full screen preview on or off
        'Called by:
        'calls:
        'table:
        '*******************************************************************
        If DoingFullScreen Then
            pictFullScreen.Visible = True
            pictExitFullScreen.Visible = False
            DoingFullScreen = False
            SplitContainer1.SplitterDistance = SplitContainer1.Width / 2
            If GlobZoomFactor > 0.5 Then
                GlobZoomFactor = GlobZoomFactor - 0.5
                PrintPreviewControl1.Zoom = GlobZoomFactor
            End If

            frmReports_Resize(sender, e)
        Else
            DoingFullScreen = True
            pictFullScreen.Visible = False
            pictExitFullScreen.Visible = True
            SplitContainer1.SplitterDistance = 10
            If GlobZoomFactor < 2.5 Then
                GlobZoomFactor = GlobZoomFactor + 0.5
                PrintPreviewControl1.Zoom = GlobZoomFactor
            End If

            frmReports_Resize(sender, e)
        End If
    End Sub

    Private Sub gridReportPackage_CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles gridReportPackage.CellMouseDoubleClick

    End Sub

    Private Sub pictHelpRep_Click(sender As Object, e As EventArgs)
        '*******************************************************************
        'purpose: Show help articles for this topic.
        'Called by:
        'calls:
        'table:
        '*******************************************************************

        GlobArticleNum = 9
        GlobArticleAnchor = ""
        ' Shown modeless, so the user can keep working; the help form reads the article number and
        ' anchor from these globals.
        frmDisplayWebPage.Show()

    End Sub

    Private Sub pictHelpRep_MouseHover(sender As Object, e As EventArgs)
        '*******************************************************************
        'purpose: show the tooltip of the icon
        '******************************************************************* 
        Dim ToolTipString As String
        ToolTipString = "Help"
        ToolTip1.SetToolTip(pictHelpRep, ToolTipString)
        ' SetToolTip registers the text, and Show displays it at once instead of waiting for the
        ' hover delay.
        ToolTip1.Show(ToolTipString, pictHelpRep)
    End Sub

    Private Sub frmReports_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin

    End Sub

    ''' <summary>
    ''' Refreshes one grid row from GlobRPKArray: text cells first, then cell 0 gets a preview image
    ''' when a matching image file exists. The MasterGridRow parameter hides the shared field, so
    ''' the row refreshed is always the one passed in.
    ''' </summary>
    Private Sub UpdateGRaphGridRow(ByVal ReportTYpe As String, ByVal MasterGridRow As Short)
        '*******************************************************************
        'purpose: update a row in the grid with graph information
        'called by: UpdateGraphGrid

        'calls: GetRPKImageFile
        '******************************************************************* 

        'update the text columns first into the grid
        gridReportPackage.Rows.Item(MasterGridRow).Cells.Item(1).Value = GlobRPKArray(2, MasterGridRow)
        gridReportPackage.Rows.Item(MasterGridRow).Cells.Item(2).Value = GlobRPKArray(3, MasterGridRow)
        gridReportPackage.Rows.Item(MasterGridRow).Cells.Item(3).Value = GlobRPKArray(5, MasterGridRow)
        gridReportPackage.Rows.Item(MasterGridRow).Cells.Item(4).Value = GlobRPKArray(6, MasterGridRow)
        ' Cells 1 to 5 come from slots 2, 3, 5, 6 and 7, the layout InsertTheGraphs writes.
        gridReportPackage.Rows.Item(MasterGridRow).Cells.Item(5).Value = GlobRPKArray(7, MasterGridRow)

        'now to the image
        Dim fileloc As String
        Dim GraphTitle As String
        Dim GraphPeriod As String
        Dim DoingMovAvg As Boolean 'is doing moving average chart
        Dim DoingDualScale As Boolean
        Dim TempYesNo As String

        ' Slot 1 is the value InsertTheGraphs reads from the GraphType key.
        GraphTitle = GlobRPKArray(1, MasterGridRow)
        GraphPeriod = GlobRPKArray(7, MasterGridRow) 'period type
        TempYesNo = GlobRPKArray(14, MasterGridRow) 'moving average
        ' Only "Yes" in slot 14 (case ignored) turns the moving-average flag on.
        If TempYesNo = "Yes" Then
            DoingMovAvg = True
        Else
            DoingMovAvg = False
        End If


        ' The flag is passed as the text "True" or "False", since CStr of a Boolean gives those
        ' words.
        fileloc = GetRPKImageFile(ReportTYpe, GraphTitle, GraphPeriod, CStr(DoingMovAvg)) 'udpate graphFullFilename

        ' An empty result leaves the row's existing image untouched.
        If fileloc = "" Then
            Exit Sub
        End If

        If FileExists(fileloc) Then
            ' Image.FromFile keeps the file open while the image is in use, so a copy is shown
            ' and the loaded image is closed at once, leaving the file unlocked.
            Dim oldImage = TryCast(gridReportPackage.Rows(MasterGridRow).Cells(0).Value, Image)
            Dim imagetoago As Image
            Using loadedImage = Image.FromFile(fileloc)
                imagetoago = New Bitmap(loadedImage)
            End Using
            gridReportPackage.Rows(MasterGridRow).Cells(0).Value = imagetoago
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' Grows the grid until a row exists at MasterGridRow and fills each added row, or refreshes
    ''' just that row when it already exists.
    ''' </summary>
    Private Sub UpdateGraphGrid(ByVal ReportType As String)
        '*******************************************************************
        'purpose: update the grid row, then add any rows that might need to be added to get the grid to move off the screen.
        'called by: 
        'calls: UpdateGRaphGridRow
        '*******************************************************************
        Dim StartRow As Short 'starting row
        Dim TotalRows As Short
        Dim NumNewRows As Short
        Dim i As Short

        TotalRows = gridReportPackage.Rows.Count
        ' With 5 rows (indexes 0 to 4) and MasterGridRow at 7, this gives 7 - 4 = 3 rows to add;
        ' zero or less means the row is already there.
        NumNewRows = MasterGridRow - (TotalRows - 1)

        If NumNewRows > 0 Then 'rows must be added

            ' Continuing the example, StartRow is 7 - 3 + 1 = 5, so rows 5, 6 and 7 are appended
            ' and filled in order. Each Add lands at the next index, which matches i.
            StartRow = MasterGridRow - NumNewRows + 1
            For i = StartRow To MasterGridRow
                gridReportPackage.Rows.Add()
                UpdateGRaphGridRow(ReportType, i)

            Next

        Else

            'no new rows, just update what is in the grid.
            UpdateGRaphGridRow(ReportType, MasterGridRow)

        End If

    End Sub


End Class
