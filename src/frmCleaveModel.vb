Public Class frmCleaveModel
    ''' <summary>
    ''' Only cmdBrowseLogo_Click sets this. If the user never browses, cmdCreate_Click passes it to
    ''' DoCreateModelCleave as Nothing.
    ''' </summary>
    Dim FromModelName As String
    Dim NewModelName As String
    Dim FromModelLogoFileName As String
    Dim NewModelLogoFileName As String
    Dim NewHistMonths As Short
    Dim NewProjMonths As Short
    Dim NewAddlYears As Short
    Dim NewRollingAvgMonths As Short

    Private Sub UpdateFromModelLogo(ModelName As String)

        'Set image location as file name from this model
        FromModelLogoFileName = GetModelLogoFileName(ModelName)
        ' When the logo file is missing, the picture is cleared.
        If FileExists(FromModelLogoFileName) Then

            pictOldModelLogo.ImageLocation = FromModelLogoFileName

        Else

            pictOldModelLogo.Image = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Only Create, Browse Logo and Cancel are coloured here. The tab-list and report-list Browse
    ''' buttons keep their default colours.
    ''' </summary>
    Private Sub ResetButtonColors()

        'Set Go buttons to correct color
        cmdCreate.ForeColor = GoTextColor
        cmdBrowseLogo.ForeColor = GoTextColor
        cmdCancel.ForeColor = GoTextColor

        cmdCreate.BackColor = GoColor
        cmdBrowseLogo.BackColor = GoColor
        cmdCancel.BackColor = GoColor

    End Sub

    ''' <summary>
    ''' Everything except the model list is seeded from GlobModelName, not from whichever model ends
    ''' up selected in comboModelToCopy.
    ''' </summary>
    Private Sub LoadUpCombos()

        'Load up combo of models and then set "From" Model as current model
        Dim ModelNumString As String
        Dim i, NumModels As Short
        Dim FileName As String = AppPath & "\" & "models.ini"

        comboModelToCopy.Items.Clear()

        ' An empty result skips the model list entirely, but the logo and the other combos below
        ' still load. CShort throws if the value is not numeric.
        ModelNumString = ReadINIString("Models", "NumModels", FileName, 0)
        If ModelNumString <> "" Then

            'Have INI file and number of models: cycle through and populate
            NumModels = CShort(ModelNumString)
            ' The keys are ModelName1 through ModelNameN, since Format(1) gives "1". When
            ' NumModels is 0 the loop does not run.
            For i = 1 To NumModels

                'Add each model name
                ModelNumString = ReadINIString("Models", "ModelName" & Format(i), FileName, 0)
                comboModelToCopy.Items.Add(ModelNumString)

            Next

            'Set currently selected model (pre-set in global vars)
            comboModelToCopy.SelectedText = GlobModelName

        End If

        'Load up logo
        UpdateFromModelLogo(GlobModelName)

        'Load up combo for Num months history
        comboHistMonths.Items.Clear()
        ' Setting SelectedText writes the combo's text rather than choosing a list item. A source
        ' model with 30 history months therefore shows "30" even though it is not listed.
        comboHistMonths.Items.Add("12")
        comboHistMonths.Items.Add("24")
        comboHistMonths.Items.Add("36")
        comboHistMonths.Items.Add("48")
        comboHistMonths.Items.Add("60")
        comboHistMonths.Items.Add("72")
        comboHistMonths.Items.Add("84")

        ' cmdCreate_Click reads the combo text, not this field, so the text set here is what gets
        ' used unless the user changes it.
        NewHistMonths = GetNumHistMonths(GlobModelName)
        comboHistMonths.SelectedText = Format(NewHistMonths)

        'Load up combo for Num Projection months
        comboProjMonths.Items.Clear()
        comboProjMonths.Items.Add("12")
        comboProjMonths.Items.Add("24")
        comboProjMonths.Items.Add("36")
        comboProjMonths.Items.Add("48")
        comboProjMonths.Items.Add("60")

        NewProjMonths = GetNumProjMonths(GlobModelName)
        comboProjMonths.SelectedText = Format(NewProjMonths)

        'Load up combo for Num additional years
        comboAddlYears.Items.Clear()
        ' Additional years are offered from 1 to 40.
        For i = 1 To 40
            comboAddlYears.Items.Add(Format(i))
        Next
        NewAddlYears = GetNumAddlYears(GlobModelName)
        comboAddlYears.SelectedText = Format(NewAddlYears)

        'Load up combo for Rolling Average Months
        comboRollingAvgMonths.Items.Clear()
        ' Rolling average lengths are offered from 2 to 13 months, and the default is always 12.
        For i = 2 To 13
            comboRollingAvgMonths.Items.Add(Format(i))
        Next
        comboRollingAvgMonths.SelectedText = "12"

        ' Only the check box follows the source model. A positive count ticks it, but the month
        ' count itself is not copied.
        If GetNumHistAvgMonths(GlobModelName) > 0 Then
            checkRollingAverages.Checked = True
        Else
            checkRollingAverages.Checked = False
        End If

    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click

        ' The help form receives the article through these globals, so they must be set before
        ' Show is called.
        GlobArticleNum = 135
        GlobArticleAnchor = ""

        'Display in HTML form.
        My.Forms.frmDisplayWebPage.Show()

    End Sub

    Private Sub frmCleaveModel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Init things
        txtCleaveOutput.Visible = False
        ' LoadUpCombos depends on GlobModelName already being set before the form loads.
        ResetButtonColors()
        LoadUpCombos()

    End Sub

    ''' <summary>
    ''' The Text property already holds the newly picked item when this event fires, so the logo
    ''' follows the user's choice.
    ''' </summary>
    Private Sub comboModelToCopy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboModelToCopy.SelectedIndexChanged

        'When Old Model name is changed, then change logo associated with the new model
        Dim ModelName As String = comboModelToCopy.Text

        'Load up logo as file name from this model
        UpdateFromModelLogo(ModelName)

    End Sub


    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdBrowseLogo_Click(sender As Object, e As EventArgs) Handles cmdBrowseLogo.Click

        ' Displays an OpenFileDialog so the user can select a logo image.  
        Dim dlg As OpenFileDialog = New OpenFileDialog()

        dlg.InitialDirectory = AppPath

        ' Only .JPG files are listed, and the new logo picture box is 200 by 100.
        dlg.Filter = "Image file for Model Logo (up to 200 by 100) (*.JPG)|*.JPG"
        dlg.RestoreDirectory = True

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' The path is kept even when FileExists fails, and it is still passed on when the
            ' model is created.
            NewModelLogoFileName = dlg.FileName

            'Load up new logo
            If FileExists(NewModelLogoFileName) Then
                pictNewModelLogo.ImageLocation = NewModelLogoFileName
            End If

        End If

        dlg.Dispose()

    End Sub

    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        ' t is late-bound. Now.Subtract on the stored Date yields a TimeSpan, and its TotalSeconds
        ' is read at the end.
        Dim t

        Dim FromModelNameString As String
        Dim NewModelNameString As String
        Dim NewModelDescString As String
        Dim NewInpFileName As String
        Dim NewTabListFile As String
        Dim NewReportListFile As String
        ' WithSimData, WithProjData12MonthlyAverage and WithSimDataMax are fixed values and are
        ' not taken from the form.
        Dim WithSimData As Short = 1
        Dim WithHistData As Short
        Dim NumHistAvgMonths As Short
        Dim WithProjDataMonths As Short
        Dim WithProjData12MonthlyAverage As Short = 24
        Dim WithProjAvgYears As Short
        Dim WithSimDataMax As Short = 15  'Default to 15 years of Simulated Data

        Dim clstime As Object = Now        'start the clock, get elapsed seconds later.

        'Force cursor to change.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'Set size of rich text box.
        txtCleaveOutput.Top = 12
        ' The output box is stretched to fill the source group box less a 5-pixel margin. For a
        ' 769 by 264 box this gives a width of 764 and a height of 264 - 12 - 5 = 247.
        txtCleaveOutput.Left = 5
        txtCleaveOutput.Width = gboxModelToCopy.Width - 5
        txtCleaveOutput.Height = gboxModelToCopy.Height - txtCleaveOutput.Top - 5

        'Read the settings from the form
        FromModelNameString = comboModelToCopy.Text
        NewModelNameString = txtNewModelName.Text
        NewModelDescString = txtNewModelDesc.Text
        NewTabListFile = txtTabList.Text
        NewReportListFile = txtReportList.Text

        ' Empty or non-numeric text stops here, so nothing is created if a combo is cleared.
        If Not (Short.TryParse(comboHistMonths.Text, WithHistData) AndAlso Short.TryParse(comboProjMonths.Text, WithProjDataMonths) AndAlso Short.TryParse(comboAddlYears.Text, WithProjAvgYears) AndAlso (Not checkRollingAverages.Checked OrElse Short.TryParse(comboRollingAvgMonths.Text, NumHistAvgMonths))) Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox("Please enter whole numbers for the months and years.")
            Exit Sub
        End If
        ' When the box is unchecked, 0 is sent whatever the month combo shows.
        If Not checkRollingAverages.Checked Then NumHistAvgMonths = 0

        ' The input file name is taken from the model chosen in comboModelToCopy.
        NewInpFileName = GetInpFileName(FromModelNameString, "DataViewer")

        'Create this model, the same as the old model
        DoCreateModelCleave(txtCleaveOutput, FromModelNameString, NewModelNameString, NewInpFileName, NewTabListFile, NewReportListFile,
                            NewModelLogoFileName, WithSimData, WithHistData, WithProjDataMonths, WithProjData12MonthlyAverage, NumHistAvgMonths, WithProjAvgYears, WithSimDataMax)

        ' Registration runs only after DoCreateModelCleave returns, and the new name is tagged
        ' "Cleaved".
        RegisterModel(NewModelNameString, "Cleaved")

        t = Now.Subtract(clstime) 'gives the time period that has elapsed.

        'Set cursor back to default.
        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' For example, 90.5 elapsed seconds passes 90.5 to FormatSeconds. The form closes once the
        ' message box is dismissed.
        MsgBox("Elapsed time: " & FormatSeconds(t.TotalSeconds) & "")  'Shows the elapsed seconds

        'Finished
        Me.Close()

    End Sub


    Private Sub cmdBrowseTablist_Click(sender As Object, e As EventArgs) Handles cmdBrowseTablist.Click
        Dim NewFileString As String

        ' Displays an OpenFileDialog so the user can select a Tab List file.  
        Dim dlg As OpenFileDialog = New OpenFileDialog()

        ' The dialog opens in the current global model's folder and lists only .INI files.
        dlg.InitialDirectory = GetModelPath(GlobModelName)

        dlg.Filter = "Tab List files (*.INI)|*.INI"
        dlg.RestoreDirectory = True

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' The path is only copied into the text box, and the user may also type a path there
            ' directly.
            NewFileString = dlg.FileName

            'Load up new tab list file
            If NewFileString <> "" Then
                txtTabList.Text = NewFileString
            End If

        End If

        dlg.Dispose()

    End Sub

    Private Sub cmdBrowseReportList_Click(sender As Object, e As EventArgs) Handles cmdBrowseReportList.Click
        Dim NewFileString As String

        ' Displays an OpenFileDialog so the user can select a Report List file.  
        Dim dlg As OpenFileDialog = New OpenFileDialog()

        ' Report lists are browsed from the same starting folder and with the same .INI filter as
        ' tab lists.
        dlg.InitialDirectory = GetModelPath(GlobModelName)

        dlg.Filter = "Report List files (*.INI)|*.INI"
        dlg.RestoreDirectory = True

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            NewFileString = dlg.FileName

            'Load up new report list file
            If NewFileString <> "" Then
                txtReportList.Text = NewFileString
            End If

        End If

        dlg.Dispose()

    End Sub

End Class
