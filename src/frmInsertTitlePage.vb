Public Class frmInsertTitlePage
    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click

        ' Writes -1 as the confirmation flag and copies both titles back to the shared globals
        ' before closing, so the caller can read them once the dialog ends.
        GlobDidOK = -1
        GlobTitle1 = txtTitle1.Text
        GlobTitle2 = txtTitle2.Text
        Me.Close()
    End Sub

    Private Sub frmInsertTitlePage_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        txtTitle1.Text = GlobTitle1
        txtTitle2.Text = GlobTitle2
        Me.Text = "RPK File: " & GlobInsertStr
        ' "Update" mode relabels the button and heading for editing existing titles.
        If GlobAddNewStr = "Update" Then
            cmdInsert.Text = GlobAddNewStr
            lblInsertTitlePage.Text = "Edit Title Page"
        End If
        ' Starting at 0 means closing by the window's close box counts as a cancel; only Insert
        ' sets -1.
        GlobDidOK = 0
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GlobDidOK = 0
        Me.Close()
    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        GlobArticleNum = 146
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub
End Class
