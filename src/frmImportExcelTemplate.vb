Option Compare Text

Public Class frmImportExcelTemplate

    Private ProjectionStr As String

    ''' <summary>
    ''' Loads the last-used import settings from the global values into the controls, then builds
    ''' the projection notice from the sales matrix. The combo items must stay in this order because
    ''' the branches below select them by index.
    ''' </summary>
    Private Sub frmImportExcelTemplate_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        txtFilename.Text = GlobImportExcelFilename
        txtWorksheet.Text = GlobImportWorksheet

        comboImportTimeperiod.Items.Clear()
        comboImportTimeperiod.Items.Add("Projections")
        comboImportTimeperiod.Items.Add("Budget")
        comboImportTimeperiod.Items.Add("Any Time Period")

        ' Because Option Compare Text is on, this match ignores case. Any other stored value,
        ' including an empty one, selects "Any Time Period".
        If GlobImportTimePeriod = "Projections" Then
            comboImportTimeperiod.SelectedIndex = 0
        ElseIf GlobImportTimePeriod = "Budget" Then
            comboImportTimeperiod.SelectedIndex = 1
        Else
            comboImportTimeperiod.SelectedIndex = 2
        End If

        checkAddNote.Checked = GlobImportAddNotes

        Dim MatVar As String = "CYActMon"
        Dim DependentVar As String = ""

        ' Takes the number read from the "CYActMon" matrix variable as a column number, then turns
        ' it into that column's label for the notice.
        Dim mnum As Integer = GetMatrixVar(hMatrixSales, MatVar, DependentVar)
        Dim lastactualnum As Short = CShort(GetAPIString(mnum))
        mnum = GetColName(hMatrixSales, lastactualnum) ' "Jan/2020"
        Dim LastActualStr As String = (GetAPIString(mnum))

        ProjectionStr = "Only time periods AFTER " & LastActualStr & " will be loaded."
        comboImportTimeperiod_SelectedIndexChanged(comboImportTimeperiod, EventArgs.Empty)

        MakeWorkSheetStuffVisible()
    End Sub

    ''' <summary>
    ''' Saves the dialog's choices into the globals before importing, so the next time this form
    ''' loads it shows them again.
    ''' </summary>
    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click

        ' StartTime and ElapsedTime are declared As Object. The .TotalSeconds call on the TimeSpan
        ' is therefore resolved at run time.
        Dim StartTime As Object = Now

        GlobImportExcelFilename = txtFilename.Text
        GlobImportWorksheet = txtWorksheet.Text
        GlobImportTimePeriod = comboImportTimeperiod.Text
        GlobImportAddNotes = checkAddNote.Checked

        Cursor.Current = Cursors.WaitCursor
        ' The worksheet text is passed even when its controls are hidden for a CSV file.
        DoImportFromExcelTemplate(GlobImportExcelFilename, GlobImportWorksheet, GlobImportTimePeriod, GlobImportAddNotes)
        WriteImportStickyStuff()

        Dim ElapsedTime As Object = Now.Subtract(CDate(StartTime))
        Cursor.Current = Cursors.Default

        MsgBox("  Elapsed time: " + FormatSeconds(ElapsedTime.TotalSeconds))
        Me.Close()

    End Sub

    ''' <summary>
    ''' Hands the current worksheet and file to frmAskWorkSheet through globals. The reply in
    ''' GlobInsertStr is used only when GlobDidOK is nonzero, so cancelling keeps the old text.
    ''' </summary>
    Private Sub cmdBrowseWorksheet_Click(sender As Object, e As EventArgs) Handles cmdBrowseWorksheet.Click

        Dim WorksheetStr As String = txtWorksheet.Text
        Dim ExcelFileAddNewStr As String = txtFilename.Text

        GlobFileMenu = "Worksheet"
        GlobInsertStr = WorksheetStr
        GlobAddNewStr = ExcelFileAddNewStr
        My.Forms.frmAskWorkSheet.ShowDialog()
        If GlobDidOK <> 0 Then
            txtWorksheet.Text = GlobInsertStr
        End If

    End Sub

    Private Sub cmdBrowseFile_Click(sender As Object, e As EventArgs) Handles cmdBrowseFile.Click

        Dim filech As String

        ' RestoreDirectory puts the process's current directory back after the dialog closes. If
        ' the user cancels, the file name is unchanged, but visibility is still rechecked below.
        Dim fd As OpenFileDialog = New OpenFileDialog()
        fd.InitialDirectory = GlobDataPath
        fd.Filter = "Excel files (*.XLSX)|*.XLSX|CSV files (*.CSV)|*.CSV"
        fd.RestoreDirectory = True
        If fd.ShowDialog() = DialogResult.OK Then
            filech = fd.FileName
            If Not filech = "" Then
                txtFilename.Text = filech
            End If
        End If
        MakeWorkSheetStuffVisible()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub lblExcelFile_Click(sender As Object, e As EventArgs) Handles lblExcelFile.Click

    End Sub

    ''' <summary>
    ''' Shows the worksheet controls only for Excel extensions. With Option Compare Text,
    ''' "plan.xlsx" gives ".xlsx", which matches ".XLSX". A CSV file or an empty name hides them.
    ''' </summary>
    Private Sub MakeWorkSheetStuffVisible()

        Dim ext As String = GetExtensionOnly(txtFilename.Text)

        If ext = ".XLS" Or ext = ".XLSX" Then
            lblWorksheet.Visible = True
            txtWorksheet.Visible = True
            cmdBrowseWorksheet.Visible = True
        Else
            lblWorksheet.Visible = False
            txtWorksheet.Visible = False
            cmdBrowseWorksheet.Visible = False
        End If

    End Sub
    Private Sub txtFilename_TextChanged(sender As Object, e As EventArgs) Handles txtFilename.TextChanged

    End Sub

    Private Sub txtWorksheet_TextChanged(sender As Object, e As EventArgs) Handles txtWorksheet.TextChanged

    End Sub

    Private Sub lblWorksheet_Click(sender As Object, e As EventArgs) Handles lblWorksheet.Click

    End Sub

    Private Sub checkAddNote_CheckedChanged(sender As Object, e As EventArgs) Handles checkAddNote.CheckedChanged

    End Sub

    ''' <summary>
    ''' Shows a note for Projections and Budget only. The Projections note is the text built in Load
    ''' from the matrix column label.
    ''' </summary>
    Private Sub comboImportTimeperiod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboImportTimeperiod.SelectedIndexChanged

        Dim ts As String = comboImportTimeperiod.Text

        If ts = "Projections" Then
            lblTimePeriodStatus.Visible = True
            lblTimePeriodStatus.Text = ProjectionStr
        ElseIf ts = "Budget" Then
            lblTimePeriodStatus.Visible = True
            lblTimePeriodStatus.Text = "Time periods are assumed to be Current Year Budget or Next Year Budget"

        Else
            lblTimePeriodStatus.Visible = False
        End If

    End Sub

    Private Sub lblTimePeriods_Click(sender As Object, e As EventArgs) Handles lblTimePeriods.Click

    End Sub

End Class
