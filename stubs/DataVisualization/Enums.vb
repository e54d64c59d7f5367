' Stand-in for the enumerations of System.Windows.Forms.DataVisualization.Charting (the .NET Framework chart
' control, which Mono leaves unimplemented): only the members the program uses.

Namespace System.Windows.Forms.DataVisualization.Charting

    ' How a series is drawn. A new series is a Column series.
    Public Enum SeriesChartType
        Line = 3
        Column = 10
    End Enum

    ' Which Y axis a series is scaled on.
    Public Enum AxisType
        Primary = 0
        Secondary = 1
    End Enum

    ' The frame drawn round the whole chart.
    Public Enum BorderSkinStyle
        None = 0
        FrameThin5 = 8
    End Enum

    ' What HitTest found under the mouse.
    Public Enum ChartElementType
        [Nothing] = 0
        PlottingArea = 2
        DataPoint = 16
    End Enum

End Namespace
