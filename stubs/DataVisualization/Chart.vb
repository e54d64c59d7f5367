' Stand-in for System.Windows.Forms.DataVisualization.Charting.Chart and its PrintingManager (the .NET Framework
' chart control, which Mono leaves unimplemented). A plain renderer: titles on top, the legend at the right, and in
' each chart area the series as lines or columns over the axis range, with the axis labels. The same drawing serves
' the screen (OnPaint, so also DrawToBitmap), Printing.PrintPaint and HitTest.

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mSeries As SeriesCollection
        Private ReadOnly mChartAreas As ChartAreaCollection
        Private ReadOnly mLegends As LegendCollection
        Private ReadOnly mTitles As TitleCollection
        Private ReadOnly mPrinting As PrintingManager

        ' Colours of series that set none, by their place in Series.
        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.DarkOrange, Color.ForestGreen, Color.Firebrick,
            Color.MediumPurple, Color.Sienna, Color.DeepPink, Color.Gray}

        ' Where a point or the plotting area was drawn, for HitTest.
        Friend Class HitRegion
            Public Rect As RectangleF
            Public ElementType As ChartElementType
            Public Series As Series
            Public PointIndex As Integer
        End Class

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            mSeries = New SeriesCollection(Me)
            mChartAreas = New ChartAreaCollection(Me)
            mLegends = New LegendCollection(Me)
            mTitles = New TitleCollection(Me)
            mPrinting = New PrintingManager(Me)
            BackColor = Color.White
        End Sub

        Public ReadOnly Property Series As SeriesCollection
            Get
                Return mSeries
            End Get
        End Property

        Public ReadOnly Property ChartAreas As ChartAreaCollection
            Get
                Return mChartAreas
            End Get
        End Property

        Public ReadOnly Property Legends As LegendCollection
            Get
                Return mLegends
            End Get
        End Property

        Public ReadOnly Property Titles As TitleCollection
            Get
                Return mTitles
            End Get
        End Property

        Public ReadOnly Property Printing As PrintingManager
            Get
                Return mPrinting
            End Get
        End Property

        Public Property BorderSkin As New BorderSkin
        ' Kept as set; the plain drawing uses no gradient, background image or border line.
        Public Property BackSecondaryColor As Color = Color.Empty
        Public Property BackImageTransparentColor As Color = Color.Empty
        Public Property BorderlineColor As Color = Color.White
        Public Property BorderlineWidth As Integer = 1

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            DrawChart(e.Graphics, ClientRectangle, Nothing)
            MyBase.OnPaint(e)
        End Sub

        ' Lays the chart out at its size on screen and reports the point (or plotting area) under x, y.
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
            Dim Result As New HitTestResult
            Dim Hits As New List(Of HitRegion)
            Using Bmp As New Bitmap(Math.Max(ClientSize.Width, 1), Math.Max(ClientSize.Height, 1))
                Using G As Graphics = Graphics.FromImage(Bmp)
                    DrawChart(G, ClientRectangle, Hits)
                End Using
            End Using
            ' Points are recorded after their plotting area, so the last region that holds x, y is the topmost.
            For i As Integer = Hits.Count - 1 To 0 Step -1
                ' Only data points and the plotting area are ever recorded, so HitTest reports
                ' nothing else. The .NET chart also reports titles, legend items, axes, axis
                ' labels and grid lines.
                If Hits(i).Rect.Contains(x, y) Then
                    Result.ChartElementType = Hits(i).ElementType
                    Result.Series = Hits(i).Series
                    Result.PointIndex = Hits(i).PointIndex
                    Exit For
                End If
            Next
            Return Result
        End Function

        ' Draws the whole chart into bounds of g. Hits, when given, receives where the points were drawn.
        Friend Sub DrawChart(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal hits As List(Of HitRegion))
            If bounds.Width < 2 OrElse bounds.Height < 2 Then Exit Sub
            Dim State As GraphicsState = g.Save()
            g.SetClip(bounds, CombineMode.Intersect)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim Inner As Rectangle = bounds
            Using Back As New SolidBrush(BackColor)
                ' Every skin style other than None is drawn the same way here: the page colour
                ' fills the bounds, with a plain grey frame 5 pixels inside. The .NET chart draws
                ' a different frame for each BorderSkinStyle, such as Emboss or the FrameThin and
                ' FrameTitle styles.
                If BorderSkin.SkinStyle <> BorderSkinStyle.None AndAlso bounds.Width > 20 AndAlso bounds.Height > 20 Then
                    Using Page As New SolidBrush(BorderSkin.PageColor)
                        g.FillRectangle(Page, bounds)
                    End Using
                    Inner = Rectangle.Inflate(bounds, -5, -5)
                    g.FillRectangle(Back, Inner)
                    g.DrawRectangle(Pens.DimGray, Inner.X, Inner.Y, Inner.Width - 1, Inner.Height - 1)
                Else
                    g.FillRectangle(Back, bounds)
                End If
            End Using
            Dim Area As Rectangle = Rectangle.Inflate(Inner, -4, -4)
            Dim TextFont As Font = Font

            ' Titles, one under the other.
            For Each T As Title In mTitles
                If T.Text <> "" AndAlso Area.Height > 0 Then
                    Dim TSize As SizeF = g.MeasureString(T.Text, T.Font, Math.Max(Area.Width, 1))
                    Dim H As Integer = CInt(Math.Ceiling(TSize.Height))
                    Using Fmt As New StringFormat
                        Fmt.Alignment = StringAlignment.Center
                        g.DrawString(T.Text, T.Font, Brushes.Black, New RectangleF(Area.X, Area.Y, Area.Width, H), Fmt)
                    End Using
                    Area = New Rectangle(Area.X, Area.Y + H, Area.Width, Area.Height - H)
                End If
            Next

            ' The legend at the right: the series shown in it, with their colours.
            Dim Entries As New List(Of Series)
            If mLegends.Count > 0 Then
                For Each S As Series In mSeries
                    If S.IsVisibleInLegend Then Entries.Add(S)
                Next
            End If
            If Entries.Count > 0 Then
                Dim LineH As Single = TextFont.GetHeight(g) + 2
                Dim W As Single = 0
                For Each S As Series In Entries
                    W = Math.Max(W, g.MeasureString(LegendLabel(S), TextFont).Width)
                Next
                W = Math.Min(W + 26, Area.Width / 3.0F)
                Dim LegendRect As New RectangleF(Area.Right - W, Area.Y + 4, W, LineH * Entries.Count)
                Using Fmt As New StringFormat(StringFormatFlags.NoWrap)
                    Fmt.Trimming = StringTrimming.EllipsisCharacter
                    For i As Integer = 0 To Entries.Count - 1
                        Dim Y As Single = LegendRect.Y + i * LineH
                        Using FillBrush As New SolidBrush(SeriesColor(Entries(i)))
                            If Entries(i).ChartType = SeriesChartType.Line Then
                                g.FillRectangle(FillBrush, LegendRect.X + 2, Y + LineH / 2 - 1.5F, 16, 3)
                            Else
                                g.FillRectangle(FillBrush, LegendRect.X + 4, Y + 2, 12, LineH - 4)
                            End If
                        End Using
                        g.DrawString(LegendLabel(Entries(i)), TextFont, Brushes.Black, New RectangleF(LegendRect.X + 22, Y, W - 22, LineH), Fmt)
                    Next
                End Using
                Area = New Rectangle(Area.X, Area.Y, CInt(Area.Width - W - 4), Area.Height)
            End If

            ' The chart areas, one under the other.
            If mChartAreas.Count > 0 Then
                Dim H As Integer = Area.Height \ mChartAreas.Count
                For i As Integer = 0 To mChartAreas.Count - 1
                    DrawArea(g, mChartAreas(i), New Rectangle(Area.X, Area.Y + i * H, Area.Width, H), hits)
                Next
            End If
            g.Restore(State)
        End Sub

        Private Function LegendLabel(ByVal s As Series) As String
            If s.LegendText <> "" Then Return s.LegendText
            Return s.Name
        End Function

        Private Function SeriesColor(ByVal s As Series) As Color
            If Not s.Color.IsEmpty Then Return s.Color
            ' A series with no colour of its own takes one from the fixed Palette list above,
            ' picked by its place in Series. The .NET chart takes these colours from its Palette
            ' property instead, which is BrightPastel by default.
            Return Palette(Math.Max(mSeries.IndexOf(s), 0) Mod Palette.Length)
        End Function

        ' True when the series is drawn in this chart area (a blank or unknown area name means the first).
        Private Function InArea(ByVal s As Series, ByVal ca As ChartArea) As Boolean
            Dim A As ChartArea = mChartAreas.FindByName(s.ChartArea)
            If A Is Nothing Then A = mChartAreas(0)
            Return A Is ca
        End Function

        Private Shared Function NiceStep(ByVal range As Double) As Double
            If Not (range > 0) OrElse Double.IsInfinity(range) Then Return 1
            Dim Pow As Double = Math.Pow(10, Math.Floor(Math.Log10(range)))
            Dim F As Double = range / Pow
            If F <= 1 Then
                Return Pow
            ElseIf F <= 2 Then
                Return 2 * Pow
            ElseIf F <= 5 Then
                Return 5 * Pow
            End If
            Return 10 * Pow
        End Function

        Private Shared Function Usable(ByVal p As DataPoint) As Boolean
            If p.IsEmpty OrElse p.YValues Is Nothing OrElse p.YValues.Length = 0 Then Return False
            Return Not (Double.IsNaN(p.YValues(0)) OrElse Double.IsInfinity(p.YValues(0)))
        End Function

        ' The range and step of a value axis: what the program set, else from the values (zero included).
        Private Shared Sub GetRange(ByVal ax As Axis, ByVal list As List(Of Series), ByRef min As Double, ByRef max As Double, ByRef stp As Double)
            Dim DMin As Double = 0, DMax As Double = 0
            For Each S As Series In list
                For Each P As DataPoint In S.Points
                    If Usable(P) Then
                        DMin = Math.Min(DMin, P.YValues(0))
                        DMax = Math.Max(DMax, P.YValues(0))
                    End If
                Next
            Next
            If Not Double.IsNaN(ax.Minimum) Then DMin = ax.Minimum
            If Not Double.IsNaN(ax.Maximum) Then DMax = ax.Maximum
            If DMax <= DMin Then DMax = DMin + 1
            stp = ax.Interval
            ' In this stub, an Interval that would give more than 200 steps is dropped and
            ' replaced by a rounded step of about a fifth of the range. The .NET chart keeps
            ' whatever Interval the program set.
            If Not (stp > 0) OrElse (DMax - DMin) / stp > 200 Then stp = NiceStep((DMax - DMin) / 5)
            min = If(Double.IsNaN(ax.Minimum), Math.Floor(DMin / stp) * stp, DMin)
            max = If(Double.IsNaN(ax.Maximum), Math.Ceiling(DMax / stp) * stp, DMax)
            If max <= min Then max = min + stp
        End Sub

        ' A value axis is labelled from its minimum every step.
        Private Shared Function Ticks(ByVal min As Double, ByVal max As Double, ByVal stp As Double) As List(Of Double)
            Dim List As New List(Of Double)
            Dim V As Double = min
            Do While V <= max + stp * 0.000001 AndAlso List.Count < 500
                List.Add(V)
                V += stp
            Loop
            Return List
        End Function

        Private Shared Function FormatValue(ByVal v As Double, ByVal fmt As String) As String
            v = Math.Round(v, 10)
            If fmt = "" Then Return v.ToString()
            Return v.ToString(fmt)
        End Function

        Private Sub DrawArea(ByVal g As Graphics, ByVal ca As ChartArea, ByVal rect As Rectangle, ByVal hits As List(Of HitRegion))
            Dim TextFont As Font = Font
            Dim FontH As Single = TextFont.GetHeight(g)
            Dim Primary As New List(Of Series), Secondary As New List(Of Series), All As New List(Of Series)
            For Each S As Series In mSeries
                If InArea(S, ca) Then
                    All.Add(S)
                    If S.YAxisType = AxisType.Secondary Then Secondary.Add(S) Else Primary.Add(S)
                End If
            Next

            ' Value axes: AxisY at the left, AxisY2 at the right when a series uses it.
            Dim YMin, YMax, YStep, Y2Min, Y2Max, Y2Step As Double
            GetRange(ca.AxisY, Primary, YMin, YMax, YStep)
            Dim YTicks As List(Of Double) = Ticks(YMin, YMax, YStep)
            Dim Y2Ticks As New List(Of Double)
            If Secondary.Count > 0 Then
                GetRange(ca.AxisY2, Secondary, Y2Min, Y2Max, Y2Step)
                Y2Ticks = Ticks(Y2Min, Y2Max, Y2Step)
            End If

            ' X axis: points by index, 1 to N, with half a step of room at both ends.
            Dim N As Integer = 0
            For Each S As Series In All
                N = Math.Max(N, S.Points.Count)
            Next
            Dim X0 As Double = 0.5, X1 As Double = Math.Max(N, 1) + 0.5
            If Not Double.IsNaN(ca.AxisX.Minimum) Then X0 = ca.AxisX.Minimum - 0.5
            If Not Double.IsNaN(ca.AxisX.Maximum) Then X1 = Math.Max(ca.AxisX.Maximum, X0 + 1) + 0.5

            ' X labels: each point's axis label (from the first series that has one there), or the point number
            ' when no point has one; from point IntervalOffset every Interval points when those are set.
            Dim HasAxisLabels As Boolean = False
            For Each S As Series In All
                For Each P As DataPoint In S.Points
                    If P.AxisLabel <> "" Then HasAxisLabels = True
                Next
            Next
            Dim XLabels As New List(Of KeyValuePair(Of Integer, String))
            Dim Every As Double = If(ca.AxisX.Interval > 0, ca.AxisX.Interval, 1)
            Dim Start As Double = If(ca.AxisX.IntervalOffset > 0, ca.AxisX.IntervalOffset, 1)
            For i As Integer = 1 To N
                Dim K As Double = (i - Start) / Every
                If K < -0.000001 OrElse Math.Abs(K - Math.Round(K)) > 0.000001 Then Continue For
                Dim Txt As String = ""
                If HasAxisLabels Then
                    For Each S As Series In All
                        If i <= S.Points.Count AndAlso S.Points(i - 1).AxisLabel <> "" Then
                            Txt = S.Points(i - 1).AxisLabel
                            Exit For
                        End If
                    Next
                Else
                    Txt = i.ToString()
                End If
                If Txt <> "" Then XLabels.Add(New KeyValuePair(Of Integer, String)(i, Txt))
            Next

            ' Room for the labels round the plotting area.
            Dim LeftW As Single = 0, RightW As Single = 8, MaxXLabelW As Single = 0
            For Each V As Double In YTicks
                LeftW = Math.Max(LeftW, g.MeasureString(FormatValue(V, ca.AxisY.LabelStyle.Format), TextFont).Width)
            Next
            LeftW += 6
            If Secondary.Count > 0 Then
                RightW = 0
                For Each V As Double In Y2Ticks
                    RightW = Math.Max(RightW, g.MeasureString(FormatValue(V, ca.AxisY2.LabelStyle.Format), TextFont).Width)
                Next
                RightW += 6
            End If
            For Each L As KeyValuePair(Of Integer, String) In XLabels
                MaxXLabelW = Math.Max(MaxXLabelW, g.MeasureString(L.Value, TextFont).Width)
            Next
            Dim Angle As Double = ca.AxisX.LabelStyle.Angle * Math.PI / 180
            Dim BottomH As Single = CSng(Math.Abs(Math.Sin(Angle)) * MaxXLabelW + Math.Abs(Math.Cos(Angle)) * FontH) + 6
            Dim Plot As New RectangleF(rect.X + LeftW, rect.Y + FontH / 2, rect.Width - LeftW - RightW, rect.Height - FontH / 2 - BottomH)
            If Plot.Width < 4 OrElse Plot.Height < 4 Then Exit Sub
            If hits IsNot Nothing Then hits.Add(New HitRegion With {.Rect = Plot, .ElementType = ChartElementType.PlottingArea, .PointIndex = -1})

            Dim MapX = Function(x As Double) CSng(Plot.Left + (x - X0) / (X1 - X0) * Plot.Width)
            Dim MapY = Function(y As Double, lo As Double, hi As Double) CSng(Plot.Bottom - (y - lo) / (hi - lo) * Plot.Height)

            ' Grid lines and value labels.
            Using Fmt As New StringFormat
                Fmt.Alignment = StringAlignment.Far
                Fmt.LineAlignment = StringAlignment.Center
                For Each V As Double In YTicks
                    Dim Y As Single = MapY(V, YMin, YMax)
                    g.DrawLine(Pens.LightGray, Plot.Left, Y, Plot.Right, Y)
                    g.DrawString(FormatValue(V, ca.AxisY.LabelStyle.Format), TextFont, Brushes.Black, Plot.Left - 3, Y, Fmt)
                Next
                Fmt.Alignment = StringAlignment.Near
                For Each V As Double In Y2Ticks
                    g.DrawString(FormatValue(V, ca.AxisY2.LabelStyle.Format), TextFont, Brushes.Black, Plot.Right + 3, MapY(V, Y2Min, Y2Max), Fmt)
                Next
            End Using

            ' X labels; every k-th one when they would overlap.
            Dim Thin As Integer = 1
            If XLabels.Count > 0 Then
                Dim Room As Single = Plot.Width / XLabels.Count
                Dim Need As Single = If(Angle = 0, MaxXLabelW + 6, FontH + 2)
                If Room > 0 Then Thin = CInt(Math.Max(Math.Ceiling(Need / Room), 1))
            End If
            For i As Integer = 0 To XLabels.Count - 1 Step Thin
                Dim X As Single = MapX(XLabels(i).Key)
                If X < Plot.Left - 1 OrElse X > Plot.Right + 1 Then Continue For
                g.DrawLine(Pens.LightGray, X, Plot.Top, X, Plot.Bottom)
                Dim Sz As SizeF = g.MeasureString(XLabels(i).Value, TextFont)
                If Angle = 0 Then
                    g.DrawString(XLabels(i).Value, TextFont, Brushes.Black, X - Sz.Width / 2, Plot.Bottom + 3)
                Else
                    Dim St As GraphicsState = g.Save()
                    g.TranslateTransform(X, Plot.Bottom + 3)
                    g.RotateTransform(ca.AxisX.LabelStyle.Angle)
                    g.DrawString(XLabels(i).Value, TextFont, Brushes.Black, If(Angle < 0, -Sz.Width, 0), -Sz.Height / 2)
                    g.Restore(St)
                End If
            Next

            ' The series, clipped to the plotting area: columns side by side, then lines over them.
            Dim Outer As GraphicsState = g.Save()
            g.SetClip(Plot, CombineMode.Intersect)
            Dim Columns As New List(Of Series)
            For Each S As Series In All
                If S.ChartType = SeriesChartType.Column Then Columns.Add(S)
            Next
            Dim UnitW As Single = CSng(Plot.Width / (X1 - X0))
            Dim Labels As New List(Of KeyValuePair(Of PointF, String))
            For Each Pass As Integer In {0, 1}
                For Each S As Series In All
                    If (S.ChartType = SeriesChartType.Column) <> (Pass = 0) Then Continue For
                    Dim Lo As Double = If(S.YAxisType = AxisType.Secondary, Y2Min, YMin)
                    Dim Hi As Double = If(S.YAxisType = AxisType.Secondary, Y2Max, YMax)
                    Dim SColor As Color = SeriesColor(S)
                    Dim BaseY As Single = MapY(Math.Min(Math.Max(0, Lo), Hi), Lo, Hi)
                    Dim Prev As PointF = PointF.Empty
                    Dim HavePrev As Boolean = False
                    For i As Integer = 0 To S.Points.Count - 1
                        Dim P As DataPoint = S.Points(i)
                        If Not Usable(P) Then
                            HavePrev = False
                            Continue For
                        End If
                        Dim Pt As New PointF(MapX(i + 1), MapY(P.YValues(0), Lo, Hi))
                        Dim PColor As Color = If(P.Color.IsEmpty, SColor, P.Color)
                        Dim HitRect As New RectangleF(Pt.X - 5, Pt.Y - 5, 10, 10)
                        ' Only Column series are drawn as bars. Every other chart type is drawn as
                        ' a line through its points here, while the .NET chart draws each
                        ' SeriesChartType in its own style.
                        If S.ChartType = SeriesChartType.Column Then
                            Dim W As Single = Math.Max(UnitW * 0.8F / Columns.Count, 2)
                            Dim ColLeft As Single = Pt.X - UnitW * 0.4F + Columns.IndexOf(S) * W
                            HitRect = New RectangleF(ColLeft, Math.Min(Pt.Y, BaseY), W, Math.Max(Math.Abs(BaseY - Pt.Y), 1))
                            Using FillBrush As New SolidBrush(PColor)
                                g.FillRectangle(FillBrush, HitRect)
                            End Using
                        ElseIf HavePrev Then
                            ' A segment takes the colour of the point it leads to.
                            Using LinePen As New Pen(PColor, Math.Max(S.BorderWidth, 1))
                                LinePen.StartCap = LineCap.Round
                                LinePen.EndCap = LineCap.Round
                                g.DrawLine(LinePen, Prev, Pt)
                            End Using
                        End If
                        Prev = Pt
                        HavePrev = True
                        If P.Label <> "" Then
                            ' Above the point, or below it for a column under zero.
                            Labels.Add(New KeyValuePair(Of PointF, String)(New PointF(HitRect.X + HitRect.Width / 2, If(Pt.Y > BaseY, Pt.Y + 2, Math.Min(Pt.Y, BaseY) - 2 - FontH)), P.Label))
                        End If
                        If hits IsNot Nothing Then hits.Add(New HitRegion With {.Rect = HitRect, .ElementType = ChartElementType.DataPoint, .Series = S, .PointIndex = i})
                    Next
                Next
            Next
            For Each L As KeyValuePair(Of PointF, String) In Labels
                Dim Sz As SizeF = g.MeasureString(L.Value, TextFont)
                g.DrawString(L.Value, TextFont, Brushes.Black, L.Key.X - Sz.Width / 2, L.Key.Y)
            Next
            g.Restore(Outer)

            ' Axis lines.
            g.DrawLine(Pens.Black, Plot.Left, Plot.Top, Plot.Left, Plot.Bottom)
            g.DrawLine(Pens.Black, Plot.Left, Plot.Bottom, Plot.Right, Plot.Bottom)
            If Secondary.Count > 0 Then g.DrawLine(Pens.Black, Plot.Right, Plot.Top, Plot.Right, Plot.Bottom)
        End Sub
    End Class

    ' Chart.Printing: draws the chart into any Graphics (a printed page, a bitmap) at the given rectangle.
    Public Class PrintingManager
        Private ReadOnly mChart As Chart

        Friend Sub New(ByVal chart As Chart)
            mChart = chart
        End Sub

        Public Sub PrintPaint(ByVal graphics As Graphics, ByVal position As Rectangle)
            mChart.DrawChart(graphics, position, Nothing)
        End Sub
    End Class

End Namespace
