' Stands in for OxyPlot.WindowsForms (not available here): a PlotView control that shows an OxyPlot.Core
' PlotModel, drawn with System.Drawing. No mouse interaction (pan, zoom, tracker).
Imports OxyPlot

Namespace OxyPlot.WindowsForms

    Public Class PlotView
        Inherits Control
        Implements IPlotView

        Private mModel As PlotModel
        Private mUpdateData As Boolean = True

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Model As PlotModel
            Get
                Return mModel
            End Get
            Set(value As PlotModel)
                If mModel Is value Then Return
                If mModel IsNot Nothing Then DirectCast(mModel, IPlotModel).AttachPlotView(Nothing)
                mModel = value
                If value IsNot Nothing Then DirectCast(value, IPlotModel).AttachPlotView(Me)
                InvalidatePlot(True)
            End Set
        End Property

        ' updateData: True when the series' data changed, False for a redraw only.
        Public Sub InvalidatePlot(Optional updateData As Boolean = True) Implements IPlotView.InvalidatePlot
            mUpdateData = mUpdateData OrElse updateData
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(BackColor)
            If mModel Is Nothing OrElse ClientSize.Width <= 0 OrElse ClientSize.Height <= 0 Then Return
            Dim m As IPlotModel = mModel
            m.Update(mUpdateData)
            mUpdateData = False
            If Not m.Background.IsInvisible() Then
                Using b As New SolidBrush(GraphicsRenderContext.ToColor(m.Background))
                    e.Graphics.FillRectangle(b, ClientRectangle)
                End Using
            End If
            Dim rc As New GraphicsRenderContext(e.Graphics, ClientRectangle)
            m.Render(rc, New OxyRect(0, 0, ClientSize.Width, ClientSize.Height))
        End Sub

        Public ReadOnly Property ActualModel As PlotModel Implements IPlotView.ActualModel
            Get
                Return mModel
            End Get
        End Property

        Private ReadOnly Property ViewModel As OxyPlot.Model Implements IView.ActualModel
            Get
                Return mModel
            End Get
        End Property

        Private ReadOnly Property ActualController As IController Implements IView.ActualController
            Get
                Return Nothing
            End Get
        End Property

        Private ReadOnly Property ClientArea As OxyRect Implements IView.ClientArea
            Get
                Return New OxyRect(0, 0, ClientSize.Width, ClientSize.Height)
            End Get
        End Property

        ' Called only by a controller, and this view has none.
        Private Sub SetCursorType(cursorType As CursorType) Implements IView.SetCursorType
        End Sub
        Private Sub ShowZoomRectangle(rectangle As OxyRect) Implements IView.ShowZoomRectangle
        End Sub
        Private Sub HideZoomRectangle() Implements IView.HideZoomRectangle
        End Sub
        Private Sub ShowTracker(trackerHitResult As TrackerHitResult) Implements IPlotView.ShowTracker
        End Sub
        Private Sub HideTracker() Implements IPlotView.HideTracker
        End Sub

        Private Sub SetClipboardText(text As String) Implements IPlotView.SetClipboardText
            Clipboard.SetText(text)
        End Sub

    End Class

    ' Draws what OxyPlot lays out onto a System.Drawing.Graphics. Sizes are in pixels.
    Friend Class GraphicsRenderContext
        Inherits ClippingRenderContext

        Private ReadOnly g As Graphics
        Private ReadOnly mBounds As Rectangle
        Private mVisible As Rectangle

        ' bounds: the area of the Graphics that is shown.
        Public Sub New(graphics As Graphics, bounds As Rectangle)
            g = graphics
            mBounds = bounds
            mVisible = bounds
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        End Sub

        Friend Shared Function ToColor(c As OxyColor) As Color
            Return Color.FromArgb(c.A, c.R, c.G, c.B)
        End Function

        Private Shared Function ToPoints(points As IList(Of ScreenPoint)) As PointF()
            Dim p(points.Count - 1) As PointF
            For i As Integer = 0 To points.Count - 1
                p(i) = New PointF(CSng(points(i).X), CSng(points(i).Y))
            Next
            Return p
        End Function

        Private Shared Function ToRectangle(r As OxyRect) As RectangleF
            Return New RectangleF(CSng(r.Left), CSng(r.Top), CSng(r.Width), CSng(r.Height))
        End Function

        Private Function CreatePen(stroke As OxyColor, thickness As Double, Optional dashArray As Double() = Nothing, Optional lineJoin As LineJoin = LineJoin.Miter) As Pen
            Dim pen As New Pen(ToColor(stroke), CSng(thickness))
            If dashArray IsNot Nothing AndAlso dashArray.Length > 0 Then
                ' OxyPlot gives dash lengths in pixels, GDI+ takes multiples of the pen width.
                pen.DashPattern = Array.ConvertAll(dashArray, Function(d) CSng(Math.Max(d / thickness, 0.1)))
            End If
            Select Case lineJoin
                Case LineJoin.Round : pen.LineJoin = Drawing2D.LineJoin.Round
                Case LineJoin.Bevel : pen.LineJoin = Drawing2D.LineJoin.Bevel
                Case Else : pen.LineJoin = Drawing2D.LineJoin.Miter
            End Select
            Return pen
        End Function

        Private Sub SetSmoothing(antiAlias As Boolean)
            g.SmoothingMode = If(antiAlias, Drawing2D.SmoothingMode.AntiAlias, Drawing2D.SmoothingMode.None)
        End Sub

        Public Overrides Sub DrawLine(points As IList(Of ScreenPoint), stroke As OxyColor, thickness As Double, edgeRenderingMode As EdgeRenderingMode, dashArray As Double(), lineJoin As LineJoin)
            If points.Count < 2 OrElse stroke.IsInvisible() OrElse thickness <= 0 Then Return
            SetSmoothing(ShouldUseAntiAliasingForLine(edgeRenderingMode, points))
            Using pen As Pen = CreatePen(stroke, thickness, dashArray, lineJoin)
                g.DrawLines(pen, ToPoints(points))
            End Using
        End Sub

        Public Overrides Sub DrawPolygon(points As IList(Of ScreenPoint), fill As OxyColor, stroke As OxyColor, thickness As Double, edgeRenderingMode As EdgeRenderingMode, dashArray As Double(), lineJoin As LineJoin)
            If points.Count < 2 Then Return
            SetSmoothing(ShouldUseAntiAliasingForLine(edgeRenderingMode, points))
            Dim p As PointF() = ToPoints(points)
            If Not fill.IsInvisible() Then
                Using b As New SolidBrush(ToColor(fill))
                    g.FillPolygon(b, p)
                End Using
            End If
            If Not stroke.IsInvisible() AndAlso thickness > 0 Then
                Using pen As Pen = CreatePen(stroke, thickness, dashArray, lineJoin)
                    g.DrawPolygon(pen, p)
                End Using
            End If
        End Sub

        Public Overrides Sub DrawRectangle(rect As OxyRect, fill As OxyColor, stroke As OxyColor, thickness As Double, edgeRenderingMode As EdgeRenderingMode)
            SetSmoothing(ShouldUseAntiAliasingForRect(edgeRenderingMode))
            Dim r As RectangleF = ToRectangle(rect)
            If Not fill.IsInvisible() Then
                Using b As New SolidBrush(ToColor(fill))
                    g.FillRectangle(b, r)
                End Using
            End If
            If Not stroke.IsInvisible() AndAlso thickness > 0 Then
                Using pen As Pen = CreatePen(stroke, thickness)
                    g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
                End Using
            End If
        End Sub

        Public Overrides Sub DrawEllipse(rect As OxyRect, fill As OxyColor, stroke As OxyColor, thickness As Double, edgeRenderingMode As EdgeRenderingMode)
            SetSmoothing(ShouldUseAntiAliasingForEllipse(edgeRenderingMode))
            Dim r As RectangleF = ToRectangle(rect)
            If Not fill.IsInvisible() Then
                Using b As New SolidBrush(ToColor(fill))
                    g.FillEllipse(b, r)
                End Using
            End If
            If Not stroke.IsInvisible() AndAlso thickness > 0 Then
                Using pen As Pen = CreatePen(stroke, thickness)
                    g.DrawEllipse(pen, r)
                End Using
            End If
        End Sub

        Private Shared Function CreateFont(fontFamily As String, fontSize As Double, fontWeight As Double) As Font
            Dim style As FontStyle = If(fontWeight >= 700, FontStyle.Bold, FontStyle.Regular)
            Return New Font(If(String.IsNullOrEmpty(fontFamily), "Arial", fontFamily), CSng(If(fontSize > 0, fontSize, 12)), style, GraphicsUnit.Pixel)
        End Function

        Private Function Measure(text As String, font As Font) As SizeF
            If String.IsNullOrEmpty(text) Then Return SizeF.Empty
            Return g.MeasureString(text, font, PointF.Empty, StringFormat.GenericTypographic)
        End Function

        Public Overrides Sub DrawText(p As ScreenPoint, text As String, fill As OxyColor, fontFamily As String, fontSize As Double, fontWeight As Double, rotate As Double, halign As HorizontalAlignment, valign As VerticalAlignment, maxSize As OxySize?)
            If String.IsNullOrEmpty(text) OrElse fill.IsInvisible() Then Return
            Using font As Font = CreateFont(fontFamily, fontSize, fontWeight), b As New SolidBrush(ToColor(fill))
                Dim size As SizeF = Measure(text, font)
                If maxSize.HasValue Then
                    size = New SizeF(CSng(Math.Min(size.Width, maxSize.Value.Width)), CSng(Math.Min(size.Height, maxSize.Value.Height)))
                End If
                Dim dx As Single = If(halign = HorizontalAlignment.Center, -size.Width / 2, If(halign = HorizontalAlignment.Right, -size.Width, 0))
                Dim dy As Single = If(valign = VerticalAlignment.Middle, -size.Height / 2, If(valign = VerticalAlignment.Bottom, -size.Height, 0))
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(CSng(p.X), CSng(p.Y))
                If rotate <> 0 Then g.RotateTransform(CSng(rotate))
                g.DrawString(text, font, b, New RectangleF(dx, dy, size.Width + 1, size.Height + 1), StringFormat.GenericTypographic)
                g.Restore(state)
            End Using
        End Sub

        Public Overrides Function MeasureText(text As String, fontFamily As String, fontSize As Double, fontWeight As Double) As OxySize
            Using font As Font = CreateFont(fontFamily, fontSize, fontWeight)
                Dim size As SizeF = Measure(text, font)
                Return New OxySize(size.Width, size.Height)
            End Using
        End Function

        Public Overrides Sub DrawImage(source As OxyImage, srcX As Double, srcY As Double, srcWidth As Double, srcHeight As Double, destX As Double, destY As Double, destWidth As Double, destHeight As Double, opacity As Double, interpolate As Boolean)
            Dim dest As New Rectangle(CInt(Math.Round(destX)), CInt(Math.Round(destY)), CInt(Math.Round(destWidth)), CInt(Math.Round(destHeight)))
            Dim visible As Rectangle = Rectangle.Intersect(dest, mVisible)
            If visible.Width <= 0 OrElse visible.Height <= 0 OrElse srcWidth <= 0 OrElse srcHeight <= 0 Then Return
            ' libgdiplus ignores InterpolationMode and fades the edges of scaled images, so the
            ' visible part of the image is scaled here and drawn unscaled.
            Using ms As New MemoryStream(source.GetData()), img As New Bitmap(ms), scaled As Bitmap = ScaleImage(img, srcX, srcY, srcWidth, srcHeight, dest, visible, interpolate), attributes As New Drawing.Imaging.ImageAttributes()
                If opacity < 1 Then attributes.SetColorMatrix(New Drawing.Imaging.ColorMatrix() With {.Matrix33 = CSng(opacity)})
                g.DrawImage(scaled, visible, 0, 0, visible.Width, visible.Height, GraphicsUnit.Pixel, attributes)
            End Using
        End Sub

        ' The part visible of the source rectangle scaled to dest: nearest pixel, or bilinear
        ' between the four nearest pixels when interpolate is set.
        Private Shared Function ScaleImage(img As Bitmap, srcX As Double, srcY As Double, srcWidth As Double, srcHeight As Double, dest As Rectangle, visible As Rectangle, interpolate As Boolean) As Bitmap
            Dim size As Size = visible.Size
            Dim fmt As Drawing.Imaging.PixelFormat = Drawing.Imaging.PixelFormat.Format32bppArgb
            Dim iw As Integer = img.Width, ih As Integer = img.Height
            Dim src(iw * ih - 1) As Integer
            Dim data As Drawing.Imaging.BitmapData = img.LockBits(New Rectangle(0, 0, iw, ih), Drawing.Imaging.ImageLockMode.ReadOnly, fmt)
            Runtime.InteropServices.Marshal.Copy(data.Scan0, src, 0, src.Length)
            img.UnlockBits(data)
            Dim dst(size.Width * size.Height - 1) As Integer
            For y As Integer = 0 To size.Height - 1
                Dim fy As Double = srcY + (y + visible.Y - dest.Y + 0.5) * srcHeight / dest.Height
                For x As Integer = 0 To size.Width - 1
                    Dim fx As Double = srcX + (x + visible.X - dest.X + 0.5) * srcWidth / dest.Width
                    If Not interpolate Then
                        dst(y * size.Width + x) = src(Math.Min(ih - 1, CInt(Math.Floor(fy))) * iw + Math.Min(iw - 1, CInt(Math.Floor(fx))))
                        Continue For
                    End If
                    Dim cx As Double = Math.Max(0, Math.Min(iw - 1, fx - 0.5)), cy As Double = Math.Max(0, Math.Min(ih - 1, fy - 0.5))
                    Dim x0 As Integer = CInt(Math.Floor(cx)), y0 As Integer = CInt(Math.Floor(cy))
                    Dim x1 As Integer = Math.Min(iw - 1, x0 + 1), y1 As Integer = Math.Min(ih - 1, y0 + 1)
                    Dim tx As Double = cx - x0, ty As Double = cy - y0
                    Dim argb As Integer = 0
                    For shift As Integer = 0 To 24 Step 8
                        Dim top As Double = ((src(y0 * iw + x0) >> shift) And 255) * (1 - tx) + ((src(y0 * iw + x1) >> shift) And 255) * tx
                        Dim bottom As Double = ((src(y1 * iw + x0) >> shift) And 255) * (1 - tx) + ((src(y1 * iw + x1) >> shift) And 255) * tx
                        argb = argb Or (CInt(top * (1 - ty) + bottom * ty) << shift)
                    Next
                    dst(y * size.Width + x) = argb
                Next
            Next
            Dim scaled As New Bitmap(size.Width, size.Height, fmt)
            data = scaled.LockBits(New Rectangle(Point.Empty, size), Drawing.Imaging.ImageLockMode.WriteOnly, fmt)
            Runtime.InteropServices.Marshal.Copy(dst, 0, data.Scan0, dst.Length)
            scaled.UnlockBits(data)
            Return scaled
        End Function

        Protected Overrides Sub SetClip(clippingRectangle As OxyRect)
            g.SetClip(ToRectangle(clippingRectangle))
            mVisible = Rectangle.Intersect(mBounds, Rectangle.Ceiling(ToRectangle(clippingRectangle)))
        End Sub

        Protected Overrides Sub ResetClip()
            g.ResetClip()
            mVisible = mBounds
        End Sub

    End Class

End Namespace
