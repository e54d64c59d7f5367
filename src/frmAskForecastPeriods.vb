''' <summary>
''' Lets the user pick forecast month and year ranges, how many projection years appear as months,
''' and the order of prior forecasts, then saves the choices. Load reads the years-as-months count
''' from the sales matrix, falling back to the model maximum, and sets the spinner range. It then
''' fills the four combos. Changing the spinner after load refills the combos, because the count
''' moves the end of the month list and the start of the year list. OK writes the choices to the
''' profile INI section and the matrix, then closes; Cancel closes without saving anything. DoneLoad
''' stops the spinner handler from refilling the combos while Load sets the spinner value.
''' </summary>
Public Class frmAskForecastPeriods
    ''' <summary>
    ''' Years of projection shown as monthly columns; each year adds 12 columns to the month lists
    ''' and moves the year lists' start by one column.
    ''' </summary>
    Private NumProjYearsAsMonths As Short
    Private MaxProjYearsAsMonths As Short
    Private DoneLoad As Boolean = False
    '========================================================================
    Private Sub LoadFcstCombos()
        Dim TempStr As String
        Dim SelectedMonthNum As Integer
        Dim FirstProjMon, LastActMon, i As Short
        Dim TempColName As Integer

        FirstProjMon = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1)
        ' The month range ends 12 columns past CYActLastMon for each year shown as months; with
        ' CYActLastMon 20 and a count of 2, the lists run from FirstProjMon to column 44.
        LastActMon = GetMatrixVarInt(hMatrixSales, "CYActLastMon", 1) + (NumProjYearsAsMonths * 12)

        comboFirstForecastMonth.Items.Clear()
        ' The index is an offset from FirstProjMon; a saved name at column 15 with FirstProjMon 12
        ' gives index 3. No match leaves 0, which selects the first entry, and a repeated name
        ' selects its last match.
        SelectedMonthNum = 0
        For i = FirstProjMon To LastActMon
            TempColName = GetColName(hMatrixSales, i)
            TempStr = GetAPIString(TempColName)
            comboFirstForecastMonth.Items.Add(TempStr)
            If TempStr = GlobFirstForecastMonthName Then
                SelectedMonthNum = i - FirstProjMon
            End If
        Next
        comboFirstForecastMonth.SelectedIndex = SelectedMonthNum

        comboLastForecastMonth.Items.Clear()
        SelectedMonthNum = 0
        For i = FirstProjMon To LastActMon
            TempColName = GetColName(hMatrixSales, i)
            TempStr = GetAPIString(TempColName)
            comboLastForecastMonth.Items.Add(TempStr)
            If TempStr = GlobLastForecastMonthName Then
                SelectedMonthNum = i - FirstProjMon
            End If
        Next
        comboLastForecastMonth.SelectedIndex = SelectedMonthNum

        ' The same two variables are reused as year column bounds. Years already listed as months
        ' are skipped; LastHistYear 50 with a count of 2 starts the year lists at column 53.
        FirstProjMon = GetMatrixVarInt(hMatrixSales, "LastHistYear", 1) + 1 + NumProjYearsAsMonths
        LastActMon = GetMatrixVarInt(hMatrixSales, "LastAddlYear", 1)

        comboFirstForecastYear.Items.Clear()
        SelectedMonthNum = 0
        For i = FirstProjMon To LastActMon
            TempColName = GetColName(hMatrixSales, i)
            TempStr = GetAPIString(TempColName)
            comboFirstForecastYear.Items.Add(TempStr)
            If TempStr = GlobFirstForecastYearName Then
                SelectedMonthNum = i - FirstProjMon
            End If
        Next
        comboFirstForecastYear.SelectedIndex = SelectedMonthNum

        comboLastForecastYear.Items.Clear()
        SelectedMonthNum = 0
        For i = FirstProjMon To LastActMon
            TempColName = GetColName(hMatrixSales, i)
            TempStr = GetAPIString(TempColName)
            comboLastForecastYear.Items.Add(TempStr)
            If TempStr = GlobLastForecastYearName Then
                SelectedMonthNum = i - FirstProjMon
            End If
        Next
        comboLastForecastYear.SelectedIndex = SelectedMonthNum
    End Sub
    '========================================================================
    Private Sub WriteForecastPeriods()
        Dim INIFile As String
        Dim INISection As String
        Dim TempChar As String

        '----------------------------
        INIFile = GetUserProfileFile(GlobModelName, GlobUserName)
        INISection = "ForecastPeriods"

        ' Text is read rather than the selected item, so whatever the combo's edit box holds is
        ' what gets saved.
        GlobFirstForecastMonthName = comboFirstForecastMonth.Text
        GlobLastForecastMonthName = comboLastForecastMonth.Text
        GlobFirstForecastYearName = comboFirstForecastYear.Text
        GlobLastForecastYearName = comboLastForecastYear.Text

        WriteINIString(INIFile, INISection, "FirstForecastMonthName", GlobFirstForecastMonthName)
        WriteINIString(INIFile, INISection, "LastForecastMonthName", GlobLastForecastMonthName)
        WriteINIString(INIFile, INISection, "FirstForecastYearName", GlobFirstForecastYearName)
        WriteINIString(INIFile, INISection, "LastForecastYearName", GlobLastForecastYearName)

        ' The spinner's Decimal value is narrowed to Short; its Minimum and Maximum bound it to 0
        ' through MaxProjYearsAsMonths.
        NumProjYearsAsMonths = spinYearsAsMonths.Value
        SetMatrixVar(hMatrixSales, "NumProjYearsAsMonths", Format(NumProjYearsAsMonths, ""))
        UpdateNYFlag()
        GlobOldForecastTargetFirst  = CheckTargetPeriodFirst.Checked 
        If GlobOldForecastTargetFirst Then
            TempChar = "Yes"
        Else
            TempChar = "No"
        End If
        WriteINIString(INIFile, INISection, "TargetPeriodFirst", TempChar)

        ' Runs last, so the NumProjYearsAsMonths value set above is already in the matrix when the
        ' variables go to the file.
        SetMatrixVarsInFile(hMatrixSales, GlobLastActMonth, "")

    End Sub
    '========================================================================
    Private Sub frmAskForecastPeriods_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' A default of -1 marks the variable as absent, so the check below can fall back to the
        ' maximum.
        NumProjYearsAsMonths = GetMatrixVarInt(hMatrixSales, "NumProjYearsAsMonths", -1)
        ' Integer division drops any partial year; 30 months gives 2, and 42 months gives 3.
        MaxProjYearsAsMonths = GetNumProjMonths(GlobModelName) \ 12
        If NumProjYearsAsMonths < 0 Then
            NumProjYearsAsMonths = MaxProjYearsAsMonths
        End If
        ' Maximum and Minimum are set before Value because NumericUpDown only accepts a Value
        ' inside that range.
        spinYearsAsMonths.Maximum = MaxProjYearsAsMonths
        spinYearsAsMonths.Minimum = 0
        spinYearsAsMonths.Value = NumProjYearsAsMonths

        LoadFcstCombos()
        CheckTargetPeriodFirst.Checked = GlobOldForecastTargetFirst 
        ' Set last, so the ValueChanged event raised by setting the spinner above does not rebuild
        ' the combos.
        DoneLoad = True

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        WriteForecastPeriods()
        Close()

    End Sub

    Private Sub spinYearsAsMonths_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub spinYearsAsMonths_ValueChanged(sender As Object, e As EventArgs) Handles spinYearsAsMonths.ValueChanged
        If DoneLoad Then
            ' The rebuild reselects entries from the saved global names, not from the user's
            ' on-screen choices, so unsaved combo picks reset.
            NumProjYearsAsMonths = spinYearsAsMonths.Value
            LoadFcstCombos()
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckTargetPeriodFirst.CheckedChanged

    End Sub

    Private Sub pictHelp_Click(sender As Object, e As EventArgs) Handles pictHelp.Click
        ' The article globals are set before Show, so they already hold this dialog's values when
        ' the page form appears.
        GlobArticleNum=13
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show
    End Sub
End Class
