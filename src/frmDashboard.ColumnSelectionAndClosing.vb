' Rebuilds the dashboard's matrix input form and its charts when the view or column selection
' changes, and also handles the form's closing and license-tier menu setup. ResetColSelection
' picks an input file from the view state and the actual/projection/budget mode, then destroys and
' recreates the input form while carrying over the active tab and focus cells. It then recomputes
' the R-squared label, redraws the charts and refreshes the like icon. It works on form-level
' shared state: handles, focus and anchor rows, the selected-column array and the Glob settings.
' Option Compare Text makes every string = and Select Case here case-insensitive, so "act" matches
' "Act".
Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading
Imports System.ComponentModel
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When DoingChartOnly is True, the INP file contents are not reloaded in CompanyView or
    ''' ByColView. ByRowView never reloads them in either case.
    ''' </summary>
    Private Sub ResetColSelection(ByVal DoingChartOnly As Boolean)
        Dim ActiveTab As Int16
        Dim NumFocusCol As Int16 = 0
        Dim SelFocusCol As Int16
        Dim SelFocusRow As Int16
        Dim APIrownum As Integer
        Dim RowName As String
        Dim RowName2 As String = ""
        Dim RowName3 As String = ""
        Dim RowName4 As String
        Dim RSquared As Double
        Dim AutoGraphWasOn As Int16

        ' DoneLoad of 0 means startup has not finished, so the routine returns before touching any
        ' form handle or timer.
        If DoneLoad = 0 Then
            Exit Sub
        End If

        ' Timer1's Boolean state is stored in an Int16, so True becomes -1. Assigning it back at
        ' the end turns any nonzero value into True, which restores the timer after the rebuild.
        AutoGraphWasOn = Timer1.Enabled
        Timer1.Enabled = False

        ' In CompanyView, any mode other than Act or Proj falls through to Budget. In ByRowView
        ' only the exact three modes match, and any other value leaves GlobInpFIleName unchanged.
        If GlobViewState = "CompanyView" Then
            If GlobActProjBud = "Act" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "DataViewer")
            ElseIf GlobActProjBud = "Proj" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "Projections")
            Else
                GlobInpFIleName = GetInpFileName(GlobModelName, "Budget")
            End If
            If DoingChartOnly = False Then
                LoadINPFileContents(GlobInpFIleName)
            End If
        ElseIf GlobViewState = "ByRowView" Then
            If GlobActProjBud = "Act" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "ByRowHist")
            ElseIf GlobActProjBud = "Proj" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "ByRowProj")
            ElseIf GlobActProjBud = "Bud" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "ByRowBud")
            End If
        ElseIf GlobViewState = "ByColView" Then
            ' All three modes resolve to the same ByColHist file key.
            If GlobActProjBud = "Act" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "ByColHist")
            ElseIf GlobActProjBud = "Proj" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "ByColHist")
            ElseIf GlobActProjBud = "Bud" Then
                GlobInpFIleName = GetInpFileName(GlobModelName, "ByColHist")
            End If
            If DoingChartOnly = False Then
                LoadINPFileContents(GlobInpFIleName)
            End If
        End If

        ' Maps the size setting to 1, 2 or 3, and any other value to 0.
        If GlobSmallMediumLarge = "Small" Then
            GlobHistView = 1
        ElseIf GlobSmallMediumLarge = "Medium" Then
            GlobHistView = 2
        ElseIf GlobSmallMediumLarge = "Large" Then
            GlobHistView = 3
        Else
            GlobHistView = 0
        End If

        ' A nonzero hInput means a form already exists. Its tab and focus cells are read before it
        ' is destroyed so that the recreated form can restore them. The negated handle reads a
        ' second focus cell into SelFocusRow and SelFocusCol. On the likes-only path nothing is
        ' read, so ActiveTab stays 0.
        If hInput <> 0 Then
            If GLobDoingLikesOnly = False Then
                Call IFMGetFocusCell(hInput, FocusRow, FocusCol)
                ActiveTab = IFMGetActiveTab(hInput)
                Call IFMGetFocusCell(-hInput, SelFocusRow, SelFocusCol)

            End If
            Call IFMDestroyForm(hInput, 0)
        Else
            ' With no prior form, the tab and selection row default to 1. FocusRow and FocusCol
            ' keep whatever values they already hold.
            SelFocusRow = 1
            ActiveTab = 1
        End If

        ' At a drill-down level above 0, the drill-down file is loaded instead, and
        ' IncludeFileName is set to the include path wrapped in double quotes (Chr(34)).
        If GlobDDLevel1 > 0 Then
            InputForm.FileName = VBStrAddr(GlobCurrDDFileName)
            Call SetMatrixVar(hMatrixSales, "IncludeFileName", Chr(34) + GlobDDIncludeFileName + Chr(34))
        Else
            InputForm.FileName = VBStrAddr(GlobInpFIleName)
        End If
        ' The new form is owned by the gboxMTX group box window.
        InputForm.hWndOwner = gboxMTX.Handle.ToInt32

        ' ByColView passes the literal "ByCol" in place of GlobPeriodType.
        If GlobViewState = "CompanyView" Then
            InputForm.hMatrix = hMatrixSales
            SetViewVariables(hMatrixSales, GlobHistView, GlobPeriodType, GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobSelectColArray)
        ElseIf GlobViewState = "ByRowView" Then
            InputForm.hMatrix = hMatrixByRow
            SetViewVariables(hMatrixByRow, GlobHistView, GlobPeriodType, GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobSelectColArray)
        ElseIf GlobViewState = "ByColView" Then
            InputForm.hMatrix = hMatrixByCol
            SetViewVariables(hMatrixByCol, GlobHistView, "ByCol", GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobSelectColArray)
        End If

        ' The new handle replaces the destroyed one, which the next call to this routine will
        ' destroy in turn.
        hInput = IFMCreateForm(InputForm)
        SplitContainer1.Panel1.Focus()
        IFMSetFocus(hInput)

        IFMSetActiveTab(hInput, ActiveTab)

        ' On the likes-only path, the tab comes from CycleNumWhichTab. The focus and anchor rows
        ' are looked up by name in hMatrixSales whatever the view is.
        If GLobDoingLikesOnly = True Then
            Call IFMSetActiveTab(hInput, CycleNumWhichTab)
            FocusRow = GetRowNum(hMatrixSales, GlobRowName)
            If GlobAnchorRowName <> "" Then
                AnchorRow = GetRowNum(hMatrixSales, GlobAnchorRowName)
            End If
            Call IFMSetFocusCell(hInput, hMatrixSales, FocusRow, FocusCol)
        Else
            Call IFMSetActiveTab(hInput, ActiveTab)
        End If

        If GlobViewState = "CompanyView" Then
            ' The selection row's column count becomes its focus column, with a floor of 1. A row
            ' reporting 0 or fewer columns therefore gets column 1.
            NumFocusCol = IFMGetNumCols(hInput, SelFocusRow)
            If NumFocusCol <= 0 Then NumFocusCol = 1
            Call IFMSetFocusCell(-hInput, hMatrixSales, SelFocusRow, NumFocusCol)
            ' Row names read with flag 0 feed the like lookup further down. Names read with flag 1
            ' feed the R-squared label.
            APIrownum = GetRowName(hMatrixSales, FocusRow, 0)
            RowName = GetAPIString(APIrownum)
            If AnchorRow > 0 Then
                APIrownum = GetRowName(hMatrixSales, AnchorRow, 0)
                RowName2 = GetAPIString(APIrownum)
            End If
        ElseIf GlobViewState = "ByColView" Then
            ' The focus column is the first entry of GlobSelectColArray. That array is indexed
            ' from 1 and must hold at least one column.
            Call IFMSetFocusCell(hInput, hMatrixByCol, FocusRow, GlobSelectColArray(1))
            APIrownum = GetRowName(hMatrixByCol, FocusRow, 0)
            RowName = GetAPIString(APIrownum)

        Else
            Call IFMSetFocusCell(hInput, hMatrixByRow, FocusRow, GlobSelectColArray(1))
            APIrownum = GetRowName(hMatrixByRow, FocusRow, 0)
            RowName = GetAPIString(APIrownum)
            If AnchorRow > 0 Then
                APIrownum = GetRowName(hMatrixByRow, AnchorRow, 0)
                RowName2 = GetAPIString(APIrownum)
            End If
        End If

        ' R-squared is computed only when both the focus and anchor rows are positive. Otherwise
        ' lblRSquared keeps its previous text. The calculation spans selected-column indexes 1
        ' through UBound.
        If FocusRow > 0 And AnchorRow > 0 Then
            APIrownum = GetRowName(InputForm.hMatrix, FocusRow, 1)
            RowName3 = GetAPIString(APIrownum)

            APIrownum = GetRowName(InputForm.hMatrix, AnchorRow, 1)
            RowName4 = GetAPIString(APIrownum)

            RSquared = CalcRSquared(InputForm.hMatrix, GlobActProjBud, GlobPeriodType, GlobLagNum, FocusRow, AnchorRow, GlobSelectColArray, 1, UBound(GlobSelectColArray))
            ' The format "#.000" drops the leading zero, so 0.8567 shows as ".857".
            lblRSquared.Text = Format(RSquared, "#.000") + "   (R-SQUARED for   ('" + RowName3 + "' vs. '" + RowName4 + "')"
        End If

        ' View variables are set again before drawing. A second UpdateChart call, differing only
        ' by -1 in place of 0, runs when DoingAnchorRow is nonzero.
        If GlobViewState = "CompanyView" Then
            SetViewVariables(hMatrixSales, GlobHistView, GlobPeriodType, GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobSelectColArray)

            InputForm.hMatrix = hMatrixSales
            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType,
                              GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
            If DoingAnchorRow <> 0 Then
                UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixSales, GlobActProjBud, GlobBudType,
                                  GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
            End If
        ElseIf GlobViewState = "ByRowView" Then
            SetViewVariables(hMatrixByRow, GlobHistView, GlobPeriodType, GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobSelectColArray)

            InputForm.hMatrix = hMatrixByRow
            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobActProjBud, GlobBudType,
                              GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
            If DoingAnchorRow <> 0 Then
                UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByRow, GlobActProjBud, GlobBudType,
                                  GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
            End If
        ElseIf GlobViewState = "ByColView" Then
            SetViewVariables(hMatrixByCol, GlobHistView, "ByCol", GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobSelectColArray)
            InputForm.hMatrix = hMatrixByCol
            UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByCol, GlobActProjBud, GlobBudType,
                              GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, 0, GlobLockScale)
            If DoingAnchorRow <> 0 Then
                UpdateChart(GlobUsingDualScale, GlobDailyRollState, GlobLagNum, GlobChartingMovAvg, dvchart, dvchartanchor, hMatrixByCol, GlobActProjBud, GlobBudType,
                                  GlobSmallMediumLarge, GlobPeriodType, FocusRow, AnchorRow, GlobFirstCol, GlobLastCol, GlobMarkCol, GlobSelectColArray, -1, GlobLockScale)
            End If
        End If


        ' GraphInRPK returns the index of a stored like that matches the current graph settings.
        ' Any index above 0 marks the graph as liked and shows the filled icon.
        GLobCurrentLikesIndex = GraphInRPK(GlobLikesRPKFile, GlobLagNum, GlobViewState, DVGraphState, GlobChartingMovAvg, GlobUsingDualScale, RowName, RowName2, GlobPeriodType,
        GlobSmallMediumLarge, GlobActProjBud, GlobBudType, GlobFirstColName, GlobLastColName, GlobConsolListByColNum, GlobByRowName, GlobConsolListFileName)
        If GLobCurrentLikesIndex > 0 Then
            GlobIsLiked = True
            pictLike.Image = pictLikeFilled.Image
        Else
            GlobIsLiked = False
            pictLike.Image = pictLikeBlank.Image
        End If

        Timer1.Enabled = AutoGraphWasOn
        ' Timer2 is not restored from a saved state; it is set from the GlobAutoGraphRefresh
        ' setting.
        Timer2.Enabled = GlobAutoGraphRefresh


    End Sub
    ''' <summary>
    ''' The label mentions the lag only when DoingLag is nonzero and LagNum is not 0. For example,
    ''' "Sales", "Ads", "Months" and lag 1 give "Sales (advanced 1 month) vs. Ads". Lag 3 gives
    ''' "Sales (advanced 3 months) vs. Ads", using the lowercased period type.
    ''' </summary>
    Public Function GetRsquaredLabel(ByVal RowName As String, ByVal Rowname2 As String, ByVal ActBudProj As String, ByVal PeriodType As String, ByVal LagNum As Int16) As String
        If DoingLag(ActBudProj, PeriodType, LagNum) <> 0 Then
            Dim lbl1 As String = PeriodType.ToLower
            ' The singular form is used only for lag 1. Any other period type with lag 1 keeps its
            ' lowercased plural text.
            If LagNum = 1 Then
                Select Case PeriodType
                    Case "Months"
                        lbl1 = "month"
                    Case "Quarters"
                        lbl1 = "quarter"
                    Case "Years"
                        lbl1 = "year"
                End Select
            End If
            If LagNum <> 0 Then
                GetRsquaredLabel = RowName + " (advanced " + Format(LagNum) + " " + lbl1 + ") vs. " + Rowname2
            Else
                GetRsquaredLabel = RowName + " vs. " + Rowname2
            End If
        Else
            GetRsquaredLabel = RowName + " vs. " + Rowname2
        End If
    End Function

    ''' <summary>
    ''' This runs only when FormClosing did not cancel, and it saves the most recent file and the
    ''' recent-MTX list.
    ''' </summary>
    Private Sub frmDashboard_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        WriteMostRecentFile()
        WriteRecentMTXFileList()

    End Sub
    Private Sub frmDashboard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While FMNeedToSave reports unsaved work, the close is cancelled and the form stays open.
        ' The file is unlocked only when the close goes ahead, and only if a file name is set.
        If FMNeedToSave() = True Then
            e.Cancel = True
        Else
            If FMFileName <> "" Then UnLock(FMFileName)
        End If
    End Sub
    Private Sub frmDashboard_InputLanguageChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.InputLanguageChangedEventArgs) Handles Me.InputLanguageChanged

    End Sub
    ''' <summary>
    ''' Daily models show only the last-actual-day item; every other model type shows only the month
    ''' item.
    ''' </summary>
    Private Sub SetLastActVisibility()
        If GlobModelType = ModType.Daily Then
            SetLastActualDayToolStripMenuItem.Visible = True '***OK DDO
            SetLastActualMonthToolStripMenuItem.Visible = False
        Else
            SetLastActualDayToolStripMenuItem.Visible = False
            SetLastActualMonthToolStripMenuItem.Visible = True '***OK DDO
        End If
    End Sub
    ''' <summary>
    ''' The status string is parsed with CDbl. Below 0 means an expired license and the free tier, 0
    ''' means free, and 1 means Pro. Any other number, such as 2, gives ProPLus. A non-numeric
    ''' status makes CDbl raise InvalidCastException.
    ''' </summary>
    Private Sub SetLicenseCrapola()
        Dim CSVFI As String
        Dim status As String
        Dim ExpirationDate As String = ""
        Dim OrgName As String

        CSVFI = IsLicensed(LicenseFileName)
        status = GetLicenseStatus(CSVFI)
        ' CSV fields used are 1 for the expiration date, 2 for the org code, 3 and 4 joined as the
        ' user name, and 5 for the org name. With an empty result, OrgName stays Nothing and
        ' concatenates as empty.
        If CSVFI <> "" Then
            ExpirationDate = GetCSVItem(CSVFI, 1)
            OrgName = GetCSVItem(CSVFI, 5)
        End If
        If CDbl(status) < 0 Then
            txtFunction.Text = "EXPIRED " + OrgName + " License: " + ExpirationDate + "  Running FREE Version."
            MsgBox(txtFunction.Text)
            SWTier = "Free"
        ElseIf CDbl(status) = 0 Then
            SWTier = "Free"
            txtFunction.Text = "FREE Version"
        ElseIf CDbl(status) = 1 Then
            SWTier = "Pro"
        Else
            SWTier = "ProPLus"
        End If
        VersionNumberToolStripMenuItem.Text = " SurvivalWare " + SWTier + "  2023.1.21"

        ' The free tier hides seven menu items and returns early, so txtFunction keeps its EXPIRED
        ' or "FREE Version" text. The key generator is shown only when fields 3 and 4 form one
        ' specific name.
        If SWTier = "Free" Then
            AutomatorToolStripMenuItem.Visible = False
            CloneModelToolStripMenuItem.Visible = False
            CleaveAModelToolStripMenuItem.Visible = False
            ExpectedLifeCalculatorToolStripMenuItem.Visible = False
            ReportListEditorToolStripMenuItem.Visible = False
            ReportColumnSetListEditorToolStripMenuItem.Visible = False
            KeyGeneratorToolStripMenuItem.Visible = False
            Dim user As String = GetCSVItem(CSVFI, 3) & " " & GetCSVItem(CSVFI, 4)
            If user = "John Sample" Then
                KeyGeneratorToolStripMenuItem.Visible = True
            Else
                KeyGeneratorToolStripMenuItem.Visible = False
            End If
            Exit Sub
        ElseIf SWTier = "Pro" Then
            CloneModelToolStripMenuItem.Visible = False
            CleaveAModelToolStripMenuItem.Visible = False
            ExpectedLifeCalculatorToolStripMenuItem.Visible = False
        End If
        ' Builds a three-line license summary for txtFunction using vbCrLf breaks. The key
        ' generator rule repeats the same name check used for the free tier.
        ExpirationDate = GetCSVItem(CSVFI, 1)
        Dim OrgCode As String = GetCSVItem(CSVFI, 2)
        Dim user2 As String = GetCSVItem(CSVFI, 3) & " " & GetCSVItem(CSVFI, 4)
        txtFunction.Text = "   SurvivalWare " + SWTier + vbCrLf + "   License Expiration Date: " + ExpirationDate + vbCrLf + "   Licensed to: " + user2 + "  " + OrgCode
        If user2 = "John Sample" Then
            KeyGeneratorToolStripMenuItem.Visible = True
        Else
            KeyGeneratorToolStripMenuItem.Visible = False
        End If
    End Sub
End Class
