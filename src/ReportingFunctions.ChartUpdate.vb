Option Compare Text
Imports System.Windows.Forms.DataVisualization.Charting


Partial Module ReportingFunctions
    ''' <summary>
    ''' Redraws one chart of a matrix row over the columns listed in SelectColArray (1-based, as
    ''' SetViewVariables fills it). DoingAnchorRow 0 draws the focus chart in dvchart: the focus row
    ''' as columns in Series1, actual points in GlobActColor and points from position MarkCol on in
    ''' GlobProjColor (budget views in GlobBudColor), plus the moving average in Series2 when
    ''' ChartingMovAvg is set. DoingAnchorRow nonzero draws the compare chart in dvchartanchor: the
    ''' focus row as a line in Series1, advanced LagNum periods as CalcRSquared reads it, and the
    ''' anchor row in Series2, on the secondary Y axis when UsingDualScale is set. Every point of
    ''' Series1 carries its matrix column name as AxisLabel, which the chart click handlers look up.
    ''' FirstCol, LastCol, SmallMediumLarge and BudType are taken for the callers' sake; the column
    ''' list already holds the chosen range. dvchart and dvchartanchor are late bound, as in
    ''' UpdateCYBudChart.
    ''' </summary>
    Public Sub UpdateChart(ByVal UsingDualScale As Short, ByVal DailyRollState As Short, ByVal LagNum As Short, ByVal ChartingMovAvg As Short, _
                           ByVal dvchart As Object, ByVal dvchartanchor As Object, ByVal hMatrixSales As Integer, ByVal ActProjBud As String, _
                           ByVal BudType As String, ByVal SmallMediumLarge As String, ByVal PeriodType As String, ByVal FocusRow As Short, _
                           ByVal AnchorRow As Short, ByVal FirstCol As Short, ByVal LastCol As Short, ByVal MarkCol As Short, _
                           ByVal SelectColArray() As Short, ByVal DoingAnchorRow As Short, ByVal LockScale As Short)

        Dim TheChart As Object
        Dim NumCols, ColNum, PointNum As Short
        Dim LagToUse As Short = 0
        Dim MovAvgOffset As Short = 0
        Dim RollState As Short = 0
        Dim DoingSecondSeries As Boolean
        Dim tmpval As Double
        Dim LargeVal, SmallVal, LargeVal2, SmallVal2 As Double
        Dim YAxisInterval, YAxisInterval2 As Double
        Dim MajorTick, MajorTick2 As Short
        Dim SaveLockMin, SaveLockMax, SaveLockInterval As Double
        Dim SaveLockNumIntervals As Short
        Dim XAxisOffset, XAxisAngle As Short
        Dim FocusName, LabelStr, NoteStr, RowKey, PeriodStr As String
        Dim SecondName As String = ""

        ' 0 (or False) is the focus chart, -1 (or True) the compare chart under it.
        If DoingAnchorRow = 0 Then
            TheChart = dvchart
        Else
            TheChart = dvchartanchor
        End If
        ' Clearing first lets repeated calls replace the previous row instead of appending to it.
        TheChart.Titles.Clear()
        TheChart.Series.Clear()
        If FocusRow <= 0 Or SelectColArray Is Nothing Then
            Exit Sub
        End If
        NumCols = UBound(SelectColArray)
        If NumCols < 1 Then
            Exit Sub
        End If

        FocusName = GetAPIString(GetRowName(hMatrixSales, FocusRow, GRN_FlexNames))
        RowKey = GetAPIString(GetRowName(hMatrixSales, FocusRow, GRN_LogicRowNames))
        ' Monthly moving averages come from the matrix's own rolling block, which follows the
        ' month, budget and both YTD blocks with one column per month, the same block
        ' frmEditGraphSpec offers. Daily rolls average the last 7 or 30 day columns (GlobDailyRollName).
        If ChartingMovAvg <> 0 Then
            If DailyRollState > 0 And PeriodType = "Days" Then
                RollState = DailyRollState
            ElseIf DailyRollState <= 0 And PeriodType = "Months" Then
                MovAvgOffset = (GetNumMonths(GlobModelName) + GetBudMonths(GlobModelName) - GetHistOpenBalCols(GlobModelName)) * 2
            End If
        End If

        Dim BoldFont As New Font("Sans Serif", 16, FontStyle.Bold)
        TheChart.Series.Add("Series1")
        TheChart.Series("Series1").BorderWidth = 3
        If DoingAnchorRow = 0 Then
            ' The focus chart is the bar chart; the moving average, when on, is a line over it.
            TheChart.Titles.Add(FocusName)
            TheChart.Series("Series1").ChartType = SeriesChartType.Column
            If ActProjBud = "Bud" Then
                TheChart.Series("Series1").Color = GlobBudColor
            Else
                TheChart.Series("Series1").Color = GlobActColor
            End If
            TheChart.Series("Series1").LegendText = GetLegendText(FocusName, GlobSuppressGraphLegends)
            DoingSecondSeries = (MovAvgOffset <> 0 Or RollState > 0)
            If RollState > 0 Then
                SecondName = GlobDailyRollName(RollState)
            Else
                SecondName = "Moving Avg"
            End If
        Else
            ' The compare chart is the line chart. The focus row is advanced LagNum periods, as
            ' CalcRSquared and GetRsquaredLabel use it, and the anchor row is drawn as it stands.
            TheChart.Series("Series1").ChartType = SeriesChartType.Line
            TheChart.Series("Series1").Color = GlobActColor
            If DoingLag(ActProjBud, PeriodType, LagNum) <> 0 Then
                LagToUse = LagNum
            End If
            If AnchorRow > 0 Then
                SecondName = GetAPIString(GetRowName(hMatrixSales, AnchorRow, GRN_FlexNames))
            End If
            TheChart.Titles.Add(FocusName + " vs. " + SecondName)
            LabelStr = FocusName
            If LagToUse <> 0 Then
                PeriodStr = LCase(PeriodType)
                If LagToUse = 1 Then PeriodStr = Mid(PeriodStr, 1, Len(PeriodStr) - 1)
                LabelStr = FocusName + " (advanced " + Format(LagToUse) + " " + PeriodStr + ")"
            End If
            TheChart.Series("Series1").LegendText = GetLegendText(LabelStr, GlobSuppressGraphLegends)
            DoingSecondSeries = (AnchorRow > 0)
        End If
        TheChart.Titles(0).Font = BoldFont
        TheChart.Series("Series1").IsVisibleInLegend = Not GlobSuppressGraphLegends
        If DoingSecondSeries Then
            TheChart.Series.Add("Series2")
            TheChart.Series("Series2").ChartType = SeriesChartType.Line
            TheChart.Series("Series2").BorderWidth = 3
            TheChart.Series("Series2").LegendText = GetLegendText(SecondName, GlobSuppressGraphLegends)
            TheChart.Series("Series2").IsVisibleInLegend = Not GlobSuppressGraphLegends
            If DoingAnchorRow <> 0 And UsingDualScale <> 0 Then
                TheChart.Series("Series2").YAxisType = AxisType.Secondary
            Else
                TheChart.Series("Series2").YAxisType = AxisType.Primary
            End If
        End If

        ' Both bounds start at zero, so the Y range always includes zero, as in UpdateCYBudChart.
        LargeVal = 0
        SmallVal = 0
        LargeVal2 = 0
        SmallVal2 = 0
        For ColNum = 1 To NumCols
            ' Series1: the focus row. Missing values (NAConst) stay in the series as empty points, so
            ' point indexes keep matching positions in SelectColArray.
            If DoingAnchorRow = 0 Then
                tmpval = GetChartCellVal(hMatrixSales, FocusRow, SelectColArray(ColNum), PeriodType, 0, 0, 0)
            Else
                tmpval = GetChartCellVal(hMatrixSales, FocusRow, SelectColArray(ColNum), PeriodType, LagToUse, MovAvgOffset, RollState)
            End If
            PointNum = TheChart.Series("Series1").Points.AddY(ChartValOrZero(tmpval, LargeVal, SmallVal))
            If tmpval = NAConst() Then TheChart.Series("Series1").Points(PointNum).IsEmpty = True
            LabelStr = GetAPIString(GetColName(hMatrixSales, SelectColArray(ColNum)))
            TheChart.Series("Series1").Points(PointNum).AxisLabel = LabelStr
            ' MarkCol is the position of the first projected column (999 when there is none).
            If ColNum >= MarkCol And ActProjBud <> "Bud" Then
                TheChart.Series("Series1").Points(PointNum).Color = GlobProjColor
            End If
            ' Notes kept for this row and column are shown at their point while Show Notes is on.
            If GlobShowingNotes <> 0 And GlobNumNotes > 0 Then
                NoteStr = GetNote(RowKey, LabelStr)
                If NoteStr <> "" Then TheChart.Series("Series1").Points(PointNum).Label = NoteStr
            End If

            ' Series2: the moving average of the focus row, or the anchor row.
            If DoingSecondSeries Then
                If DoingAnchorRow = 0 Then
                    tmpval = GetChartCellVal(hMatrixSales, FocusRow, SelectColArray(ColNum), PeriodType, 0, MovAvgOffset, RollState)
                Else
                    tmpval = GetChartCellVal(hMatrixSales, AnchorRow, SelectColArray(ColNum), PeriodType, 0, MovAvgOffset, RollState)
                End If
                If DoingAnchorRow <> 0 And UsingDualScale <> 0 Then
                    PointNum = TheChart.Series("Series2").Points.AddY(ChartValOrZero(tmpval, LargeVal2, SmallVal2))
                Else
                    PointNum = TheChart.Series("Series2").Points.AddY(ChartValOrZero(tmpval, LargeVal, SmallVal))
                End If
                If tmpval = NAConst() Then TheChart.Series("Series2").Points(PointNum).IsEmpty = True
            End If
        Next

        ' The secondary scale is worked out first with the lock globals put back afterwards, so a
        ' locked scale always means the primary one.
        If DoingAnchorRow <> 0 And UsingDualScale <> 0 And DoingSecondSeries Then
            SaveLockMin = GlobLockScaleMin
            SaveLockMax = GlobLockScaleMax
            SaveLockInterval = GlobLockScaleCalculatedInterval
            SaveLockNumIntervals = GlobLockScaleNumIntervals
            MajorTick2 = 0
            CalcMinMaxAndTics(YAxisInterval2, SmallVal2, LargeVal2, MajorTick2, 0)
            GlobLockScaleMin = SaveLockMin
            GlobLockScaleMax = SaveLockMax
            GlobLockScaleCalculatedInterval = SaveLockInterval
            GlobLockScaleNumIntervals = SaveLockNumIntervals
            TheChart.ChartAreas("ChartArea1").AxisY2.Minimum = SmallVal2
            TheChart.ChartAreas("ChartArea1").AxisY2.Maximum = LargeVal2
            TheChart.ChartAreas("ChartArea1").AxisY2.Interval = YAxisInterval2
            If (Math.Abs(LargeVal2)) > 100 Then
                TheChart.ChartAreas("ChartArea1").AxisY2.LabelStyle.Format = "#,###"
            Else
                TheChart.ChartAreas("ChartArea1").AxisY2.LabelStyle.Format = "#,###.00"
            End If
        End If
        MajorTick = 0
        CalcMinMaxAndTics(YAxisInterval, SmallVal, LargeVal, MajorTick, LockScale)
        TheChart.ChartAreas("ChartArea1").AxisY.Minimum = SmallVal
        TheChart.ChartAreas("ChartArea1").AxisY.Maximum = LargeVal
        TheChart.ChartAreas("ChartArea1").AxisY.Interval = YAxisInterval
        If (Math.Abs(LargeVal)) > 100 Then
            TheChart.ChartAreas("ChartArea1").AxisY.LabelStyle.Format = "#,###"
        Else
            TheChart.ChartAreas("ChartArea1").AxisY.LabelStyle.Format = "#,###.00"
        End If

        ' Up to 12 columns every one is labeled; longer runs are labeled from a period boundary.
        XAxisOffset = 1
        TheChart.ChartAreas("ChartArea1").AxisX.Interval = GetXAxisInterval(NumCols, PeriodType, _
            GetAPIString(GetColName(hMatrixSales, SelectColArray(1))), XAxisOffset, XAxisAngle)
        TheChart.ChartAreas("ChartArea1").AxisX.IntervalOffset = XAxisOffset
        TheChart.ChartAreas("ChartArea1").AxisX.LabelStyle.Angle = XAxisAngle

    End Sub

    ''' <summary>
    ''' The value charted for one row at matrix column Col. A nonzero LagNum reads the column LagNum
    ''' periods earlier. A nonzero MovAvgOffset reads the month's column in the rolling-average
    ''' block (NAConst past the month block), and DailyRollState 1 or 2 averages the day columns
    ''' of the last 7 or 30 days (NAConst until there are that many).
    ''' </summary>
    Private Function GetChartCellVal(ByVal hMatrixSales As Integer, ByVal RowNum As Short, ByVal Col As Short, ByVal PeriodType As String, _
                                     ByVal LagNum As Short, ByVal MovAvgOffset As Short, ByVal DailyRollState As Short) As Double
        Dim tmpval, SumVal As Double
        Dim NumDays, DayCol As Short

        If MovAvgOffset = 0 And DailyRollState <= 0 Then
            GetChartCellVal = GetLaggedColVal(hMatrixSales, RowNum, PeriodType, Col, LagNum)
            Exit Function
        End If
        GetChartCellVal = NAConst()
        Col = Col - LagNum
        If Col < 1 Then Exit Function
        If MovAvgOffset <> 0 Then
            If Col <= GetNumMonths(GlobModelName) Then
                GetCell(hMatrixSales, tmpval, RowNum, Col + MovAvgOffset)
                GetChartCellVal = tmpval
            End If
        Else
            NumDays = Val(GlobDailyRollName(DailyRollState))
            If NumDays < 1 Or Col - NumDays + 1 < 1 Then Exit Function
            SumVal = 0
            For DayCol = Col - NumDays + 1 To Col
                GetCell(hMatrixSales, tmpval, RowNum, DayCol)
                If tmpval = NAConst() Then Exit Function
                SumVal = SumVal + tmpval
            Next
            GetChartCellVal = SumVal / NumDays
        End If
    End Function

    ''' <summary>
    ''' Widens LargeVal and SmallVal to take CellVal in, and returns the Y value to plot: CellVal, or
    ''' 0 for a missing value (NAConst), which is then marked as an empty point.
    ''' </summary>
    Private Function ChartValOrZero(ByVal CellVal As Double, ByRef LargeVal As Double, ByRef SmallVal As Double) As Double
        ChartValOrZero = 0
        If CellVal <> NAConst() Then
            If CellVal > LargeVal Then LargeVal = CellVal
            If CellVal < SmallVal Then SmallVal = CellVal
            ChartValOrZero = CellVal
        End If
    End Function

End Module
