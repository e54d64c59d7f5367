''' <summary>
''' Gathers a company name, a model, an optional logo path and time-period settings, then builds a
''' new matrix through DoNewMatrix and saves it with DoCompleteSave to a chosen .MTX file. On load
''' the model list comes from models.ini, and the current model's type decides which time-period
''' group is shown and which combo loader runs; picking another model repeats that switch. State is
''' shared through globals: GlobCurrFiscalYear and GlobFYEnd centre the year list and preselect the
''' closing month. GlobDidOK is cleared on load and set only after a save, so callers can tell
''' Create from Cancel.
''' </summary>
Public Class frmNewCompany
    ''' <summary>
    ''' Nonzero while the load handler fills and sets the model combo, so the model-change handler
    ''' skips its reload; assigning True stores -1.
    ''' </summary>
    Private DoingFormLoad As Short

    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        Dim theFD As New SaveFileDialog
        Dim WorkDate As Date

        theFD.DefaultExt = "*.MTX"
        theFD.Filter = "MTX Files|*.MTX"

        ' Cancelling, or an empty file name, returns before any global is changed or anything is
        ' created.
        If theFD.ShowDialog() <> System.Windows.Forms.DialogResult.OK Or theFD.FileName.Length <= 0 Then
            Exit Sub
        End If

        GlobModelName = comboModelName.Text
        GlobSmallLogoFileName = txtLogo.Text
        ' The model's type, looked up from the typed or picked text, chooses the daily or the
        ' fiscal-year branch below.
        GlobModelType = GetModelType(GlobModelName)

        If GlobModelType = ModType.Daily Then
            GlobCurrFiscalYear = comboCurrYear.SelectedItem
            WorkDate = DateTimePickerWeek1.Value
            DoNewMatrix(Format(GlobCurrFiscalYear), "", Format(WorkDate, "M/d/yyyy"), GlobModelName, "Normal", "")
        Else
            ' SelectedIndex is zero-based and the month number one-based: the fourth month, index
            ' 3, stores 4.
            GlobFYEnd = comboFiscalYearEnds.SelectedIndex + 1
            ' With no year selected, GlobCurrFiscalYear keeps its current value.
            If comboCurrFiscalYear.SelectedItem <> "" Then
                GlobCurrFiscalYear = comboCurrFiscalYear.SelectedItem
            End If
            DoNewMatrix(Format(GlobCurrFiscalYear), "1", Format(GlobFYEnd), GlobModelName, "Normal", "")
        End If

        GlobCompName = txtCompany.Text
        ' The logo path goes into the matrix only when one was given and the file exists.
        If GlobSmallLogoFileName <> "" Then
            If FileExists(GlobSmallLogoFileName) = True Then
                SetMatrixVar(hMatrixSales, "SmallLogoFileName", GlobSmallLogoFileName)
            End If
        End If
        FMFileName = theFD.FileName
        DoCompleteSave(hMatrixSales, FMFileName)
        GlobDidOK = True
        Close()
    End Sub

    Private Sub frmNewCompany_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim TheErrs As String
        Dim SaveModelName As String

        DoingFormLoad = True
        ' Kept before the list is refilled so it can be restored as the combo's text.
        SaveModelName = GlobModelName
        TheErrs = ReadINIString("Models", "NumModels", AppPath + "\models.ini", 0)
        comboModelName.Items.Clear()
        ' NumModels gives the count, and the names are read as ModelName1, ModelName2 and so on; a
        ' count of 0 leaves the list empty.
        For NumModels = 1 To CShort(TheErrs)
            TheErrs = ReadINIString("Models", "ModelName" & Format(NumModels), AppPath + "\models.ini", 0)
            comboModelName.Items.Add(TheErrs)
        Next NumModels
        ' The list is sorted, so the model is restored by text, not by index.
        comboModelName.Text = SaveModelName

        If GetModelType(SaveModelName) = ModType.Daily Then
            gboxTimePeriods.Visible = False
            gboxDailyTimePeriods.Visible = True
            LoadDailyCombos()
        Else
            gboxTimePeriods.Visible = True
            gboxDailyTimePeriods.Visible = False
            LoadMonthlyCombos()
        End If

        GlobDidOK = False

        GlobBigLogoFileName = ""
        GlobSmallLogoFileName = ""
        DoingFormLoad = 0
        txtCompany.Text = ""
        txtLogo.Text = ""

    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim theOFD As New OpenFileDialog

        theOFD.InitialDirectory = GlobDataPath
        ' Offers two filters, one for JPG and one for GIF files.
        theOFD.Filter = "Image files files (*.JPG)|*.JPG|(*.GIF)|*.GIF"
        theOFD.RestoreDirectory = True
        If theOFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            GlobBigLogoFileName = theOFD.FileName
            If GlobBigLogoFileName <> "" Then
                txtLogo.Text = GlobBigLogoFileName
                If FileExists(GlobBigLogoFileName) = True Then
                    ' The path goes into the text box either way, but the preview loads only when
                    ' the file exists.
                    pictLogo.ImageLocation = GlobBigLogoFileName
                End If
            End If
        End If
    End Sub

    Private Sub LoadDailyCombos()
        Dim Rets As Integer
        Dim j As Integer
        Dim k As Integer

        comboCurrYear.Items.Clear()
        '+/- 20 years... dunno if this makes sense...
        j = GlobCurrFiscalYear - 20
        For Rets = j To GlobCurrFiscalYear + 20
            comboCurrYear.Items.Add(Format(Rets))
        Next Rets
        comboCurrYear.SelectedIndex = 20

        comboFiscalYearEnds.Items.Clear()
        For k = 1 To 12
            comboFiscalYearEnds.Items.Add(LongMONTHNAMES(k))
        Next k
        ' GlobFYEnd must be 1 to 12, mapping to index 0 to 11.
        comboFiscalYearEnds.SelectedIndex = GlobFYEnd - 1
    End Sub

    '+/- 20 years... dunno if this makes sense...
    Private Sub LoadMonthlyCombos()
        Dim Rets As Short
        Dim k As Short

        comboCurrFiscalYear.Items.Clear()
        For Rets = GlobCurrFiscalYear - 20 To GlobCurrFiscalYear + 20
            comboCurrFiscalYear.Items.Add(Format(Rets))
        Next Rets
        ' Index 20 is the middle of the 41 years, the current fiscal year.
        comboCurrFiscalYear.SelectedIndex = 20

        comboFiscalYearEnds.Items.Clear()
        For k = 1 To 12
            comboFiscalYearEnds.Items.Add(LongMONTHNAMES(k))
        Next k
        comboFiscalYearEnds.SelectedIndex = GlobFYEnd - 1

    End Sub

    Private Sub comboModelName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboModelName.SelectedIndexChanged

        ' Skips the reload while the load handler is still setting up the combos.
        If DoingFormLoad <> 0 Then Exit Sub

        If GetModelType(CStr(comboModelName.SelectedItem)) = ModType.Daily Then
            gboxTimePeriods.Visible = False
            gboxDailyTimePeriods.Visible = True
            LoadDailyCombos()
        Else
            gboxTimePeriods.Visible = True
            gboxDailyTimePeriods.Visible = False
            LoadMonthlyCombos()
        End If

    End Sub

    Private Sub frmNewCompany_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Places the daily group exactly over the monthly one, so whichever is visible appears in
        ' the same spot.
        gboxDailyTimePeriods.Top = gboxTimePeriods.Top
        gboxDailyTimePeriods.Left = gboxTimePeriods.Left
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
