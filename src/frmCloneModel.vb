Option Explicit On

Imports System.IO
Imports WindowsApplication1.GlobalFunctionsAndSubs
Imports WindowsApplication1.Module2
''' <summary>
''' Lets the user copy a registered model into a new one: on load it fills the pickers from the
''' models INI and the current global model, Browse picks the new logo, and Create clones the model
''' and then registers it under the new name.
''' </summary>
Public Class frmCloneModel

    Dim FromModelName As String
    Dim NewModelName As String
    Dim FromModelLogoFileName As String
    ''' <summary>
    ''' Stays Nothing until the Browse dialog returns OK; Create passes it to the clone as it
    ''' stands.
    ''' </summary>
    Dim NewModelLogoFileName As String
    ''' <summary>
    ''' NewHistMonths, NewProjMonths and NewAddlYears are set from the current global model when the
    ''' combos are loaded.
    ''' </summary>
    Dim NewHistMonths As Short
    Dim NewProjMonths As Short
    Dim NewAddlYears As Short
    Dim NewRollingAvgMonths As Short

    ''' <summary>
    ''' If the logo file is missing, the image box is cleared.
    ''' </summary>
    Private Sub UpdateFromModelLogo(ByVal ModelName As String)
        ' find the model's logo file and place it in the image box.
        FromModelLogoFileName = GetModelLogoFileName(ModelName)
        If FileExists(FromModelLogoFileName) Then
            pictOldModelLogo.ImageLocation = FromModelLogoFileName
        Else
            pictOldModelLogo.Image = Nothing
        End If

    End Sub


    ''' <summary>
    ''' All three buttons take the shared GoTextColor and GoColor so they match each other.
    ''' </summary>
    Sub ResetButtonColors()
        cmdCreate.ForeColor = GoTextColor
        cmdBrowseLogo.ForeColor = GoTextColor
        cmdCancel.ForeColor = GoTextColor

        cmdCreate.BackColor = GoColor
        cmdBrowseLogo.BackColor = GoColor
        cmdCancel.BackColor = GoColor
    End Sub
    Private Sub LoadUpCombos()

        Dim iniFileName As String
        Dim SectionName, EntryName, ReturnValue As String
        Dim DefaultValue As Short
        Dim NumModels As Short
        Dim I As Short


        ' load up combo of models currently registered, best do that from ini file
        comboModelToCopy.Items.Clear()

        ' The INI keeps a NumModels count in the Models section, plus one ModelName entry per
        ' model, numbered from 1.
        iniFileName = AppPath & "\models.ini"

        SectionName = "Models"
        EntryName = "NumModels"
        DefaultValue = 0


        ReturnValue = ReadINIString(SectionName, EntryName, iniFileName, DefaultValue)
        ' An empty count skips both the list and the default selection, but the logo is still
        ' refreshed below.
        If Not (ReturnValue = "") Then
            ' CShort throws if the stored count is not numeric; with NumModels = 3 the loop reads
            ' ModelName1, ModelName2 and ModelName3.
            NumModels = CShort(ReturnValue)
            For I = 1 To NumModels
                ReturnValue = ReadINIString(SectionName, "ModelName" + Format(I), iniFileName, DefaultValue)
                comboModelToCopy.Items.Add(ReturnValue)

            Next I

            ' select the default as current model name
            comboModelToCopy.SelectedText = GlobModelName

        End If
        UpdateFromModelLogo(GlobModelName)

        '========================================================================================
        ' load up other combos
        ' Months of History:
        comboHistMonths.Items.Clear()
        comboHistMonths.Items.Add("12")
        comboHistMonths.Items.Add("24")
        comboHistMonths.Items.Add("36")
        comboHistMonths.Items.Add("48")
        comboHistMonths.Items.Add("60")
        comboHistMonths.Items.Add("72")
        comboHistMonths.Items.Add("84")

        ' Each default is written as text rather than chosen from the list, so a count not
        ' offered, such as 30, still shows and is what Create reads.
        NewHistMonths = GetNumHistMonths(GlobModelName)
        comboHistMonths.SelectedText = Format(NewHistMonths)

        '===============================================================
        'Months of Projections:
        comboProjMonths.Items.Clear()
        comboProjMonths.Items.Add("12")
        comboProjMonths.Items.Add("24")
        comboProjMonths.Items.Add("36")
        comboProjMonths.Items.Add("48")
        comboProjMonths.Items.Add("60")

        NewProjMonths = GetNumProjMonths(GlobModelName)
        comboProjMonths.SelectedText = Format(NewProjMonths)

        '===============================================================
        'Additional Projected Years:
        comboAddlYears.Items.Clear()
        ' Offers 1 to 40 extra years.
        For I = 1 To 40
            comboAddlYears.Items.Add(Format(I))
        Next I
        NewAddlYears = GetNumAddlYears(GlobModelName)
        comboAddlYears.SelectedText = Format(NewAddlYears)

        '===============================================================
        'Rolling Average Months:
        comboRollingAvgMonths.Items.Clear()
        ' Offers 2 to 13 months, and the default is 12 whatever the source model uses.
        For I = 2 To 13
            comboRollingAvgMonths.Items.Add(Format(I))
        Next I
        comboRollingAvgMonths.SelectedText = "12"

        ' Only whether the source model has averages is carried over; its month count is not.
        If GetNumHistAvgMonths(GlobModelName) > 0 Then
            checkRollingAverages.Checked = True
        Else
            checkRollingAverages.Checked = False
        End If

    End Sub

    Private Sub frmCloneModel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtCloneOutput.Visible = False
        ResetButtonColors()
        LoadUpCombos()
    End Sub

    Private Sub comboModelToCopy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboModelToCopy.SelectedIndexChanged
        Dim tModelName As String
        tModelName = comboModelToCopy.Text
        UpdateFromModelLogo(tModelName)
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdBrowseLogo_Click(sender As Object, e As EventArgs) Handles cmdBrowseLogo.Click
        ' Only .JPG files are offered, and RestoreDirectory puts the working folder back after the
        ' dialog closes.
        Dim file As OpenFileDialog = New OpenFileDialog()
        file.InitialDirectory = AppPath
        file.Filter = "Image file for Model Logo (up to 200 by 100) (*.JPG)|*.JPG"

        file.RestoreDirectory = True
        If file.ShowDialog() = DialogResult.OK Then
            NewModelLogoFileName = file.FileName
            If FileExists(NewModelLogoFileName) Then
                pictNewModelLogo.ImageLocation = NewModelLogoFileName
            End If
        End If
        file.Dispose()
    End Sub

    ''' <summary>
    ''' Reads every value from the controls when clicked, so the defaults from LoadUpCombos only
    ''' matter if the user leaves them. An empty or non-numeric combo text stops it with a message. The
    ''' model type (1), first month (24) and PP count (15) are fixed.
    ''' </summary>
    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        Dim FromModelName, NewModelName, NewModelDesc As String
        Dim NewModelType As Short = 1
        Dim NewNumHistMonths, NewNumProjMonths As Short
        Dim NewFirstMonth As Short = 24
        Dim NewRollingAvgMonths, NewNumAddlYears As Short
        Dim NewNumPPs As Short = 15
        Dim StartTime As Object = Now()
        Cursor.Current = Cursors.WaitCursor

        '=====================================================================================
        txtCloneOutput.Top = 12
        ' Stretches the hidden output box over the copy group box, covering its combo and logo, so
        ' the clone routine it is handed can show its output there.
        txtCloneOutput.Left = 5
        txtCloneOutput.Width = gboxModelToCopy.Width - 5
        txtCloneOutput.Height = gboxModelToCopy.Height - txtCloneOutput.Top - 5

        txtCloneOutput.Visible = True

        FromModelName = comboModelToCopy.Text
        NewModelName = txtNewModelName.Text
        NewModelDesc = txtNewModelDesc.Text

        If Not (Short.TryParse(comboHistMonths.Text, NewNumHistMonths) AndAlso Short.TryParse(comboProjMonths.Text, NewNumProjMonths) AndAlso Short.TryParse(comboAddlYears.Text, NewNumAddlYears) AndAlso (Not checkRollingAverages.Checked OrElse Short.TryParse(comboRollingAvgMonths.Text, NewRollingAvgMonths))) Then
            txtCloneOutput.Visible = False
            Cursor.Current = Cursors.Default
            MsgBox("Please enter whole numbers for the months and years.")
            Exit Sub
        End If

        ' With averages unchecked, 0 months is passed whatever the combo shows.
        If Not checkRollingAverages.Checked Then NewRollingAvgMonths = 0

        Call DoCreateModelClone(txtCloneOutput, FromModelName, NewModelName, NewModelDesc, NewModelLogoFileName, NewModelType, NewNumHistMonths, NewNumProjMonths, NewFirstMonth, NewRollingAvgMonths, NewNumAddlYears, NewNumPPs)

        'List existing models and add new model to list of existing models
        RegisterModel(NewModelName, "Normal")

        ' Subtracting the two times gives a TimeSpan held as Object, so TotalSeconds is
        ' late-bound; a start at 10:00:00 and an end at 10:01:30 gives 90.
        Dim elapsedTime As Object = Now().Subtract(CDate(StartTime))

        ' The cursor is reset before the message box blocks, so the user does not see a wait
        ' cursor while it is open.
        Cursor.Current = Cursors.Default
        MsgBox("Elapsed time: " + FormatSeconds(elapsedTime.TotalSeconds))

    End Sub

    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        GlobArticleNum = 135
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub
End Class
