''' <summary>
''' Dialog that fills itself from shared globals and the hMatrixSales matrix on load, lets the user
''' edit the company name, ID and logo, and writes them back only when OK is pressed; Cancel just
''' closes, so no edits are saved.
''' </summary>
Public Class frmCompanySetup
    Private Sub frmCompanySetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strFileName As String
        txtFileName.Text = FMFileName
        txtModelName.Text = GlobModelName
        Dim i As Integer
        Dim strModelLogicFileName As String
        ' The value for metric 6 of the sales matrix goes to GetAPIString, and the logic file name
        ' shown is what GetFileOnly returns for that string, plus .LOG.
        i = GetMatrixMetrics(hMatrixSales, 6)
        strModelLogicFileName = GetAPIString(i)

        strModelLogicFileName = GetFileOnly(strModelLogicFileName) & ".LOG"
        txtModelLogic.Text = strModelLogicFileName


        ' GlobLastActMonth is a fiscal month, so it is converted to a calendar month before
        ' indexing LongMONTHNAMES, while GlobFYEnd is used as the index directly.
        txtLastActMonth.Text = LongMONTHNAMES(GetCalMonthFromFiscalMonth(GlobLastActMonth))
        txtFYEnd.Text = LongMONTHNAMES(GlobFYEnd)
        txtCurrFY.Text = Format(GlobCurrFiscalYear, "")
        txtCompany.Text = GlobCompName
        txtCompanyID.Text = GlobCompID
        ' The stored path is shown even when the file is missing; the preview loads only for a
        ' non-empty path that exists, so a stale path leaves the picture blank.
        strFileName = GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small")
        txtLogo.Text = strFileName
        If strFileName <> "" Then
            If FileExists(strFileName) Then
                pictLogo.Load(strFileName)
            End If

        End If


    End Sub

    Private Sub lblLastActualMonth_Click(sender As Object, e As EventArgs) Handles lblLastActualMonth.Click

    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles txtLastActMonth.TextChanged

    End Sub

    Private Sub lblFiscalYearEnd_Click(sender As Object, e As EventArgs) Handles lblFiscalYearEnd.Click

    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles txtFYEnd.TextChanged

    End Sub

    Private Sub lblCurrentFiscalYear_Click(sender As Object, e As EventArgs) Handles lblCurrentFiscalYear.Click

    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles txtCurrFY.TextChanged

    End Sub

    ''' <summary>
    ''' Picking a file only updates the text box and preview; nothing reaches the model until OK is
    ''' pressed.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim OpenFileDialog1 As New OpenFileDialog()
        Dim strFileName As String
        OpenFileDialog1.InitialDirectory = GlobDataPath
        OpenFileDialog1.Filter = "Image files (*.jpg)|*.jpg|GIF files (*.GIF)|*.GIF|PNG Files (*.PNG)|*.PNG"
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strFileName = OpenFileDialog1.FileName
            If strFileName <> "" Then
                txtLogo.Text = strFileName
                If FileExists(strFileName) Then
                    pictLogo.Load(strFileName)
                End If
            End If
        End If

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Globals are set first, then all three values are written into the sales matrix. The logo
    ''' path is taken as typed, so it is saved even if the file does not exist.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim strStringVar As String
        GlobCompName = txtCompany.Text
        GlobCompID = txtCompanyID.Text
        strStringVar = txtLogo.Text
        SetMatrixVar(hMatrixSales, "SmallLogoFileName", strStringVar)
        SetMatrixVar(hMatrixSales, "CompName", GlobCompName)
        SetMatrixVar(hMatrixSales, "CompID", GlobCompID)
        Me.Close()

    End Sub

    Private Sub gnboxCompanyInfo_Enter(sender As Object, e As EventArgs) Handles gnboxCompanyInfo.Enter

    End Sub

    ''' <summary>
    ''' Article number and anchor are passed only through globals, so they are set before the help
    ''' form is shown.
    ''' </summary>
    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        GlobArticleNum = 11
        GlobArticleAnchor = ""
        My.Forms.frmDisplayWebPage.Show()

    End Sub

    Private Sub pictHelp_MouseHover(sender As Object, e As EventArgs) Handles pictHelp.MouseHover
        Dim strHelpMessage As String
        strHelpMessage = "Help"
        ToolTip1.SetToolTip(pictHelp, strHelpMessage)
        ToolTip1.Show(strHelpMessage, pictHelp)
    End Sub
End Class
