Option Compare Text
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math


Partial Module ReportingFunctions
    ''' <summary>
    ''' Returns LegendStr unchanged, or a single space when DoSuppress is set.
    ''' </summary>
    Public Function GetLegendText(ByVal LegendStr As String, ByVal DoSuppress As Boolean) As String
        If DoSuppress Then
            GetLegendText = " "
        Else
            GetLegendText = LegendStr
        End If
    End Function
    ''' <summary>
    ''' Rebuilds the chart for one matrix row from scratch. Series1 holds this year's actual and
    ''' projected values, Series2 the budget, and Series3 last year. Series3 exists only when
    ''' SmallMediumLarge is not "Small". In that case the first two series also keep the chart's
    ''' default type instead of Line. dvchart is late bound, so member names are checked only at run
    ''' time.
    ''' </summary>
    Public Sub UpdateCYBudChart(ByVal dvchart As Object, ByVal dvchartanchor As Object, ByVal hMatrixSales As Integer, ByVal ActBudProj As String, _
                            ByVal BudType As String, ByVal SmallMediumLarge As String, ByVal PeriodType As String, ByVal RowNum As Short, ByVal LockScale As Short)

        Dim CYFirstActCol As Short = 0
        Dim CYLastActCol As Short = 0
        Dim FirstBudCol As Short = 0
        Dim LastBudCol As Short = 0
        Dim LYFirstActCol As Short = 0
        Dim LYLastActCol As Short = 0
        Dim LargeVal As Double
        Dim SmallVal As Double
        Dim tmpval As Double
        Dim CurrCol As Short
        Dim LastAnnCol As Short
        Dim LastLabelCol As Short
        Dim LabelStr As String

        Dim YAxisInterval As Double
        Dim MajorTick As Short

        Dim tmpstring As String = GetAPIString(GetRowName(hMatrixSales, RowNum, 1))
        Dim BoldFont As New Font("Sans Serif", 16, FontStyle.Bold)
        dvchart.Titles.Clear()  ' as otherwise titles accumulate
        dvchart.Titles.Add(tmpstring)
        dvchart.Titles(0).Font = BoldFont

        ' Clearing and re-adding the series lets repeated calls replace the previous row's points
        ' instead of appending to them.
        dvchart.Series.Clear()
        dvchart.Series.Add("Series1")
        If SmallMediumLarge <> "Small" Then
            dvchart.Series("Series1").ChartType = SeriesChartType.Line
        End If
        dvchart.Series("Series1").BorderWidth = 3
        dvchart.Series.Add("Series2")
        If SmallMediumLarge <> "Small" Then
            dvchart.Series("Series2").ChartType = SeriesChartType.Line
        End If
        dvchart.Series("Series2").BorderWidth = 3
        If SmallMediumLarge <> "Small" Then
            dvchart.Series.Add("Series3")    ' last year
            dvchart.Series("Series3").ChartType = SeriesChartType.Line
            dvchart.Series("Series3").BorderWidth = 3
        End If
        ' Each period type sets three column ranges: this year, budget and last year. LastAnnCol
        ' is the first column that is colored as a projection. LastLabelCol always spans a full
        ' year: 12 months, or 4 quarters.
        If PeriodType = "Months" Then
            CYFirstActCol = GetMatrixVarInt(hMatrixSales, "CYActFirstMon", 0)
            LastAnnCol = GetMatrixVarInt(hMatrixSales, "CYActMon", 0) + 1
            LastLabelCol = CYFirstActCol + 12 - 1
            If SmallMediumLarge = "Large" Then
                ' Large shows the whole year. Small and Medium stop at the last actual column.
                ' Example: CYActFirstMon=13 and CYActMon=17 give columns 13–24 for Large and 13–17
                ' otherwise. In both cases columns 18 onward are colored as projections.
                CYLastActCol = CYFirstActCol + 12 - 1
            Else
                CYLastActCol = GetMatrixVarInt(hMatrixSales, "CYActMon", 0)
            End If
            Dim NumActualCols As Short = CYLastActCol - CYFirstActCol + 1
            FirstBudCol = GetMatrixVarInt(hMatrixSales, "CYFirstBudMon", 0)
            LastBudCol = GetMatrixVarInt(hMatrixSales, "CYLastBudMon", 0)
            If SmallMediumLarge <> "Small" Then
                LYFirstActCol = GetMatrixVarInt(hMatrixSales, "LYActFirstMon", 0)
                LYLastActCol = LYFirstActCol + 12 - 1
            End If
        ElseIf PeriodType = "Quarters" Then
            ' The four quarters end at CYActLastQtr. Example: CYActLastQtr=20 gives current-year
            ' columns 17–20 and, below, last-year columns 13–16.
            CYFirstActCol = GetMatrixVarInt(hMatrixSales, "CYActLastQtr", 0) - 4 + 1
            LastAnnCol = GetMatrixVarInt(hMatrixSales, "CYActQtr", 0) + 1 ' first projection
            LastLabelCol = CYFirstActCol + 4 - 1
            If SmallMediumLarge = "Large" Then
                CYLastActCol = CYFirstActCol + 4 - 1
            Else
                CYLastActCol = GetMatrixVarInt(hMatrixSales, "CYActQtr", 0)
            End If
            Dim NumActualCols As Short = CYLastActCol - CYFirstActCol + 1
            ' If the last actual quarter comes before the first plotted one, the range shrinks to
            ' one column, so Series1 still gets a point.
            If NumActualCols <= 0 Then
                CYLastActCol = CYFirstActCol
            End If
            FirstBudCol = GetMatrixVarInt(hMatrixSales, "FirstBudQtr", 0)
            LastBudCol = GetMatrixVarInt(hMatrixSales, "LastBudQtr", 0) - 4
            If SmallMediumLarge <> "Small" Then
                LYFirstActCol = GetMatrixVarInt(hMatrixSales, "CYActLastQtr", 0) - 8 + 1
                LYLastActCol = LYFirstActCol + 4 - 1
            End If
        Else    ' YTD
            CYFirstActCol = GetMatrixVarInt(hMatrixSales, "CYActFirstYTD", 0)
            LastAnnCol = GetMatrixVarInt(hMatrixSales, "CYActYTD", 0) + 1
            LastLabelCol = CYFirstActCol + 12 - 1
            If SmallMediumLarge = "Large" Then
                CYLastActCol = CYFirstActCol + 12 - 1
            Else
                CYLastActCol = GetMatrixVarInt(hMatrixSales, "CYActYTD", 0)
            End If
            Dim NumActualCols As Short = CYLastActCol - CYFirstActCol + 1
            FirstBudCol = GetMatrixVarInt(hMatrixSales, "FirstBudYTD", 0)
            LastBudCol = GetMatrixVarInt(hMatrixSales, "LastBudYTD", 0) - 12
            If SmallMediumLarge <> "Small" Then
                ' Last year's YTD columns sit exactly 12 columns before this year's.
                LYFirstActCol = CYFirstActCol - 12
                LYLastActCol = LYFirstActCol + 12 - 1
            End If
        End If

        ' Both bounds start at zero, so the Y range always includes zero. Example: values from 50
        ' to 80 give a range of 0 to 80 before CalcMinMaxAndTics is called.
        LargeVal = 0
        SmallVal = 0
        If GlobViewState = "ByColView" Then
            Dim LastColNum As Short = GlobLastByColNum
        End If
        ' Points are added in column order. So point index CurrCol - CYFirstActCol matches the
        ' column, and the color lines rely on that.
        For CurrCol = CYFirstActCol To CYLastActCol
            GetCell(hMatrixSales, tmpval, RowNum, CurrCol)
            If tmpval > LargeVal Then
                LargeVal = tmpval
            End If
            If tmpval < SmallVal Then
                SmallVal = tmpval
            End If
            dvchart.Series("Series1").Points.AddY(tmpval)
            If CurrCol < LastAnnCol Then ' first budget is first projection
                dvchart.Series("Series1").Points(CurrCol - CYFirstActCol).Color = GlobActColor
            Else
                dvchart.Series("Series1").Points(CurrCol - CYFirstActCol).Color = GlobProjColor
            End If
        Next
        For CurrCol = FirstBudCol To LastBudCol
            GetCell(hMatrixSales, tmpval, RowNum, CurrCol)
            If tmpval > LargeVal Then
                LargeVal = tmpval
            End If
            If tmpval < SmallVal Then
                SmallVal = tmpval
            End If
            dvchart.Series("Series2").Points.AddY(tmpval)
        Next
        ' LYFirstActCol stays 0 for "Small", so Series3, which is never added in that case, is not
        ' touched. The series is also skipped when the computed last-year start is not positive.
        If LYFirstActCol > 0 Then
            For CurrCol = LYFirstActCol To LYLastActCol
                GetCell(hMatrixSales, tmpval, RowNum, CurrCol)
                If tmpval > LargeVal Then
                    LargeVal = tmpval
                End If
                If tmpval < SmallVal Then
                    SmallVal = tmpval
                End If
                dvchart.Series("Series3").Points.AddY(tmpval)
            Next
        End If
        ' Axis labels are attached to Series2 points by index, for a full year of columns. Series2
        ' must therefore already hold at least 12 points (Months/YTD) or 4 points (Quarters), or
        ' the point lookup fails.
        For CurrCol = CYFirstActCol To LastLabelCol
            LabelStr = GetAPIString(GetColName(hMatrixSales, CurrCol))
            dvchart.Series("Series2").Points(CurrCol - CYFirstActCol).AxisLabel = LabelStr
        Next
        MajorTick = 0
        ' The axis bounds and interval come from SmallVal, LargeVal and YAxisInterval as they
        ' stand after this call. All three are passed in so it can adjust them.
        CalcMinMaxAndTics(YAxisInterval, SmallVal, LargeVal, MajorTick, LockScale)
        dvchart.ChartAreas("ChartArea1").AxisY.Minimum = SmallVal
        dvchart.ChartAreas("ChartArea1").AxisY.Maximum = LargeVal
        dvchart.ChartAreas("ChartArea1").AxisY.Interval = YAxisInterval
        ' Large magnitudes drop decimals. For example, 1234567 shows as "1,234,567", while 45.5
        ' shows as "45.50".
        If (Math.Abs(LargeVal)) > 100 Then
            dvchart.ChartAreas("ChartArea1").AxisY.LabelStyle.Format = "#,###"
        Else
            dvchart.ChartAreas("ChartArea1").AxisY.LabelStyle.Format = "#,###.00"
        End If

        dvchart.Series("Series1").LegendText = GetLegendText("Actual " + Format(GlobCurrFiscalYear), GlobSuppressGraphLegends)
        dvchart.Series("Series1").isVisibleInLegend = Not GlobSuppressGraphLegends
        dvchart.Series("Series2").LegendText = GetLegendText(GlobBudgetGrText + " " + Format(GlobCurrFiscalYear), GlobSuppressGraphLegends)
        dvchart.Series("Series2").isVisibleInLegend = Not GlobSuppressGraphLegends
        If SmallMediumLarge <> "Small" Then
            dvchart.Series("Series3").LegendText = GetLegendText("Last Year " + Format(GlobCurrFiscalYear - 1), GlobSuppressGraphLegends)
            dvchart.Series("Series3").isVisibleInLegend = Not GlobSuppressGraphLegends
        End If
        dvchart.BorderSkin.SkinStyle = BorderSkinStyle.None

    End Sub

    ''' <summary>
    ''' Returns -1, which is the Short value of True, for any non-budget series that is not YTD, and
    ''' 0 otherwise.
    ''' </summary>
    Public Function DoingLag(ByVal ActProjBud As String, ByVal PeriodType As String, ByVal LagNum As Short) As Short
        DoingLag = 0
        If ActProjBud <> "Bud" AndAlso PeriodType <> "YTD" Then
            DoingLag = -1
        End If
    End Function
    ''' <summary>
    ''' Reads the cell LagNum columns before Col. It returns NAConst() when the lagged column falls
    ''' before the usable history, or when the period type is not Months, Quarters or Years.
    ''' </summary>
    Public Function GetLaggedColVal(ByVal hMatrixSales As Integer, ByVal Rownum As Short, ByVal PeriodType As String, ByVal Col As Short, _
                                    ByVal LagNum As Short) As Double
        Dim tmpval As Double
        Dim FirstHistCol As Short
        Dim LaggedCol As Short
        ' A zero lag reads Col directly, with no range check.
        If LagNum = 0 Then
            GetCell(hMatrixSales, tmpval, Rownum, Col)
            GetLaggedColVal = tmpval
        Else
            GetLaggedColVal = NAConst()
            LaggedCol = Col - LagNum
            If PeriodType = "Months" Then
                ' For months, any column above zero counts. Example: Col 5 with LagNum 12 gives
                ' -7, so the result is NAConst().
                If LaggedCol > 0 Then
                    GetCell(hMatrixSales, tmpval, Rownum, LaggedCol)
                    GetLaggedColVal = tmpval
                End If
            ElseIf PeriodType = "Quarters" Then
                FirstHistCol = GetMatrixVarInt(hMatrixSales, "FirstHistQtr", 0)
                ' Quarters and years are bounded by the matrix's first history column. Example:
                ' Col 10, LagNum 4 and FirstHistQtr 8 give 6, which is below 8, so the result is
                ' NAConst().
                If LaggedCol >= FirstHistCol Then
                    GetCell(hMatrixSales, tmpval, Rownum, LaggedCol)
                    GetLaggedColVal = tmpval
                End If
            ElseIf PeriodType = "Years" Then
                FirstHistCol = GetMatrixVarInt(hMatrixSales, "FirstHistYear", 0)
                If LaggedCol >= FirstHistCol Then
                    GetCell(hMatrixSales, tmpval, Rownum, LaggedCol)
                    GetLaggedColVal = tmpval
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Picks the label step for the X axis and sets XaxisOffset so that the first label lands on a
    ''' period boundary. Up to 12 columns, every column is labeled.
    ''' </summary>
    Public Function GetXAxisInterval(ByVal NumCols As Short, ByVal PeriodType As String, ByVal FirstColName As String, _
                                 ByRef XaxisOffset As Short, ByRef XAxisAngle As Short) As Short

        If NumCols > 12 Then
            If PeriodType = "Months" Or PeriodType = "YTD" Then
                ' Floating division: 36 columns give 3, so the step is 3. 37 columns give about
                ' 3.08, so the step is 6.
                If NumCols / 12 <= 3 Then
                    GetXAxisInterval = 3
                Else
                    GetXAxisInterval = 6
                End If

                ' The offset moves the first label onto a quarter-end month. A January start gets
                ' offset 3, so the third column, March, is labeled. A February start gets offset
                ' 2, which also reaches March. A month number outside 1–12 leaves the caller's
                ' XaxisOffset unchanged.
                Select Case GetCalMonthFromString(Mid(FirstColName, 1, 3))
                    Case 1, 4, 7, 10
                        XaxisOffset = 3
                    Case 2, 5, 8, 11
                        XaxisOffset = 2
                    Case 3, 6, 9, 12
                        XaxisOffset = 1
                End Select
            ElseIf PeriodType = "Quarters" Then
                If NumCols / 3 <= 5 Then
                    GetXAxisInterval = 2
                Else
                    GetXAxisInterval = 4
                End If
                ' The fifth character of the column name is read as the quarter digit, and CShort
                ' fails if it is not numeric. The offset lands the first label on an even quarter:
                ' Q1 and Q3 get offset 2, and Q2 and Q4 get offset 1.
                Select Case CShort(Mid(FirstColName, 5, 1))
                    Case 1, 3
                        XaxisOffset = 2
                    Case 2, 4
                        XaxisOffset = 1
                End Select
            Else ' years
                GetXAxisInterval = 2
                XaxisOffset = 1
            End If
        Else
            GetXAxisInterval = 1
            XaxisOffset = 1
        End If
        XAxisAngle = 0  ' currently set at 0 degrees

    End Function


End Module
