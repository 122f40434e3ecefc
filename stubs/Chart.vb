' Stand-in for the framework's chart control (System.Windows.Forms.DataVisualization), used only
' when not building on Windows: Mono's copy cannot build the main window. It holds only the members
' the program calls, keeps what is set, and draws each series as a plain line over its axis range.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum ChartDashStyle
        NotSet
        Solid
    End Enum

    Public Enum AxisEnabled
        Auto
        [True]
    End Enum

    Public Enum DateTimeIntervalType
        Auto
    End Enum

    Public Enum ChartColorPalette
        None
        Bright
    End Enum

    Public Enum SeriesChartType
        Line
        StepLine
    End Enum

    ''' <summary>A collection that repaints the chart that owns it whenever its items change.</summary>
    Public Class ChartCollection(Of T)
        Inherits Collection(Of T)
        Friend Owner As Control

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            Dim s As Series = TryCast(item, Series)
            If s IsNot Nothing Then s.Points.Owner = Owner
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartCollection(Of Series)

        Public Overloads Function Add(ByVal Name As String) As Series
            Dim s As New Series With {.Name = Name}
            Add(s)
            Return s
        End Function
    End Class

    Public Class DataPointCollection
        Inherits ChartCollection(Of DataPoint)

        Public Sub AddXY(ByVal X As Double, ByVal Y As Double)
            Add(New DataPoint(X, Y))
        End Sub
    End Class

    Public Class DataPoint
        Public XValue As Double
        Public YValues() As Double

        Public Sub New(ByVal X As Double, ByVal Y As Double)
            XValue = X
            YValues = {Y}
        End Sub
    End Class

    Public Class CustomLabel
        Public Property FromPosition As Double
        Public Property ToPosition As Double
        Public Property Text As String
    End Class

    Public Class Legend
        Public Property Name As String
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property Interval As Double = Double.NaN
        Public Property IntervalOffset As Double
        Public Property IntervalOffsetType As DateTimeIntervalType
        Public Property IntervalType As DateTimeIntervalType
    End Class

    Public Class TickMark
        Inherits Grid
    End Class

    Public Class LabelStyle
        Public Property Interval As Double = Double.NaN
    End Class

    Public Class Axis
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double = Double.NaN
        Public Property Enabled As AxisEnabled
        Public ReadOnly Property CustomLabels As New Collection(Of CustomLabel)
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark

        ''' <summary>The range drawn: the set limits, or the data's own where a limit is NaN.</summary>
        Friend Function Range(ByVal Values As IEnumerable(Of Double)) As Double()
            ' Limits left at NaN take the data's exact minimum and maximum here, unpadded and
            ' unrounded, where the real Chart picks rounded limits around the data.
            Dim lo As Double = Minimum, hi As Double = Maximum
            If Double.IsNaN(lo) Then lo = If(Values.Any, Values.Min, 0)
            If Double.IsNaN(hi) Then hi = If(Values.Any, Values.Max, 1)
            If hi <= lo Then hi = lo + 1
            Return {lo, hi}
        End Function
    End Class

    Public Class ChartArea
        Public Property Name As String
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public Property BorderDashStyle As ChartDashStyle
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartArea As String
        Public Property Legend As String
        Public Property ChartType As SeriesChartType
        ''' <summary>
        ''' The real Series starts with an empty colour that the chart's palette fills in; here
        ''' every series is blue unless its Color is set.
        ''' </summary>
        Public Property Color As Color = Color.Blue
        Public Property BorderColor As Color
        Public Property BorderWidth As Integer = 1
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As New ChartCollection(Of ChartArea) With {.Owner = Me}
        Public ReadOnly Property Series As New SeriesCollection With {.Owner = Me}
        Public ReadOnly Property Legends As New ChartCollection(Of Legend) With {.Owner = Me}
        Public Property Palette As ChartColorPalette
        Public Property BorderlineColor As Color
        Public Property BorderlineDashStyle As ChartDashStyle

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim area As Rectangle = ClientRectangle
            area.Inflate(-4, -4)
            e.Graphics.DrawRectangle(Pens.Black, area)
            ' Unlike the real Chart, only the first chart area is drawn, with every series in it
            ' whatever its ChartArea says; no grid, axis labels, tick marks or legend appear, and
            ' a StepLine series is drawn as a plain line.
            If ChartAreas.Count = 0 OrElse area.Width < 2 OrElse area.Height < 2 Then Exit Sub
            Dim points = Series.SelectMany(Function(s) s.Points)
            Dim xr() As Double = ChartAreas(0).AxisX.Range(points.Select(Function(p) p.XValue))
            Dim yr() As Double = ChartAreas(0).AxisY.Range(points.Select(Function(p) p.YValues(0)))
            For Each s As Series In Series
                If s.Points.Count < 2 Then Continue For
                Dim line = s.Points.Select(Function(p) New PointF(
                    CSng(area.Left + area.Width * Math.Max(0, Math.Min(1, (p.XValue - xr(0)) / (xr(1) - xr(0))))),
                    CSng(area.Bottom - area.Height * Math.Max(0, Math.Min(1, (p.YValues(0) - yr(0)) / (yr(1) - yr(0)))))))
                Using pen As New Pen(s.Color, Math.Max(1, s.BorderWidth))
                    e.Graphics.DrawLines(pen, line.ToArray())
                End Using
            Next
        End Sub
    End Class
End Namespace
