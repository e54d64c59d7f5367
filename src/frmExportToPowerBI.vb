''' <summary>
''' Edits the Power BI export settings that live in shared PBI globals. Load reads the saved values
''' and pushes them into the controls, and Export copies the controls back into the globals, saves
''' them and closes. GlobDidOK tells the caller the outcome: 0 after Load, Cancel or the close box,
''' and -1 only after Export. The company identifier travels as a string. The month checkboxes are
''' shown only while Select Months is chosen.
''' </summary>
Public Class frmExportToPowerBI
    Private Sub frmExportToPowerBI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reset first, so closing by any path other than Export reports that nothing was
        ' confirmed.
        GlobDidOK = 0
        ReadPBIStickyStuff()

        optInpColumns.Checked = PBIDoingINPCols
        optSelect.Checked = Not PBIDoingINPCols

        checkActuals.Checked = PBIDoingActuals
        checkCYBudget.Checked = PBIDoingCYBudget
        checkNYBudget.Checked = PBIDoingNYBudget
        checkProjections.Checked = PBIDoingProjections

        txtFileName.Text = PBICSVFileName

        ' Any stored value other than None or MTX selects Company Name, and Export writes that
        ' choice back as Company.
        If PBICompanyIdentifier = "None" Then
            optNone.Checked = True
        ElseIf PBICompanyIdentifier = "MTX" Then
            optFileName.Checked = True
        Else
            optCompName.Checked = True
        End If

        ' This is needed here as well as in the handler. If the saved value leaves optSelect
        ' unchecked, which is its designer default, CheckedChanged never fires and the checkboxes
        ' would stay visible.
        If optSelect.Checked Then
            checkActuals.Visible = True
            checkProjections.Visible = True
            checkCYBudget.Visible = True
            checkNYBudget.Visible = True
        Else
            checkActuals.Visible = False
            checkProjections.Visible = False
            checkCYBudget.Visible = False
            checkNYBudget.Visible = False
        End If

        ' Setting False leaves the other option of each pair as the designer set it: Rows and
        ' Columns here, and Rows from Active Tab on the next line.
        optRecords.Checked = PBIRecordStyle
        optAllTabRows.Checked = PBIDoingAllTabs

        checkAppend.Checked = PBIDOingAppend

    End Sub

    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        GlobDidOK = -1
        PBIDoingINPCols = optInpColumns.Checked

        PBIDoingActuals = checkActuals.Checked
        PBIDoingCYBudget = checkCYBudget.Checked
        PBIDoingNYBudget = checkNYBudget.Checked
        PBIDoingProjections = checkProjections.Checked

        PBICSVFileName = txtFileName.Text

        If optNone.Checked Then
            PBICompanyIdentifier = "None"
        ElseIf optCompName.Checked Then
            PBICompanyIdentifier = "Company"
        Else
            PBICompanyIdentifier = "MTX"
        End If

        PBIRecordStyle = optRecords.Checked
        PBIDoingAllTabs = optAllTabRows.Checked
        PBIDOingAppend = checkAppend.Checked

        ' Saved only on Export, so Cancel keeps the previous choices for next time.
        WritePBIStickyStuff()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim MyFileDialog As New SaveFileDialog
        MyFileDialog.DefaultExt = "*.CSV"
        MyFileDialog.Filter = "Comma Separated Value files (CSV)|*.CSV"
        MyFileDialog.InitialDirectory = GlobUserPath
        ' A cancelled dialog leaves the typed file name unchanged.
        If MyFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK And MyFileDialog.FileName.Length > 0 Then
            txtFileName.Text = MyFileDialog.FileName
        End If
    End Sub

    Private Sub optSelect_CheckedChanged(sender As Object, e As EventArgs) Handles optSelect.CheckedChanged
        If optSelect.Checked Then
            checkActuals.Visible = True
            checkProjections.Visible = True
            checkCYBudget.Visible = True
            checkNYBudget.Visible = True
        Else
            checkActuals.Visible = False
            checkProjections.Visible = False
            checkCYBudget.Visible = False
            checkNYBudget.Visible = False
        End If
    End Sub

    Private Sub checkActuals_CheckedChanged(sender As Object, e As EventArgs) Handles checkActuals.CheckedChanged

    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        ' go to Wiki page
        GlobArticleNum = 97
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub
End Class
