Option Explicit On
Option Infer Off
Imports System.Runtime.InteropServices.Marshal

''' <summary>
''' Shows four quadrant panels, each with combos for data type, time period, time horizon and a
''' first-to-last column range, filled from saved settings when the form loads and written back when
''' OK is clicked. On load, each quadrant's settings come back from GetQuadrantSettings into the
''' same five locals, and its column combos are filled from column numbers looked up in hMatrixSales
''' before the horizon, type and period combos are filled. Each combo is selected by stepping
''' through its indexes until the text matches the saved value, so every step raises
''' SelectedIndexChanged. The horizon handlers show the column range only for Custom. OK reads each
''' quadrant's combo text through GetComboValues and passes it to SaveQuadrantSettings.
''' </summary>
Public Class frmGraphSettings

    ''' <summary>
    ''' Each comboTimeHorizon handler exits straight away while this is False; Load sets it True
    ''' once all four quadrants are filled.
    ''' </summary>
    Private DoneLoad As Boolean = True    ' used to stop combos reconfiguring while loading.

    ''' <summary>
    ''' Fills both column combos with the same column names for the range picked by TimePeriod and
    ''' PeriodType, then selects the saved FirstColName and LastColName. StartCol and EndCol are
    ''' found first, and item index i in either combo maps to column StartCol + i.
    ''' </summary>
    Private Sub LoadColnameCombos(ByVal comboFirstColName As ComboBox, ByVal comboLastColName As ComboBox, _
                                  ByVal PeriodType As String, ByVal TimePeriod As String, _
                                  ByVal FirstColName As String, ByVal LastColName As String)

        ' StartCol and EndCol are inclusive column numbers in hMatrixSales; both are Short, so
        ' CShort throws on text that is not a number or lies outside the Short range.
        Dim StartCol As Short
        Dim EndCol As Short
        Dim Ctr As Short
        Dim Temp As Integer
        Dim CName As String

        ' Load both the First and the last Colnames - same Items but default selections different

        If GlobModelType = ModType.Daily Then
            ' build list of '13 weeks' etc
            If TimePeriod = "Days" Then
                ' Daily models lay columns out as days, then weeks, then months, then MTD. With,
                ' say, 31 days, 13 weeks and 12 months: Days are 1 to 31, Weeks 32 to 44, Months
                ' 45 to 56 and MTD 57 to 68.
                StartCol = 1
                EndCol = GetNumDays(GlobModelName)
            ElseIf TimePeriod = "Weeks" Then
                StartCol = GetNumDays(GlobModelName) + 1
                EndCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName)
            ElseIf TimePeriod = "MTD" Then
                ' MTD also skips the month block, so it starts one after days + weeks + months.
                StartCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName) + GetNumMonths(GlobModelName) + 1
                EndCol = StartCol + GetNumMonths(GlobModelName) - 1
            Else
                ' Any other period here, in practice Months from the daily list, takes the block
                ' right after the weeks.
                StartCol = GetNumDays(GlobModelName) + GetNumWeeks(GlobModelName) + 1
                EndCol = StartCol + GetNumMonths(GlobModelName) - 1
            End If

            For Ctr = StartCol To EndCol
                ' GetColName returns an Integer that GetAPIString turns into the column's name;
                ' the same name goes into both combos so their indexes stay aligned.
                Temp = GetColName(hMatrixSales, Ctr)
                CName = GetAPIString(Temp)
                comboFirstColName.Items.Add(CName)
                comboLastColName.Items.Add(CName)
            Next

            ' Select defaults - first column & last but necessary to subtract start col in case days
            comboFirstColName.SelectedIndex = 0
            ' EndCol - StartCol is the last item's index; for columns 45 to 56 it is 11, the
            ' twelfth item.
            comboLastColName.SelectedIndex = EndCol - StartCol

        ElseIf TimePeriod = "Months" Then
            ' For non-daily models the range comes from named matrix variables: Act runs from the
            ' first history month to the current-year actual month, Proj to the last projected
            ' month, and Bud from the first to the last budget month. Each value comes back as an
            ' Integer read with GetAPIString and converted with CShort.
            If PeriodType = "Act" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistMon", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "CYActMon", "")
                EndCol = CShort(GetAPIString(Temp))
            ElseIf PeriodType = "Proj" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistMon", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastProjMon", "")
                EndCol = CShort(GetAPIString(Temp))
            Else
                Temp = GetMatrixVar(hMatrixSales, "FirstBudMon", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastBudMon", "")
                EndCol = CShort(GetAPIString(Temp))
            End If

            For Ctr = StartCol To EndCol
                Temp = GetColName(hMatrixSales, Ctr)
                CName = GetAPIString(Temp)
                comboFirstColName.Items.Add(CName)
                comboLastColName.Items.Add(CName)
            Next

            ' Select defaults - first column & last but necessary to subtract start col in case days
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = EndCol - StartCol

        ElseIf TimePeriod = "Quarters" Then
            ' Quarters follow the same pattern as Months, using the quarter variables.
            If PeriodType = "Act" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistQtr", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "CYActQtr", "")
                EndCol = CShort(GetAPIString(Temp))
            ElseIf PeriodType = "Proj" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistQtr", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastProjQtr", "")
                EndCol = CShort(GetAPIString(Temp))
            Else
                Temp = GetMatrixVar(hMatrixSales, "FirstBudQtr", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastBudQtr", "")
                EndCol = CShort(GetAPIString(Temp))
            End If

            For Ctr = StartCol To EndCol
                Temp = GetColName(hMatrixSales, Ctr)
                CName = GetAPIString(Temp)
                comboFirstColName.Items.Add(CName)
                comboLastColName.Items.Add(CName)
            Next

            ' Select defaults - first column & last but necessary to subtract start col in case days
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = EndCol - StartCol

        ElseIf TimePeriod = "YTD" Then
            ' YTD columns follow the same pattern, using the YTD variables.
            If PeriodType = "Act" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistYTD", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "CYActYTD", "")
                EndCol = CShort(GetAPIString(Temp))
            ElseIf PeriodType = "Proj" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistYTD", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastProjYTD", "")
                EndCol = CShort(GetAPIString(Temp))
            Else
                Temp = GetMatrixVar(hMatrixSales, "FirstBudYTD", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastBudYTD", "")
                EndCol = CShort(GetAPIString(Temp))
            End If

            For Ctr = StartCol To EndCol
                Temp = GetColName(hMatrixSales, Ctr)
                CName = GetAPIString(Temp)
                comboFirstColName.Items.Add(CName)
                comboLastColName.Items.Add(CName)
            Next

            ' Select defaults - first column & last but necessary to subtract start col in case days
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = EndCol - StartCol
        Else ' years
            ' Years follow the same pattern, except that Proj ends at LastAddlYear when that is
            ' non-zero.
            If PeriodType = "Act" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistYear", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "CYActYear", "")
                EndCol = CShort(GetAPIString(Temp))
            ElseIf PeriodType = "Proj" Then
                Temp = GetMatrixVar(hMatrixSales, "FirstHistYear", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastAddlYear", "")
                EndCol = CShort(GetAPIString(Temp))
                ' A LastAddlYear of 0 falls back to LastProjYear as the end column.
                If EndCol = 0 Then
                    Temp = GetMatrixVar(hMatrixSales, "LastProjYear", "")
                    EndCol = CShort(GetAPIString(Temp))
                End If
            Else
                Temp = GetMatrixVar(hMatrixSales, "FirstBudYear", "")
                StartCol = CShort(GetAPIString(Temp))
                Temp = GetMatrixVar(hMatrixSales, "LastBudYear", "")
                EndCol = CShort(GetAPIString(Temp))
            End If

            For Ctr = StartCol To EndCol
                Temp = GetColName(hMatrixSales, Ctr)
                CName = GetAPIString(Temp)
                comboFirstColName.Items.Add(CName)
                comboLastColName.Items.Add(CName)
            Next

            ' Select defaults - first column & last but necessary to subtract start col in case days
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = EndCol - StartCol
        End If

        ' Top two are just showing the range for each one - different
        For Ctr = StartCol To EndCol
            ' Selects each index in turn and stops at the first item whose text equals the saved
            ' name; if none matches, the loop ends with the last item selected.
            comboFirstColName.SelectedIndex = Ctr - StartCol
            If comboFirstColName.Text = FirstColName Then Exit For
        Next Ctr

        For Ctr = StartCol To EndCol
            ' Same search for the last column; a saved name that is the fourth column in the list
            ' stops at index 3.
            comboLastColName.SelectedIndex = Ctr - StartCol
            If comboLastColName.Text = LastColName Then Exit For
        Next Ctr
    End Sub

    ''' <summary>
    ''' Fills the period list to match the model type, using the same names LoadColnameCombos
    ''' branches on, then selects the saved TimePeriod.
    ''' </summary>
    Private Sub LoadTimePeriodCombo(ByVal comboTimePeriod As ComboBox, ByVal TimePeriod As String)

        Dim Ctr As Short

        comboTimePeriod.Items.Clear()

        If GlobModelType = ModType.Daily Then
            comboTimePeriod.Items.Add("Days")
            comboTimePeriod.Items.Add("Weeks")
            comboTimePeriod.Items.Add("MTD")
            comboTimePeriod.Items.Add("Months")
        Else
            comboTimePeriod.Items.Add("Months")
            comboTimePeriod.Items.Add("Quarters")
            comboTimePeriod.Items.Add("YTD")
            comboTimePeriod.Items.Add("Years")
        End If

        ' select the current value from ini file
        For Ctr = 0 To 3
            ' Steps through all four items; with no match the fourth stays selected, which is
            ' Months for daily models and Years otherwise.
            comboTimePeriod.SelectedIndex = Ctr
            If comboTimePeriod.Text = TimePeriod Then Exit For
        Next

    End Sub

    ''' <summary>
    ''' Offers Act, Proj and Bud, the PeriodType values LoadColnameCombos tests, where any value
    ''' other than Act or Proj takes the budget range.
    ''' </summary>
    Private Sub LoadPeriodTypeCombo(ByVal comboPeriodType As ComboBox, ByVal PeriodType As String)

        Dim Ctr As Short

        comboPeriodType.Items.Clear()

        comboPeriodType.Items.Add("Act")
        comboPeriodType.Items.Add("Proj")
        comboPeriodType.Items.Add("Bud")

        ' select the current value from ini file
        For Ctr = 0 To 2
            ' No match leaves Bud selected, since it is the last index tried.
            comboPeriodType.SelectedIndex = Ctr
            If comboPeriodType.Text = PeriodType Then Exit For
        Next

    End Sub

    ''' <summary>
    ''' Offers the four horizons and selects the saved one.
    ''' </summary>
    Private Sub LoadTimeHorizonCOmbo(ByVal comboTimeHorizon As ComboBox, ByVal TimeHorizon As String)

        Dim Ctr As Short

        comboTimeHorizon.Items.Clear()

        comboTimeHorizon.Items.Add("Small")
        comboTimeHorizon.Items.Add("Medium")
        comboTimeHorizon.Items.Add("Large")
        comboTimeHorizon.Items.Add("Custom")

        ' select the current value from ini file
        For Ctr = 0 To 3
            ' Each change of index raises the matching comboTimeHorizon SelectedIndexChanged
            ' handler, so the final selection decides whether that quadrant's column combos are
            ' shown; with no match Custom stays selected and they are shown.
            comboTimeHorizon.SelectedIndex = Ctr
            If comboTimeHorizon.Text = TimeHorizon Then Exit For
        Next

    End Sub

    ''' <summary>
    ''' Closes without saving any quadrant.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the four quadrants in order, each from its own saved settings.
    ''' </summary>
    Private Sub frmGraphSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim PeriodType As String = ""
        Dim TimeHorizon As String = ""
        Dim TimePeriod As String = ""
        Dim FirstColName As String = ""
        Dim LastColName As String = ""
        Dim FileDate As Date = Now()

        ' GetQuadrantSettings fills the five locals for quadrant 1, and PeriodType and TimePeriod
        ' go to LoadColnameCombos as read, before their own combos are filled.
        GetQuadrantSettings(1, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)
        LoadColnameCombos(comboFirstColName1, comboLastColName1, PeriodType, TimePeriod, FirstColName, LastColName)
        LoadTimeHorizonCOmbo(comboTimeHorizon1, TimeHorizon)
        LoadPeriodTypeCombo(comboPeriodType1, PeriodType)
        LoadTimePeriodCombo(comboTimePeriod1, TimePeriod)
        FileDate = Now()

        ' Quadrants 2 to 4 reuse the same locals, each overwritten by its own GetQuadrantSettings
        ' call.
        GetQuadrantSettings(2, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)
        LoadColnameCombos(comboFirstColName2, comboLastColName2, PeriodType, TimePeriod, FirstColName, LastColName)
        LoadTimeHorizonCOmbo(comboTimeHorizon2, TimeHorizon)
        LoadPeriodTypeCombo(comboPeriodType2, PeriodType)
        LoadTimePeriodCombo(comboTimePeriod2, TimePeriod)
        FileDate = Now()

        GetQuadrantSettings(3, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)
        LoadColnameCombos(comboFirstColName3, comboLastColName3, PeriodType, TimePeriod, FirstColName, LastColName)
        LoadTimeHorizonCOmbo(comboTimeHorizon3, TimeHorizon)
        LoadPeriodTypeCombo(comboPeriodType3, PeriodType)
        LoadTimePeriodCombo(comboTimePeriod3, TimePeriod)
        FileDate = Now()

        GetQuadrantSettings(4, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)
        LoadColnameCombos(comboFirstColName4, comboLastColName4, PeriodType, TimePeriod, FirstColName, LastColName)
        LoadTimeHorizonCOmbo(comboTimeHorizon4, TimeHorizon)
        LoadPeriodTypeCombo(comboPeriodType4, PeriodType)
        LoadTimePeriodCombo(comboTimePeriod4, TimePeriod)
        FileDate = Now()

        DoneLoad = True    ' used to stop combos reconfiguring while loading.

    End Sub

    ''' <summary>
    ''' Copies one quadrant's five combo texts into the ByRef arguments; any Quadrant other than 1,
    ''' 2 or 3 reads quadrant 4. The argument order here (TimeHorizon, TimePeriod, PeriodType)
    ''' differs from GetQuadrantSettings and SaveQuadrantSettings, which take PeriodType first, so
    ''' match arguments by name when calling.
    ''' </summary>
    Private Sub GetComboValues(ByVal Quadrant As Short, ByRef TimeHorizon As String, ByRef TimePeriod As String, _
                               ByRef PeriodType As String, ByRef FirstColName As String, ByRef LastColName As String)

        ' Pull the current values from the combo boxes
        If Quadrant = 1 Then
            TimeHorizon = comboTimeHorizon1.Text
            TimePeriod = comboTimePeriod1.Text
            PeriodType = comboPeriodType1.Text
            FirstColName = comboFirstColName1.Text
            LastColName = comboLastColName1.Text
        ElseIf Quadrant = 2 Then
            TimeHorizon = comboTimeHorizon2.Text
            TimePeriod = comboTimePeriod2.Text
            PeriodType = comboPeriodType2.Text
            FirstColName = comboFirstColName2.Text
            LastColName = comboLastColName2.Text
        ElseIf Quadrant = 3 Then
            TimeHorizon = comboTimeHorizon3.Text
            TimePeriod = comboTimePeriod3.Text
            PeriodType = comboPeriodType3.Text
            FirstColName = comboFirstColName3.Text
            LastColName = comboLastColName3.Text
        Else
            TimeHorizon = comboTimeHorizon4.Text
            TimePeriod = comboTimePeriod4.Text
            PeriodType = comboPeriodType4.Text
            FirstColName = comboFirstColName4.Text
            LastColName = comboLastColName4.Text
        End If

    End Sub

    ''' <summary>
    ''' Saves quadrants 1 to 4 in turn, reading each one's combos with GetComboValues and passing
    ''' the values to SaveQuadrantSettings; the same locals carry each quadrant.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

        Dim TimeHorizon As String = ""
        Dim TimePeriod As String = ""
        Dim PeriodType As String = ""
        Dim FirstColName As String = ""
        Dim LastColName As String = ""

        Me.Close()

        GetComboValues(1, TimeHorizon, TimePeriod, PeriodType, FirstColName, LastColName)
        SaveQuadrantSettings(1, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)

        GetComboValues(2, TimeHorizon, TimePeriod, PeriodType, FirstColName, LastColName)
        SaveQuadrantSettings(2, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)

        GetComboValues(3, TimeHorizon, TimePeriod, PeriodType, FirstColName, LastColName)
        SaveQuadrantSettings(3, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)

        GetComboValues(4, TimeHorizon, TimePeriod, PeriodType, FirstColName, LastColName)
        SaveQuadrantSettings(4, PeriodType, TimeHorizon, TimePeriod, FirstColName, LastColName)

    End Sub

    Private Sub comboFirstColName1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboFirstColName1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Shows the first and last column combos and the 'to' label only when the horizon is Custom,
    ''' and hides them for any other horizon. Exits at once while DoneLoad is False.
    ''' </summary>
    Private Sub comboTimeHorizon1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboTimeHorizon1.SelectedIndexChanged

        If DoneLoad = False Then Exit Sub

        If comboTimeHorizon1.Text = "Custom" Then
            comboFirstColName1.Visible = True
            comboLastColName1.Visible = True
            lblTo1.Visible = True
        Else
            comboFirstColName1.Visible = False
            comboLastColName1.Visible = False
            lblTo1.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Same rule for quadrant 2.
    ''' </summary>
    Private Sub comboTimeHorizon2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboTimeHorizon2.SelectedIndexChanged

        If DoneLoad = False Then Exit Sub

        If comboTimeHorizon2.Text = "Custom" Then
            comboFirstColName2.Visible = True
            comboLastColName2.Visible = True
            lblTo2.Visible = True
        Else
            comboFirstColName2.Visible = False
            comboLastColName2.Visible = False
            lblTo2.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Same rule for quadrant 3.
    ''' </summary>
    Private Sub comboTimeHorizon3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboTimeHorizon3.SelectedIndexChanged

        If DoneLoad = False Then Exit Sub

        If comboTimeHorizon3.Text = "Custom" Then
            comboFirstColName3.Visible = True
            comboLastColName3.Visible = True
            lblTo3.Visible = True
        Else
            comboFirstColName3.Visible = False
            comboLastColName3.Visible = False
            lblTo3.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Same rule for quadrant 4.
    ''' </summary>
    Private Sub comboTimeHorizon4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboTimeHorizon4.SelectedIndexChanged

        If DoneLoad = False Then Exit Sub

        If comboTimeHorizon4.Text = "Custom" Then
            comboFirstColName4.Visible = True
            comboLastColName4.Visible = True
            lblTo4.Visible = True
        Else
            comboFirstColName4.Visible = False
            comboLastColName4.Visible = False
            lblTo4.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the global article number and clears the anchor, then shows the default instance of
    ''' frmDisplayWebPage.
    ''' </summary>
    Private Sub picyHelp_Click(sender As Object, e As EventArgs) Handles picyHelp.Click
        GlobArticleNum = 14
        GlobArticleAnchor = ""
        frmDisplayWebPage.Show()
    End Sub
End Class
