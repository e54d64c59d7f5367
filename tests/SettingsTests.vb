' Opens Company Settings from the main window's menu on a fresh sample copy, checks the model
' details the dialog shows, and confirms that the company name, ID and logo typed into it are
' stored in the open model.
Imports System.Drawing

''' <summary>Company Settings from the main window's menu, on a copy of the sample model.</summary>
Public Class SettingsTests
    <Fact>
    Public Sub CompanySettingsShowTheModelAndWriteTheCompanyIntoIt()
        Dim Dashboard As frmDashboard = OpenDashboard()
        Try
            ' The logo is saved as an 8 by 8 PNG next to the model file, so the stored path names
            ' a real file.
            Dim Shown As String = Nothing, Logo As String = Path.Combine(Path.GetDirectoryName(FMFileName), "Acme.png")
            Using Picture As New Bitmap(8, 8)
                Picture.Save(Logo, Imaging.ImageFormat.Png)
            End Using
            ' The dialog's answer is armed before the menu click because the settings window is
            ' modal.
            WhenShown(Of frmCompanySetup)(Sub(f)
                                              Shown = String.Join("|", f.txtModelName.Text, f.txtModelLogic.Text, f.txtLastActMonth.Text, f.txtFYEnd.Text, f.txtCurrFY.Text)
                                              f.txtCompany.Text = "Acme Widgets"
                                              f.txtCompanyID.Text = "AW-7"
                                              f.txtLogo.Text = Logo
                                              f.cmdOK.PerformClick()
                                          End Sub)
            Dashboard.CompanySettingsToolStripMenuItem.PerformClick()
            Assert.Equal("Sample|Sample.LOG|October|December|2026", Shown)
            Assert.Equal("Acme Widgets", GetAPIString(GetMatrixVar(hMatrixSales, "CompName", "")))
            Assert.Equal("AW-7", GetAPIString(GetMatrixVar(hMatrixSales, "CompID", "")))
            Assert.Equal(Logo, GetCompanyLogoFileName(GlobModelName, hMatrixSales, "Small"))
        Finally
            CloseDashboard()
        End Try
    End Sub
End Class
