' Replaces the framework's System.Windows.Forms.DataVisualization charting for Mono (Mono's copy is a
' non-working stub). The Chart control: draws its areas and Point, Line and ErrorBar series with
' System.Drawing and finds the data point under the mouse.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Series As ChartNamedElementCollection(Of Series)
        Public ReadOnly Property Legends As ChartNamedElementCollection(Of Legend)
        Public ReadOnly Property Titles As ChartNamedElementCollection(Of Title)

        Public Sub New()
            ChartAreas = New ChartNamedElementCollection(Of ChartArea)(Me)
            Series = New ChartNamedElementCollection(Of Series)(Me)
            Legends = New ChartNamedElementCollection(Of Legend)(Me)
            Titles = New ChartNamedElementCollection(Of Title)(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            Size = New Size(300, 300)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Private Shared Function ToDashStyle(s As ChartDashStyle) As DashStyle
            Select Case s
                Case ChartDashStyle.Dash : Return DashStyle.Dash
                Case ChartDashStyle.DashDot : Return DashStyle.DashDot
                Case ChartDashStyle.DashDotDot : Return DashStyle.DashDotDot
                Case ChartDashStyle.Dot : Return DashStyle.Dot
            End Select
            Return DashStyle.Solid
        End Function

        Private Shared Function SeriesColor(c As Color) As Color
            If c.IsEmpty Then Return Color.FromArgb(65, 140, 240)
            Return c
        End Function

        ''' <summary>The marker a point is drawn with; a Point series without one shows circles.</summary>
        Private Shared Function MarkerOf(s As Series, p As DataPoint) As MarkerStyle
            If p.MarkerStyle = MarkerStyle.None AndAlso s.ChartType = SeriesChartType.Point Then Return MarkerStyle.Circle
            Return p.MarkerStyle
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each area As ChartArea In ChartAreas
                Dim ar As RectangleF = area.AreaRectangle()
                Dim pr As RectangleF = area.PlotRectangle()
                If Not area.BackColor.IsEmpty Then
                    Using b As New SolidBrush(area.BackColor)
                        g.FillRectangle(b, ar)
                    End Using
                End If
                Dim clip As Region = g.Clip
                g.SetClip(pr)
                For Each s As Series In area.GetSeries()
                    DrawSeries(g, area, s)
                Next
                g.Clip = clip
                Using axisPen As New Pen(Color.Black)
                    If area.AxisY.Enabled <> AxisEnabled.False Then g.DrawLine(axisPen, pr.Left, pr.Top, pr.Left, pr.Bottom)
                    If area.AxisX.Enabled <> AxisEnabled.False Then g.DrawLine(axisPen, pr.Left, pr.Bottom, pr.Right, pr.Bottom)
                End Using
                If area.BorderDashStyle <> ChartDashStyle.NotSet AndAlso area.BorderWidth > 0 AndAlso Not area.BorderColor.IsEmpty Then
                    Using bp As New Pen(area.BorderColor, area.BorderWidth) With {.DashStyle = ToDashStyle(area.BorderDashStyle)}
                        g.DrawRectangle(bp, ar.X, ar.Y, ar.Width, ar.Height)
                    End Using
                End If
            Next
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawSeries(g As Graphics, area As ChartArea, s As Series)
            Dim pts As DataPointCollection = s.Points
            Select Case s.ChartType
                Case SeriesChartType.Line
                    ' A segment takes the colour of the point it ends at, so a transparent point hides the segment before it.
                    For i As Integer = 1 To pts.Count - 1
                        Dim a As DataPoint = pts(i - 1), b As DataPoint = pts(i)
                        Using pen As New Pen(SeriesColor(b.Color), s.BorderWidth) With {.DashStyle = ToDashStyle(s.BorderDashStyle)}
                            g.DrawLine(pen, Pixel(area, a), Pixel(area, b))
                        End Using
                    Next
                Case SeriesChartType.ErrorBar
                    For Each p As DataPoint In pts
                        If p.YValues.Length < 3 Then Continue For
                        Dim x As Single = CSng(area.AxisX.ValueToPixelPosition(p.XValue))
                        Dim y1 As Single = CSng(area.AxisY.ValueToPixelPosition(p.YValues(1)))
                        Dim y2 As Single = CSng(area.AxisY.ValueToPixelPosition(p.YValues(2)))
                        Dim w As Single = p.MarkerSize / 2.0F
                        Using pen As New Pen(SeriesColor(p.Color), s.BorderWidth)
                            g.DrawLine(pen, x, y1, x, y2)
                            g.DrawLine(pen, x - w, y1, x + w, y1)
                            g.DrawLine(pen, x - w, y2, x + w, y2)
                        End Using
                    Next
                    Return
            End Select
            For Each p As DataPoint In pts
                Dim m As MarkerStyle = MarkerOf(s, p)
                If m = MarkerStyle.None Then Continue For
                DrawMarker(g, m, Pixel(area, p), p)
            Next
        End Sub

        Private Shared Function Pixel(area As ChartArea, p As DataPoint) As PointF
            Return New PointF(CSng(area.AxisX.ValueToPixelPosition(p.XValue)), CSng(area.AxisY.ValueToPixelPosition(p.YValues(0))))
        End Function

        Private Shared Sub DrawMarker(g As Graphics, m As MarkerStyle, c As PointF, p As DataPoint)
            Dim r As Single = p.MarkerSize / 2.0F
            Dim fill As Color = p.MarkerColor
            If fill.IsEmpty Then fill = SeriesColor(p.Color)
            Dim shape As PointF()
            Select Case m
                Case MarkerStyle.Diamond
                    shape = {New PointF(c.X, c.Y - r), New PointF(c.X + r, c.Y), New PointF(c.X, c.Y + r), New PointF(c.X - r, c.Y)}
                Case MarkerStyle.Triangle
                    shape = {New PointF(c.X, c.Y - r), New PointF(c.X + r, c.Y + r), New PointF(c.X - r, c.Y + r)}
                Case MarkerStyle.Cross
                    Dim t As Single = r / 3
                    shape = {New PointF(c.X - t, c.Y - r), New PointF(c.X + t, c.Y - r), New PointF(c.X + t, c.Y - t), New PointF(c.X + r, c.Y - t),
                             New PointF(c.X + r, c.Y + t), New PointF(c.X + t, c.Y + t), New PointF(c.X + t, c.Y + r), New PointF(c.X - t, c.Y + r),
                             New PointF(c.X - t, c.Y + t), New PointF(c.X - r, c.Y + t), New PointF(c.X - r, c.Y - t), New PointF(c.X - t, c.Y - t)}
                Case MarkerStyle.Star4, MarkerStyle.Star10
                    Dim n As Integer = If(m = MarkerStyle.Star4, 4, 10)
                    shape = New PointF(2 * n - 1) {}
                    For i As Integer = 0 To 2 * n - 1
                        Dim a As Double = Math.PI * i / n - Math.PI / 2
                        Dim rr As Single = If(i Mod 2 = 0, r, r * If(n = 4, 0.35F, 0.6F))
                        shape(i) = New PointF(c.X + rr * CSng(Math.Cos(a)), c.Y + rr * CSng(Math.Sin(a)))
                    Next
                Case Else
                    shape = Nothing
            End Select
            Dim box As New RectangleF(c.X - r, c.Y - r, 2 * r, 2 * r)
            Using b As New SolidBrush(fill)
                If shape IsNot Nothing Then
                    g.FillPolygon(b, shape)
                ElseIf m = MarkerStyle.Circle Then
                    g.FillEllipse(b, box)
                Else
                    g.FillRectangle(b, box)
                End If
            End Using
            If p.MarkerBorderColor.IsEmpty OrElse p.MarkerBorderWidth <= 0 Then Return
            Using pen As New Pen(p.MarkerBorderColor, p.MarkerBorderWidth)
                If shape IsNot Nothing Then
                    g.DrawPolygon(pen, shape)
                ElseIf m = MarkerStyle.Circle Then
                    g.DrawEllipse(pen, box)
                Else
                    g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height)
                End If
            End Using
        End Sub

        ''' <summary>The topmost data point whose marker covers a chart pixel, else nothing.</summary>
        Public Function HitTest(x As Integer, y As Integer) As HitTestResult
            Dim result As New HitTestResult
            For ai As Integer = ChartAreas.Count - 1 To 0 Step -1
                Dim area As ChartArea = ChartAreas(ai)
                Dim pr As RectangleF = area.PlotRectangle()
                If Not pr.Contains(x, y) Then Continue For
                Dim list As List(Of Series) = area.GetSeries()
                For si As Integer = list.Count - 1 To 0 Step -1
                    Dim s As Series = list(si)
                    For i As Integer = s.Points.Count - 1 To 0 Step -1
                        If PointHit(area, s, i, x, y) Then
                            result.ChartElementType = ChartElementType.DataPoint
                            result.Series = s
                            result.PointIndex = i
                            Return result
                        End If
                    Next
                Next
            Next
            Return result
        End Function

        Private Shared Function PointHit(area As ChartArea, s As Series, i As Integer, x As Integer, y As Integer) As Boolean
            Dim p As DataPoint = s.Points(i)
            If s.ChartType = SeriesChartType.ErrorBar OrElse MarkerOf(s, p) = MarkerStyle.None Then Return False
            Dim c As PointF = Pixel(area, p)
            Dim r As Double = p.MarkerSize / 2.0 + 1
            Return Math.Abs(x - c.X) <= r AndAlso Math.Abs(y - c.Y) <= r
        End Function

    End Class

End Namespace
