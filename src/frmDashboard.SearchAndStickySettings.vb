Option Compare Text
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows
Imports EncoreInterface.EncoreFunctions
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports System.IO

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes two passes over the tabs: the first only counts rows so the index arrays can be sized
    ''' once, the second records where each tab and row starts while appending each name. Then it
    ''' puts focus on row 1 of tab 1 and draws the chart so searching can start at once.
    ''' </summary>
    Private Sub LoadRowNamestoSearch(ByVal hMatrixSales As Integer, ByVal hInputSales As Short)

        Dim TabCount As Short
        Dim RowCount As Short
        Dim HereRowName As String

        Dim TimeNow As String
        TimeNow = Now

        Dim NumRowsOOnTab As Short
        Dim Row As Short
        Dim Col As Short

        ' Both are cleared first because the routine is run again on reload, and leftover text
        ' would shift every recorded position.
        RowNamesToSearch = ""
        TotRowsSearch = 0

        NumTabsSearch = IFMGetNumTabs(hInputSales)

        For TabCount = 1 To NumTabsSearch
            IFMSetActiveTab(hInputSales, TabCount)
            NumRowsOOnTab = IFMGetNumRows(hInputSales)
            TotRowsSearch = TotRowsSearch + NumRowsOOnTab
        Next TabCount

        ' Arrays run one past the counts so the 1-based indexes up to NumTabsSearch and
        ' TotRowsSearch fit.
        ReDim TabFirstRow(0 To NumTabsSearch + 1)
        ReDim TabFirstChar(0 To NumTabsSearch + 1)
        ReDim RowFirstCHar(0 To TotRowsSearch + 1)
        ReDim RowTabNum(0 To TotRowsSearch + 1)

        ' Reused as the running absolute row counter in the second pass, ending equal to the
        ' first-pass total.
        TotRowsSearch = 0

        For TabCount = 1 To NumTabsSearch
            ' Both starts are recorded before the tab's rows are appended, so they point at its
            ' first name; with tab 1 holding "A" and "BB" the string is 5 long, so tab 2 gets
            ' TabFirstChar 6 and TabFirstRow 3.
            TabFirstRow(TabCount) = TotRowsSearch + 1
            TabFirstChar(TabCount) = Len(RowNamesToSearch) + 1
            IFMSetActiveTab(hInputSales, TabCount)
            NumRowsOOnTab = IFMGetNumRows(hInputSales)

            For RowCount = 1 To NumRowsOOnTab
                ' Row and Col are cleared before each lookup so a view row with no matrix address
                ' leaves Row at 0 and gets an empty name.
                Row = 0 : Col = 0
                IFMGetCellAddress(hInputSales, RowCount, 1, Row, Col)
                If Row > 0 Then
                    HereRowName = GetAPIString(GetRowName(hMatrixSales, Row, 1))
                Else
                    HereRowName = ""
                End If
                TotRowsSearch = TotRowsSearch + 1
                RowFirstCHar(TotRowsSearch) = Len(RowNamesToSearch) + 1
                RowTabNum(TotRowsSearch) = TabCount
                ' An empty name still adds a vbCr, keeping exactly one entry per row so positions
                ' stay aligned with row numbers.
                RowNamesToSearch = RowNamesToSearch & HereRowName & vbCr
            Next RowCount

        Next TabCount

        Dim SecondsTaken As TimeSpan
        SecondsTaken = Now.Subtract(TimeNow)

        '****************************   section added to start the MTX out in "READY" state so user doesn't have to do a click-sort to be able to start searching.
        IFMSetActiveTab(hInputSales, 1)
        Dim NumCols As Short = IFMGetNumCols(hInput, 1)
        ' Focus goes to row 1 and the last column counted by IFMGetNumCols, then FocusRow and
        ' FocusCol are read back so the chart draws that row.
        IFMSetFocusCell(-hInputSales, hMatrixSales, 1, NumCols)
        IFMGetFocusCell(hInputSales, FocusRow, FocusCol)
        GlobRowNameSearchStart = 1
        UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
        ' The second chart call differs only in passing -1 instead of 0 and is made only when
        ' DoingAnchorRow is non-zero.
        If (DoingAnchorRow) Then UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
        PrepTabNames(GlobActProjBud)

    End Sub
    ''' <summary>
    ''' Finds SearchStr in the joined names from StartChar, shifts the hit by Offset, maps it to a
    ''' tab and to a row on that tab, and moves focus there while keeping the current column.
    ''' Returns the position just past the match so a caller can pass it back as StartChar for
    ''' find-next, or 0 when nothing matches.
    ''' </summary>
    Private Function SearchRowNames(ByVal hInput As Short, ByVal SearchStr As String, ByVal StartChar As Integer, ByVal Offset As Integer) As Integer

        Dim i As Integer

        Dim NewTab As Short

        Dim ActTab As Short
        Dim NewRow As Short
        Dim RowCount As Integer, NumRowsOOnTab As Short
        Dim AbsRow As Integer
        Dim FirstCol As Short, OurCol As Short

        ' Only the current column is kept from this read; the row comes from the search.
        Call IFMGetFocusCell(-hInput, FirstCol, OurCol)

        ' CompareMethod.Text makes the match case-insensitive.
        i = InStr(StartChar, RowNamesToSearch, SearchStr, Microsoft.VisualBasic.CompareMethod.Text)

        If i > 0 Then
            ' Defaults to the last tab, which is what a hit past the start of every tab's text
            ' needs.
            NewTab = NumTabsSearch
            i = i + Offset
            For ActTab = 1 To NumTabsSearch
                ' The first tab starting after the hit means the hit lies in the tab before it;
                ' with TabFirstChar 1, 6, 20 and a hit at 9 the loop stops at tab 3 and picks tab
                ' 2.
                If i < TabFirstChar(ActTab) Then
                    NewTab = ActTab - 1
                    Exit For
                End If
            Next ActTab
            IFMSetActiveTab(hInput, NewTab)
            NumRowsOOnTab = IFMGetNumRows(hInput)
            ' Same scheme for rows: default to the tab's last row, otherwise take the row before
            ' the first one that starts after the hit.
            NewRow = NumRowsOOnTab
            For RowCount = 1 To NumRowsOOnTab
                ' Converts the tab-relative row number to its absolute index in RowFirstCHar.
                AbsRow = TabFirstRow(NewTab) + RowCount - 1
                If i < RowFirstCHar(AbsRow) Then
                    NewRow = RowCount - 1
                    Exit For
                End If
            Next RowCount
            IFMSetFocusCell(-hInput, hMatrixSales, NewRow, OurCol)
            Call IFMGetFocusCell(hInput, FocusRow, FocusCol)
            ' The return is the offset hit plus the search length, so the next call resumes after
            ' this match.
            SearchRowNames = i + Len(SearchStr)
        Else
            SearchRowNames = 0
        End If

    End Function
    ''' <summary>
    ''' Sorts the selected block of rows, flips direction on each call through JustDidSort, and
    ''' redraws the view.
    ''' </summary>
    Private Sub DoSortRows(ByVal hinputSales1 As Integer)

        Dim hInputForm As Integer = hinputSales1

        Dim TopRow As Short
        Dim LeftCol As Short
        Dim BottomRow As Short
        Dim RightCol As Short
        Dim Row As Short
        Dim Col As Short

        Call IFMGetFocusCell(-hInputForm, Row, Col)

        Call IFMGetCurSel(hInputForm, TopRow, LeftCol, BottomRow, RightCol)
        ' With no selection the bounds fall back to focus values: the left (sort) column to FocusCol
        ' and the top row to the focused row read above.
        If LeftCol = 0 Then
            LeftCol = FocusCol
        End If
        If TopRow = 0 Then
            TopRow = Row
        End If

        If JustDidSort Then
            IFMSortRows(hInputForm, TopRow, BottomRow, LeftCol, 0, 0, 0)
            JustDidSort = 0
        Else
            IFMSortRows(hInputForm, TopRow, BottomRow, LeftCol, 0, 0, 1)
            JustDidSort = -1
        End If

        IFMRefreshDisplay(hInputForm)

    End Sub
    ''' <summary>
    ''' Clamps a column name into the matrix's projection range: a name before the first projected
    ''' column becomes that column's name, one after the last becomes the last's, and one in range
    ''' comes back unchanged.
    ''' </summary>
    Private Function AvoidHistCol(ByVal ColName As String, ByVal PeriodType As String) As String

        AvoidHistCol = ColName
        Dim TestColNum As Short
        Dim FirstMonth As Short
        Dim LastMonth As Short
        Dim FirstYear As Short
        Dim LastYear As Short

        TestColNum = LookupColName(hMatrixSales, ColName)

        ' Any PeriodType other than "Month" takes the year branch.
        If PeriodType = "Month" Then
            FirstMonth = GetMatrixVarInt(hMatrixSales, "FirstProjMon", 1)
            LastMonth = GetMatrixVarInt(hMatrixSales, "LastProjMon", 1)
            If TestColNum < FirstMonth Then
                AvoidHistCol = GetAPIString(GetColName(hMatrixSales, FirstMonth))
            ElseIf TestColNum > LastMonth Then
                AvoidHistCol = GetAPIString(GetColName(hMatrixSales, LastMonth))
            End If
        Else
            Dim MonNumProjYears As Short
            MonNumProjYears = GetMatrixVarInt(hMatrixSales, "NumProjYearsAsMonths", 1)
            FirstYear = GetMatrixVarInt(hMatrixSales, "FirstAddlYear", 1)
            LastYear = GetMatrixVarInt(hMatrixSales, "LastAddlYear", 1)
            Dim MonFirstYear As Short
            ' Lowest allowed year column is FirstAddlYear minus the projected months in years plus
            ' NumProjYearsAsMonths; 30, 24 months and 1 give 30 - 2 + 1 = 29.
            MonFirstYear = FirstYear - GetNumProjMonths(GlobModelName) / 12 + MonNumProjYears
            If TestColNum < MonFirstYear Then
                AvoidHistCol = GetAPIString(GetColName(hMatrixSales, MonFirstYear))
            ElseIf TestColNum > LastYear Then
                AvoidHistCol = GetAPIString(GetColName(hMatrixSales, LastYear))
            End If
        End If

    End Function
    ''' <summary>
    ''' Puts the month or year forecast range in the group box caption, chosen by GlobPeriodType.
    ''' </summary>
    Private Sub UpdateForecastPeriodLabels()
        Dim FirstName As String
        Dim LastName As String

        If GlobalFunctionsAndSubs.GlobPeriodType = "Months" Then
            FirstName = GlobalFunctionsAndSubs.GlobFirstForecastMonthName
            LastName = GlobalFunctionsAndSubs.GlobLastForecastMonthName
        Else
            FirstName = GlobalFunctionsAndSubs.GlobFirstForecastYearName
            LastName = GlobalFunctionsAndSubs.GlobLastForecastYearName
        End If

        Me.gboxForecastMethod.Text = "Forecast applied to: " & FirstName & " to " & LastName

    End Sub
    ''' <summary>
    ''' Loads the four forecast period bounds from the user's profile INI, falling back to the
    ''' matrix's first or last projected column when a key is empty. Each bound is clamped with
    ''' AvoidHistCol before the caption is refreshed.
    ''' </summary>
    Private Sub ReadForecastStickyStuff()

        Dim FileString As String
        Dim SectionName As String
        Dim VarName As String
        Dim MaxLen As Short
        Dim ColNum As Short
        Dim VarStr As String = ""

        FileString = GetUserProfileFile(GlobModelName, GlobUserName)
        SectionName = "ForecastPeriods"

        ' The third argument is 0 for the month bounds and -1 for the year bounds below.
        ColNum = GetFcstColNum("FirstProj", "", 0)
        VarName = "FirstForecastMonthName"
        VarStr = ReadINIString(SectionName, VarName, FileString, MaxLen)
        If VarStr <> "" Then
            GlobalFunctionsAndSubs.GlobFirstForecastMonthName = VarStr
        Else
            GlobalFunctionsAndSubs.GlobFirstForecastMonthName = GetAPIString(GetColName(hMatrixSales, ColNum))
        End If
        ' Stored and default names are both clamped, so a saved name now outside the projection
        ' range moves to the nearer end.
        GlobalFunctionsAndSubs.GlobFirstForecastMonthName = AvoidHistCol(GlobalFunctionsAndSubs.GlobFirstForecastMonthName, "Month")

        VarStr = ""
        ColNum = GetFcstColNum("LastProj", "", 0)
        VarName = "LastForecastMonthName"
        VarStr = ReadINIString(SectionName, VarName, FileString, MaxLen)
        If VarStr <> "" Then
            GlobalFunctionsAndSubs.GlobLastForecastMonthName = VarStr
        Else
            GlobalFunctionsAndSubs.GlobLastForecastMonthName = GetAPIString(GetColName(hMatrixSales, ColNum))
        End If
        GlobalFunctionsAndSubs.GlobLastForecastMonthName = AvoidHistCol(GlobalFunctionsAndSubs.GlobLastForecastMonthName, "Month")

        ColNum = GetFcstColNum("FirstProj", "", -1)
        VarName = "FirstForecastYearName"
        VarStr = ReadINIString(SectionName, VarName, FileString, MaxLen)
        If VarStr <> "" Then
            GlobalFunctionsAndSubs.GlobFirstForecastYearName = VarStr
        Else
            GlobalFunctionsAndSubs.GlobFirstForecastYearName = GetAPIString(GetColName(hMatrixSales, ColNum))
        End If
        GlobalFunctionsAndSubs.GlobFirstForecastYearName = AvoidHistCol(GlobalFunctionsAndSubs.GlobFirstForecastYearName, "Year")

        VarStr = ""
        ColNum = GetFcstColNum("LastProj", "", -1)
        VarName = "LastForecastYearName"
        VarStr = ReadINIString(SectionName, VarName, FileString, MaxLen)
        If VarStr <> "" Then
            GlobalFunctionsAndSubs.GlobLastForecastYearName = VarStr
        Else
            GlobalFunctionsAndSubs.GlobLastForecastYearName = GetAPIString(GetColName(hMatrixSales, ColNum))
        End If
        GlobalFunctionsAndSubs.GlobLastForecastYearName = AvoidHistCol(GlobalFunctionsAndSubs.GlobLastForecastYearName, "Year")

        VarName = "TargetPeriodFirst"
        VarStr = ReadINIString(SectionName, VarName, FileString, MaxLen)
        ' Only the value Yes sets the flag; a missing key or any other text clears it.
        If VarStr = "Yes" Then GlobalFunctionsAndSubs.GlobOldForecastTargetFirst = True Else GlobalFunctionsAndSubs.GlobOldForecastTargetFirst = False

        UpdateForecastPeriodLabels()

    End Sub
    ''' <summary>
    ''' Overrides the custom report's first and last column names from section "Custom-" &amp;
    ''' ActProj &amp; "-" &amp; Timeperiod, so "Act" and "Month" read "Custom-Act-Month". When the
    ''' file or a key is missing, the global keeps whatever value it already had.
    ''' </summary>
    Private Sub ReadCustomStickyStuff(ByVal ActProj As String, ByVal Timeperiod As String)

        Dim FileString As String
        Dim SectionName As String
        Dim VarName As String
        Dim MaxLen As Short
        Dim VarStr As String = ""

        FileString = GetUserProfileFile(GlobModelName, GlobUserName)
        If FileExists(FileString) Then

            SectionName = "Custom-" & ActProj & "-" & Timeperiod
            VarName = "FirstColName"
            VarStr = ReadINIString(SectionName, VarName, FileString, MaxLen)
            If VarStr <> "" Then
                GlobalFunctionsAndSubs.GlobFirstColName = VarStr
            End If

            VarStr = ""
            VarName = "LastColName"
            VarStr = ReadINIString(SectionName, VarName, FileString, MaxLen)
            If VarStr <> "" Then
                GlobalFunctionsAndSubs.GlobLastColName = VarStr
            End If

        End If

    End Sub
    ''' <summary>
    ''' Writes one bound into the same section ReadCustomStickyStuff reads; FirstLast must be First
    ''' or Last or nothing is written, and nothing is written unless the profile file already
    ''' exists.
    ''' </summary>
    Private Sub WriteCustomStickyStuff(ByVal ActProj As String, ByVal Timeperiod As String, ByVal FirstLast As String, ByVal ColName As String)
        'I don't think this is used anymore, since the changes to pop up a dialog to get the first and last
        'columns for Custom Fcst or Fcst REports.
        Dim FileString As String

        FileString = GetUserProfileFile(GlobModelName, GlobUserName)
        If FileExists(FileString) Then

            Dim SectionName As String
            SectionName = "Custom-" & ActProj & "-" & Timeperiod

            If FirstLast = "First" Then
                WriteINIString(FileString, SectionName, "FirstColName", ColName)
            ElseIf FirstLast = "Last" Then
                WriteINIString(FileString, SectionName, "LastColName", ColName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the model name that WriteMostRecentFile stores beside the most recent file.
    ''' </summary>
    Private Function GetMostRecentModel() As String

        Dim MostRecentModel As String
        Dim MaxLen As Short

        MostRecentModel = ReadINIString("FMRecentFiles", "FMRecentModel1", GlobIniFileName_AllModels, MaxLen)
        GetMostRecentModel = MostRecentModel

    End Function
    ''' <summary>
    ''' A model file named on the command line wins over the INI; otherwise the first recent entry
    ''' is returned only when the stored count is non-zero, and an empty string otherwise.
    ''' </summary>
    Private Function GetMostRecentFIle() As String
        Dim RetStr As String
        Dim SectionName As String
        Dim VarStr As String = ""
        Dim MaxLen As Short
        Dim NumRecentFiles As Short = 0

        If GlobDoingCommandLineMTX Then
            RetStr = GlobCommandLineMTXFileName
        Else
            SectionName = "FMRecentFiles"
            NumRecentFiles = 0
            VarStr = ReadINIString(SectionName, "FMRecentFiles", GlobIniFileName_AllModels, MaxLen)
            If VarStr <> "" Then
                NumRecentFiles = CShort(VarStr)
            End If
            If NumRecentFiles = 0 Then
                RetStr = ""
            Else
                RetStr = ReadINIString(SectionName, "FMRecentFile1", GlobIniFileName_AllModels, MaxLen)
            End If
        End If
        GetMostRecentFIle = RetStr

    End Function
    ''' <summary>
    ''' Stores FMFileName and GlobModelName in slot 1 of the shared recent-files section, writing a
    ''' count of 1 only when no count was stored; slot 1 is overwritten, not shifted down.
    ''' </summary>
    Private Sub WriteMostRecentFile()
        Dim SectionName As String
        Dim VarStr As String
        Dim MaxLen As Short
        Dim NumRecentFiles As Short = 0

        SectionName = "FMRecentFiles"
        VarStr = ReadINIString(SectionName, "FMRecentFiles", GlobIniFileName_AllModels, MaxLen)
        If VarStr <> "" Then
            NumRecentFiles = CInt(VarStr)
        End If
        If NumRecentFiles = 0 Then
            Dim RetBool As Integer
            WriteINIString(GlobIniFileName_AllModels, SectionName, "FMRecentFiles", "1")
        End If
        Dim Retval As Integer
        WriteINIString(GlobIniFileName_AllModels, SectionName, "FMRecentFile1", FMFileName)
        Dim SecondRetval As Integer
        WriteINIString(GlobIniFileName_AllModels, SectionName, "FMRecentModel1", GlobModelName)

    End Sub
    ''' <summary>
    ''' Asks whether to save the open MTX file and returns True only when the user cancels, so a
    ''' caller goes ahead on False. Yes saves the matrix and its projection log when a file name is
    ''' set, No discards, and a read-only session returns False without asking.
    ''' </summary>
    Private Function FMNeedToSave() As Boolean

        'checks if the currently viewed FM MTX file has been changed by Action Changes
        '  FMChangedForSave is set to TRUE when Action Changes does a SaveAllMTX due to
        '  Exiting AC or changing user or model. Otherwise it's set TRUE in ProcessSetData
        'ALSO SEE ASKSAVEFMFILE
        If GlobDoingReadOnly Then
            FMChangedForSave = False
        Else
            FMChangedForSave = True
            If FMChangedForSave = True Then
                Dim UserSelection As DialogResult = MessageBox.Show("MTX file has been changed.  Save changes?", "Need to Save MTX File", MessageBoxButtons.YesNoCancel)
                If UserSelection = Windows.Forms.DialogResult.Yes Then
                    If FMFileName <> "" Then
                        DoSaveMatrixBatch(FMFileName, "")
                        Call SaveProjLoggingFile(FMFileName, GLobLoggingProjections, "")
                    End If
                    FMChangedForSave = False
                ElseIf UserSelection = Windows.Forms.DialogResult.Cancel Then
                    FMChangedForSave = True
                Else
                    FMChangedForSave = False
                End If
            End If
        End If
        FMNeedToSave = FMChangedForSave

    End Function

    ''' <summary>
    ''' Switches to FileName once FMNeedToSave allows it; a cancel or a missing file leaves the
    ''' current file open and still locked.
    ''' </summary>
    Private Sub ReadRecentFileIfExists(ByVal FileName As String, ByVal sender As Object, ByVal e As System.EventArgs)

        Dim CheckLock As String

        'this routine reads in the new MTX file
        If FMNeedToSave() = False Then
            If FileExists(FileName) Then
                'When we were keeping date current info in the MTX file there was no problem with
                ' simultaneous opening of the MTX file.  But now we have to write the current date
                ' on opening, and leave it open while the user fiddles with it.  So we now lock
                ' FMFile as read-write in IFMOPNN and keep it locked UNTIL A DIFFERENT FMFile is
                ' selected, or we quit the program.  And unlock it if user changes to a different
                ' Prospect file within this session.
                '
                'now lock the file before resetting focacell var and file name
                CheckLock = IsLocked(FileName)
                ' A non-empty result names the current holder of the lock, and the file is then
                ' opened read-only.
                If Not (CheckLock = "") Then
                    MsgBox("Access denied.  File in use by:  " & CheckLock & vbCrLf &
                           "Opening as READ ONLY..")
                    Call SetReadOnly()
                Else
                    Call ResetReadOnly()        'this routine now resets a couple of Focus cell vars to 0, etc
                End If

                ' The old file's lock is released before FMFileName changes, so a file is not left
                ' locked once another is chosen.
                If FMFileName <> "" Then Call UnLock(FMFileName)
                FMFileName = FileName
                Call OpenTheMTXFile(FMFileName)
                If Not (GlobDoingReadOnly) Then
                    ' The lock is taken only when the open is not read-only.
                    Call LockUp(FMFileName)
                    Call ResetReadOnly()    'reset this in case opening a read-only, then succeed opening a R/W file!!
                End If

                Call SetBoomerMode(sender, e)
                ' A freshly opened file starts with no pending changes and is then added to the
                ' recent-file list.
                FMChangedForSave = False
                Call UpdateRecentMTXFileList(FMFileName)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds both recent-search combos from the global list in the same order and selects the
    ''' newest entry in each.
    ''' </summary>
    Private Sub UpdateSearchCombo()
        Dim i As Short

        DoneWithFindRow = False                 'kluge to avoid calling spawning sub sort as we put new items in combo

        Call comboRecentSearch.Items.Clear()
        Call comboRecentSearch2.Items.Clear()
        For i = 1 To GlobNumRecentSearches
            comboRecentSearch.Items.Add(GlobRecentSearchStr(i))
            comboRecentSearch2.Items.Add(GlobRecentSearchStr(i))
        Next i
        If GlobNumRecentSearches > 0 Then
            comboRecentSearch.SelectedIndex = 0
            comboRecentSearch2.SelectedIndex = 0
        End If

        DoneWithFindRow = True

    End Sub

    ''' <summary>
    ''' Resizes the list to slots 0 to GlobMaxRecentSearches and reloads it from the RecentSearches
    ''' section of the current user's profile. When the stored count is missing or 0, every entry is blank
    ''' but GlobNumRecentSearches is left as it was; the combos are refreshed either way.
    ''' </summary>
    Private Sub ReadRecentSearchStrings()

        Dim SectionName As String
        Dim VarName As String
        Dim i As Integer
        Dim VarStr As String
        Dim MaxLen As Integer
        Dim FileString As String
        Dim NumRecentSearchesStr As String

        ' ReDim without Preserve already empties every slot; slot 0 is not used.
        ReDim GlobRecentSearchStr(GlobMaxRecentSearches)
        For i = 1 To GlobNumRecentSearches
            GlobRecentSearchStr(i) = ""
        Next i

        FileString = GetUserProfileFile(GlobModelName, GlobUserName)

        SectionName = "RecentSearches"
        VarName = "NumRecentSearches"
        NumRecentSearchesStr = ReadINIString(SectionName, VarName, FileString, MaxLen)

        If NumRecentSearchesStr <> "" And NumRecentSearchesStr <> "0" Then
            GlobNumRecentSearches = CShort(NumRecentSearchesStr)

            For i = 1 To GlobNumRecentSearches
                ' Keys are Search1, Search2 and so on, using the plain number from Format.
                VarStr = ReadINIString(SectionName, "Search" & Format(i, ""), FileString, MaxLen)
                GlobRecentSearchStr(i) = VarStr
            Next i

        End If

        Call UpdateSearchCombo()

    End Sub

    ''' <summary>
    ''' Writes the count and entries to the current user's profile under RecentSearches; entries are
    ''' written for indexes 1 to GlobNumRecentSearches.
    ''' </summary>
    Private Sub WriteRecentSearchStrings()

        Dim FileString As String
        Dim SectionName As String
        Dim i As Integer

        FileString = GetUserProfileFile(GlobModelName, GlobUserName)

        SectionName = "RecentSearches"
        Call WriteINIString(FileString, SectionName, "NumRecentSearches", Format(GlobNumRecentSearches, ""))
        For i = 1 To GlobNumRecentSearches
            Call WriteINIString(FileString, SectionName, "Search" & Format(i, ""), GlobRecentSearchStr(i))
        Next i

    End Sub

    ''' <summary>
    ''' Moves SearchStr to the top of the recent list. A new string pushes every entry down one
    ''' slot, dropping the last when the list is full; an existing one at position i moves up while
    ''' entries 1 to i-1 shift down; one already on top stays put.
    ''' </summary>
    Private Sub UpdateRecentSearchStrings(ByVal SearchStr As String)

        If GlobNumRecentSearches = 0 Then
            GlobNumRecentSearches = 1
            GlobRecentSearchStr(1) = SearchStr
        Else
            Dim InRecent As Boolean = False
            Dim i As Integer
            Dim j As Integer
            For i = 1 To GlobNumRecentSearches
                If SearchStr = GlobRecentSearchStr(i) Then
                    InRecent = True
                    Exit For
                End If
            Next i
            Dim SaveToTop As Integer = 0
            If InRecent = False Then
                ' When the list is full the count stays at the maximum and the oldest entry falls
                ' off in the shift below.
                If GlobNumRecentSearches < GlobMaxRecentSearches Then GlobNumRecentSearches = GlobNumRecentSearches + 1
                SaveToTop = 1
            ElseIf i = 1 Then
                'BYPASS HERE AS WE ALREADY HAVE THIS SEARCH STRING AT TOP OF LIST
            Else
                SaveToTop = i
            End If

            If SaveToTop > 0 Then
                ' With A, B, C, D, a repeat of C (i = 3) copies B to 3 and A to 2, then C goes to
                ' 1, giving C, A, B, D; a new E with a maximum of 4 shifts from the last slot and
                ' gives E, A, B, C.
                Dim ShiftFrom As Integer = GlobMaxRecentSearches
                If SaveToTop > 1 Then ShiftFrom = SaveToTop
                For j = ShiftFrom To 2 Step -1
                    GlobRecentSearchStr(j) = GlobRecentSearchStr(j - 1)
                Next j
                GlobRecentSearchStr(1) = SearchStr
            End If
        End If

        ' Both combos are rebuilt after every update, including when the string was already on
        ' top.
        Call UpdateSearchCombo()

    End Sub

End Class
