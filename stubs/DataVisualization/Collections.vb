' Stand-in for the collections of System.Windows.Forms.DataVisualization.Charting (the .NET Framework chart
' control, which Mono leaves unimplemented): series, chart areas, legends and titles found by index or by name,
' and the points of a series. A change to any of them repaints the chart.

Imports System.Collections.ObjectModel

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Name lookups scan the list from the start, so the first element with a matching name wins. A
    ''' series gets its chart reference when it enters the collection, and that is how a change to
    ''' its points reaches the chart.
    ''' </summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)

        Friend Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then
                    Throw New ArgumentException("No chart element is named '" & name & "' in " & Me.GetType().Name & ".")
                End If
                Return MyBase.Item(i)
            End Get
        End Property

        ' -1 when no element has that name.
        Public Overloads Function IndexOf(ByVal name As String) As Integer
            For i As Integer = 0 To Count - 1
                If MyBase.Item(i).Name = name Then Return i
            Next
            Return -1
        End Function

        Friend Function FindByName(ByVal name As String) As T
            Dim i As Integer = IndexOf(name)
            If i < 0 Then Return Nothing
            Return MyBase.Item(i)
        End Function

        ''' <summary>
        ''' Unlike the .NET chart, which throws an ArgumentException for an element whose name is
        ''' already in the collection, this stub accepts duplicate names.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            Changed(item)
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            Changed(item)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Changed(Nothing)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed(Nothing)
        End Sub

        Protected Overridable Sub Changed(ByVal item As T)
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedElementCollection(Of Series)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(chart)
        End Sub

        Public Overloads Function Add(ByVal name As String) As Series
            Dim s As New Series(name)
            Add(s)
            Return s
        End Function

        Protected Overrides Sub Changed(ByVal item As Series)
            ' A series added to the chart repaints it when its points change.
            If item IsNot Nothing Then item.Chart = Chart
            MyBase.Changed(item)
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits ChartNamedElementCollection(Of ChartArea)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(chart)
        End Sub
    End Class

    Public Class LegendCollection
        Inherits ChartNamedElementCollection(Of Legend)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(chart)
        End Sub
    End Class

    Public Class TitleCollection
        Inherits ChartNamedElementCollection(Of Title)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(chart)
        End Sub

        ' The text becomes the title's name and text.
        Public Overloads Function Add(ByVal text As String) As Title
            Dim t As New Title(text)
            Add(t)
            Return t
        End Function
    End Class

    ' The points of one series, in the order they were added.
    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Private ReadOnly mSeries As Series

        Friend Sub New(ByVal series As Series)
            mSeries = series
        End Sub

        ' Returns the new point's index.
        Public Function AddY(ByVal yValue As Double) As Integer
            Add(New DataPoint With {.YValues = New Double() {yValue}})
            Return Count - 1
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DataPoint)
            MyBase.InsertItem(index, item)
            Changed()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As DataPoint)
            MyBase.SetItem(index, item)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed()
        End Sub

        Private Sub Changed()
            If mSeries.Chart IsNot Nothing Then mSeries.Chart.Invalidate()
        End Sub
    End Class

End Namespace
