''' <summary>
''' Edits one graph specification held as a row of the shared string table GlobRPKArray, the row
''' chosen by MasterGridRow. Load copies that row's columns into the controls while DoneLoad is
''' False, so the change handlers stay quiet while the controls are filled. After that, the handlers
''' keep the pictures, the enabled options, the note colour and the custom column lists in step with
''' the user's choices. Update writes the controls back into the same row and closes, Cancel closes
''' without writing, and Duplicate appends a copy of the stored row and reloads the form onto it.
''' SetCustomCombos builds the column lists for a custom range from the sales matrix behind
''' hMatrixSales.
''' </summary>
Public Class frmEditGraphSpec
    ''' <summary>
    ''' Set False during Load and True at its end. The CheckedChanged and SelectedIndexChanged
    ''' handlers test it, so filling controls from stored values does not rewrite GlobRPKArray,
    ''' rebuild the column lists or recolour the note.
    ''' </summary>
    Dim DoneLoad As Boolean = False
    ''' <summary>
    ''' Fires on every check change, including when this radio is unchecked, so the Checked test
    ''' lets only the newly selected radio recolour the note.
    ''' </summary>
    Private Sub optNeutral_CheckedChanged(sender As Object, e As EventArgs) Handles optNeutral.CheckedChanged
        If DoneLoad Then
            If optNeutral.Checked Then txtNote.ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Click handlers are not gated by DoneLoad. They set the same colour as the CheckedChanged
    ''' handlers, so a click and the check change that follows it agree.
    ''' </summary>
    Private Sub optNeutral_Click(sender As Object, e As EventArgs) Handles optNeutral.Click
        If optNeutral.Checked Then txtNote.ForeColor = Color.Black
    End Sub
    Private Sub optGood_Click(sender As Object, e As EventArgs) Handles optGood.Click
        If optGood.Checked Then txtNote.ForeColor = Color.Green
    End Sub

    Private Sub optBad_Click(sender As Object, e As EventArgs) Handles optBad.Click
        If optBad.Checked Then txtNote.ForeColor = Color.Red
    End Sub
    Private Sub LoadColNameCombos(ActBudProj As String)
        comboFirstColName.Items.Clear()
        comboLastColName.Items.Clear()
    End Sub
    ''' <summary>
    ''' FindString matches by case-insensitive prefix and returns -1 when nothing matches, which
    ''' leaves that combo with no selection.
    ''' </summary>
    Private Sub SetSelectedIndexColNameCombos(FirstColName As String, LastColName As String)
        comboFirstColName.SelectedIndex = comboFirstColName.FindString(FirstColName)
        comboLastColName.SelectedIndex = comboLastColName.FindString(LastColName)
    End Sub
    ''' <summary>
    ''' Every column choice goes through here, so the First and Last lists hold the same entries in
    ''' the same order.
    ''' </summary>
    Private Sub AddtoBothCombos(ColName As String)
        comboFirstColName.Items.Add(ColName)
        comboLastColName.Items.Add(ColName)
    End Sub
    ''' <summary>
    ''' Rebuilds both column lists for a custom range in three parts: the incoming initial column
    ''' names, then &lt;MV:...&gt; tokens naming matrix variables for the range ends, then the
    ''' matrix's column names from the first to the last index of the chosen period type and figure
    ''' type. On Load the callers pass the stored columns 9 and 10; when the user changes period or
    ''' figure type they pass empty strings.
    ''' </summary>
    Private Sub SetCustomCombos(GlobPEriodType As String, GlobActProjBud As String, InitFirstCol As String, InitLastCol As String)
        Dim eye As Short
        Dim StartCol As Short
        Dim EndCol As Short
        Dim Dummy As Integer
        Dim ColName As String
        Dim FirstHistMon As Short
        Dim LastHistMon As Short
        Dim Buildup As Short
        Dim NumMonths As Short

        ' Cleared first so that repeated calls, one per combo change, do not pile entries onto the
        ' lists.
        comboFirstColName.Items.Clear()
        comboLastColName.Items.Clear()

        If InitFirstCol <> "" Then comboFirstColName.Items.Add(InitFirstCol)
        If InitLastCol <> "" Then comboLastColName.Items.Add(InitLastCol)

        'Establish the boundaries of COntroller rows
        If GlobPEriodType = "Months" Then
            ' Each figure type reads its range ends from named matrix variables: Act runs from
            ' FirstHistMon to CYActMon, Proj from FirstHistMon to LastProjMon, and Bud from
            ' FirstBudMon to LastBudMon.
            If GlobActProjBud = "Act" Then
                ' The Integer from GetMatrixVar goes through GetAPIString, and the resulting text
                ' is converted implicitly when assigned to a Short, so non-numeric text raises an
                ' InvalidCastException here.
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistMon", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "CYActMon", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstHistMon>")
                AddtoBothCombos("<MV:CYActMon>")
            ElseIf GlobActProjBud = "Proj" Then
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistMon", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "LastProjMon", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstHistMon>")
                AddtoBothCombos("<MV:CYActMon>")
                AddtoBothCombos("<MV:LastProjMon>")
            Else        'GlobActProjBud=Bud
                Dummy = GetMatrixVar(hMatrixSales, "FirstBudMon", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "LastBudMon", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstBudMon>")
                AddtoBothCombos("<MV:LastBudMon>")
            End If

            'Loop through the select period
            For eye = FirstHistMon To LastHistMon
                ' The loop includes both ends, so FirstHistMon 13 and LastHistMon 24 add twelve
                ' names; if the last index is below the first, nothing is added.
                Dummy = GetColName(hMatrixSales, eye)
                ColName = GetAPIString(Dummy)
                AddtoBothCombos(ColName)
            Next eye
            ' Selects entry 0 in the first list and entry LastHistMon minus FirstHistMon in the
            ' last list; on Load both texts are then overwritten with the stored columns.
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = LastHistMon - FirstHistMon

            'If doing moving average/roll then also show the prior year actual and projected months
            If GlobDoingMovAvg And GlobActProjBud <> "Bud" Then
                ' Runs only when GlobDoingMovAvg is set and the figures are not budget. The extra
                ' columns start after two blocks of NumMonths plus Buildup columns: with NumMonths
                ' 12 and Buildup 6, StartCol is 37 and EndCol is 46, which adds ten names.
                NumMonths = GlobalFunctionsAndSubs.GetNumMonths(GlobModelName)
                Buildup = GlobalFunctionsAndSubs.GetBudMonths(GlobModelName)
                StartCol = (NumMonths + Buildup) * 2 + 1
                EndCol = StartCol + NumMonths - 3
                For eye = StartCol To EndCol
                    Dummy = GetColName(hMatrixSales, eye)
                    ColName = GetAPIString(Dummy)
                    AddtoBothCombos(ColName)
                Next eye
            End If


        ElseIf GlobPEriodType = "Quarters" Then
            ' Same pattern with quarter variables (FirstHistQtr, CYActQtr, LastProjQtr,
            ' FirstBudQtr and LastBudQtr), and with no moving-average extras.
            If GlobActProjBud = "Act" Then
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistQtr", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "CYActQtr", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstHistQtr>")
                AddtoBothCombos("<MV:CYActQtr>")
            ElseIf GlobActProjBud = "Proj" Then
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistQtr", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "LastProjQtr", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstHistQTr>")
                AddtoBothCombos("<MV:CYActQtr>")
                AddtoBothCombos("<MV:LastProjQtr>")
            Else        'GlobActProjBud=Bud
                Dummy = GetMatrixVar(hMatrixSales, "FirstBudQtr", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "LastBudQtr", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstBudQtr>")
                AddtoBothCombos("<MV:LastBudQtr>")
            End If

            'Loop through the select period
            For eye = FirstHistMon To LastHistMon
                Dummy = GetColName(hMatrixSales, eye)
                ColName = GetAPIString(Dummy)
                AddtoBothCombos(ColName)
            Next eye
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = LastHistMon - FirstHistMon

        ElseIf GlobPEriodType = "YTD" Then
            ' YTD columns follow the same pattern, bounded by FirstHistYTD, CYActYTD, LastProjYTD,
            ' FirstBudYTD and LastBudYTD.
            If GlobActProjBud = "Act" Then
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistYTD", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "CYActYTD", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstHistYTD>")
                AddtoBothCombos("<MV:CYActYTD>")
            ElseIf GlobActProjBud = "Proj" Then
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistYTD", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "LastProjYTD", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstHistYTD>")
                AddtoBothCombos("<MV:CYActYTD>")
                AddtoBothCombos("<MV:LastProjYTD>")
            Else        'GlobActProjBud=Bud
                Dummy = GetMatrixVar(hMatrixSales, "FirstBudYTD", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "LastBudYTD", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstBudYTD>")
                AddtoBothCombos("<MV:LastBudYTD>")
            End If

            'Loop through the select period
            For eye = FirstHistMon To LastHistMon
                Dummy = GetColName(hMatrixSales, eye)
                ColName = GetAPIString(Dummy)
                AddtoBothCombos(ColName)
            Next eye
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = LastHistMon - FirstHistMon

        Else        'GlobPEriodType=Year
            ' Any period text other than Months, Quarters or YTD, including Years, lands in this
            ' year branch.
            If GlobActProjBud = "Act" Then
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistYear", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "CYActYear", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstHistYear>")
                AddtoBothCombos("<MV:CYActYear>")
            ElseIf GlobActProjBud = "Proj" Then
                Dummy = GetMatrixVar(hMatrixSales, "FirstHistYear", "")
                FirstHistMon = GetAPIString(Dummy)
                ' Projections for years end at LastAddlYear when it is nonzero and fall back to
                ' LastProjYear when it reads zero; the token list still offers LastProjYear.
                Dummy = GetMatrixVar(hMatrixSales, "LastAddlYear", "")
                LastHistMon = GetAPIString(Dummy)
                If LastHistMon = 0 Then
                    Dummy = GetMatrixVar(hMatrixSales, "LastProjYear", "")
                    LastHistMon = GetAPIString(Dummy)
                End If
                AddtoBothCombos("<MV:FirstHistYear>")
                AddtoBothCombos("<MV:CYActYear>")
                AddtoBothCombos("<MV:LastProjYear>")
            Else        'GlobActProjBud=Bud
                Dummy = GetMatrixVar(hMatrixSales, "FirstBudYear", "")
                FirstHistMon = GetAPIString(Dummy)
                Dummy = GetMatrixVar(hMatrixSales, "LastBudYear", "")
                LastHistMon = GetAPIString(Dummy)
                AddtoBothCombos("<MV:FirstBudYear>")
                AddtoBothCombos("<MV:LastBudYear>")
            End If

            'Loop through the select period
            For eye = FirstHistMon To LastHistMon
                Dummy = GetColName(hMatrixSales, eye)
                ColName = GetAPIString(Dummy)
                AddtoBothCombos(ColName)
            Next eye
            comboFirstColName.SelectedIndex = 0
            comboLastColName.SelectedIndex = LastHistMon - FirstHistMon
        End If

    End Sub
    ''' <summary>
    ''' These are fixed choices. Load then sets each combo's Text to the stored string, so these
    ''' texts must match what columns 5, 6 and 7 hold.
    ''' </summary>
    Private Sub LoadCOmbos()
        'Clear out and add the items to the ComboActProjBud
        comboActProjBud.Items.Clear()
        comboActProjBud.Items.Add("Act")
        comboActProjBud.Items.Add("Proj")
        comboActProjBud.Items.Add("Bud")

        'Clear out and add the items to the ComboTimePeriod
        comboTimePeriodType.Items.Clear()
        comboTimePeriodType.Items.Add("Months")
        comboTimePeriodType.Items.Add("Quarters")
        comboTimePeriodType.Items.Add("YTD")
        comboTimePeriodType.Items.Add("Years")

        'Clear out and add the items to the selcc Small, Med, Large, Custom combo
        comboSmallMediumLarge.Items.Clear()
        comboSmallMediumLarge.Items.Add("Small")
        comboSmallMediumLarge.Items.Add("Medium")
        comboSmallMediumLarge.Items.Add("Large")
        comboSmallMediumLarge.Items.Add("Custom")
    End Sub
    ''' <summary>
    ''' Also re-entered by cmdDuplicate_Click after MasterGridRow changes, which is why DoneLoad is
    ''' reset at the top.
    ''' </summary>
    Private Sub frmEditGraphSpec_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DoneLoad = False
        Dim BrowseType As String
        Dim GlobTimePeriodType As String
        Dim GlobSmallMediumLarge As String
        Dim GlobActProjBud As String

        ' Column map used here and in cmdUpdate_Click: 1 graph type, 2 row, 3 vs row, 5 period
        ' type, 6 size, 7 figure type, 9 and 10 custom first and last column, 14 moving average,
        ' 15 dual scale, 17 advance number, 18 locked scale, 21 note, 27 note colour.
        BrowseType = GlobRPKArray(1, MasterGridRow)        'Graph type code string
        ' MasterGridRow is zero-based, so row index 0 displays as Row #1.
        lblTitle.Text = "Graph Editor - Row #" & Format((MasterGridRow + 1)) & " of " & Format(GlobNumGridRPKRows)
        txtRowName.Text = GlobRPKArray(2, MasterGridRow)
        ' Only the exact code FocusRowGraph counts as a single-row graph. Any other code,
        ' including AnchorRowGraph written by checkVsRow_CheckedChanged, ticks vs Row and shows
        ' the comparison picture. Setting checkVsRow fires its handler, but DoneLoad is False, so
        ' column 1 stays as stored.
        If BrowseType = "FocusRowGraph" Then
            txtVsRowName.Text = GlobRPKArray(3, MasterGridRow)
            checkVsRow.Checked = False
            pictBars.Visible = True
            pictCompare.Visible = False
            pictRoll.Visible = False
        Else
            txtVsRowName.Text = GlobRPKArray(3, MasterGridRow)
            checkVsRow.Checked = True
            pictBars.Visible = False
            pictCompare.Visible = True
            pictRoll.Visible = False
            ' Moves the comparison picture into the slot of the hidden bars picture.
            pictCompare.Left = pictBars.Left
        End If

        'Load combos in the group box 2 area
        LoadCOmbos()

        'Decipher the Time Period Type and the Small Medium Large and Actual/Projected/Budget var
        GlobTimePeriodType = GlobRPKArray(5, MasterGridRow)
        GlobSmallMediumLarge = GlobRPKArray(6, MasterGridRow)
        GlobActProjBud = GlobRPKArray(7, MasterGridRow)
        ' Column lists are filled only for the Custom size. The stored column names are then set
        ' as text, so they show even when they are absent from the rebuilt lists.
        If GlobSmallMediumLarge = "Custom" Then
            SetCustomCombos(GlobTimePeriodType, GlobActProjBud, GlobRPKArray(9, MasterGridRow), GlobRPKArray(10, MasterGridRow))
            comboFirstColName.Text = GlobRPKArray(9, MasterGridRow)
            comboLastColName.Text = GlobRPKArray(10, MasterGridRow)
        End If

        ' DoneLoad is still False, so these selections do not trigger the list rebuild in the
        ' SelectedIndexChanged handlers.
        comboActProjBud.Text = GlobActProjBud
        comboTimePeriodType.Text = GlobTimePeriodType
        comboSmallMediumLarge.Text = GlobSmallMediumLarge

        'Set checkboxes in the second group box
        If GlobRPKArray(14, MasterGridRow) = "Yes" Then
            ' A stored moving average overrides the picture chosen above: the roll picture takes
            ' the bars slot and the other two pictures are hidden.
            checkMovingAverage.Checked = True
            pictRoll.Visible = True
            pictRoll.Left = pictBars.Left
            pictBars.Visible = False
            pictCompare.Visible = False
        Else
            checkMovingAverage.Checked = False
        End If
        If GlobRPKArray(15, MasterGridRow) = "Yes" Then
            checkDualScale.Checked = True
        Else
            checkDualScale.Checked = False
        End If
        If GlobRPKArray(18, MasterGridRow) = "Yes" Then
            checkLockedScale.Checked = True
        Else
            checkLockedScale.Checked = False
        End If

        'Set the text in the spin ups in the scond group area
        If GlobRPKArray(17, MasterGridRow) <> "" Then
            ' CShort throws on non-numeric text. The spinner keeps NumericUpDown's default range
            ' of 0 to 100, so a stored value outside it raises ArgumentOutOfRangeException.
            spinLagNum.Value = CShort(GlobRPKArray(17, MasterGridRow))
        Else
            spinLagNum.Value = 0
        End If

        'Insert the Note from GlobRPKArray(21,MasterGridRow) where MasterGridRow is the number in a series of
        '  Graph specifications forming a report of various kinds (wherein the number of graph spec can range
        '  from 1-10
        txtNote.Text = GlobRPKArray(21, MasterGridRow)

        'Modify the three option buttons accordingly
        Select Case GlobRPKArray(27, MasterGridRow)
            ' Any other stored value leaves the radio buttons and the note colour as they were.
            Case "Neutral"
                optNeutral.Checked = True
                txtNote.ForeColor = Color.Black
            Case "Bad"
                optBad.Checked = True
                txtNote.ForeColor = Color.Red
            Case "Good"
                optGood.Checked = True
                txtNote.ForeColor = Color.Green
        End Select

        'The first group box has the focus graph stuff, the second group box
        '   specifies stuff about the graphing in general (such as vs. row or not)

        If comboTimePeriodType.Text = "Months" Then
            ' Moving average is offered only for Months, and dual scale only with a comparison
            ' row; the handlers keep the same rules after load.
            checkMovingAverage.Enabled = True
        Else
            checkMovingAverage.Enabled = False
        End If
        If checkVsRow.Checked Then
            checkDualScale.Enabled = True
        Else
            checkDualScale.Enabled = False
        End If
        ' From here on, the change handlers act on user edits.
        DoneLoad = True

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Nothing is written back. Only the graph-type code in column 1, which
    ''' checkVsRow_CheckedChanged stores at once, may already have changed.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        Dim BrowseType As String

        'Munging the fields into the GlobalRPKArray
        BrowseType = GlobRPKArray(1, MasterGridRow)        'Graph type code string
        ' Column 1 is not written here because the vs Row handler already keeps it current.
        GlobRPKArray(2, MasterGridRow) = txtRowName.Text
        GlobRPKArray(3, MasterGridRow) = txtVsRowName.Text

        GlobRPKArray(5, MasterGridRow) = comboTimePeriodType.Text
        GlobRPKArray(6, MasterGridRow) = comboSmallMediumLarge.Text
        GlobRPKArray(7, MasterGridRow) = comboActProjBud.Text
        ' Columns 9 and 10 keep their old values when the size is not Custom.
        If GlobRPKArray(6, MasterGridRow) = "Custom" Then
            GlobRPKArray(9, MasterGridRow) = comboFirstColName.Text
            GlobRPKArray(10, MasterGridRow) = comboLastColName.Text
        End If

        'Boolean Picture switches
        If checkMovingAverage.Checked Then
            GlobRPKArray(14, MasterGridRow) = "Yes"
        Else
            GlobRPKArray(14, MasterGridRow) = "No"
        End If
        If checkDualScale.Checked Then
            GlobRPKArray(15, MasterGridRow) = "Yes"
        Else
            GlobRPKArray(15, MasterGridRow) = "No"
        End If
        If checkLockedScale.Checked Then
            GlobRPKArray(18, MasterGridRow) = "Yes"
        Else
            GlobRPKArray(18, MasterGridRow) = "No"
        End If
        ' Format turns the Decimal spinner value into text, which CShort reads back on the next
        ' load.
        GlobRPKArray(17, MasterGridRow) = Format(spinLagNum.Value)
        GlobRPKArray(21, MasterGridRow) = txtNote.Text

        ' Only one radio in the group can be checked, so one assignment wins; if none is checked,
        ' column 27 keeps its value.
        If optNeutral.Checked Then GlobRPKArray(27, MasterGridRow) = "Neutral"
        If optBad.Checked Then GlobRPKArray(27, MasterGridRow) = "Bad"
        If optGood.Checked Then GlobRPKArray(27, MasterGridRow) = "Good"

        Close()
    End Sub
    ''' <summary>
    ''' Reads the newly selected item. The lists are rebuilt with empty initial entries, so the
    ''' previous first and last choices drop out of them.
    ''' </summary>
    Private Sub comboActProjBud_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboActProjBud.SelectedIndexChanged
        Dim GlobTimePeriodType As String
        Dim GlobActProjBud As String
        GlobTimePeriodType = comboTimePeriodType.Text
        GlobActProjBud = comboActProjBud.Text
        If DoneLoad Then
            If comboSmallMediumLarge.Text = "Custom" Then
                SetCustomCombos(GlobTimePeriodType, GlobActProjBud, "", "")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same rebuild as for the figure type, plus a recheck of whether moving average may be ticked;
    ''' a tick already in place is kept while the box is disabled.
    ''' </summary>
    Private Sub comboTimePeriodType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboTimePeriodType.SelectedIndexChanged
        Dim GlobTimePeriodType As String
        Dim GlobActProjBud As String

        GlobTimePeriodType = comboTimePeriodType.Text
        GlobActProjBud = comboActProjBud.Text
        If DoneLoad Then
            If comboSmallMediumLarge.Text = "Custom" Then
                SetCustomCombos(GlobTimePeriodType, GlobActProjBud, "", "")
            End If

            If comboTimePeriodType.Text = "Months" Then
                checkMovingAverage.Enabled = True
            Else
                checkMovingAverage.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' The current text goes to frmAskRowName through GlobFileMenu, and the chosen name comes back
    ''' in GlobInsertStr. ShowDialog blocks until the picker closes, and an empty result leaves the
    ''' text box unchanged.
    ''' </summary>
    Private Sub cmdBrowseRowName_Click(sender As Object, e As EventArgs) Handles cmdBrowseRowName.Click

        GlobFileMenu = txtRowName.Text
        WindowsApplication1.frmAskRowName.ShowDialog()
        If GlobInsertStr <> "" Then
            txtRowName.Text = GlobInsertStr
        End If
    End Sub
    Private Sub cmdBrowseVsRowname_Click(sender As Object, e As EventArgs) Handles cmdBrowseVsRowname.Click

        GlobFileMenu = txtVsRowName.Text
        WindowsApplication1.frmAskRowName.ShowDialog()
        If GlobInsertStr <> "" Then
            txtVsRowName.Text = GlobInsertStr
        End If
    End Sub
    ''' <summary>
    ''' Priority order: a comparison row wins over moving average, which wins over plain bars, so
    ''' exactly one picture is visible.
    ''' </summary>
    Private Sub SetGraphPicts()
        If checkVsRow.Checked Then
            pictBars.Visible = False
            pictRoll.Visible = False
            pictCompare.Visible = True
        ElseIf checkMovingAverage.Checked Then
            pictBars.Visible = False
            pictRoll.Visible = True
            pictCompare.Visible = False
        Else
            pictBars.Visible = True
            pictRoll.Visible = False
            pictCompare.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the graph-type code into the array straight away, outside the Update write-back.
    ''' </summary>
    Private Sub checkVsRow_CheckedChanged(sender As Object, e As EventArgs) Handles checkVsRow.CheckedChanged
        If DoneLoad Then
            If checkVsRow.Checked Then
                GlobRPKArray(1, MasterGridRow) = "AnchorRowGraph"
                checkDualScale.Enabled = True
            Else
                GlobRPKArray(1, MasterGridRow) = "FocusRowGraph"
                checkDualScale.Enabled = False
            End If
            SetGraphPicts()
        End If
    End Sub

    Private Sub cmdBrowseVsRowname_MouseHover(sender As Object, e As EventArgs) Handles cmdBrowseVsRowname.MouseHover

    End Sub

    ''' <summary>
    ''' Copies the stored row, not the on-screen edits: the reload shows the stored values, so
    ''' unsaved changes other than column 1 are replaced. ReDim Preserve can only grow the last
    ''' dimension, which is why rows are the second index. For example, with 3 rows and row 1 open,
    ''' the count becomes 4, row 3 receives the copy, and the title reads Row #4 of 4.
    ''' </summary>
    Private Sub cmdDuplicate_Click(sender As Object, e As EventArgs) Handles cmdDuplicate.Click
        GlobNumGridRPKRows += 1
        ReDim Preserve GlobRPKArray(27, GlobNumGridRPKRows)
        For eye As Short = 0 To 27        'Specify the last line to point to the current MasterGridRow
            GlobRPKArray(eye, GlobNumGridRPKRows - 1) = GlobRPKArray(eye, MasterGridRow)
        Next eye
        MasterGridRow = GlobNumGridRPKRows - 1        'Hence the loadGRid will load up the last line describing
        '   the MasterGridRow graph specification (which just paralleles the last graph spec specfied
        '   by he user)
        frmEditGraphSpec_Load(sender, e)
    End Sub

    ''' <summary>
    ''' The group boxes take half and three tenths of the form width, with the buttons to their
    ''' right. At width 1290, GroupBox1 becomes 645 wide, GroupBox2 becomes 387 wide starting at
    ''' 704, and the buttons start at 1101.
    ''' </summary>
    Private Sub frmEditGraphSpec_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        GroupBox1.Width = Me.Width * 0.5
        GroupBox2.Width = Me.Width * 0.3
        GroupBox2.Left = GroupBox1.Left + GroupBox1.Width + 10
        cmdUpdate.Left = GroupBox2.Left + GroupBox2.Width + 10
        cmdDuplicate.Left = cmdUpdate.Left
        cmdCancel.Left = cmdUpdate.Left
        ' Centres the title using the value EnsurePositive returns for the leftover width, halved.
        lblTitle.Left = EnsurePositive(Me.Width - lblTitle.Width) / 2
        lblNote.Left = GroupBox1.Left
        txtNote.Left = lblNote.Left + lblNote.Width + 5
        txtNote.Width = GroupBox1.Width - txtNote.Left - 5
        ' Each text box shrinks or grows so that its Browse button sits 5 pixels after it inside
        ' GroupBox1.
        txtRowName.Width = (GroupBox1.Width - txtRowName.Left - cmdBrowseRowName.Width - 10)
        txtVsRowName.Width = (GroupBox1.Width - txtVsRowName.Left - cmdBrowseVsRowname.Width - 10)
        cmdBrowseRowName.Left = txtRowName.Left + txtRowName.Width + 5
        cmdBrowseVsRowname.Left = txtVsRowName.Left + txtVsRowName.Width + 5

        'Move the graph pictures over accordingly
        pictRoll.Left = pictBars.Left
        pictCompare.Left = pictBars.Left
    End Sub

    ''' <summary>
    ''' Only the picture changes here; cmdUpdate_Click decides what is stored for moving average.
    ''' </summary>
    Private Sub checkMovingAverage_CheckedChanged(sender As Object, e As EventArgs) Handles checkMovingAverage.CheckedChanged
        If DoneLoad Then
            SetGraphPicts()
        End If
    End Sub

    Private Sub optGood_CheckedChanged(sender As Object, e As EventArgs) Handles optGood.CheckedChanged
        If DoneLoad Then
            If optGood.Checked Then txtNote.ForeColor = Color.Green
        End If
    End Sub


    Private Sub optBad_CheckedChanged(sender As Object, e As EventArgs) Handles optBad.CheckedChanged
        If DoneLoad Then
            If optBad.Checked Then txtNote.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Sets the article selectors read by frmDisplayWebPage and opens it modeless, so this dialog
    ''' stays usable.
    ''' </summary>
    Private Sub pictHelpGR_Click(sender As Object, e As EventArgs) Handles pictHelpGR.Click
        GlobArticleNum = 142
        GlobArticleAnchor = ""
        WindowsApplication1.frmDisplayWebPage.Show()
    End Sub
End Class
