' Stand-in for the chart control of System.Windows.Forms.DataVisualization, whose Mono build throws
' NotImplementedException in Chart.BeginInit. It holds only the members that User Aktiv calls and
' paints each point of each series plainly: a bar scaled to the largest Y value, its X value beside it.
Namespace Charting

    Public Enum ChartColorPalette
        EarthTones
    End Enum

    Public Enum SeriesChartType
        Area
        StackedBar
    End Enum

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection(Me)
        Public Property Palette As ChartColorPalette

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' This stub paints every point as one plain horizontal bar scaled to the largest Y value,
        ''' with its X value drawn as text from the middle of the control. ChartType, Palette,
        ''' ChartAreas, Legends, legend texts and axis intervals are stored but never used in
        ''' drawing. The library's Chart draws the chosen chart type with axes, legend and palette
        ''' colours instead.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim punkte = Series.SelectMany(Function(s) s.Points).ToList()
            If punkte.Count = 0 Then Return
            Dim hoechster = punkte.Max(Function(p) p.YValue)
            If hoechster = 0 Then hoechster = 1
            Dim zeile = CSng(ClientSize.Height) / punkte.Count
            Dim mitte = ClientSize.Width \ 2
            For i = 0 To punkte.Count - 1
                e.Graphics.FillRectangle(Brushes.SteelBlue, 0, i * zeile, CSng(punkte(i).YValue / hoechster * mitte), Math.Max(1, zeile))
                e.Graphics.DrawString(CStr(punkte(i).XValue), Font, Brushes.Black, mitte, i * zeile)
            Next
        End Sub
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis
    End Class

    Public Class Axis
        Public Property Interval As Double
    End Class

    Public Class Legend
        Public Property Name As String
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property Legend As String
        Public Property LegendText As String
        Public Property IsVisibleInLegend As Boolean = True
        ''' <summary>
        ''' Left unset, this is Area, the first member of this stub's enum, whereas the library's
        ''' Series defaults to Column.
        ''' </summary>
        Public Property ChartType As SeriesChartType
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class DataPoint
        ''' <summary>
        ''' XValue keeps whatever object was passed, such as a label string, and YValue holds one
        ''' number. The library's DataPoint has a Double XValue and a YValues array instead.
        ''' </summary>
        Public Property XValue As Object
        Public Property YValue As Double
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Friend Chart As Chart

        ''' <summary>
        ''' In the library, AddXY returns the index of the new point. This stub returns nothing.
        ''' </summary>
        Public Sub AddXY(xValue As Object, yValue As Object)
            Add(New DataPoint With {.XValue = xValue, .YValue = CDbl(yValue)})
            Chart?.Invalidate()
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)

        Private ReadOnly besitzer As Chart

        Friend Sub New(chart As Chart)
            besitzer = chart
        End Sub

        ' Throws InvalidOperationException when no series has that name.
        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                Return Me.First(Function(s) s.Name = name)
            End Get
        End Property

        Public Overloads Function Add(name As String) As Series
            Dim neu As New Series With {.Name = name}
            Add(neu)
            Return neu
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Points.Chart = besitzer
            MyBase.InsertItem(index, item)
            besitzer.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            besitzer.Invalidate()
        End Sub
    End Class

End Namespace
