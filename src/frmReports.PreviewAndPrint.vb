Option Compare Text

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls ProcessRepSpecData repeatedly. When the report did a column comparison, each pass
    ''' moves the window GlobFirstByCol..GlobLastByCol on by GlobColumnsPerPage. For example, with 5
    ''' columns per page, window 1..5 and GlobMaxByCol 12, the passes print 1..5, 6..10 and 11..12,
    ''' and the next check then finds the end.
    ''' </summary>
    Public Sub PrintToExcel(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Ctr As Int16
        Ctr = -1
        Do While Ctr <> 0
            GlobContinuePrint = ProcessRepSpecData(dvchart, dvchartanchor, PrintDocument1, e, RepSpecData)
            ' A zero result from ProcessRepSpecData also clears GlobContinueNextLine.
            If GlobContinuePrint = 0 Then
                GlobContinueNextLine = 0
            End If
            ' A report with no column comparison needs only one pass.
            If GlobDidCCInReport = 0 Then
                Ctr = 0
            Else
                ' Last window reached: undo the comparison state so later reports run against the
                ' sales matrix again.
                If GlobLastByCol >= GlobMaxByCol Then
                    ' The current matrix is destroyed before hMatrix is overwritten with the saved
                    ' sales handle; reversing these steps would lose the handle to the comparison
                    ' matrix.
                    DestroyMatrix(hMatrix)
                    hMatrix = GlobSavehMatrixSales
                    hMatrixSales = GlobSavehMatrixSales
                    ' The column and row extents are refreshed from the restored matrix, so later
                    ' column-number checks use its size.
                    VLastCol = GetMatrixMetrics(hMatrix, 2)
                    VLastRow = GetMatrixMetrics(hMatrix, 1)

                    GlobDoingCC = 0 : GlobDidCCInReport = 0 : GlobDoingByrow = 0 : GlobDoingRankRep = 0
                    SetExecVariable("DoingColumnComparison", "0")
                    GlobCompName = GlobSaveCompName
                    Ctr = 0
                Else
                    GlobFirstByCol = GlobFirstByCol + GlobColumnsPerPage
                    GlobLastByCol = GlobLastByCol + GlobColumnsPerPage
                    ' Clamp so the final window stops at GlobMaxByCol rather than running past it.
                    If GlobLastByCol > GlobMaxByCol Then GlobLastByCol = GlobMaxByCol
                    Ctr = -1

                End If
            End If
        Loop
        GlobJustDoingReport = 0
    End Sub

    ''' <summary>
    ''' Prints the report chosen on the form. It builds the same queue entry as pictPreview_Click
    ''' but sends the job to the printer instead of the preview.
    ''' </summary>
    Private Sub pictPrint_Click(sender As Object, e As EventArgs) Handles pictPrint.Click
        Dim PrintRPKFileName, FullColsetFile, FullRepBodyFile, RepBodyLine, ColSetLine, MyModelPath As String
        Dim MyControlFile, MyAppPath, DefRepPack, SubDir As String
        Dim Result As Int16
        Dim IniFlag As Int16
        Dim ByMonth, ByCol As String
        Dim FirstLevel, LastLevel As Int16
        ByMonth = "Yes"
        MyModelPath = GetModelPath(GlobModelName)

        ' Any result other than -1 from AskPrinter stops here, before any global or queue state is
        ' touched.
        Result = AskPrinter(PrintDocument1)
        If Result <> -1 Then
            Exit Sub
        End If

        If GlobReportType = "ByRow" Then
            FullRepBodyFile = txtRepBodyFile.Text
        Else
            FullRepBodyFile = MyModelPath & txtRepBodyFile.Text
        End If
        FullColsetFile = MyModelPath & txtColSetFile.Text
        RepBodyLine = listReports.SelectedItem
        ColSetLine = listColSet.SelectedItem
        ' Result is reused to carry the last actual month into AddReportToQueue.
        Result = GlobLastActMonth
        GlobNeedPrinterEnddoc = -1
        PrintLandscape(PrintDocument1)
        ' The queue always starts from the sales matrix, even if a comparison left another matrix
        ' active.
        hMatrix = hMatrixSales
        InitQueue()

        If ReportMode = "Normal" Then
            If GlobBypassColSetsStr = "Yes" Then
                PrintRPKFileName = FullRepBodyFile
            Else
                PrintRPKFileName = MyModelPath & "FMMaster.Rep"
            End If
            ' No package columns or level range are passed for a Normal report; the trailing zeros
            ' and empty strings keep those options off.
            AddReportToQueue(PrintRPKFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, FullRepBodyFile, RepBodyLine, FullColsetFile, ColSetLine, Result, "", -1, GlobPeriodType, 1, "", 0, 0, 0, "", "")
        Else
            ' The master package name comes from the model's control file, [Reports] ByColMaster,
            ' with FMMaster.Rep as the default. The folder is the model's SubDir from models.ini,
            ' defaulting to the model name. A SubDir containing ":" or a literal "\\" is used as a
            ' full path; any other value goes under AppPath. For example, AppPath C:\App and model
            ' Sales with no SubDir give C:\App\Sales\FMMaster.Rep.
            If ReportMode = "ByCol" Then
                MyControlFile = GetControlFileName(GlobModelName)
                DefRepPack = ReadINIString("Reports", "ByColMaster", MyControlFile, IniFlag)
                If DefRepPack = "" Then DefRepPack = "FMMaster.Rep"
                MyAppPath = AppPath & "\models.ini"
                SubDir = ReadINIString(GlobModelName, "SubDir", MyAppPath, IniFlag)
                If SubDir = "" Then SubDir = GlobModelName
                ' Reached only when GlobModelName itself is empty, because an empty SubDir was
                ' just replaced by the model name.
                If SubDir = "" Then
                    PrintRPKFileName = AppPath & "\" & DefRepPack
                Else
                    If InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
                        PrintRPKFileName = SubDir & "\" & DefRepPack
                    Else
                        PrintRPKFileName = AppPath & "\" & SubDir & "\" & DefRepPack
                    End If
                End If

                ByCol = "No"
                If optNodesFirstByCol.Checked = True Then ByCol = "Yes"
                FirstLevel = spinFirstLevelByCol.Value
                LastLevel = spinLastLevelByCol.Value

                If optNodesFirstByCol.Checked = True Then
                    ByCol = "Yes"
                Else
                    ByCol = "YNo"
                End If
                ' These control values are written into shared globals, so they also stay in
                ' effect for later reports.
                GlobColumnsPerPage = spinColumnsPerPageByCol.Value
                GlobByColWidth = spinColumnWidthByCol.Value
                ' SelectedIndex is -1 when nothing is chosen, which makes FocusCol 0.
                FocusCol = comboAnyTimePeriodByCol.SelectedIndex + 1
                AddReportToQueue(PrintRPKFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, FullRepBodyFile, RepBodyLine, FullColsetFile, ColSetLine, Result, ColSetLine, -1, GlobPeriodType, 1, ByCol, FirstLevel, LastLevel, True, GlobReportType, "")
            Else
                ' Same package lookup as ByCol, but the name comes from ByRowMaster. The
                ' node-order option here is passed as ByMonth rather than ByCol.
                If ReportMode = "ByRow" Then
                    MyControlFile = GetControlFileName(GlobModelName)
                    DefRepPack = ReadINIString("Reports", "ByRowMaster", MyControlFile, IniFlag)
                    If DefRepPack = "" Then DefRepPack = "FMMaster.Rep"
                    MyAppPath = AppPath & "\models.ini"
                    SubDir = ReadINIString(GlobModelName, "SubDir", MyAppPath, IniFlag)
                    If SubDir = "" Then SubDir = GlobModelName
                    If SubDir = "" Then
                        PrintRPKFileName = AppPath & "\" & DefRepPack
                    Else
                        If InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
                            PrintRPKFileName = SubDir & "\" & DefRepPack
                        Else
                            PrintRPKFileName = AppPath & "\" & SubDir & "\" & DefRepPack
                        End If
                    End If

                    ByMonth = "No"
                    If optNodesFirstByROw.Checked = True Then ByMonth = "Yes"
                    FirstLevel = spinFirstLevelByRow.Value
                    LastLevel = spinLastLevelByRow.Value
                    AddReportToQueue(PrintRPKFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, FullRepBodyFile, RepBodyLine, FullColsetFile, ColSetLine, Result, ColSetLine, -1, GlobPeriodType, 1, ByMonth, FirstLevel, LastLevel, True, GlobReportType, "")
                End If
            End If

        End If
        ' Marks the queue as holding exactly one report, the one just added.
        GlobQueueRepNum = 1
        GlobLastRepInQueue = 1
        DoPrintEndDoc(PrintDocument1)
        GlobDoingEndDoc = 0 : GlobNeedPrinterEnddoc = 0
    End Sub

    Private Sub pictHome_Click(sender As Object, e As EventArgs) Handles pictHome.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Previews the package entry at column Ctr of GlobRPKArray: row 1 is the control file, row 2
    ''' the report body, row 4 the first column and row 6 the last column. These values fill the
    ''' body, line and column-set arguments of AddReportToQueue in that order.
    ''' </summary>
    Private Sub PreviewReport(ByVal Ctr As Int16, sender As Object, e As EventArgs)
        Dim PrintRPKFileName, RepBodyFileName, ControlFileName, MyModelPath As String
        Dim FirstCol, LastCol As String
        Dim FirstMonth As Int16
        MyModelPath = GetModelPath(GlobModelName)
        PrintRPKFileName = MyModelPath & "FMMaster.Rep"

        RepPackFile = GlobDefReportPackage
        ' Held at -1 while the queue is set up and cleared once the preview has been refreshed, as
        ' the other preview paths also do.
        GlobDoingEndDoc = -1
        PrintPreviewControl1.Zoom = GlobZoomFactor
        PrintPreviewControl1.Document = PrintDocument1
        hMatrix = hMatrixSales
        InitQueue()

        ControlFileName = GlobRPKArray(1, Ctr)
        RepBodyFileName = GlobRPKArray(2, Ctr)
        FirstCol = GlobRPKArray(4, Ctr)
        LastCol = GlobRPKArray(6, Ctr)
        FirstMonth = GlobLastActMonth

        ' An entry with no last column and no body file is treated as a standalone package named
        ' in row 4, found in the model folder, instead of FMMaster.Rep.
        If LastCol = "" And RepBodyFileName = "" Then
            PrintRPKFileName = MyModelPath & FirstCol
        End If
        AddReportToQueue(PrintRPKFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, FirstCol, ControlFileName, LastCol, RepBodyFileName, FirstMonth, "", -1, GlobPeriodType, 1, "", 0, 0, 0, "", "")

        GlobQueueRepNum = 1
        GlobLastRepInQueue = 1
        Me.PrintPreviewControl1.StartPage = 1
        ' The control's old pages are dropped, so the refresh renders the pages of PrintDocument1,
        ' which prints from the queue set up above.
        Me.PrintPreviewControl1.InvalidatePreview()
        Me.PrintPreviewControl1.Refresh()
        GlobDoingEndDoc = 0 : GlobNeedPrinterEnddoc = 0
    End Sub

    ''' <summary>
    ''' Previews the graph entry at column ctr of GlobRPKArray. Rows 1 to 21 and 27 of that entry
    ''' are passed to AddGraphToQueue, which takes them in its own argument order.
    ''' </summary>
    Private Sub PreviewGraph(ByVal ctr As Int16, sender As Object, e As EventArgs)
        RepPackFile = GlobDefReportPackage
        GlobDoingEndDoc = -1
        PrintPreviewControl1.Zoom = GlobZoomFactor
        PrintPreviewControl1.Document = PrintDocument1
        hMatrix = hMatrixSales
        InitQueue()

        Dim ControlFileName As String = GlobRPKArray(1, ctr)
        Dim RepBodyFileName As String = GlobRPKArray(2, ctr)
        Dim ColSetFileName As String = GlobRPKArray(3, ctr)
        Dim ComparisonGroupName As String = GlobRPKArray(4, ctr)
        Dim FirstCol As String = GlobRPKArray(5, ctr)
        Dim LastCol As String = GlobRPKArray(6, ctr)
        Dim FirstMonth As String = GlobRPKArray(7, ctr)

        Dim LastMonth As String = GlobRPKArray(8, ctr)

        ' ExpandArgument is given the last actual month and the current fiscal year. If the
        ' expanded value is a column number from 1 to VLastCol, it is replaced by that column's
        ' name in the sales matrix. For example, "3" becomes the name of column 3 when VLastCol is
        ' 12, while "0" or "15" stays a digit string. A numeric value outside the Short range
        ' makes CShort throw.
        Dim PlotThisColField As String = ExpandArgument(GlobRPKArray(9, ctr), GlobLastActMonth, GlobCurrFiscalYear)
        If IsNumeric(PlotThisColField) Then
            Dim ColNum As Short = CShort(PlotThisColField)
            If ColNum > 0 And ColNum <= VLastCol Then
                PlotThisColField = GetAPIString(GetColName(hMatrixSales, ColNum))
            End If
        End If

        ' Same column-number-to-name step as for the plotted column field.
        Dim PlotSeriesByCol As String = ExpandArgument(GlobRPKArray(10, ctr), GlobLastActMonth, GlobCurrFiscalYear)
        If IsNumeric(PlotSeriesByCol) Then
            Dim ColNum As Short = CShort(PlotSeriesByCol)
            If ColNum > 0 And ColNum <= VLastCol Then
                PlotSeriesByCol = GetAPIString(GetColName(hMatrixSales, ColNum))
            End If
        End If

        Dim ThisDvChartLine As String = GlobRPKArray(11, ctr)
        Dim ThisDvChartLineType As String = GlobRPKArray(12, ctr)
        Dim ThisDvChartLineField As String = GlobRPKArray(13, ctr)
        Dim ThisDvChartLineAxis As String = GlobRPKArray(14, ctr)
        ' The rows are not read in order: the label comes from row 17, the title from row 16 and
        ' the label font size from row 15.
        Dim LineLabel As String = GlobRPKArray(17, ctr)
        Dim dvChartLine4Title As String = GlobRPKArray(16, ctr)
        Dim dvChartLine4LabelFontSize As String = GlobRPKArray(15, ctr)
        Dim dvChartLine4LabelXOffset As String = GlobRPKArray(18, ctr)
        Dim dvChartLine4LabelYOffset As String = GlobRPKArray(19, ctr)
        Dim dvChartLine4LabelAlign As String = GlobRPKArray(20, ctr)
        Dim dvChartLine4SerBreak As String = GlobRPKArray(21, ctr)
        Dim dvChartLine4Misc As String = GlobRPKArray(27, ctr)

        AddGraphToQueue(dvChartLine4SerBreak, dvChartLine4Misc, dvChartLine4LabelFontSize, dvChartLine4Title, LineLabel, ThisDvChartLineAxis, ControlFileName, ComparisonGroupName, RepBodyFileName, ColSetFileName, FirstCol, LastCol, FirstMonth, LastMonth, PlotThisColField, PlotSeriesByCol, ThisDvChartLine, ThisDvChartLineType, ThisDvChartLineField, dvChartLine4LabelXOffset, dvChartLine4LabelYOffset, dvChartLine4LabelAlign)

        GlobQueueRepNum = 1
        GlobLastRepInQueue = 1
        Me.PrintPreviewControl1.StartPage = 1
        Me.PrintPreviewControl1.InvalidatePreview()
        Me.PrintPreviewControl1.Refresh()
        GlobDoingEndDoc = 0 : GlobNeedPrinterEnddoc = 0

    End Sub

    ''' <summary>
    ''' Builds the preview from the form's selections. It follows the same mode branches and
    ''' package-path rules as pictPrint_Click, but sets ReportMode first and has no printer dialog.
    ''' </summary>
    Private Sub pictPreview_Click(sender As Object, e As EventArgs)
        Dim PrintRPKFileName, FullColsetFile, FullRepBodyFile, RepBodyLine, ColSetLine, MyModelPath As String
        Dim MyControlFile, MyAppPath, DefRepPack, SubDir As String
        Dim Result As Int16
        Dim IniFlag As Int16
        Dim ByMonth, ByCol As String
        Dim FirstLevel, LastLevel As Int16
        ByMonth = "Yes"
        '   - check RepBodyFile and ColSetFile not nothing
        If txtRepBodyFile.Text = "" Or txtColSetFile.Text = "" Then
            Exit Sub
        End If

        ' The only point in this form where ReportMode is set; pictPrint_Click later reads it.
        ReportMode = GlobReportType
        MyModelPath = GetModelPath(GlobModelName)
        GlobDoingEndDoc = -1
        PrintPreviewControl1.Zoom = GlobZoomFactor
        PrintPreviewControl1.Document = PrintDocument1

        If GlobReportType = "ByRow" Then
            FullRepBodyFile = txtRepBodyFile.Text
        Else
            FullRepBodyFile = MyModelPath & txtRepBodyFile.Text
        End If
        FullColsetFile = MyModelPath & txtColSetFile.Text
        RepBodyLine = listReports.SelectedItem
        ColSetLine = listColSet.SelectedItem
        Result = GlobLastActMonth
        GlobNeedPrinterEnddoc = -1
        'set up queue with report
        hMatrix = hMatrixSales
        InitQueue()

        If ReportMode = "Normal" Then
            If GlobBypassColSetsStr = "Yes" Then
                PrintRPKFileName = FullRepBodyFile
            Else
                PrintRPKFileName = MyModelPath & "FMMaster.Rep"
            End If
            AddReportToQueue(PrintRPKFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, FullRepBodyFile, RepBodyLine, FullColsetFile, ColSetLine, Result, "", -1, GlobPeriodType, 1, "", 0, 0, 0, "", "")
        Else
            If ReportMode = "ByCol" Then
                MyControlFile = GetControlFileName(GlobModelName)
                DefRepPack = ReadINIString("Reports", "ByColMaster", MyControlFile, IniFlag)
                If DefRepPack = "" Then DefRepPack = "FMMaster.Rep"
                MyAppPath = AppPath & "\models.ini"
                SubDir = ReadINIString(GlobModelName, "SubDir", MyAppPath, IniFlag)
                If SubDir = "" Then SubDir = GlobModelName
                If SubDir = "" Then
                    PrintRPKFileName = AppPath & "\" & DefRepPack
                Else
                    If InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
                        PrintRPKFileName = SubDir & "\" & DefRepPack
                    Else
                        PrintRPKFileName = AppPath & "\" & SubDir & "\" & DefRepPack
                    End If
                End If

                ByCol = "No"
                If optNodesFirstByCol.Checked = True Then ByCol = "Yes"
                FirstLevel = spinFirstLevelByCol.Value
                LastLevel = spinLastLevelByCol.Value

                If optNodesFirstByCol.Checked = True Then
                    ByCol = "Yes"
                Else
                    ByCol = "YNo"
                End If
                GlobColumnsPerPage = spinColumnsPerPageByCol.Value
                GlobByColWidth = spinColumnWidthByCol.Value
                FocusCol = comboAnyTimePeriodByCol.SelectedIndex + 1
                AddReportToQueue(PrintRPKFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, FullRepBodyFile, RepBodyLine, FullColsetFile, ColSetLine, Result, ColSetLine, -1, GlobPeriodType, 1, ByCol, FirstLevel, LastLevel, True, GlobReportType, "")
            Else
                If ReportMode = "ByRow" Then
                    MyControlFile = GetControlFileName(GlobModelName)
                    DefRepPack = ReadINIString("Reports", "ByRowMaster", MyControlFile, IniFlag)
                    If DefRepPack = "" Then DefRepPack = "FMMaster.Rep"
                    MyAppPath = AppPath & "\models.ini"
                    SubDir = ReadINIString(GlobModelName, "SubDir", MyAppPath, IniFlag)
                    If SubDir = "" Then SubDir = GlobModelName
                    If SubDir = "" Then
                        PrintRPKFileName = AppPath & "\" & DefRepPack
                    Else
                        If InStr(SubDir, ":", CompareMethod.Text) > 0 Or InStr(SubDir, "\\", CompareMethod.Text) > 0 Then
                            PrintRPKFileName = SubDir & "\" & DefRepPack
                        Else
                            PrintRPKFileName = AppPath & "\" & SubDir & "\" & DefRepPack
                        End If
                    End If

                    ByMonth = "No"
                    If optNodesFirstByROw.Checked = True Then ByMonth = "Yes"
                    FirstLevel = spinFirstLevelByRow.Value
                    LastLevel = spinLastLevelByRow.Value
                    AddReportToQueue(PrintRPKFileName, GlobComparisonGroup, FocusCol, GlobConsolListFileName, GlobByRowDecimals, ByRowAfterChar, GlobColumnsPerPage, GlobByColWidth, FullRepBodyFile, RepBodyLine, FullColsetFile, ColSetLine, Result, ColSetLine, -1, GlobPeriodType, 1, ByMonth, FirstLevel, LastLevel, True, GlobReportType, "")
                End If
            End If

        End If
        GlobQueueRepNum = 1
        GlobLastRepInQueue = 1
        Me.PrintPreviewControl1.StartPage = 1
        Me.PrintPreviewControl1.InvalidatePreview()
        Me.PrintPreviewControl1.Refresh()
        GlobDoingEndDoc = 0 : GlobNeedPrinterEnddoc = 0

    End Sub

    ''' <summary>
    ''' Zooming in stops at 2. Because 0.25 steps are exact in binary floating point, 1.75 becomes
    ''' exactly 2 and the check then blocks further steps.
    ''' </summary>
    Private Sub pictPlus_Click(sender As Object, e As EventArgs) Handles pictPlus.Click

        If GlobZoomFactor < 2 Then
            GlobZoomFactor = GlobZoomFactor + 0.25
            Me.PrintPreviewControl1.Zoom = GlobZoomFactor
        End If
    End Sub

    Private Sub pictMinus_Click(sender As Object, e As EventArgs) Handles pictMinus.Click

        ' Zooming out stops at 0.25, the smallest step reachable from the 0.25 increments.
        If GlobZoomFactor > 0.25 Then
            GlobZoomFactor = GlobZoomFactor - 0.25
            Me.PrintPreviewControl1.Zoom = GlobZoomFactor
        End If
    End Sub

    ''' <summary>
    ''' Shows frmAutomation modally after setting GlobInsertStr, then disposes the form once the
    ''' dialog closes.
    ''' </summary>
    Sub PrintRunAutomatorFile(RCLFileName As String)

        Dim MyAutomationForm As New frmAutomation()

        GlobInsertStr = RCLFileName

        MyAutomationForm.ShowDialog(Me)
        MyAutomationForm.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the whole default report package. The old-forecast flags are saved first and restored
    ''' at the end, whether or not a printer was chosen.
    ''' </summary>
    Private Sub cmdPrintReportPackage_Click(sender As Object, e As EventArgs) Handles cmdRunRPK.Click
        Dim TimeStarted As String
        Dim ElapsedTime As TimeSpan
        Dim AskResult As Int32
        Dim OldDoingOldFC, OldOldForecastTargetFirst As Boolean
        OldDoingOldFC = GlobDoingOldForecast : OldOldForecastTargetFirst = GlobOldForecastTargetFirst
        AskResult = AskPrinter(PrintDocument1)
        If AskResult = -1 Then
            ' The start time is kept as text and turned back into a date with CDate for the
            ' elapsed time, so any part of a second that the default format drops is not counted.
            TimeStarted = Format(Now())
            ' The button shows the "gone" colours while the package runs and gets the "go" colours
            ' back afterwards.
            Me.cmdRunRPK.BackColor = GoneColor
            Me.cmdRunRPK.ForeColor = GoneTextColor
            GlobDoingEndDoc = 0
            ' The package is saved before printing, so DoPrintReportPackage reads the current
            ' settings from GlobDefReportPackage.
            Call SaveRPKFile(GlobDefReportPackage)

            InitQueue()

            ResetReportParams(False)
            DoPrintReportPackage(XLSRepFile, PrintDocument1, GlobDefReportPackage, GlobLastActMonth)
            ' Set to -1 just before DoPrintEndDoc, unlike the preview paths, which clear it once
            ' they are done.
            GlobDoingEndDoc = -1

            DoPrintEndDoc(PrintDocument1)

            Me.cmdRunRPK.BackColor = GoColor
            Me.cmdRunRPK.ForeColor = GoTextColor
            ElapsedTime = Now.Subtract(CDate(TimeStarted))
            MsgBox("Elapsed time: " & FormatSeconds(ElapsedTime.TotalSeconds))
        End If
        GlobDoingOldForecast = OldDoingOldFC : GlobOldForecastTargetFirst = OldOldForecastTargetFirst
    End Sub

End Class
