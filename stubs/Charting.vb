' Stand-in for System.Windows.Forms.DataVisualization.Charting, whose Chart throws
' NotImplementedException under Mono. Only the members the program calls are here. The chart
' draws each series of its first chart area plainly, points or lines scaled to the data (or to
' the axis Minimum / Maximum the program sets), with a legend beside it.
Namespace Global.System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Keeps the settings the program gives in plain properties and collections and acts on few of
    ''' them. Adding a series through SeriesCollection ties its points to the owning Chart, so later
    ''' AddXY or Clear calls on those points repaint it. OnPaint reads the settings again and
    ''' rescales every point to the current data on each repaint.
    ''' </summary>
    Public Enum SeriesChartType
        Point
        Line
    End Enum

    Public Enum ChartValueType
        Auto
        DateTime
    End Enum

    Public Enum DateTimeIntervalType
        Auto
        Number
        Hours
    End Enum

    Public Enum IntervalAutoMode
        FixedCount
        VariableCount
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Solid
        Dot
    End Enum

    Public Enum TickMarkStyle
        OutsideArea
        InsideArea
    End Enum

    Public Enum ChartColorPalette
        None
        EarthTones
    End Enum

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property LineColor As Drawing.Color = Drawing.Color.Gray
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property TickMarkStyle As TickMarkStyle
    End Class

    Public Class LabelStyle
        Public Property Format As String = ""
    End Class

    Public Class Axis
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double
        Public Property IntervalType As DateTimeIntervalType
        Public Property IntervalAutoMode As IntervalAutoMode
        Public Property IsReversed As Boolean
        Public Property IsStartedFromZero As Boolean = True
        Public Property Crossing As Double
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MinorGrid As New Grid With {.Enabled = False}
        Public ReadOnly Property MajorTickMark As New Grid
        Public ReadOnly Property MinorTickMark As New Grid
    End Class

    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property Width As Single = 100
        Public Property Height As Single = 100
    End Class

    Public Class ChartArea
        Public Property Name As String = ""
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisX2 As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property Position As New ElementPosition
    End Class

    Public Class Legend
        Public Property Name As String = ""
    End Class

    Public Class DataPoint
        Public XValue As Object
        Public YValue As Double
    End Class

    ''' <summary>Each change repaints the chart that holds the points.</summary>
    Public Class DataPointCollection
        Inherits List(Of DataPoint)

        Friend Chart As Control

        Public Sub AddXY(ByVal pX As Object, ByVal pY As Object)
            Add(New DataPoint With {.XValue = pX, .YValue = CDbl(pY)})
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub

        Public Shadows Sub Clear()
            MyBase.Clear()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class Series
        Public Property Name As String = ""
        Public Property LegendText As String = ""
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        ''' <summary>
        ''' A new series defaults to Point here, while the library's default chart type is Column.
        ''' </summary>
        Public Property ChartType As SeriesChartType = SeriesChartType.Point
        Public Property XValueType As ChartValueType
        Public Property BorderWidth As Integer = 1
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class NamedList(Of T)
        Inherits List(Of T)

        Default Public Overloads ReadOnly Property Item(ByVal pName As String) As T
            Get
                ' A name that matches no element gives Nothing here, unlike the library, which
                ' throws an ArgumentException.
                Return Find(Function(x) CallByName(x, "Name", CallType.Get).ToString = pName)
            End Get
        End Property

        Default Public Overloads ReadOnly Property Item(ByVal pIndex As Integer) As T
            Get
                Return MyBase.Item(pIndex)
            End Get
        End Property
    End Class

    Public Class SeriesCollection
        Inherits NamedList(Of Series)

        Private ReadOnly mChart As Control

        Public Sub New(ByVal pChart As Control)
            mChart = pChart
        End Sub

        Public Overloads Function Add(ByVal pName As String) As Series
            Dim lSeries As New Series With {.Name = pName}
            Add(lSeries)
            Return lSeries
        End Function

        Public Overloads Sub Add(ByVal pSeries As Series)
            MyBase.Add(pSeries)
            pSeries.Points.Chart = mChart
            mChart.Invalidate()
        End Sub

        Public Shadows Sub Clear()
            MyBase.Clear()
            mChart.Invalidate()
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements Global.System.ComponentModel.ISupportInitialize

        Public ReadOnly Property ChartAreas As New NamedList(Of ChartArea)
        Public ReadOnly Property Legends As New NamedList(Of Legend)
        Public ReadOnly Property Series As SeriesCollection
        Public Property Palette As ChartColorPalette

        ''' <summary>
        ''' These fixed colours are picked by series index and ignore Palette, unlike the library,
        ''' which colours series from the chosen palette.
        ''' </summary>
        Private Shared ReadOnly Colors() As Drawing.Color = {Drawing.Color.RoyalBlue, Drawing.Color.OrangeRed, Drawing.Color.ForestGreen, Drawing.Color.DarkOrange, Drawing.Color.Purple, Drawing.Color.Teal, Drawing.Color.Brown, Drawing.Color.Magenta, Drawing.Color.Olive, Drawing.Color.SteelBlue}

        Public Sub New()
            Series = New SeriesCollection(Me)
            BackColor = Drawing.Color.White
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements Global.System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements Global.System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Private Shared Function XOf(ByVal pPoint As DataPoint) As Double
            If TypeOf pPoint.XValue Is Date Then Return CDate(pPoint.XValue).ToOADate()
            Return CDbl(pPoint.XValue)
        End Function

        ''' <summary>
        ''' Draws no grid lines or tick marks, ignores AxisX Minimum and Maximum and
        ''' IsStartedFromZero, and places labels only at the ends of each axis, unlike the library,
        ''' which applies these settings.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Drawing.Graphics = e.Graphics
            Dim lArea As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea)
            Dim lPoints = Series.SelectMany(Function(s) s.Points).ToList()
            Dim lPlot As New Drawing.Rectangle(50, 10, If(lArea.Position.Auto, Width - 220, CInt(Width * lArea.Position.Width / 100) - 60), Height - 40)
            If lPlot.Width < 10 Or lPlot.Height < 10 Then Return
            g.DrawRectangle(Drawing.Pens.Black, lPlot)
            If lPoints.Count = 0 Then Return

            Dim xMin As Double = lPoints.Min(Function(p) XOf(p)), xMax As Double = lPoints.Max(Function(p) XOf(p))
            Dim yMin As Double = If(Double.IsNaN(lArea.AxisY.Minimum), lPoints.Min(Function(p) p.YValue), lArea.AxisY.Minimum)
            Dim yMax As Double = If(Double.IsNaN(lArea.AxisY.Maximum), lPoints.Max(Function(p) p.YValue), lArea.AxisY.Maximum)
            If xMax = xMin Then xMax = xMin + 1
            If yMax = yMin Then yMax = yMin + 1
            Dim toPt = Function(p As DataPoint) As Drawing.PointF
                           Dim fy As Double = (p.YValue - yMin) / (yMax - yMin)
                           If lArea.AxisY.IsReversed Then fy = 1 - fy
                           Return New Drawing.PointF(CSng(lPlot.Left + (XOf(p) - xMin) / (xMax - xMin) * lPlot.Width), CSng(lPlot.Bottom - fy * lPlot.Height))
                       End Function

            Dim lFormat As String = lArea.AxisX.LabelStyle.Format
            Dim xLabel = Function(x As Double) If(TypeOf lPoints(0).XValue Is Date, Date.FromOADate(x).ToString(If(lFormat = "", "HH:mm", lFormat)), x.ToString("0.##"))
            g.DrawString(yMax.ToString("0.##"), Font, Drawing.Brushes.Black, 2, If(lArea.AxisY.IsReversed, lPlot.Bottom - 12, lPlot.Top))
            g.DrawString(yMin.ToString("0.##"), Font, Drawing.Brushes.Black, 2, If(lArea.AxisY.IsReversed, lPlot.Top, lPlot.Bottom - 12))
            g.DrawString(xLabel(xMin), Font, Drawing.Brushes.Black, lPlot.Left, lPlot.Bottom + 4)
            g.DrawString(xLabel(xMax), Font, Drawing.Brushes.Black, lPlot.Right - 60, lPlot.Bottom + 4)

            Dim lClip As Drawing.Region = g.Clip
            For i As Integer = 0 To Series.Count - 1
                Dim lColor As Drawing.Color = Colors(i Mod Colors.Length)
                Dim lPts() As Drawing.PointF = Series(i).Points.Select(toPt).ToArray()
                g.SetClip(lPlot)
                If Series(i).ChartType = SeriesChartType.Line And lPts.Length > 1 Then
                    Using lPen As New Drawing.Pen(lColor, Series(i).BorderWidth)
                        g.DrawLines(lPen, lPts)
                    End Using
                End If
                Using lBrush As New Drawing.SolidBrush(lColor)
                    For Each p As Drawing.PointF In lPts
                        g.FillEllipse(lBrush, p.X - 3, p.Y - 3, 6, 6)
                    Next
                    g.Clip = lClip
                    g.FillRectangle(lBrush, lPlot.Right + 10, 12 + i * 16, 10, 10)
                End Using
                g.DrawString(If(Series(i).LegendText = "", Series(i).Name, Series(i).LegendText), Font, Drawing.Brushes.Black, lPlot.Right + 24, 10 + i * 16)
            Next
        End Sub

    End Class

End Namespace
