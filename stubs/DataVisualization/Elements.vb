' Replaces the framework's System.Windows.Forms.DataVisualization charting for Mono (Mono's copy is a
' non-working stub). Chart elements: enums, areas, axes, series, points and their collections.
Imports System.Collections.ObjectModel
Imports System.Linq

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum AxisEnabled
        Auto
        [True]
        [False]
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
        DashDot
        DashDotDot
        Dot
        Solid
    End Enum

    Public Enum SeriesChartType
        Point
        Line
        ErrorBar
    End Enum

    Public Enum MarkerStyle
        None
        Square
        Circle
        Diamond
        Triangle
        Cross
        Star4
        Star10 = 9
    End Enum

    Public Enum ChartElementType
        [Nothing]
        DataPoint
    End Enum

    Public Class ChartNamedElement
        Public Property Name As String = ""
        Friend Chart As Chart
    End Class

    ''' <summary>Series, ChartAreas, Legends and Titles of a chart; a change repaints the chart.</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)

        Private ReadOnly Owner As Chart

        Friend Sub New(owner As Chart)
            Me.Owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            ' As the framework's collection does: an element added without a name gets the first free "Series1", "Series2", ...
            If item.Name = "" Then
                Dim n As Integer = 1
                While Me.Any(Function(x) x.Name = GetType(T).Name & n)
                    n += 1
                End While
                item.Name = GetType(T).Name & n
            End If
            item.Chart = Owner
            MyBase.InsertItem(index, item)
            Owner.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Owner.Invalidate()
        End Sub
    End Class

    ''' <summary>A rectangle in percent of the chart (Position) or of the chart area (InnerPlotPosition).</summary>
    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single = 100
        Public Property Height As Single = 100

        Public Sub New()
        End Sub

        Public Sub New(x As Single, y As Single, width As Single, height As Single)
            Me.Auto = False
            Me.X = x
            Me.Y = y
            Me.Width = width
            Me.Height = height
        End Sub

        Friend Function Place(r As RectangleF) As RectangleF
            If Auto Then Return r
            Return New RectangleF(r.X + r.Width * X / 100, r.Y + r.Height * Y / 100, r.Width * Width / 100, r.Height * Height / 100)
        End Function
    End Class

    Public Class ChartArea3DStyle
        Public Property WallWidth As Integer = 7
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
    End Class

    Public Class TickMark
        Public Property Enabled As Boolean = True
    End Class

    Public Class Axis
        Private ReadOnly Area As ChartArea
        Private ReadOnly IsX As Boolean

        Public Property Enabled As AxisEnabled = AxisEnabled.Auto
        Public Property IsReversed As Boolean
        ''' <summary>Scale ends; NaN means taken from the data.</summary>
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Title As String = ""
        Public Property Crossing As Double = Double.NaN
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark

        Friend Sub New(area As ChartArea, isX As Boolean)
            Me.Area = area
            Me.IsX = isX
        End Sub

        ''' <summary>The scale ends in use: Minimum/Maximum, or the range of the area's data where they are not set.</summary>
        Friend Sub GetScale(ByRef min As Double, ByRef max As Double)
            min = Minimum
            max = Maximum
            If Double.IsNaN(min) OrElse Double.IsNaN(max) Then
                Dim lo As Double = Double.MaxValue, hi As Double = Double.MinValue
                For Each s As Series In Area.GetSeries()
                    For Each p As DataPoint In s.Points
                        If IsX Then
                            lo = Math.Min(lo, p.XValue) : hi = Math.Max(hi, p.XValue)
                        Else
                            For Each y As Double In p.YValues
                                lo = Math.Min(lo, y) : hi = Math.Max(hi, y)
                            Next
                        End If
                    Next
                Next
                If lo > hi Then lo = 0 : hi = 1
                If lo = hi Then lo -= 1 : hi += 1
                If Double.IsNaN(min) Then min = lo
                If Double.IsNaN(max) Then max = hi
            End If
        End Sub

        ''' <summary>Chart pixel of a value, as drawn.</summary>
        Public Function ValueToPixelPosition(axisValue As Double) As Double
            Dim min, max As Double
            GetScale(min, max)
            Dim f As Double = (axisValue - min) / (max - min)
            Dim r As RectangleF = Area.PlotRectangle()
            If IsX Then
                If IsReversed Then f = 1 - f
                Return r.Left + f * r.Width
            End If
            If Not IsReversed Then f = 1 - f
            Return r.Top + f * r.Height
        End Function

        ''' <summary>Value at a chart pixel; the inverse of ValueToPixelPosition.</summary>
        Public Function PixelPositionToValue(position As Double) As Double
            Dim min, max As Double
            GetScale(min, max)
            Dim r As RectangleF = Area.PlotRectangle()
            Dim f As Double
            If IsX Then
                f = (position - r.Left) / r.Width
                If IsReversed Then f = 1 - f
            Else
                f = (position - r.Top) / r.Height
                If Not IsReversed Then f = 1 - f
            End If
            Return min + f * (max - min)
        End Function
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement

        Public Property BackColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Black
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.NotSet
        Public Property Position As New ElementPosition
        Public Property InnerPlotPosition As New ElementPosition
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis

        Public Sub New()
            AxisX = New Axis(Me, True)
            AxisY = New Axis(Me, False)
        End Sub

        ''' <summary>The area in chart pixels.</summary>
        Friend Function AreaRectangle() As RectangleF
            If Chart Is Nothing Then Return RectangleF.Empty
            Return Position.Place(New RectangleF(0, 0, Chart.Width - 1, Chart.Height - 1))
        End Function

        ''' <summary>The plotting area in chart pixels.</summary>
        Friend Function PlotRectangle() As RectangleF
            Return InnerPlotPosition.Place(AreaRectangle())
        End Function

        ''' <summary>Series drawn in this area: those naming it, and those naming no area when it is the first.</summary>
        Friend Function GetSeries() As List(Of Series)
            Dim l As New List(Of Series)
            If Chart Is Nothing Then Return l
            For Each s As Series In Chart.Series
                If s.ChartArea = Name OrElse (s.ChartArea = "" AndAlso Chart.ChartAreas.IndexOf(Me) = 0) Then l.Add(s)
            Next
            Return l
        End Function
    End Class

    Public Class Legend
        Inherits ChartNamedElement
        Public Property Enabled As Boolean = True
    End Class

    Public Class Title
        Inherits ChartNamedElement
        Public Property Text As String = ""
    End Class

    ''' <summary>Marker and colour settings shared by a series and its points; unset point values come from the series.</summary>
    Public MustInherit Class DataPointCustomProperties
        Inherits ChartNamedElement

        Private mColor, mMarkerColor, mMarkerBorderColor As Color?
        Private mMarkerStyle As MarkerStyle?
        Private mMarkerSize, mMarkerBorderWidth As Integer?

        Protected MustOverride ReadOnly Property Parent As DataPointCustomProperties

        Private Function Pick(Of V As Structure)(own As V?, inherited As Func(Of DataPointCustomProperties, V), dflt As V) As V
            If own.HasValue Then Return own.Value
            If Parent IsNot Nothing Then Return inherited(Parent)
            Return dflt
        End Function

        Public Property Color As Color
            Get
                Return Pick(mColor, Function(p) p.Color, Color.Empty)
            End Get
            Set(value As Color)
                mColor = value
            End Set
        End Property

        Public Property MarkerColor As Color
            Get
                Return Pick(mMarkerColor, Function(p) p.MarkerColor, Color.Empty)
            End Get
            Set(value As Color)
                mMarkerColor = value
            End Set
        End Property

        Public Property MarkerBorderColor As Color
            Get
                Return Pick(mMarkerBorderColor, Function(p) p.MarkerBorderColor, Color.Empty)
            End Get
            Set(value As Color)
                mMarkerBorderColor = value
            End Set
        End Property

        Public Property MarkerStyle As MarkerStyle
            Get
                Return Pick(mMarkerStyle, Function(p) p.MarkerStyle, MarkerStyle.None)
            End Get
            Set(value As MarkerStyle)
                mMarkerStyle = value
            End Set
        End Property

        Public Property MarkerSize As Integer
            Get
                Return Pick(mMarkerSize, Function(p) p.MarkerSize, 5)
            End Get
            Set(value As Integer)
                mMarkerSize = value
            End Set
        End Property

        Public Property MarkerBorderWidth As Integer
            Get
                Return Pick(mMarkerBorderWidth, Function(p) p.MarkerBorderWidth, 1)
            End Get
            Set(value As Integer)
                mMarkerBorderWidth = value
            End Set
        End Property
    End Class

    Public Class DataPoint
        Inherits DataPointCustomProperties

        Friend Series As Series
        Public Property XValue As Double
        Public Property YValues As Double()
        Public Property Tag As Object

        Protected Overrides ReadOnly Property Parent As DataPointCustomProperties
            Get
                Return Series
            End Get
        End Property
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Private ReadOnly Series As Series

        Friend Sub New(series As Series)
            Me.Series = series
        End Sub

        ''' <summary>Adds a point; an error bar gets its centre, lower and upper value as the Y values. Returns its index.</summary>
        Public Function AddXY(xValue As Double, ParamArray yValue As Double()) As Integer
            Add(New DataPoint With {.XValue = xValue, .YValues = yValue})
            Return Count - 1
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            item.Series = Series
            MyBase.InsertItem(index, item)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed()
        End Sub

        Private Sub Changed()
            If Series.Chart IsNot Nothing Then Series.Chart.Invalidate()
        End Sub
    End Class

    Public Class Series
        Inherits DataPointCustomProperties

        Public Property ChartType As SeriesChartType = SeriesChartType.Point
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property IsVisibleInLegend As Boolean = True
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property YValuesPerPoint As Integer = 1
        Public ReadOnly Property Points As DataPointCollection
        Private ReadOnly CustomProperties As New Dictionary(Of String, String)

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub

        Protected Overrides ReadOnly Property Parent As DataPointCustomProperties
            Get
                Return Nothing
            End Get
        End Property

        Public Sub SetCustomProperty(name As String, propertyValue As String)
            CustomProperties(name) = propertyValue
        End Sub
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType = ChartElementType.Nothing
        Public Property Series As Series
        Public Property PointIndex As Integer = -1
    End Class

End Namespace
