' Stand-in for the chart elements of System.Windows.Forms.DataVisualization.Charting (the .NET Framework chart
' control, which Mono leaves unimplemented): Series, DataPoint, ChartArea with its axes, Legend, Title, BorderSkin and
' HitTestResult. They keep what the program sets; Chart paints from them.

Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    ' Anything a chart collection finds by name.
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    ' One set of values drawn as a line or as columns.
    Public Class Series
        Inherits ChartNamedElement

        Friend Chart As Chart
        Private ReadOnly mPoints As DataPointCollection

        Public Sub New()
            mPoints = New DataPointCollection(Me)
        End Sub

        Public Sub New(ByVal name As String)
            Me.New()
            Me.Name = name
        End Sub

        Public ReadOnly Property Points As DataPointCollection
            Get
                Return mPoints
            End Get
        End Property

        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        ' Names of the chart area and legend the series belongs to; blank or unknown means the first one.
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        ' Color.Empty means a colour of the chart's palette.
        Public Property Color As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property LegendText As String = ""
        Public Property IsVisibleInLegend As Boolean = True
        Public Property YAxisType As AxisType = AxisType.Primary

        ' The program takes the name from this text with Mid(..., 8).
        Public Overrides Function ToString() As String
            Return "Series-" & Name
        End Function
    End Class

    ' One value of a series, placed by its index. An empty point is not drawn.
    Public Class DataPoint
        Public Property YValues As Double() = New Double() {0.0}
        ' The X axis shows it under the point.
        Public Property AxisLabel As String = ""
        ' Color.Empty means the series' colour.
        Public Property Color As Color = Color.Empty
        Public Property IsEmpty As Boolean = False
        ' Text shown at the point.
        Public Property Label As String = ""
    End Class

    ' A plotting rectangle with its X, Y and secondary Y axes.
    Public Class ChartArea
        Inherits ChartNamedElement

        Public Property AxisX As New Axis
        Public Property AxisY As New Axis
        Public Property AxisY2 As New Axis
    End Class

    ' Minimum and Maximum are NaN and Interval is 0 while the chart picks them from the values.
    Public Class Axis
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double = 0
        ' On the X axis the first label is at point IntervalOffset (1-based), then one every Interval points.
        Public Property IntervalOffset As Double = 0
        Public Property LabelStyle As New LabelStyle
    End Class

    ' Format is a .NET numeric format ("#,###", "#,###.00"); Angle turns the labels (degrees).
    Public Class LabelStyle
        Public Property Format As String = ""
        Public Property Angle As Integer = 0
    End Class

    ' Lists the series with their colours beside the plotting area.
    Public Class Legend
        Inherits ChartNamedElement
    End Class

    ' A line of text over the chart.
    Public Class Title
        Inherits ChartNamedElement

        ' Titles.Add(text) makes one; the text is also its name.
        Public Sub New(ByVal text As String)
            Me.Name = text
            Me.Text = text
        End Sub

        Public Property Text As String = ""
        Public Property Font As Font = New Font(FontFamily.GenericSansSerif, 8.0F)
    End Class

    ' The frame round the whole chart: a page-coloured margin and a thin dark line, or none.
    Public Class BorderSkin
        Public Property SkinStyle As BorderSkinStyle = BorderSkinStyle.None
        Public Property PageColor As Color = Color.White
        Public Property BackSecondaryColor As Color = Color.Empty
    End Class

    ' What Chart.HitTest found; PointIndex is -1 unless a data point was hit.
    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType = ChartElementType.Nothing
        Public Property Series As Series
        Public Property PointIndex As Integer = -1
    End Class

End Namespace
