''' <summary>
''' Settings form that copies the shared global preferences into its controls when it loads. It
''' tracks edits with a dirty flag and copies the controls back into the globals when OK is clicked.
''' Every way of closing the form passes through FormClosing, which asks whether to save pending
''' edits.
''' </summary>
Public Class frmUserPref
    ''' <summary>
    ''' Dirty flag. The change handlers below set it to True once DoneLoad is True. It is cleared
    ''' after a save or after the user answers No. FormClosing reads it through UserPrefNeedToSave
    ''' to decide whether to prompt.
    ''' </summary>
    Private UserPrefChangedForSave As Boolean = False
    ''' <summary>
    ''' Load assigns every control, and each assignment fires that control's TextChanged or
    ''' CheckedChanged handler. The handlers check this flag, so filling the form does not mark it
    ''' as changed. It turns True only as the last step of Load.
    ''' </summary>
    Private DoneLoad As Boolean = False
    ''' <summary>
    ''' Copies each control into its matching global, then persists the globals with
    ''' WriteUserPreferences. Checkbox states become the strings "Yes" or "No", because Load
    ''' compares against exactly "Yes" when it restores them.
    ''' </summary>
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        ' This essentially is the Save function
        GlobDataPath = txtDataPath.Text
        GlobImportPath = txtImportPath.Text

        GlobArchivePath = txtArchivePath.Text

        GlobUserPath = txtUserPath.Text
        GlobConsolListFileName = txtDefaultConsolidationList.Text
        GlobAlmaLogoFileName = txtDefaultLogoFileforAlmaMater.Text
        GlobProjLoggingPath = txtLoggingFolder.Text

        CSVSeparator = txtCSVSeparator.Text

        ' Any stored value other than "Yes" shows as unchecked the next time the form loads, so
        ' only these two strings are ever written back.
        If ChkLogProjections.Checked = True Then
            GLobLoggingProjections = "Yes"
        Else
            GLobLoggingProjections = "No"
        End If
        If CheckEnableTwoMinuteDrill.Checked = True Then
            GlobShowFootBall = "Yes"
        Else
            GlobShowFootBall = "No"
        End If
        If checkUseTeamLogo.Checked = True Then
            GlobUseTeamLogo = "Yes"
        Else
            GlobUseTeamLogo = "No"
        End If


        GlobUserActInpFile = txtActualsInpFile.Text
        GlobUserBudInpFile = txtBudgetInpFile.Text
        GlobUserProjInpFile = txtProjectionsInpFile.Text

        ' Global  var set on the Menu - Variable change accordingly in case of problems
        GlobAutoGraphRefresh = CheckAutoGraphRefresh.Checked
        If GlobAutoGraphRefresh Then
            ' The mode follows the Auto Graph On box through GlobAutoGraphRefresh. True gives
            ' "Protected" and False gives "AutoCalc".
            GlobAutoCalc = "Protected"
        Else
            GlobAutoCalc = "AutoCalc"
        End If

        ' Passes the derived mode to SetMatrixVar for hMatrixSales under the name "AutoCalc",
        ' before the preferences are written.
        SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)
        GlobBudgetGrText = txtBudgetText.Text

        WriteUserPreferences(GlobUserName)
        ' The flag must be cleared before Close. Close raises FormClosing, and with the flag still
        ' True the user would be asked to save a second time.
        UserPrefChangedForSave = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closing here still runs FormClosing. With pending edits the user is asked to save, so Cancel
    ''' does not always discard changes.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' The dialog opens in the saved GlobDataPath, not in whatever the Data Folder box holds now.
    ''' RestoreDirectory puts the process working directory back after the dialog closes. If the
    ''' dialog is cancelled, the text box is left unchanged.
    ''' </summary>
    Private Sub cmdBrowseDefConsolList_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseDefConsolList.Click
        Dim openFileDialog1 As New OpenFileDialog

        openFileDialog1.InitialDirectory = GlobDataPath
        openFileDialog1.Filter = "Consolidation List files (*.SCL)|*.SCL"
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim myFile As String = openFileDialog1.FileName
            If (myFile <> "") Then
                txtDefaultConsolidationList.Text = myFile
            End If
        End If


    End Sub

    ''' <summary>
    ''' Loads every control from its global while DoneLoad is still False, so none of the change
    ''' handlers mark the form as changed.
    ''' </summary>
    Private Sub frmUserPref_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Initialize From Global VAr. Setings. 
        txtDataPath.Text = GlobDataPath
        txtImportPath.Text = GlobImportPath

        txtArchivePath.Text = GlobArchivePath

        txtUserPath.Text = GlobUserPath
        txtDefaultConsolidationList.Text = GlobConsolListFileName
        txtDefaultLogoFileforAlmaMater.Text = GlobAlmaLogoFileName
        ' When Check IN Resource the Logo File Needs to be copied to the user directory
        ' so that the code below will work

        txtCSVSeparator.Text = CSVSeparator

        If GlobShowFootBall = "Yes" Then
            CheckEnableTwoMinuteDrill.Checked = True
        Else
            CheckEnableTwoMinuteDrill.Checked = False
        End If

        If GlobUseTeamLogo = "Yes" Then
            checkUseTeamLogo.Checked = True
        Else
            checkUseTeamLogo.Checked = False
        End If

        ' The logo preview loads only for a non-empty path that FileExists confirms. Otherwise the
        ' picture box stays empty.
        If (GlobAlmaLogoFileName <> "") Then
            If FileExists(GlobAlmaLogoFileName) Then pictTeamLogo.Load(GlobAlmaLogoFileName)
        End If

        txtBudgetText.Text = GlobBudgetGrText

        txtActualsInpFile.Text = GlobUserActInpFile
        txtBudgetInpFile.Text = GlobUserBudInpFile
        txtProjectionsInpFile.Text = GlobUserProjInpFile
        txtLoggingFolder.Text = GlobProjLoggingPath

        If GLobLoggingProjections = "Yes" Then
            ChkLogProjections.Checked = True
        Else
            ChkLogProjections.Checked = False
        End If

        CheckAutoGraphRefresh.Checked = GlobAutoGraphRefresh

        ' Set last, so edits the user makes from now on count as changes needing a save.
        DoneLoad = True
    End Sub

    ''' <summary>
    ''' The browser is rooted at the Desktop and preselects the saved data path. A backslash is
    ''' appended to the chosen folder, so picking C:\Budget stores "C:\Budget\". If the dialog is
    ''' cancelled, the field keeps its text.
    ''' </summary>
    Private Sub cmdBrowseDataPath_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseDataPath.Click
        ' Browse for Folder - Data Path
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog
        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.SelectedPath = GlobDataPath


        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDataPath.Text = FBD.SelectedPath & "\"
        End If



    End Sub

    ''' <summary>
    ''' Same pattern as the data path browser, using the saved archive path and appending a trailing
    ''' backslash.
    ''' </summary>
    Private Sub cmdBrowseArchivePath_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseArchivePath.Click
        ' Browse for Folder - Archive Path
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog
        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.SelectedPath = GlobArchivePath


        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtArchivePath.Text = FBD.SelectedPath & "\"
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the user folder. Writing to the text box raises TextChanged, which marks
    ''' the form as changed.
    ''' </summary>
    Private Sub cmdBrowseUserPath_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseUserPath.Click
        ' Browse for Folder - User Path
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog
        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.SelectedPath = GlobUserPath


        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtUserPath.Text = FBD.SelectedPath & "\"
        End If

    End Sub

    ''' <summary>
    ''' Only .jpg files are offered. Setting the text fires
    ''' txtDefaultLogoFileforAlmaMater_TextChanged, which marks the form as changed and refreshes
    ''' the preview.
    ''' </summary>
    Private Sub cmdBrowseDefaultLogoFileforAlmaMater_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseDefaultLogoFileforAlmaMater.Click
        ' Browse for Default Logo
        Dim openFileDialog1 As New OpenFileDialog

        openFileDialog1.InitialDirectory = GlobDataPath
        openFileDialog1.Filter = "Image files (*.jpg)|*.jpg"
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim myFile As String = openFileDialog1.FileName
            If (myFile <> "") Then
                txtDefaultLogoFileforAlmaMater.Text = myFile
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when edits are pending and the user picks Cancel. FormClosing then keeps
    ''' the form open. Yes writes the preferences and No drops the edits; both clear the flag, so
    ''' the result is False. The result is returned by assigning to the function name.
    ''' </summary>
    Private Function UserPrefNeedToSave() As Boolean
        Dim Result As DialogResult

        If UserPrefChangedForSave Then
            Result = MessageBox.Show("User Preferences have been changed.  Save changes?", "Need to Save User Preferences", MessageBoxButtons.YesNoCancel)
            If (Result = System.Windows.Forms.DialogResult.Yes) Then
                ' Click Yes button
                GlobDataPath = txtDataPath.Text
                GlobImportPath = txtImportPath.Text
                GlobArchivePath = txtArchivePath.Text
                GlobUserPath = txtUserPath.Text
                GlobConsolListFileName = txtDefaultConsolidationList.Text
                GlobAlmaLogoFileName = txtDefaultLogoFileforAlmaMater.Text
                GlobProjLoggingPath = txtLoggingFolder.Text
                CSVSeparator = txtCSVSeparator.Text
                GLobLoggingProjections = If(ChkLogProjections.Checked, "Yes", "No")
                GlobShowFootBall = If(CheckEnableTwoMinuteDrill.Checked, "Yes", "No")
                GlobUseTeamLogo = If(checkUseTeamLogo.Checked, "Yes", "No")
                GlobUserActInpFile = txtActualsInpFile.Text
                GlobUserBudInpFile = txtBudgetInpFile.Text
                GlobUserProjInpFile = txtProjectionsInpFile.Text
                GlobAutoGraphRefresh = CheckAutoGraphRefresh.Checked
                GlobAutoCalc = If(GlobAutoGraphRefresh, "Protected", "AutoCalc")
                SetMatrixVar(hMatrixSales, "AutoCalc", GlobAutoCalc)
                GlobBudgetGrText = txtBudgetText.Text
                WriteUserPreferences(GlobUserName)
                UserPrefChangedForSave = False
            ElseIf (Result = System.Windows.Forms.DialogResult.Cancel) Then
                ' Stay here and make some changes
            Else
                UserPrefChangedForSave = False
                ' Click No button
            End If
        End If
        UserPrefNeedToSave = UserPrefChangedForSave

    End Function


    ''' <summary>
    ''' Every change handler follows this gate: an edit counts only after Load has finished.
    ''' </summary>
    Private Sub CheckEnableTwoMinuteDrill_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckEnableTwoMinuteDrill.CheckedChanged
        If DoneLoad Then
            UserPrefChangedForSave = True
        End If

    End Sub
    ''' <summary>
    ''' Runs on every keystroke. The preview reloads whenever the typed path names an existing file.
    ''' An empty or missing path leaves the previous image showing.
    ''' </summary>
    Private Sub txtDefaultLogoFileforAlmaMater_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDefaultLogoFileforAlmaMater.TextChanged
        Dim ImagePath As String = txtDefaultLogoFileforAlmaMater.Text
        If DoneLoad Then
            UserPrefChangedForSave = True
        End If

        ' Show the logo when the file exists
        If (ImagePath <> "") Then
            If FileExists(ImagePath) Then pictTeamLogo.Load(ImagePath)
        End If

    End Sub
    ''' <summary>
    ''' Same DoneLoad gate as the other change handlers, so typing in the Data Folder box enables
    ''' the close prompt.
    ''' </summary>
    Private Sub txtDataPath_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDataPath.TextChanged
        If DoneLoad Then
            UserPrefChangedForSave = True
        End If
    End Sub

    Private Sub txtArchivePath_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtArchivePath.TextChanged
        If DoneLoad Then
            UserPrefChangedForSave = True
        End If
    End Sub

    Private Sub txtUserPath_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtUserPath.TextChanged
        If DoneLoad Then
            UserPrefChangedForSave = True
        End If
    End Sub

    Private Sub txtDefaultConsolidationList_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDefaultConsolidationList.TextChanged
        If DoneLoad Then
            UserPrefChangedForSave = True
        End If
    End Sub

    Private Sub frmUserPref_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter


    End Sub

    ''' <summary>
    ''' The OK, Cancel and Home clicks and the window's own close button all reach this point.
    ''' Setting e.Cancel keeps the form open when the user chose Cancel in the save prompt.
    ''' </summary>
    Private Sub frmUserPref_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If UserPrefNeedToSave() Then e.Cancel = True

    End Sub

    Private Sub checkUseTeamLogo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkUseTeamLogo.CheckedChanged
        If (DoneLoad) Then
            UserPrefChangedForSave = True
        End If

    End Sub

    Private Sub txtCSVSeparator_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCSVSeparator.TextChanged
        If DoneLoad Then
            UserPrefChangedForSave = True
        End If

    End Sub

    ''' <summary>
    ''' Custom screen files start browsing in GetModelPath(GlobModelName), not in the data folder,
    ''' and only *.INP files are listed.
    ''' </summary>
    Private Sub cmdActualsInpBrowse_Click(sender As System.Object, e As System.EventArgs) Handles cmdActualsInpBrowse.Click
        Dim openFileDialog1 As New OpenFileDialog

        openFileDialog1.InitialDirectory = GetModelPath(GlobModelName)
        openFileDialog1.Filter = "Custom Screen files (*.INP)|*.INP"
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim myFile As String = openFileDialog1.FileName
            If (myFile <> "") Then
                txtActualsInpFile.Text = myFile
            End If
        End If


    End Sub

    Private Sub cmdBudgetInpBrowse_Click(sender As System.Object, e As System.EventArgs) Handles cmdBudgetInpBrowse.Click
        Dim openFileDialog1 As New OpenFileDialog

        openFileDialog1.InitialDirectory = GetModelPath(GlobModelName)
        openFileDialog1.Filter = "Custom Screen files (*.INP)|*.INP"
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim myFile As String = openFileDialog1.FileName
            If (myFile <> "") Then
                txtBudgetInpFile.Text = myFile
            End If
        End If

    End Sub


    Private Sub cmdProjectionsInpBrowse_Click(sender As System.Object, e As System.EventArgs) Handles cmdProjectionsInpBrowse.Click
        Dim openFileDialog1 As New OpenFileDialog

        openFileDialog1.InitialDirectory = GetModelPath(GlobModelName)
        openFileDialog1.Filter = "Custom Screen files (*.INP)|*.INP"
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim myFile As String = openFileDialog1.FileName
            If (myFile <> "") Then
                txtProjectionsInpFile.Text = myFile
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes the form the same way Cancel does, so the unsaved-changes prompt still applies.
    ''' </summary>
    Private Sub pictHome_Click(sender As System.Object, e As System.EventArgs) Handles pictHome.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Same folder-browse pattern for the import path, preselecting the saved GlobImportPath and
    ''' appending a trailing backslash.
    ''' </summary>
    Private Sub cmdBrowseImportPatth_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseImportPatth.Click
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog
        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.SelectedPath = GlobImportPath

        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportPath.Text = FBD.SelectedPath & "\"
        End If

    End Sub

    Private Sub lblImport_Click(sender As System.Object, e As System.EventArgs) Handles lblImport.Click

    End Sub


    ''' <summary>
    ''' Same pattern for the logging folder, starting from GlobProjLoggingPath.
    ''' </summary>
    Private Sub cdmBroowseLoggingFolder_Click(sender As System.Object, e As System.EventArgs) Handles cdmBroowseLoggingFolder.Click
        ' Browse for Folder - Logging Path
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog
        FBD.RootFolder = Environment.SpecialFolder.Desktop
        FBD.SelectedPath = GlobProjLoggingPath


        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtLoggingFolder.Text = FBD.SelectedPath & "\"
        End If


    End Sub

    Private Sub lblDefaultConsolidationList_Click(sender As System.Object, e As System.EventArgs) Handles lblDefaultConsolidationList.Click

    End Sub

    Private Sub CheckAutoGraphRefresh_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckAutoGraphRefresh.CheckedChanged

    End Sub

    ''' <summary>
    ''' Sets the shared article globals before showing the default instance of frmDisplayWebPage.
    ''' </summary>
    Private Sub pictHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pictHelp.Click
        GlobArticleNum = 12
        GlobArticleAnchor = ""
        ' Open the help web page
        My.Forms.frmDisplayWebPage.Show()
    End Sub

End Class
