''' <summary>
''' Each handler is bound through Handles to a WithEvents control, so renaming a picture in the
''' designer must keep its Handles clause in step, or that click stops opening its window. Clicking
''' a caption label does nothing, since only the pictures and the link have handlers.
''' </summary>
Public Class frmMyApplets

    Private Sub imgAskColName_Click(sender As Object, e As EventArgs) Handles imgAskColName.Click
        ' Show opens the window modelessly and returns at once, so the launcher stays usable and
        ' several applets can be open side by side.
        frmAskColName.Show()

    End Sub

    Private Sub imgAskRowName_Click(sender As Object, e As EventArgs) Handles imgAskRowName.Click
        frmAskRowName.Show()
    End Sub

    Private Sub imgAskWorksheet_Click(sender As Object, e As EventArgs) Handles imgAskWorksheet.Click
        frmAskWorkSheet.Show()

    End Sub

    Private Sub imgCompanySelector_Click(sender As Object, e As EventArgs) Handles imgCompanySelector.Click
        frmCompanySelector.Show()
    End Sub

    Private Sub imgCompanySetup_Click(sender As Object, e As EventArgs) Handles imgCompanySetup.Click
        frmCompanySetup.Show()
    End Sub

    Private Sub imgDisplayHelp_Click(sender As Object, e As EventArgs) Handles imgDisplayHelp.Click
        frmDisplayHelp.Show()
    End Sub

    Private Sub imgDisplayWebpage_Click(sender As Object, e As EventArgs) Handles imgDisplayWebpage.Click
        frmDisplayWebPage.Show()
    End Sub

    Private Sub imgEdit_Click(sender As Object, e As EventArgs) Handles imgEdit.Click
        frmEdit.Show()
    End Sub

    Private Sub imgRowMapTool_Click(sender As Object, e As EventArgs) Handles imgRowMapTool.Click
        frmRowMapTool.Show()
    End Sub

    Private Sub imgReports_Click(sender As Object, e As EventArgs) Handles imgReports.Click
        frmReports.Show()
    End Sub

    Private Sub imgSelectMonthYear_Click(sender As Object, e As EventArgs) Handles imgSelectMonthYear.Click
        frmSelectMonthYear.Show()
    End Sub

    Private Sub imgShowPrompts_Click(sender As Object, e As EventArgs) Handles imgShowPrompts.Click
        frmShowPrompts.Show()
    End Sub

    Private Sub imgSplashScreen_Click(sender As Object, e As EventArgs) Handles imgSplashScreen.Click

    End Sub

    Private Sub imgUserSetup_Click(sender As Object, e As EventArgs) Handles imgUserSetup.Click
        ' The User Setup picture opens the preferences window, whose name differs from its
        ' caption.
        frmUserPreferences.Show()
    End Sub

    ''' <summary>
    ''' LinkClicked fires from mouse or keyboard. The link is the only tab stop here, because every
    ''' picture has TabStop set to False.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        frmAddNewApplet.Show()
    End Sub
End Class
