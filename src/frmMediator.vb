Public Class frmMediator


    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles check95Pct.CheckedChanged

    End Sub
    ''' <summary>
    ''' Opens a dialog filtered to .SCL files, starting in GlobDataPath. On OK with a non-empty
    ''' name, it records the path globally, fills treeConsol from the file and shows the path in the
    ''' text box, so the global and the text box match.
    ''' </summary>
    Sub DoTheFileOpen()
        ' open dialog box to give user a chance to define the file they want to open
        Dim FnToOpen As String
        Dim FileDialog As New OpenFileDialog()
        FileDialog.InitialDirectory = GlobDataPath

        FileDialog.Filter = "Consolidation List files (*.SCL)|*.SCL"
        ' RestoreDirectory puts the process's current directory back once the dialog closes.
        FileDialog.RestoreDirectory = True

        If FileDialog.ShowDialog() = DialogResult.OK Then
            FnToOpen = FileDialog.FileName
            If FnToOpen <> "" Then
                ' The global is set first so the calls that follow work on the newly chosen file.
                GlobConsolListFileName = FnToOpen
                SetGlobSCLFileName(GlobModelName)
                GetConsolListFile(FnToOpen, treeConsol)
                GetFileDateTime(GlobConsolListFileName, "")
                txtSCLFileName.Text = FnToOpen
            End If
        End If
    End Sub
    Private Sub cmdBrowseSCLFileName_Click(sender As Object, e As EventArgs) Handles cmdBrowseSCLFileName.Click
        ' browse and select SCL file -- consolidation list. Then dev parses the
        ' contents to know what percentile(s) to calc for each consolidation node
        ' and it creates a tree of the nodes included in that list file, and
        ' displays them in the tree view object
        DoTheFileOpen()

    End Sub

    ''' <summary>
    ''' Reloads the last list file. If the name is empty or the file no longer exists, nothing
    ''' happens, leaving the tree and text box blank.
    ''' </summary>
    Private Sub frmMediator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If GlobConsolListFileName <> "" Then
            If FileExists(GlobConsolListFileName) Then
                GetConsolListFile(GlobConsolListFileName, treeConsol)
                txtSCLFileName.Text = GlobConsolListFileName
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes the text box contents rather than the global, so a path typed by hand is used as is.
    ''' </summary>
    Private Sub cmdCalc_Click(sender As Object, e As EventArgs) Handles cmdCalc.Click
        CalcAllMedians(txtSCLFileName.Text)

    End Sub
End Class
