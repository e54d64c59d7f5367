''' <summary>
''' Runs in one of two modes chosen by GlobInsertStr before the form opens: "DescOnly" edits only
''' the current package's description, anything else names a new package. Load sets up the mode, OK
''' writes name and description back to globals and sets GlobDidOK to -1, and Cancel sets it to 0.
''' </summary>
Public Class frmNewRPK
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        GlobDidOK = 0
        Me.Close()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        ' OK overwrites GlobInsertStr on the next line, so the mode must be checked first.
        If GlobInsertStr = "DescOnly" Then
            GlobDefRPKDescription = txtDescription.Text
        End If
        GlobInsertStr = txtName.Text

        ' Example: "Sales" becomes "Sales.RPK"; a name already containing ".RPK" anywhere is left
        ' unchanged.
        If InStr(GlobInsertStr, ".RPK") = 0 Then
            GlobInsertStr = GlobInsertStr & ".RPK"
        End If ' InStr(GlobInsertStr, ".RPK") = 0 
        GlobAddNewStr = txtDescription.Text
        GlobDidOK = -1
        Me.Close()

    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged

    End Sub

    Private Sub frmNewRPK_Load(sender As Object, e As EventArgs) Handles Me.Load

        If GlobInsertStr = "DescOnly" Then
            lblNewReportPackage.Text = "Edit Report Package Description"
            txtName.Enabled = False

            txtDescription.Text = GlobDefRPKDescription
            ' The disabled name box still holds the existing file name, so OK returns that name.
            txtName.Text = GetFileOnly(GlobDefReportPackage)

        Else
            lblNewReportPackage.Text = "New Report Package"
            txtName.Enabled = True
        End If

    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click

        GlobArticleNum = 147
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()

    End Sub
End Class
