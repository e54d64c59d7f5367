Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO.Compression
Imports System.Security.AccessControl
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting


Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans the chart entries in section RepPack1 of the package INI file and returns the 1-based
    ''' index of the first entry that matches every key given. It returns 0 when nothing matches. As
    ''' a side effect it loads that entry's level note and colour into the globals and shows or
    ''' hides lblGraphLevelNote.
    ''' </summary>
    Public Function GraphInRPK(ReportPackage As String, LagNum As Short, ViewState As String, GraphType As String, ChartingMovAvg As Boolean, UsingDualScale As Boolean, RowName As String, AnchorRowName As String, PeriodType As String, SmallMediumLarge As String, ActProjBud As String, BudType As String, FirstColName As String, LastColName As String, ByColNum As Short, ByrowName As String, ConsolListFileName As String) As Short
        Dim ReportPackageSection, KeyToUpdate, FoundKey As String
        Dim LifeFoundLagNum As Short = 0

        Dim NumReports As Short = 0
        Dim Index As Short
        Dim GraphViewTypeFirstCol As Short
        Dim dummy As Short
        Dim ReportFound As Short
        Dim FoundIndexNumber As Short = 0

        ' Zero is the "not found" result. It is also returned when the package file does not
        ' exist.
        GraphInRPK = 0

        Dim RecByColNum As Short = 0

        ' A missing file returns before GlobGraphLevelNoteStr is cleared, so the previous note
        ' string and label are left untouched.
        If FileExists(ReportPackage) = False Then Return GraphInRPK

        ReportFound = 0
        ' FocusRowGraph sets this to 0, which skips the anchor-row and lag checks below. Any other
        ' graph type sets -1, so an entry must also have the same AnchorRowName and LagNum.
        If GraphType = "FocusRowGraph" Then GraphViewTypeFirstCol = 0 Else GraphViewTypeFirstCol = -1


        ' Always reads the fixed section RepPack1, while the add routines look the section name up
        ' under Overall first.
        ReportPackageSection = "RepPack1"

        FoundKey = "NumReports"
        FoundKey = ReadINIString(ReportPackageSection, FoundKey, ReportPackage, dummy)
        ' Cleared before the scan so a chart with no saved entry shows no stale note.
        GlobGraphLevelNoteStr = ""  'for new graph that we do not find we want to make sure graph level note is empty
        FoundIndexNumber = 0
        If FoundKey <> "" Then
            ' With Option Strict Off, the text converts to Short implicitly. Non-numeric text
            ' throws, and values beyond 32767 overflow.
            NumReports = FoundKey
        End If
        If NumReports <> 0 Then
            For Index = 1 To NumReports
                ' Reset per entry so a match on an earlier entry cannot carry over.
                ReportFound = 0
                ' Keys are the base name followed by the entry number; for entry 3 this reads
                ' "ReportType3". Option Compare Text makes every comparison below
                ' case-insensitive.
                FoundKey = ReadINIString(ReportPackageSection, "ReportType" + Format(Index, ""), ReportPackage, dummy)
                ' Only plain "Graph" entries are considered. "Graph Control" header entries
                ' written by AddGraphControlToRPK fail this test and are skipped.
                If FoundKey = "Graph" Then
                    FoundKey = ReadINIString(ReportPackageSection, "GraphType" + Format(Index, ""), ReportPackage, dummy)
                    If FoundKey = GraphType Then
                        FoundKey = ReadINIString(ReportPackageSection, "ViewState" + Format(Index, ""), ReportPackage, dummy)
                        If FoundKey = ViewState Then
                            FoundKey = ReadINIString(ReportPackageSection, "RowName" + Format(Index, ""), ReportPackage, dummy)
                            If FoundKey = RowName Then
                                FoundKey = ReadINIString(ReportPackageSection, "PeriodType" + Format(Index, ""), ReportPackage, dummy)
                                If FoundKey = PeriodType Then
                                    FoundKey = ReadINIString(ReportPackageSection, "SmallMediumLarge" + Format(Index, ""), ReportPackage, dummy)
                                    If FoundKey = SmallMediumLarge Then
                                        FoundKey = ReadINIString(ReportPackageSection, "ActProjBud" + Format(Index, ""), ReportPackage, dummy)
                                        If FoundKey = ActProjBud Then
                                            FoundKey = ReadINIString(ReportPackageSection, "ChartingMovAvg" + Format(Index, ""), ReportPackage, dummy)
                                            ' Stored flags are "Yes" or "No". Any other stored
                                            ' text, such as an empty value, fails both sides, so
                                            ' the entry never matches.
                                            If ((FoundKey = "Yes" And ChartingMovAvg = True) Or (FoundKey = "No" And ChartingMovAvg = False)) Then
                                                FoundKey = ReadINIString(ReportPackageSection, "UsingDualScale" + Format(Index, ""), ReportPackage, dummy)
                                                If ((FoundKey = "Yes" And UsingDualScale = True) Or (FoundKey = "No" And UsingDualScale = False)) Then
                                                    ' Marks a provisional match on the common keys. The
                                                    ' optional checks that follow can clear it back to
                                                    ' 0.
                                                    ReportFound = -1
                                                    If GraphViewTypeFirstCol <> 0 Then ' then we are looking for a report that has an anchor row
                                                        FoundKey = ReadINIString(ReportPackageSection, "AnchorRowName" + Format(Index, ""), ReportPackage, dummy)
                                                        KeyToUpdate = ReadINIString(ReportPackageSection, "LagNum" + Format(Index, ""), ReportPackage, dummy)
                                                        If KeyToUpdate <> "" Then
                                                            LifeFoundLagNum = CShort(KeyToUpdate)
                                                        End If
                                                        ' Either a different anchor row name or a different
                                                        ' lag rejects the entry. For example, lag 2
                                                        ' requested against a stored LagNum of 1 gives no
                                                        ' match.
                                                        If FoundKey <> AnchorRowName Or LifeFoundLagNum <> LagNum Then
                                                            ReportFound = 0
                                                        End If
                                                    End If
                                                    ' Budget type only matters when the request is for
                                                    ' budget data. For actual or projected data the
                                                    ' stored BudType is ignored.
                                                    If ActProjBud = "Bud" And ReportFound = -1 Then
                                                        ' If using a budget then we are going to see if the type of budget is relevant to the report we are checking for 
                                                        FoundKey = ReadINIString(ReportPackageSection, "BudType" + Format(Index, ""), ReportPackage, dummy)
                                                        If FoundKey <> BudType Then
                                                            ReportFound = 0
                                                        End If
                                                    End If
                                                    ' Only custom periods compare the column range. For
                                                    ' example, an entry saved for columns C to H does
                                                    ' not match a request for C to J.
                                                    If PeriodType = "Custom" And ReportFound = -1 Then
                                                        FoundKey = ReadINIString(ReportPackageSection, "FirstColName" + Format(Index, ""), ReportPackage, dummy)  'changed to column letter from column header
                                                        KeyToUpdate = ReadINIString(ReportPackageSection, "LastColName" + Format(Index, ""), ReportPackage, dummy)
                                                        If FoundKey <> FirstColName Or KeyToUpdate <> LastColName Then
                                                            ReportFound = 0
                                                        End If
                                                    End If
                                                    ' By-column charts must come from the same
                                                    ' consolidation list file and column number. By-row
                                                    ' charts must come from the same list file and row
                                                    ' name. Company view charts have no extra check.
                                                    If ViewState = "ByColView" And ReportFound = -1 Then
                                                        ' if we are looking for by col graphs then we have to make sure that notes collection of report matches to the new report  that we want to add
                                                        FoundKey = ReadINIString(ReportPackageSection, "ByColNum" + Format(Index, ""), ReportPackage, dummy)
                                                        KeyToUpdate = ReadINIString(ReportPackageSection, "ConsolListFileName" + Format(Index, ""), ReportPackage, dummy)
                                                        If FoundKey <> "" Then
                                                            RecByColNum = CShort(FoundKey)
                                                        End If
                                                        If KeyToUpdate <> ConsolListFileName Or RecByColNum <> ByColNum Then
                                                            ReportFound = 0
                                                        End If
                                                    ElseIf ViewState = "ByRowView" And ReportFound = -1 Then
                                                        FoundKey = ReadINIString(ReportPackageSection, "ByRowName" + Format(Index, ""), ReportPackage, dummy)
                                                        KeyToUpdate = ReadINIString(ReportPackageSection, "ConsolListFileName" + Format(Index, ""), ReportPackage, dummy)

                                                        If KeyToUpdate <> ConsolListFileName Or FoundKey <> ByrowName Then
                                                            ReportFound = 0
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' The first matching entry wins, and the GoTo below ends the scan. A later
                ' duplicate entry is never read.
                If ReportFound = -1 Then
                    FoundIndexNumber = Index
                    ' finding that the chart we selected already has a "level note"
                    GlobGraphLevelNoteStr = ReadINIString(ReportPackageSection, "GraphLevelNote" + Format(Index, ""), ReportPackage, dummy)
                    ' "Good" shows the note in green and "Bad" in red. Anything else, including an
                    ' empty value, shows it in black.
                    GLobGraphNoteColorStr = ReadINIString(ReportPackageSection, "GraphNoteColor" + Format(Index, ""), ReportPackage, dummy)
                    If GlobGraphLevelNoteStr <> "" Then
                        lblGraphLevelNote.Visible = True
                        lblGraphLevelNote.Text = GlobGraphLevelNoteStr
                        ' Places the label one label-height plus 25 pixels below the chart top.
                        ' For example, chart Top 100 and label Height 20 give Top 145.
                        lblGraphLevelNote.Top = dvchart.Top + lblGraphLevelNote.Height + 25
                        ' Right-aligns the label 10 pixels to the left of the scale picture, using
                        ' its current Width.
                        lblGraphLevelNote.Left = pictGraphScale.Left - lblGraphLevelNote.Width - 10
                        If GLobGraphNoteColorStr = "Good" Then
                            lblGraphLevelNote.ForeColor = Color.Green
                        ElseIf GLobGraphNoteColorStr = "Bad" Then
                            lblGraphLevelNote.ForeColor = Color.Red
                        Else
                            lblGraphLevelNote.ForeColor = Color.Black
                        End If
                    Else
                        lblGraphLevelNote.Visible = False
                    End If
                    ' Jumps past the hide step so the label settings made above are kept.
                    GoTo Exit_GraphInRPK
                End If
            Next Index
            ' Reached only after scanning every entry with no match. When NumReports is 0 this
            ' line is skipped, so label visibility is left as it was.
            lblGraphLevelNote.Visible = False
        End If

Exit_GraphInRPK:
        GraphInRPK = FoundIndexNumber
        Exit Function
    End Function

    ''' <summary>
    ''' Writes a "Graph Control" header entry holding page layout settings: titles, graphs per page,
    ''' title margin, logo, notes and 4-quadrant flags. If the last entry is already a header, it is
    ''' overwritten in place instead of appending. For example, with 5 entries and entry 5 a header,
    ''' Index stays 5; otherwise Index becomes 6.
    ''' </summary>
    Private Sub AddGraphControlToRPK(ReportPackage As String, GraphsPerPage As Short, Doing4QuadSpecial As Boolean)
        Dim ReportPackageSection, FoundKey As String
        Dim NumReports As Short
        Dim Index As Short
        Dim dummy As Short
        ' The section name is looked up under Overall. If it is absent, it defaults to RepPack1
        ' and that mapping is written back so later reads find it.
        ReportPackageSection = ReadINIString("Overall", "RepPack1", ReportPackage, dummy)
        If ReportPackageSection = "" Then
            ReportPackageSection = "RepPack1"
            WriteINIString(ReportPackage, "Overall", "RepPack1", "RepPack1")
        End If
        FoundKey = ReadINIString(ReportPackageSection, "NumReports", ReportPackage, dummy)
        If FoundKey <> "" Then
            NumReports = CShort(FoundKey)
            Index = NumReports + 1
        Else
            Index = 1
            NumReports = 0
        End If
        'see if last entry was also a graph control 
        If NumReports > 0 Then
            FoundKey = ReadINIString(ReportPackageSection, "ReportType" + Format(NumReports, ""), ReportPackage, dummy)
            If FoundKey = "Graph Control" Then
                Index = NumReports
            End If
        End If
        ' NumReports is written first. When the header slot is reused, the count is unchanged.
        WriteINIString(ReportPackage, ReportPackageSection, "NumReports", Format(Index, ""))
        WriteINIString(ReportPackage, ReportPackageSection, "ReportType" + Format(Index, ""), "Graph Control")
        WriteINIString(ReportPackage, ReportPackageSection, "TitleOne" + Format(Index, ""), GlobTitle1)
        WriteINIString(ReportPackage, ReportPackageSection, "TitleTwo" + Format(Index, ""), GlobTitle2)
        WriteINIString(ReportPackage, ReportPackageSection, "GraphsPerPage" + Format(Index, ""), Format(GraphsPerPage, ""))
        WriteINIString(ReportPackage, ReportPackageSection, "GraphTitlePct" + Format(Index, ""), Format(GlobTitleMarginPCT, ""))

        If GlobIncludeLogoOnGraphs = True Then
            FoundKey = "Yes"
        Else
            FoundKey = "No"
        End If
        WriteINIString(ReportPackage, ReportPackageSection, "IncludeLogo" + Format(Index, ""), FoundKey)
        ' Only the value -1 counts as showing notes. Any other number writes "No".
        If GlobShowingNotes = -1 Then
            FoundKey = "Yes"
        Else
            FoundKey = "No"
        End If
        WriteINIString(ReportPackage, ReportPackageSection, "ShowNotes" + Format(Index, ""), FoundKey)
        If Doing4QuadSpecial = True Then
            FoundKey = "Yes"
        Else
            FoundKey = "No"
        End If
        WriteINIString(ReportPackage, ReportPackageSection, "4QuadSpecial" + Format(Index, ""), FoundKey)

    End Sub

    ''' <summary>
    ''' Appends a new "Graph" entry at NumReports + 1 and returns that index. It writes every key
    ''' GraphInRPK matches on, plus display state such as the roll state, cycle counters, current
    ''' row, lock scale and the old-forecast flags.
    ''' </summary>
    Private Function AddChartToRPK(ReportPackage As String, GraphLevelNoteStr As String, UsingDualScale As Short, DailyRollState As Short, LagNum As Short, ViewState As String, GraphType As String, RowName As String, AnchorRowName As String, PeriodType As String, SmallMediumLarge As String, ActProjBud As String, BudType As String, FirstColName As String, LastColName As String, ByColNum As Short, ByrowName As String, ConsolListFileName As String, lockscale As Short, DoingOldFOrecast As Boolean, OldFOrecastTargetFirst As Boolean) As Short
        Dim ReportPackageSection, FoundKey As String
        Dim NumReports As Short
        Dim dummy As Short

        ReportPackageSection = ReadINIString("Overall", "RepPack1", ReportPackage, dummy)
        If ReportPackageSection = "" Then
            ReportPackageSection = "RepPack1"
            WriteINIString(ReportPackage, "Overall", "RepPack1", "RepPack1")
        End If

        ' An absent count starts numbering at 1. Otherwise the stored count plus one is used, so 4
        ' existing entries give index 5.
        FoundKey = ReadINIString(ReportPackageSection, "NumReports", ReportPackage, dummy)
        If FoundKey <> "" Then

            NumReports = CShort(FoundKey)
            NumReports = NumReports + 1
        Else
            NumReports = 1
        End If
        ' The new count is written before the entry's keys.
        WriteINIString(ReportPackage, ReportPackageSection, "NumReports", Format(NumReports, ""))
        WriteINIString(ReportPackage, ReportPackageSection, "ReportType" + Format(NumReports, ""), "Graph")
        WriteINIString(ReportPackage, ReportPackageSection, "GraphType" + Format(NumReports, ""), GraphType)
        WriteINIString(ReportPackage, ReportPackageSection, "ViewState" + Format(NumReports, ""), ViewState)
        WriteINIString(ReportPackage, ReportPackageSection, "RowName" + Format(NumReports, ""), RowName)

        ' Written even when empty, which is the case for a focus-row graph with no anchor row.
        WriteINIString(ReportPackage, ReportPackageSection, "AnchorRowName" + Format(NumReports, ""), AnchorRowName)

        WriteINIString(ReportPackage, ReportPackageSection, "PeriodType" + Format(NumReports, ""), PeriodType)
        WriteINIString(ReportPackage, ReportPackageSection, "SmallMediumLarge" + Format(NumReports, ""), SmallMediumLarge)
        WriteINIString(ReportPackage, ReportPackageSection, "ActProjBud" + Format(NumReports, ""), ActProjBud)
        WriteINIString(ReportPackage, ReportPackageSection, "BudType" + Format(NumReports, ""), BudType)

        WriteINIString(ReportPackage, ReportPackageSection, "FirstColName" + Format(NumReports, ""), FirstColName) 'changed to column letter from column header
        WriteINIString(ReportPackage, ReportPackageSection, "LastColName" + Format(NumReports, ""), LastColName)

        ' Stored as plain digits. GraphInRPK converts it back with CShort when matching by-column
        ' charts.
        WriteINIString(ReportPackage, ReportPackageSection, "ByColNum" + Format(NumReports, ""), Format(ByColNum, ""))
        WriteINIString(ReportPackage, ReportPackageSection, "ByRowName" + Format(NumReports, ""), ByrowName)
        WriteINIString(ReportPackage, ReportPackageSection, "ConsolListFileName" + Format(NumReports, ""), ConsolListFileName)

        ' The moving-average flag comes from GlobChartingMovAvg, not from a parameter. Any nonzero
        ' value writes "Yes".
        If GlobChartingMovAvg <> 0 Then
            WriteINIString(ReportPackage, ReportPackageSection, "ChartingMovAvg" + Format(NumReports, ""), "Yes")
        Else
            WriteINIString(ReportPackage, ReportPackageSection, "ChartingMovAvg" + Format(NumReports, ""), "No")
        End If

        If UsingDualScale <> 0 Then
            WriteINIString(ReportPackage, ReportPackageSection, "UsingDualScale" + Format(NumReports, ""), "Yes")
        Else
            WriteINIString(ReportPackage, ReportPackageSection, "UsingDualScale" + Format(NumReports, ""), "No")
        End If

        WriteINIString(ReportPackage, ReportPackageSection, "DailyRollState" + Format(NumReports, ""), Format(DailyRollState, ""))

        WriteINIString(ReportPackage, ReportPackageSection, "LagNum" + Format(NumReports, ""), Format(LagNum, ""))

        ' No GraphNoteColor key is written here. For such an entry, GraphInRPK shows its note in
        ' black unless that key is present in the file.
        WriteINIString(ReportPackage, ReportPackageSection, "GraphLevelNote" + Format(NumReports, ""), GraphLevelNoteStr)
        WriteINIString(ReportPackage, ReportPackageSection, "CycleNumHistBudProj" + Format(NumReports, ""), Format(CycleNumHistBudProj, ""))
        WriteINIString(ReportPackage, ReportPackageSection, "CycleNumSmallMediumLarge" + Format(NumReports, ""), Format(CycleNumSmallMediumLarge, ""))
        WriteINIString(ReportPackage, ReportPackageSection, "CycleNumMonthQtrYTDYear" + Format(NumReports, ""), Format(CycleNumMonthQtrYTDYear, ""))
        WriteINIString(ReportPackage, ReportPackageSection, "CycleNumWhichTab" + Format(NumReports, ""), Format(CycleNumWhichTab, ""))
        ' Records the current row within the tab along with the cycle counters above, so the entry
        ' keeps the navigation position it was saved from.
        WriteINIString(ReportPackage, ReportPackageSection, "CurrRowInTab" + Format(NumReports, ""), Format(GlobCurrRowInTab, ""))
        If lockscale <> 0 Then
            WriteINIString(ReportPackage, ReportPackageSection, "LockScale" + Format(NumReports, ""), "Yes")
        Else
            WriteINIString(ReportPackage, ReportPackageSection, "LockScale" + Format(NumReports, ""), "No")
        End If
        If DoingOldFOrecast = True Then
            WriteINIString(ReportPackage, ReportPackageSection, "OldForecast" + Format(NumReports, ""), "Yes")
        Else
            WriteINIString(ReportPackage, ReportPackageSection, "OldForecast" + Format(NumReports, ""), "No")
        End If
        If OldFOrecastTargetFirst = True Then
            WriteINIString(ReportPackage, ReportPackageSection, "TargetFirst" + Format(NumReports, ""), "Yes")
        Else
            WriteINIString(ReportPackage, ReportPackageSection, "TargetFirst" + Format(NumReports, ""), "No")
        End If
        AddChartToRPK = NumReports
    End Function

    ''' <summary>
    ''' Resolves the focus row name, and the anchor row name if any, from the matrix of the current
    ''' view. It then saves either one chart or a 4-quadrant set into RPKFile. Afterwards it hides
    ''' the "not in package" indicator and refreshes the graph count label and
    ''' GLobCurrentLikesIndex.
    ''' </summary>
    Private Sub AddGraphToCollection(RPKFile As String)

        Dim AnchorRowName As String = ""
        Dim SmallMediumLarge As String = ""
        Dim ActualProjBud As String = ""
        Dim YTDFullYear As String = ""
        Dim FirstCol As String = ""
        Dim LastCol As String = ""
        Dim GraphState As String
        Dim DummyStr As String
        Dim TempLong As Integer
        GraphState = DVGraphState
        Dim hMatrixChosen As Integer
        Dim TempGlobFileName As String
        ' CompanyView uses the sales matrix and ByColView the by-column matrix. Every other view
        ' state falls through to the by-row matrix.
        If GlobViewState = "CompanyView" Then
            hMatrixChosen = hMatrixSales
        ElseIf GlobViewState = "ByColView" Then
            hMatrixChosen = hMatrixByCol
        Else
            hMatrixChosen = hMatrixByRow
        End If

        ' GetRowName gives an Integer that GetAPIString turns into the row's text. That text is
        ' saved as the chart's RowName.
        TempLong = GetRowName(hMatrixChosen, FocusRow, 0)
        DummyStr = GetAPIString(TempLong)
        TempGlobFileName = DummyStr
        If AnchorRow > 0 Then

            TempLong = GetRowName(hMatrixChosen, AnchorRow, 0)
            DummyStr = GetAPIString(TempLong)
            AnchorRowName = DummyStr
        End If
        ' A 4-quadrant save writes one header with 4 graphs per page, then four chart entries. For
        ' example, after 3 entries with entry 3 not a header, the header lands at 4 and the charts
        ' at 5 to 8.
        If GlobGraphSaveStyle = "4Quad" Then
            AddGraphControlToRPK(RPKFile, 4, True)
            For Counter As Short = 1 To 4
                GetQuadrantSettings(Counter, ActualProjBud, SmallMediumLarge, YTDFullYear, FirstCol, LastCol)
                ' Each quadrant shares the row, anchor and view settings but takes its own budget,
                ' size, period and column range from GetQuadrantSettings. YTDFullYear is passed in
                ' the PeriodType position.
                AddChartToRPK(RPKFile, GlobGraphLevelNoteStr, GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobViewState, GraphState, TempGlobFileName, AnchorRowName, YTDFullYear, SmallMediumLarge, ActualProjBud, GlobBudType, FirstCol, LastCol, GlobConsolListByColNum, GlobByRowName, GlobConsolListFileName, GlobLockScale, GlobDoingOldForecast, GlobOldForecastTargetFirst)
            Next Counter
        Else
            ' A single save uses the current global period, size, data type and column names.
            AddChartToRPK(RPKFile, GlobGraphLevelNoteStr, GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobViewState, GraphState, TempGlobFileName, AnchorRowName, GlobPeriodType, GlobSmallMediumLarge, GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobConsolListByColNum, GlobByRowName, GlobConsolListFileName, GlobLockScale, GlobDoingOldForecast, GlobOldForecastTargetFirst)
        End If
        lblGraphRPKIndicator.Visible = False
        ' The label and GLobCurrentLikesIndex both take the count from GetNumGraphs, not the index
        ' AddChartToRPK returned.
        lblNumReports.Text = Format(GetNumGraphs(RPKFile), "")
        GLobCurrentLikesIndex = GetNumGraphs(RPKFile)
    End Sub

    ''' <summary>
    ''' Saves the current chart to the default report package. It then shows a tooltip such as
    ''' "Graph #7 added to: name.RPK", built from GetFileOnly plus ".RPK".
    ''' </summary>
    Private Sub imgAddtoRP_Click(sender As Object, e As EventArgs) Handles imgAddtoRP.Click

        Dim Msg As String

        AddGraphToCollection(GlobDefReportPackage)
        Msg = "Graph #" + Format(GLobCurrentLikesIndex, "") + " added to: " + GetFileOnly(GlobDefReportPackage) + ".RPK"
        ToolTip1.SetToolTip(imgAddtoRP, Msg)
        ToolTip1.Show(Msg, imgAddtoRP)
    End Sub

    ''' <summary>
    ''' Opens the reports dialog modally. The graph count and form caption are refreshed only after
    ''' it closes, since the dialog may change the package.
    ''' </summary>
    Private Sub lblNumReports_DoubleClick(sender As Object, e As EventArgs) Handles lblNumReports.DoubleClick
        frmReports.ShowDialog()
        UpdateNumReports()
        UpdateFormCaption(FMFileName)
    End Sub

    ''' <summary>
    ''' GlobBudType is set before cmdBudget_Click, so switching into budget mode already uses the
    ''' current-year type. The buttons, column selection, combos and layout are then rebuilt, with
    ''' the resize handler used to redraw the view.
    ''' </summary>
    Private Sub cmdBudTypeCY_Click(sender As Object, e As EventArgs) Handles cmdBudTypeCY.Click
        GlobBudType = "CY"
        If GlobActProjBud <> "Bud" Then cmdBudget_Click(sender, e)

        ResetActProjBudButtons()
        ResetColSelection(False)
        LoadCombos()
        'update the view
        frmDashboard_Resize(sender, e)
    End Sub

    ''' <summary>
    ''' Same sequence as the current-year button, with the next-year budget type, set after
    ''' cmdBudget_Click because that resets it to the current year.
    ''' </summary>
    Private Sub cmdBudTypeNY_Click(sender As Object, e As EventArgs) Handles cmdBudTypeNY.Click
        If GlobActProjBud <> "Bud" Then cmdBudget_Click(sender, e)
        GlobBudType = "NY"

        ResetActProjBudButtons()
        ResetColSelection(False)
        LoadCombos()
        'update the view
        frmDashboard_Resize(sender, e)
    End Sub
    Private Sub cmdSMLToggle_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Shows the license dialog modally, then calls SetLicenseCrapola once it closes.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
        frmLicense.ShowDialog()
        SetLicenseCrapola()
    End Sub

    Private Sub ToolboxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolboxToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Toggles the moving-average chart view and redraws. Daily models cycle through roll states:
    ''' with MaxDailyRollState 3, clicks go 1, 2, 3 with the average on, then back to 0 with it off.
    ''' Other models flip the flag between -1 and 0.
    ''' </summary>
    Private Sub pictRoll_Click(sender As Object, e As EventArgs) Handles pictRoll.Click
        ' By-column view does not allow moving averages. The flag is forced off and the click ends
        ' with a beep and no redraw.
        If GlobViewState = "ByColView" Then
            GlobChartingMovAvg = 0
            Beep()
            Exit Sub
        End If
        If GlobModelType = ModType.Daily Then
            If GlobDailyRollState < MaxDailyRollState Then
                GlobChartingMovAvg = -1
                GlobDailyRollState = GlobDailyRollState + 1
            Else
                GlobChartingMovAvg = 0
                GlobDailyRollState = 0
            End If
        Else
            ' Not on the numeric flag turns 0 into -1 and -1 into 0.
            GlobChartingMovAvg = Not GlobChartingMovAvg
        End If
        ' The compare picture is shown whenever the average is off. This handler never hides it.
        If GlobChartingMovAvg <> -1 Then
            pictCompare.Visible = True
        End If
        Dim FocusRowName As String
        Dim DummyLong As Integer

        ' By-row view charts from the by-row matrix. Otherwise, which here can only be company
        ' view, the sales matrix is used.
        If GlobViewState = "ByRowView" Then
            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, DoingAnchorRow, GlobLockScale)

            DummyLong = GetRowName(hMatrixByRow, FocusRow, 0)
            FocusRowName = GetAPIString(DummyLong)
            If AnchorRow > 0 Then
                DummyLong = GetRowName(hMatrixByRow, AnchorRow, 0)
                GetAPIString(DummyLong)
            End If
        Else

            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType, GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, DoingAnchorRow, GlobLockScale)

            DummyLong = GetRowName(hMatrixSales, FocusRow, 0)
            FocusRowName = GetAPIString(DummyLong)
            If AnchorRow > 0 Then
                DummyLong = GetRowName(hMatrixSales, AnchorRow, 0)
                GetAPIString(DummyLong)
            End If
        End If
        ' After any redraw the package indicator is hidden.
        lblGraphRPKIndicator.Visible = False
    End Sub

End Class
