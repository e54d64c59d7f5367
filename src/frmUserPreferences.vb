''' <summary>
''' Edits program-wide settings through text boxes: Load copies the globals in, and OK or the home
''' picture copies them back and closes the form.
''' </summary>
Public Class frmUserPreferences


    ''' <summary>
    ''' Setting txtCSVSeparator.Text here raises its TextChanged check, so a stored separator other
    ''' than comma, semicolon or empty shows the error box as the form opens.
    ''' </summary>
    Private Sub frmUserPreferences_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtDataPath.Text = GlobDataPath
        txtArchivePath.Text = GlobArchivePath
        txtUserPath.Text = GlobUserPath
        txtDefaultLogoFileforAlmaMater.Text = GlobAlmaLogoFileName
        txtCSVSeparator.Text = CSVSeparator
    End Sub


    ''' <summary>
    ''' Opens a folder picker rooted at the desktop and preselects the saved GlobDataPath rather
    ''' than the box text; only OK replaces the box, and the global itself changes later, on OK.
    ''' </summary>
    Private Sub cmdBrowseDataPath_Click(sender As Object, e As EventArgs) Handles cmdBrowseDataPath.Click
        Dim datafolder As New FolderBrowserDialog()

        datafolder.RootFolder = Environment.SpecialFolder.Desktop
        datafolder.SelectedPath = GlobDataPath
        If datafolder.ShowDialog() = DialogResult.OK Then

            txtDataPath.Text = datafolder.SelectedPath

        End If
    End Sub

    ''' <summary>
    ''' Same picker pattern, seeded from GlobArchivePath.
    ''' </summary>
    Private Sub cmdBrowseArchivePath_Click(sender As Object, e As EventArgs) Handles cmdBrowseArchivePath.Click
        Dim archivefolder As New FolderBrowserDialog()

        archivefolder.RootFolder = Environment.SpecialFolder.Desktop
        archivefolder.SelectedPath = GlobArchivePath
        If archivefolder.ShowDialog() = DialogResult.OK Then

            txtArchivePath.Text = archivefolder.SelectedPath

        End If
    End Sub


    ''' <summary>
    ''' Same picker pattern, seeded from GlobUserPath.
    ''' </summary>
    Private Sub cmdBrowseUserPath_Click(sender As Object, e As EventArgs) Handles cmdBrowseUserPath.Click
        Dim userfolder As New FolderBrowserDialog()

        userfolder.RootFolder = Environment.SpecialFolder.Desktop
        userfolder.SelectedPath = GlobUserPath
        If userfolder.ShowDialog() = DialogResult.OK Then

            txtUserPath.Text = userfolder.SelectedPath

        End If
    End Sub

    ''' <summary>
    ''' File picker opening at the desktop, seeded from GlobAlmaLogoFileName.
    ''' </summary>
    Private Sub cmdBrowseDefaultLogoFileforAlmaMater_Click(sender As Object, e As EventArgs) Handles cmdBrowseDefaultLogoFileforAlmaMater.Click
        Dim OFD As New OpenFileDialog()

        OFD.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        OFD.FileName = GlobAlmaLogoFileName
        If OFD.ShowDialog() = DialogResult.OK Then

            txtDefaultLogoFileforAlmaMater.Text = OFD.FileName

        End If
    End Sub

    ''' <summary>
    ''' Runs on every keystroke: comma, semicolon or empty is written to CSVSeparator at once;
    ''' anything else, such as typing a second ";" to make ";;", shows the error and leaves the
    ''' global at its last accepted value.
    ''' </summary>
    Private Sub txtCSVSeparator_TextChanged(sender As Object, e As EventArgs) Handles txtCSVSeparator.TextChanged
        If txtCSVSeparator.Text = "," Or txtCSVSeparator.Text = ";" Or txtCSVSeparator.Text = "" Then
            CSVSeparator = txtCSVSeparator.Text
        Else
            MessageBox.Show("Please enter , for American CSV or ; for European CSV", "No Entry", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    ''' <summary>
    ''' Saves exactly as cmdOK_Click does, so a change to one must be copied to the other.
    ''' </summary>
    Private Sub pictHome_Click(sender As Object, e As EventArgs) Handles pictHome.Click

        GlobDataPath = txtDataPath.Text
        GlobArchivePath = txtArchivePath.Text
        GlobUserPath = txtUserPath.Text
        GlobAlmaLogoFileName = txtDefaultLogoFileforAlmaMater.Text
        If txtCSVSeparator.Text = "," Or txtCSVSeparator.Text = ";" Or txtCSVSeparator.Text = "" Then CSVSeparator = txtCSVSeparator.Text
        Me.Close()

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        GlobDataPath = txtDataPath.Text
        GlobArchivePath = txtArchivePath.Text
        GlobUserPath = txtUserPath.Text
        GlobAlmaLogoFileName = txtDefaultLogoFileforAlmaMater.Text
        If txtCSVSeparator.Text = "," Or txtCSVSeparator.Text = ";" Or txtCSVSeparator.Text = "" Then CSVSeparator = txtCSVSeparator.Text
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without writing the path boxes back, so their edits are lost.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub


End Class
