' Stand-in for the Chart control of System.Windows.Forms.DataVisualization (.NET Framework), used by
' BP10Edit's two charts and BPTerm10's Display. Mono's copy throws NotImplementedException from
' Chart.BeginInit and no package serves the control. This one holds only the members the programs
' use, keeps their object model, and draws each series as a line in its colour and width within its
' area's InnerPlotPosition over the area's back colour, over the major grid of the primary axes
' where it is enabled with an interval: no labels or legends.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Public Enum AxisEnabled
    Auto
    [True]
    [False]
End Enum

Public Enum AxisType
    Primary
    Secondary
End Enum

Public Enum ChartDashStyle
    NotSet
    Dash
    DashDot
    Dot
End Enum

Public Enum ChartElementType
    [Nothing]
    DataPoint
End Enum

Public Enum Docking
    Bottom
End Enum

Public Enum SeriesChartType
    FastLine
End Enum

Public Enum TickMarkStyle
    AcrossAxis
End Enum

''' <summary>
''' A place in percent of the chart's client size. Auto leaves it to the chart: the whole client
''' area here.
''' </summary>
Public Class ElementPosition
    Public Property Auto As Boolean = True
    Public Property X As Single
    Public Property Y As Single
    Public Property Width As Single
    Public Property Height As Single
End Class

Public Class LabelStyle
    Public Property Enabled As Boolean = True
    Public Property Font As Font
    Public Property Interval As Double
End Class

Public Class Grid
    Friend Owner As Axis
    Private shown As Boolean = True, every As Double

    Public Property Enabled As Boolean
        Get
            Return shown
        End Get
        Set(value As Boolean)
            shown = value
            If Owner IsNot Nothing Then Owner.Area.Changed()
        End Set
    End Property

    ''' <summary>The values between two lines; 0 draws none.</summary>
    Public Property Interval As Double
        Get
            Return every
        End Get
        Set(value As Double)
            every = value
            If Owner IsNot Nothing Then Owner.Area.Changed()
        End Set
    End Property

    Public Property LineColor As Color = Color.Black
    Public Property LineDashStyle As ChartDashStyle
End Class

Public Class TickMark
    Inherits Grid
    Public Property TickMarkStyle As TickMarkStyle
End Class

Public Class AxisScrollBar
    Public Property BackColor As Color
    Public Property ButtonColor As Color
End Class

Public Class AxisScaleBreakStyle
    Public Property Enabled As Boolean
End Class

''' <summary>
''' Zoom shows viewStart to viewEnd of its axis; ZoomReset shows the axis from Minimum to Maximum
''' again.
''' </summary>
Public Class AxisScaleView
    Private ReadOnly axis As Axis
    Friend IsZoomed As Boolean, ShownFrom As Double, ShownTo As Double

    Friend Sub New(owner As Axis)
        axis = owner
    End Sub

    Public Sub Zoom(viewStart As Double, viewEnd As Double)
        ShownFrom = viewStart
        ShownTo = viewEnd
        IsZoomed = True
        axis.Area.Changed()
    End Sub

    Public Sub ZoomReset()
        IsZoomed = False
        axis.Area.Changed()
    End Sub
End Class

Public Class Axis
    Friend ReadOnly Area As ChartArea
    Private ReadOnly horizontal As Boolean
    Private min As Double = Double.NaN, max As Double = Double.NaN

    Friend Sub New(owner As ChartArea, isHorizontal As Boolean)
        Area = owner
        horizontal = isHorizontal
        ScaleView = New AxisScaleView(Me)
    End Sub

    Public Property Crossing As Double = Double.NaN
    Public Property Enabled As AxisEnabled
    Public Property Interval As Double
    Public Property IsLabelAutoFit As Boolean = True
    Public Property LineWidth As Integer = 1
    Public Property TitleFont As Font
    Public Property TitleForeColor As Color
    Public ReadOnly Property LabelStyle As New LabelStyle
    Public ReadOnly Property MajorGrid As New Grid With {.Owner = Me}
    Public ReadOnly Property MinorGrid As New Grid
    Public ReadOnly Property MajorTickMark As New TickMark
    Public ReadOnly Property ScrollBar As New AxisScrollBar
    Public ReadOnly Property ScaleBreakStyle As New AxisScaleBreakStyle
    Public ReadOnly Property ScaleView As AxisScaleView

    ''' <summary>NaN (the default) takes the least value of the points drawn against the axis.</summary>
    Public Property Minimum As Double
        Get
            Return min
        End Get
        Set(value As Double)
            min = value
            Area.Changed()
        End Set
    End Property

    ''' <summary>NaN (the default) takes the greatest value of the points drawn against the axis.</summary>
    Public Property Maximum As Double
        Get
            Return max
        End Get
        Set(value As Double)
            max = value
            Area.Changed()
        End Set
    End Property

    ''' <summary>
    ''' The value at a pixel of the chart's client area, by the mapping that the drawing uses.
    ''' </summary>
    Public Function PixelPositionToValue(position As Double) As Double
        Dim scale, offset As Double
        GetMapping(Area.PlotRectangle(Area.Chart.ClientRectangle), scale, offset)
        Return (position - offset) / scale
    End Function

    ''' <summary>
    ''' pixel = offset + value * scale maps the shown range onto plot: the zoomed view, else Minimum
    ''' to Maximum. Y grows upwards.
    ''' </summary>
    Friend Sub GetMapping(plot As RectangleF, ByRef scale As Double, ByRef offset As Double)
        Dim low As Double = min, high As Double = max
        If ScaleView.IsZoomed Then
            low = ScaleView.ShownFrom
            high = ScaleView.ShownTo
        ElseIf Double.IsNaN(low) OrElse Double.IsNaN(high) Then
            Dim least = Double.PositiveInfinity, most = Double.NegativeInfinity
            For Each s In Area.Chart.Series
                If Area.Chart.AreaOf(s) Is Area AndAlso (Me Is Area.AxisX OrElse Me Is Area.YAxisOf(s)) Then
                    For Each p In s.Points
                        Dim v = If(horizontal, p.XValue, p.YValues(0))
                        If Not Double.IsNaN(v) Then least = Math.Min(least, v) : most = Math.Max(most, v)
                    Next
                End If
            Next
            If Double.IsNaN(low) Then low = If(least > most, 0, least)
            If Double.IsNaN(high) Then high = If(least > most, 1, most)
        End If
        If high <= low Then high = low + 1
        If horizontal Then
            scale = plot.Width / (high - low)
            offset = plot.Left - low * scale
        Else
            scale = -plot.Height / (high - low)
            offset = plot.Bottom - low * scale
        End If
    End Sub

    ''' <summary>
    ''' A line across plot at every multiple of MajorGrid.Interval within the shown range, when the
    ''' major grid is enabled and its interval is above 0.
    ''' </summary>
    Friend Sub DrawGrid(g As Graphics, plot As RectangleF)
        Dim every = MajorGrid.Interval
        If Not MajorGrid.Enabled OrElse every <= 0 Then Return
        Dim scale, offset As Double
        GetMapping(plot, scale, offset)
        Dim low = (If(horizontal, plot.Left, plot.Bottom) - offset) / scale
        Dim high = (If(horizontal, plot.Right, plot.Top) - offset) / scale
        Using pen As New Pen(MajorGrid.LineColor)
            For k = Math.Ceiling(low / every) To Math.Floor(high / every)
                Dim at = CSng(offset + k * every * scale)
                If horizontal Then g.DrawLine(pen, at, plot.Top, at, plot.Bottom) Else g.DrawLine(pen, plot.Left, at, plot.Right, at)
            Next
        End Using
    End Sub
End Class

''' <summary>Series, chart areas and legends: each has a name the collections find it by.</summary>
Public MustInherit Class ChartNamedElement
    Public Property Name As String = ""
    Friend Chart As Chart

    Friend Sub Changed()
        If Chart IsNot Nothing Then Chart.Changed()
    End Sub
End Class

''' <summary>The chart's series, chart areas or legends, by index or by name.</summary>
Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
    Inherits Collection(Of T)
    Private ReadOnly owner As Chart

    Friend Sub New(chart As Chart)
        owner = chart
    End Sub

    Default Public Overloads ReadOnly Property Item(name As String) As T
        Get
            For Each element In Me
                If element.Name = name Then Return element
            Next
            Throw New ArgumentException("No chart element named '" & name & "'.")
        End Get
    End Property

    Protected Overrides Sub InsertItem(index As Integer, item As T)
        item.Chart = owner
        MyBase.InsertItem(index, item)
        owner.Changed()
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        MyBase.RemoveItem(index)
        owner.Changed()
    End Sub

    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        owner.Changed()
    End Sub
End Class

Public Class ChartArea
    Inherits ChartNamedElement
    Private back As Color

    Public Sub New()
        AxisX = New Axis(Me, True)
        AxisX2 = New Axis(Me, True)
        AxisY = New Axis(Me, False)
        AxisY2 = New Axis(Me, False)
    End Sub

    Public ReadOnly Property AxisX As Axis
    Public ReadOnly Property AxisX2 As Axis
    Public ReadOnly Property AxisY As Axis
    Public ReadOnly Property AxisY2 As Axis
    Public ReadOnly Property InnerPlotPosition As New ElementPosition
    Public ReadOnly Property Position As New ElementPosition

    ''' <summary>Fills the inner plot rectangle.</summary>
    Public Property BackColor As Color
        Get
            Return back
        End Get
        Set(value As Color)
            back = value
            Changed()
        End Set
    End Property

    ''' <summary>
    ''' The inner plot rectangle within bounds: InnerPlotPosition in percent of bounds (as
    ''' frm_Edit.compute_Chart1_pos reads it), else Position, else the whole of bounds.
    ''' </summary>
    Friend Function PlotRectangle(bounds As Rectangle) As RectangleF
        Dim p = If(InnerPlotPosition.Auto, Position, InnerPlotPosition)
        If p.Auto Then Return bounds
        Return New RectangleF(bounds.X + bounds.Width * p.X / 100, bounds.Y + bounds.Height * p.Y / 100,
                              bounds.Width * p.Width / 100, bounds.Height * p.Height / 100)
    End Function

    Friend Function YAxisOf(s As Series) As Axis
        Return If(s.YAxisType = AxisType.Secondary, AxisY2, AxisY)
    End Function
End Class

Public Class Legend
    Inherits ChartNamedElement
    Public Property DockedToChartArea As String = ""
    Public Property Docking As Docking
    Public Property Enabled As Boolean = True
    Public Property Font As Font
    Public Property IsTextAutoFit As Boolean = True
    Public ReadOnly Property Position As New ElementPosition
    Public Property TitleBackColor As Color
End Class

Public Class DataPoint
    Public Property XValue As Double
    Public Property YValues As Double()

    Public Sub New(xValue As Double, yValue As Double)
        Me.XValue = xValue
        YValues = {yValue}
    End Sub
End Class

Public Class DataPointCollection
    Inherits Collection(Of DataPoint)
    Private ReadOnly series As Series

    Friend Sub New(owner As Series)
        series = owner
    End Sub

    Public Function AddXY(xValue As Double, yValue As Double) As Integer
        Add(New DataPoint(xValue, yValue))
        Return Count - 1
    End Function

    ''' <summary>Replaces the points by the pairs of xValue and yValues, taken in order.</summary>
    Public Sub DataBindXY(xValue As IEnumerable, yValues As IEnumerable)
        Clear()
        Dim y = yValues.GetEnumerator()
        For Each x In xValue
            If Not y.MoveNext() Then Exit For
            Add(New DataPoint(CDbl(x), CDbl(y.Current)))
        Next
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
        MyBase.InsertItem(index, item)
        series.Changed()
    End Sub

    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        series.Changed()
    End Sub
End Class

''' <summary>Drawn as a line through its points in their order, whatever its ChartType.</summary>
Public Class Series
    Inherits ChartNamedElement
    Private lineColor As Color, width As Integer = 1

    Public Sub New()
        Points = New DataPointCollection(Me)
    End Sub

    Public Sub New(name As String)
        Me.New()
        Me.Name = name
    End Sub

    ''' <summary>The name of the chart area it is drawn in; empty for the chart's first.</summary>
    Public Property ChartArea As String = ""
    Public Property ChartType As SeriesChartType
    Public Property BorderDashStyle As ChartDashStyle
    Public Property Font As Font
    Public Property IsVisibleInLegend As Boolean = True
    Public Property LabelBorderDashStyle As ChartDashStyle
    Public Property Legend As String = ""
    Public Property LegendText As String = ""
    Public Property YAxisType As AxisType
    Public ReadOnly Property Points As DataPointCollection

    Public Property Color As Color
        Get
            Return lineColor
        End Get
        Set(value As Color)
            lineColor = value
            Changed()
        End Set
    End Property

    ''' <summary>The line's width in pixels; 0 draws nothing.</summary>
    Public Property BorderWidth As Integer
        Get
            Return width
        End Get
        Set(value As Integer)
            width = value
            Changed()
        End Set
    End Property
End Class

Public Class HitTestResult
    Public Property ChartElementType As ChartElementType
    Public Property Series As Series
End Class

Public Class PrintingManager
    Private ReadOnly chart As Chart

    Friend Sub New(owner As Chart)
        chart = owner
    End Sub

    ''' <summary>Draws the chart's picture into position.</summary>
    Public Sub PrintPaint(graphics As Graphics, position As Rectangle)
        chart.Draw(graphics, position)
    End Sub
End Class

Public Class Chart
    Inherits Control
    Implements ISupportInitialize
    Private repaintPending As Boolean

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.White
        ChartAreas = New ChartNamedElementCollection(Of ChartArea)(Me)
        Series = New ChartNamedElementCollection(Of Charting.Series)(Me)
        Legends = New ChartNamedElementCollection(Of Legend)(Me)
        Printing = New PrintingManager(Me)
    End Sub

    Public ReadOnly Property ChartAreas As ChartNamedElementCollection(Of ChartArea)
    Public ReadOnly Property Series As ChartNamedElementCollection(Of Charting.Series)
    Public ReadOnly Property Legends As ChartNamedElementCollection(Of Legend)
    Public ReadOnly Property Printing As PrintingManager

    Private Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Private Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>
    ''' DataPoint and the series when a point or a stretch of line of a drawn series lies within a
    ''' few pixels of (x, y) inside its plot rectangle, the series drawn last first; else Nothing.
    ''' </summary>
    Public Function HitTest(x As Integer, y As Integer) As HitTestResult
        Dim plot As RectangleF
        For i = Series.Count - 1 To 0 Step -1
            Dim s = Series(i)
            If s.BorderWidth <= 0 Then Continue For
            Dim lines = LinesOf(s, ClientRectangle, plot)
            Dim reach = 3 + s.BorderWidth / 2
            If plot.Contains(x, y) AndAlso lines.Any(Function(line) Enumerable.Range(0, line.Length).Any(
                    Function(j) Near(line(Math.Max(j - 1, 0)), line(j), x, y, reach))) Then
                Return New HitTestResult With {.ChartElementType = ChartElementType.DataPoint, .Series = s}
            End If
        Next
        Return New HitTestResult
    End Function

    Private Shared Function Near(a As PointF, b As PointF, x As Integer, y As Integer, reach As Double) As Boolean
        Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
        Dim t As Double = 0
        If dx <> 0 OrElse dy <> 0 Then t = Math.Max(0, Math.Min(1, ((x - a.X) * dx + (y - a.Y) * dy) / (dx * dx + dy * dy)))
        Return (a.X + t * dx - x) ^ 2 + (a.Y + t * dy - y) ^ 2 <= reach * reach
    End Function

    Friend Function AreaOf(s As Charting.Series) As ChartArea
        If s.ChartArea = "" Then Return If(ChartAreas.Count > 0, ChartAreas(0), Nothing)
        Return ChartAreas.FirstOrDefault(Function(area) area.Name = s.ChartArea)
    End Function

    ''' <summary>
    ''' The series' points in pixels of bounds, in runs broken where Y is NaN, and the plot rectangle
    ''' of its area.
    ''' </summary>
    Private Function LinesOf(s As Charting.Series, bounds As Rectangle, ByRef plot As RectangleF) As List(Of PointF())
        Dim lines As New List(Of PointF())
        Dim area = AreaOf(s)
        plot = RectangleF.Empty
        If area Is Nothing Then Return lines
        plot = area.PlotRectangle(bounds)
        Dim xScale, xOffset, yScale, yOffset As Double
        area.AxisX.GetMapping(plot, xScale, xOffset)
        area.YAxisOf(s).GetMapping(plot, yScale, yOffset)
        Dim run As New List(Of PointF)
        For Each p In s.Points
            If Double.IsNaN(p.YValues(0)) Then
                If run.Count > 0 Then lines.Add(run.ToArray()) : run.Clear()
            Else
                run.Add(New PointF(CSng(xOffset + p.XValue * xScale), CSng(yOffset + p.YValues(0) * yScale)))
            End If
        Next
        If run.Count > 0 Then lines.Add(run.ToArray())
        Return lines
    End Function

    ''' <summary>
    ''' Fills bounds with BackColor and each area's plot rectangle with its BackColor and the grid of
    ''' its AxisX and AxisY, then draws every series as lines clipped to its plot rectangle.
    ''' </summary>
    Friend Sub Draw(g As Graphics, bounds As Rectangle)
        Using brush As New SolidBrush(BackColor)
            g.FillRectangle(brush, bounds)
        End Using
        For Each area In ChartAreas
            Dim areaPlot = area.PlotRectangle(bounds)
            Using brush As New SolidBrush(area.BackColor)
                g.FillRectangle(brush, areaPlot)
            End Using
            area.AxisX.DrawGrid(g, areaPlot)
            area.AxisY.DrawGrid(g, areaPlot)
        Next
        Dim plot As RectangleF
        For Each s In Series
            If s.BorderWidth > 0 Then
                Dim lines = LinesOf(s, bounds, plot)
                Dim state = g.Save()
                g.SetClip(plot)
                Using pen As New Pen(s.Color, s.BorderWidth)
                    For Each line In lines
                        If line.Length > 1 Then g.DrawLines(pen, line)
                    Next
                End Using
                g.Restore(state)
            End If
        Next
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        repaintPending = False
        Draw(e.Graphics, ClientRectangle)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>Repaints after a change of the series, points, axes or areas.</summary>
    Friend Sub Changed()
        If IsHandleCreated AndAlso Not repaintPending Then
            repaintPending = True
            Invalidate()
        End If
    End Sub
End Class
