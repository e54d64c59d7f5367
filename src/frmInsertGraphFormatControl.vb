''' <summary>
''' Dialog state moves through the Glob variables: Load copies them into the controls, Insert writes
''' them back, and GlobDidOK tells the caller which button closed the form.
''' </summary>
Public Class frmInsertGraphFormatControl

    Private Sub frmInsertGraphFormatControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = "RPK File: " & GlobInsertStr

        ' Setting the spinner raises spinMaxGraphs_ValueChanged only when the value changes, so
        ' the 4-graph checkbox, shown only for a count of 4, is also set here.
        spinMaxGraphs.Value = GlobMaxGraphsOnPage
        CheckDoing4QuadSpecial.Visible = (spinMaxGraphs.Value = 4)
        spinTitlePct.Value = CInt(GlobTitleMarginPCT)
        txtTitle1.Text = GlobTitle1
        txtTitle2.Text = GlobTitle2
        CheckIncludeLogo.Checked = GlobIncludeLogoOnGraphs
        checkShowNotes.Checked = GlobShowingNotes
        CheckDoing4QuadSpecial.Checked = GlobDoing4QuadSpecial

        If GlobAddNewStr = "Update" Then
            cmdInsert.Text = GlobAddNewStr
            lblGraphControl.Text = "Edit Graph Control"

        End If
        ' Starts at 0 so that closing the window any way other than Insert reads as cancelled.
        GlobDidOK = 0

    End Sub

    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click

        GlobTitle1 = txtTitle1.Text
        GlobTitle2 = txtTitle2.Text

        ' Counts of 5 and 7 are rounded up, so 5 becomes 6 and 7 becomes 8, leaving only 1 to 4, 6
        ' and 8.
        GlobMaxGraphsOnPage = spinMaxGraphs.Value
        If GlobMaxGraphsOnPage = 5 Then
            GlobMaxGraphsOnPage = 6
        End If
        If GlobMaxGraphsOnPage >= 7 Then
            GlobMaxGraphsOnPage = 8
        End If

        GlobTitleMarginPCT = spinTitlePct.Value
        GlobIncludeLogoOnGraphs = CheckIncludeLogo.Checked
        GlobShowingNotes = checkShowNotes.Checked
        ' The per-variable option is kept only when the rounded count is exactly 4.
        GlobDoing4QuadSpecial = False
        If GlobMaxGraphsOnPage = 4 Then
            GlobDoing4QuadSpecial = CheckDoing4QuadSpecial.Checked
        End If

        ' -1 marks the Insert path, while Cancel leaves 0.
        GlobDidOK = -1

        Me.Close()

    End Sub


    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        GlobDidOK = 0
        Me.Close()

    End Sub


    Private Sub spinMaxGraphs_ValueChanged(sender As Object, e As EventArgs) Handles spinMaxGraphs.ValueChanged

        Dim newMaxGraphs As Integer = CInt(spinMaxGraphs.Value)
        If newMaxGraphs <> 4 Then
            CheckDoing4QuadSpecial.Visible = False

        Else
            CheckDoing4QuadSpecial.Visible = True

        End If

    End Sub


    Private Sub CheckDoing4QuadSpecial_CheckedChanged(sender As Object, e As EventArgs) Handles CheckDoing4QuadSpecial.CheckedChanged

    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click

        ' The article number is set before the help form is shown.
        GlobArticleNum = 151
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()

    End Sub
End Class
