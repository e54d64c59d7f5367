Public Class frmInsertReport
    Private Sub frmInsertReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' GlobDoingRepList picks report or column-set mode; in column-set mode the checkbox is
        ' hidden yet still checked, so OK then always reports a column set as required.
        If GlobDoingRepList Then
            Me.lblTitle.Text = "Insert Report into List"
            Me.chkRequiresColSet.Checked = True
            Me.chkRequiresColSet.Visible = True
        Else
            Me.lblTitle.Text = "Insert Column Set into List"
            Me.chkRequiresColSet.Checked = True
            Me.chkRequiresColSet.Visible = False
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Cancel sets only GlobDidOK to 0, so GlobAddNewStr, GlobInsertStr and GlobColSetRequired
        ' keep whatever values they held before.
        GlobDidOK = 0
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        GlobAddNewStr = Me.txtDescription.Text
        GlobInsertStr = Me.txtFileName.Text
        GlobColSetRequired = Me.chkRequiresColSet.Checked
        ' The caller reads -1 here as OK; the text boxes are copied as typed, even when empty.
        GlobDidOK = -1
        Me.Close()
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim OpenFileDialog As OpenFileDialog = New OpenFileDialog
        Dim ModelPath As String = GetModelPath(GlobModelName)
        OpenFileDialog.InitialDirectory = ModelPath
        If GlobDoingRepList Then
            OpenFileDialog.Filter = "Report Files (*.REP)|*.REP"
        Else
            ' Column-set mode lists only .REP files whose names start with CS.
            OpenFileDialog.Filter = "Column Set Files (CS*.REP)|CS*.REP"
        End If

        OpenFileDialog.RestoreDirectory = True
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' The box gets what GetFileOnly returns for the chosen path, with ".rep" appended.
            Me.txtFileName.Text = GetFileOnly(OpenFileDialog.FileName) & ".rep"
        End If
    End Sub
End Class
