' Handles the mouse on the observation chart. A press on Chart1 picks one mode: rectangle magnify,
' shift zoom, cut-line measuring, margin-cursor moving or time/brightness offset picking.
' OnMouseDown sets that mode's flag and stores the press point in mMouseXDown/mMouseYDown. While
' the button is held, OnMouseMove and OnPaintChart read those fields and draw the live overlay
' from the current mouse position. OnMouseUp then applies the zoom or cursor change and clears the
' flag. Hovering fills MouseLabel and shows a tooltip that a timer hides once the mouse moves on,
' and the wheel and double-click rescale the visible axes through ParentObsWin.
Option Compare Text

Imports Digitalis.GUI.Controls
Imports System.Windows.Forms.DataVisualization.Charting
Imports Belreno.Base
Imports System.Drawing.Drawing2D

Partial Public Class ObsWindowForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Series whose points carry a text Tag; hover and cut-line code parse or show that Tag, and
    ''' the hit series is matched to these two by name.
    ''' </summary>
    Dim ObsSeriesPlotted As Series
    Dim FlaggedObsSeriesPlotted As Series



    ''' <summary>
    ''' Last position seen by OnMouseMove, so repeated move events at the same pixel are ignored.
    ''' </summary>
    Dim MouseXLastPosition As Integer
    Dim MouseYLastPosition As Integer
    ''' <summary>
    ''' When set, a press only records its position and the release moves the left margin cursor
    ''' instead of zooming.
    ''' </summary>
    Dim TimeBrightnessOffSetMode As Boolean


    ''' <summary>
    ''' Press position of the current drag, in chart client pixels; it is the fixed corner of the
    ''' rubber band and the start of the cut line.
    ''' </summary>
    Dim mMouseXDown As Integer
    Dim mMouseYDown As Integer
    ''' <summary>
    ''' Drag mode flags set by OnMouseDown and cleared by OnMouseUp; each press on a chart with
    ''' points sets at most one of them, so the paint and move handlers branch on whichever is true.
    ''' </summary>
    Dim ZoomModeZoomInDirection As Boolean
    Dim CutLineMode As Boolean
    Dim MagnifyChart As Boolean
    Dim MoveMarginCursorMode As Boolean

    ''' <summary>
    ''' Read in OnPaintChart to decide which of LeftMarginCursorJD or RightMarginCursorJD follows
    ''' the mouse while MoveMarginCursorMode is on.
    ''' </summary>
    Dim MovingMarginCursor As MarginCursorPosition
    ''' <summary>
    ''' Pixel margin kept clear at the right and bottom of the data picture when the end of a
    ''' magnify drag is clamped.
    ''' </summary>
    Dim DataPictureMargin As Integer

    ''' <summary>
    ''' Three tooltip paths share these fields: GaiaToolTip for custom content, MyToolTip for the
    ''' standard control, and MyToolTipIsActive recording which one was last shown so
    ''' HideChartToolTip closes the same one.
    ''' </summary>
    Dim GaiaToolTip As New InteractiveToolTip
    Dim MyToolTip As New ToolTip
    Dim MyToolTipIsActive As Boolean

    ''' <summary>
    ''' Tooltip bookkeeping: the hover position is copied into the ToolTipMouse fields when a
    ''' tooltip opens, and the timer compares them to decide whether the mouse has left.
    ''' </summary>
    Dim myToolTipIsVisible As Boolean
    Dim MouseOverXPosition As Integer
    Dim MouseOverYPosition As Integer
    Dim ToolTipMouseXLastPosition As Integer
    Dim ToolTipMouseYLastPosition As Integer

    Dim mKeyboardJammer As KeyboardJammer

    ''' <summary>
    ''' Determine whether x,y is over a data point in the Chart
    ''' </summary>
    ''' <param name="a">x position</param>
    ''' <param name="b">y position</param>
    ''' <param name="e">x data point</param>
    ''' <param name="f">y data point</param>
    Private Function IsMouseNearDataPoint(a As Integer, b As Integer, ByRef e As Double, ByRef f As Double) As Boolean
        ' HitTest can throw, for example while the chart is not laid out, so that case counts as
        ' not over a point.
        Dim p As HitTestResult
        Try
            p = Chart1.HitTest(a, b)
        Catch ex As Exception
            Return False
        End Try

        Try
            ' Only points of ObsSeriesPlotted count; flagged points and other elements return
            ' False. Under Option Compare Text the name comparison ignores case. The Tag is split
            ' at commas: the first field, passed through CleanNumberText, gives the X value. The
            ' second field is trimmed and cut at its first space to give Y. A second field of "
            ' 12.3 V" gives f = 12.3. Any parse or index failure lands in the Catch and returns
            ' False, and e may already have been written by then.
            If p.ChartElementType = ChartElementType.DataPoint Then
                If p.Series.Name = ObsSeriesPlotted.Name Then
                    Dim q() As String
                    q = Split(CStr(ObsSeriesPlotted.Points(p.PointIndex).Tag), ",")
                    e = Double.Parse(CleanNumberText(q(0)), Globalization.CultureInfo.InvariantCulture)

                    Dim r() As String = Split(q(1).Trim, " ")
                    f = Double.Parse(r(0), Globalization.CultureInfo.InvariantCulture)
                    IsMouseNearDataPoint = True
                Else
                    IsMouseNearDataPoint = False
                End If
            Else
                IsMouseNearDataPoint = False
            End If
        Catch ex As Exception
            IsMouseNearDataPoint = False
        End Try
    End Function

    Private Sub DrawMouseOverCUtLine(a As Integer, b As Integer)
        Try
            ' Draws the cut line from the press point to the mouse and labels it with the X and Y
            ' differences. ChartAreaGraphics must hold the paint Graphics, so this runs only from
            ' OnPaintChart.
            Dim MarginWidth As Integer = ScaleX(5)
            Dim MarginHeight As Integer = ScaleY(5)

            Dim gpnew1 = New System.Drawing.Pen(Color.Blue, 2)
            gpnew1.DashStyle = Drawing2D.DashStyle.DashDot

            Dim MouseOverPoint0 = New Point(mMouseXDown, mMouseYDown)
            ' The end point is clamped to at least 1 and to at most 5 scaled pixels short of the
            ' data picture's right and bottom edges, so the line and its label stay inside the
            ' plot.
            Dim X1 As Integer = Math.Round(Maximum(a, 1))
            If X1 > (DataPicture_Width - MarginWidth) Then
                X1 = DataPicture_Width - MarginWidth
            End If
            Dim Y1 As Integer = Math.Round(Maximum(b, 1))
            If Y1 > (DataPicture_Height - MarginHeight) Then
                Y1 = DataPicture_Height - MarginHeight
            End If
            Dim MouseOverPoint1 = New Point(X1, Y1)


            ChartAreaGraphics.SmoothingMode = SmoothingMode.AntiAlias

            ChartAreaGraphics.DrawLine(gpnew1, MouseOverPoint0, MouseOverPoint1)
            gpnew1.Dispose()

            Dim X0 As Double
            Dim Y0 As Double
            Dim X1CutLineJD As Double
            Dim Y1CutLineJD As Double

            ' Each end snaps to the exact data values when it lies on an observation point;
            ' otherwise its pixel is converted to chart units.
            Dim IsVisible0 = IsMouseNearDataPoint(mMouseXDown, mMouseYDown, X0, Y0)
            If IsVisible0 = False Then
                X0 = ValueFromPixelX(mMouseXDown)
                Y0 = ValueFromPixelY(mMouseYDown)
            End If

            Dim IsVisible1 = IsMouseNearDataPoint(X1, Y1, X1CutLineJD, Y1CutLineJD)
            If IsVisible1 = False Then
                X1CutLineJD = ValueFromPixelX(X1)
                Y1CutLineJD = ValueFromPixelY(Y1)
            End If

            Dim MouseLabelFont As Font
            ' A bold label tells the user that both ends sit on real observations, so the
            ' difference is exact rather than read off the pixel grid.
            If IsVisible0 = True AndAlso IsVisible1 = True Then
                MouseLabelFont = New Font(MouseLabel.Font, FontStyle.Bold)
            Else
                MouseLabelFont = New Font(MouseLabel.Font, FontStyle.Regular)
            End If

            Dim NewCutLineTextBrush = New SolidBrush(Color.Blue)

            ' The label reads "<dX sep dY>", each difference rounded to the time or brightness
            ' digits set in the main preferences; dragging leftward gives a negative dX.
            Dim NewCutLineText As String = "<" & Math.Round(X1CutLineJD - X0, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits).ToString() & TextConstants.CutLineSeparator
            NewCutLineText = NewCutLineText & Math.Round(Y1CutLineJD - Y0, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits).ToString() & ">"

            Dim NewStringSize As SizeF = ChartAreaGraphics.MeasureString(NewCutLineText, MouseLabelFont)

            ' The label starts 7 scaled pixels right of and below the end point and flips to the
            ' other side when it would cross the margin. With width 800 at unit scale, X1 = 790
            ' and a 60-pixel string: left = 797, 797 + 60 > 795, so left becomes 797 - 60 - 5 =
            ' 732.
            Dim MarginLeftNewString As Integer = X1 + ScaleX(7)
            Dim MarginTopNewString As Integer = Y1 + ScaleY(7)

            MarginLeftNewString = Math.Round(Maximum(MarginLeftNewString, 1))
            MarginTopNewString = Math.Round(Maximum(MarginTopNewString, 1))

            If (MarginLeftNewString + NewStringSize.Width) > (DataPicture_Width - MarginWidth) Then
                MarginLeftNewString = MarginLeftNewString - NewStringSize.Width - MarginWidth
            End If

            If (MarginTopNewString + NewStringSize.Height) > (DataPicture_Height - MarginHeight) Then
                MarginTopNewString = MarginTopNewString - NewStringSize.Height - MarginHeight
            End If

            Dim MouseOverNewStringPoint = New Point(MarginLeftNewString, MarginTopNewString)

            Dim WhiteBrush = New SolidBrush(Color.White)
            ' A white box is painted under the text so the label stays readable over points and
            ' grid lines.
            ChartAreaGraphics.FillRectangle(WhiteBrush, MarginLeftNewString, MarginTopNewString, NewStringSize.Width, NewStringSize.Height)
            WhiteBrush.Dispose()

            ChartAreaGraphics.DrawString(NewCutLineText, MouseLabelFont, NewCutLineTextBrush, MouseOverNewStringPoint)
            NewCutLineTextBrush.Dispose()

            MouseLabelFont.Dispose()
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub MagnifyChartToRectangle(a As Integer, b As Integer)
        Try
            Call DrawMarginCursors()

            ' Converts the drag rectangle to chart units, with the press point as left/upper and
            ' the clamped release point as right/lower. A plain drag (MagnifyChart) goes through
            ' ParentObsWin.MagnifyChart and a full redraw. A shift drag reaches here with
            ' MagnifyChart false and uses AdjustObsWindow instead, then re-places the margin
            ' cursors.
            Dim NewX As Integer = CInt(Minimum(a, DataPicture_Width - DataPictureMargin))
            Dim NewY As Integer = CInt(Minimum(b, DataPicture_Height - DataPictureMargin))

            Dim LeftMarginJD As Double = ValueFromPixelX(mMouseXDown)
            Dim RightMarginJD As Double = ValueFromPixelX(NewX)
            Dim UpperMarginMagnitude As Double = ValueFromPixelY(mMouseYDown)
            Dim LowerMarginMagnitude As Double = ValueFromPixelY(NewY)

            If MagnifyChart = True Then
                ParentObsWin.ZoomMode = True
                ParentObsWin.MagnifyChart(LeftMarginJD, RightMarginJD, UpperMarginMagnitude, LowerMarginMagnitude)
                Call RedrawObsWin(True)
            Else
                ParentObsWin.AdjustObsWindow(LeftMarginJD, RightMarginJD, UpperMarginMagnitude, LowerMarginMagnitude, False, False)
                Call MarginCursorsFrameTopLeft()
                Call RefreshChartArea(True)
            End If

        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub ZoomInChart(a As Integer, b As Integer)
        Try

            ' A shift click with no drag zooms to a box 4 scaled pixels wide centred on the click.
            ' The value 2 pixels below the click becomes the upper margin and the value 2 pixels
            ' above becomes the lower.
            Dim LeftMarginJD As Double = ValueFromPixelX(a - ScaleX(2))
            Dim RightMarginJD As Double = ValueFromPixelX(a + ScaleX(2))
            Dim UpperMarginMagnitude As Double = ValueFromPixelY(b + ScaleY(2))
            Dim LowerMarginMagnitude As Double = ValueFromPixelY(b - ScaleY(2))

            ParentObsWin.AdjustObsWindow(LeftMarginJD, RightMarginJD, UpperMarginMagnitude, LowerMarginMagnitude, False, False)
            Call MarginCursorsFrameTopLeft()
            Call RefreshChartArea(True)
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub OnLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chart1.LostFocus
        Try
            ' A tooltip left open after the chart loses focus would linger, so it is closed here.
            If myToolTipIsVisible = True Then
                Call HideChartToolTip()
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub OnMouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseWheel
        Dim excludedBorderZoomOut As Double
        Dim pRatio As Double
        Try
            ' pRatio sets the zoom step. Wheel forward widens each visible span to twice its size,
            ' and wheel back narrows it to half. With X visible from 100 to 110: forward gives
            ' 95..115 and back gives 102.5..107.5.
            pRatio = 2.0

            Me.Select()
            ParentObsWin.ZoomMode = True
            ' SetMagnification is called first when both axis maxima are zero or either one
            ' exceeds 1e102 in size, so the zoom steps start from real limits rather than unset
            ' ones.
            If Not ((ParentObsWin.GetXAxisMaxVisible() <> 0 OrElse ParentObsWin.GetYAxisMaxVisible() <> 0) AndAlso Not (Math.Abs(ParentObsWin.GetXAxisMaxVisible()) > 1.0E+102)) OrElse
                Math.Abs(ParentObsWin.GetYAxisMaxVisible()) > 1.0E+102 Then
                ParentObsWin.SetMagnification()
                ParentObsWin.ZoomMode = True
            End If

            excludedBorderZoomOut = Math.Abs(ParentObsWin.GetXAxisMaxVisible() - ParentObsWin.GetXAxisMinVisible()) / pRatio
            Dim excludedBorderZoomOut2 As Double = Math.Abs(ParentObsWin.GetYAxisMaxVisible() - ParentObsWin.GetYAxisMinVisible()) / pRatio

            If 0 < e.Delta Then
                ParentObsWin.MagnifyChart(ParentObsWin.GetXAxisMinVisible() - excludedBorderZoomOut, ParentObsWin.GetXAxisMaxVisible() + excludedBorderZoomOut, ParentObsWin.GetYAxisMaxVisible() + excludedBorderZoomOut2, ParentObsWin.GetYAxisMinVisible() - excludedBorderZoomOut2)

            Else
                ' Halving the border again makes the zoom-in step a quarter of the span per side,
                ' so the result is exactly half the old span.
                excludedBorderZoomOut = excludedBorderZoomOut / pRatio
                excludedBorderZoomOut2 = excludedBorderZoomOut2 / pRatio

                ParentObsWin.MagnifyChart(ParentObsWin.GetXAxisMinVisible() + excludedBorderZoomOut, ParentObsWin.GetXAxisMaxVisible() - excludedBorderZoomOut, ParentObsWin.GetYAxisMaxVisible() - excludedBorderZoomOut2, ParentObsWin.GetYAxisMinVisible() + excludedBorderZoomOut2)

            End If

            Call RedrawObsWin(True)
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub OnMouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Chart1.MouseEnter
        Try
            ' Wheel events go to the focused control, so taking focus on entry lets the wheel zoom
            ' without a prior click.
            If Chart1.Focused = False Then Chart1.Focus()

        Catch ex As Exception
            Return
        End Try
    End Sub

    ' Mono raises the main form's MdiChildActivate only when a child is shown or activated in code;
    ' the chart takes the focus whenever the window is activated, so the main menus follow it here.
    Private Sub Chart1_GotFocus(sender As Object, e As EventArgs) Handles Chart1.GotFocus
        My.Forms.Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
    End Sub

    Private Sub OnMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseDown
        Try

            ' Order matters: offset picking overrides everything, then split mode, then a grab on
            ' a margin cursor. After that, Shift selects shift zoom and any other modifier (Ctrl,
            ' Alt) selects the cut line. Shift together with Ctrl therefore zooms.
            Me.Select()

            If MouseInTimeBrightnessOffsetMode_Start = True OrElse MouseInTimeBrightnessOffsetMode_End = True OrElse TimeBrightnessOffSetMode = True Then
                mMouseXDown = e.Location.X
                mMouseYDown = e.Location.Y
                Exit Sub
            End If

            If e.Button = MouseButtons.Left Then
                ' With no points loaded a left press starts no mode at all, so the later mouse-up
                ' exits at its mode check.
                If ParentObsWin.GetPointsCount() = 0 Then Exit Sub

                ' Split mode armed by Observation Set > Split: the click picks the split time.
                If EnableSplitMultiObsSet Then
                    Call SplitObsSetAt(ValueFromPixelX(e.Location.X))
                    Exit Sub
                End If

                If IsMouseOverMarginCursor(e.Location.X) Then
                    MoveMarginCursorMode = True

                ElseIf (ModifierKeys And Keys.Shift) <> 0 Then
                    ZoomModeZoomInDirection = True

                ElseIf ModifierKeys <> Keys.None Then
                    CutLineMode = True

                Else
                    MagnifyChart = True
                End If

                ' Recorded after the mode is chosen; move, paint and up all measure the drag
                ' against this point.
                mMouseXDown = e.Location.X
                mMouseYDown = e.Location.Y

            ElseIf e.Button = MouseButtons.Right Then
                Call ShowObsWinContextMenu(Me, e.Location)
            End If

        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub OnMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseUp
        Try
            ' During offset picking the release point goes straight to the offset form in chart
            ' units, or in TimeBrightnessOffSetMode it moves the left margin cursor; no zoom logic
            ' runs.
            If MouseInTimeBrightnessOffsetMode_Start = True OrElse MouseInTimeBrightnessOffsetMode_End = True Then
                TimeBrightnessOffSetForm.TimeBrightnessOffsetFromChart(ValueFromPixelX(e.Location.X), ValueFromPixelY(e.Location.Y))
                Exit Sub
            ElseIf TimeBrightnessOffSetMode = True Then
                Call ChangeLeftMarginCursorPosition(ValueFromPixelX(e.Location.X))
                Exit Sub
            End If

            If (MagnifyChart = False) AndAlso (ZoomModeZoomInDirection = False) AndAlso (MoveMarginCursorMode = False) AndAlso (CutLineMode = False) Then Exit Sub

            ' A left release at the exact press pixel is a click, not a drag. It first places a
            ' hidden margin cursor whose toolbar button is checked, left before right, and ends
            ' the drag modes. MoveMarginCursorMode is left as it was in that case.
            If (e.X = mMouseXDown) AndAlso (e.Y = mMouseYDown) AndAlso (e.Button = MouseButtons.Left) Then
                If LeftMarginCursorToolStripButton.Checked = True Then
                    If LeftMarginCursorVisible = False Then
                        MagnifyChart = False
                        ZoomModeZoomInDirection = False
                        CutLineMode = False
                        LeftMarginCursorVisible = True
                        LeftMarginCursorJD = ValueFromPixelX(e.X)
                        Call DrawMarginCursors()
                        Call RefreshButtonsMenus()
                        Exit Sub
                    End If
                End If

                If RightMarginCursorToolStripButton.Checked = True Then
                    If RightMarginCursorVisible = False Then
                        MagnifyChart = False
                        ZoomModeZoomInDirection = False
                        CutLineMode = False
                        RightMarginCursorVisible = True
                        RightMarginCursorJD = ValueFromPixelX(e.X)
                        Call DrawMarginCursors()
                        Call RefreshButtonsMenus()
                        Exit Sub
                    End If
                End If

                ' Otherwise a click finishes the mode with no area change: shift zooms around the
                ' point, a cut line just ends, and a plain or cursor-move click clears both flags
                ' and exits.
                If (ZoomModeZoomInDirection = True) Then
                    ZoomInChart(mMouseXDown, mMouseYDown)
                    ZoomModeZoomInDirection = False

                ElseIf (CutLineMode = True) Then
                    CutLineMode = False

                Else
                    MagnifyChart = False
                    MoveMarginCursorMode = False
                    Exit Sub
                End If

            End If

            ' After a real drag, plain and shift drags both pass the release point to
            ' MagnifyChartToRectangle, which picks MagnifyChart or AdjustObsWindow from the
            ' MagnifyChart flag still set here. The flags must be cleared after the call, not
            ' before.
            If (MagnifyChart = True) OrElse (ZoomModeZoomInDirection = True) Then
                MagnifyChartToRectangle(e.X, e.Y)
                MagnifyChart = False
                ZoomModeZoomInDirection = False

            ElseIf (CutLineMode = True) Then
                CutLineMode = False
                ' Redrawing the margin cursors after a cut-line drag is what leaves the chart
                ' without the measuring line.
                Call DrawMarginCursors()

            ElseIf MoveMarginCursorMode = True Then
                MoveMarginCursorMode = False

            End If
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Sub OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseMove
        Try
            If MouseXLastPosition = e.X AndAlso MouseYLastPosition = e.Y Then Exit Sub

            MouseXLastPosition = e.X
            MouseYLastPosition = e.Y

            ' While a drag is active, the rubber band or cut line itself is drawn by OnPaintChart
            ' from the live mouse position; this handler only refreshes the margin cursor drawing
            ' and, when a cursor is being moved, its position and info.
            If ZoomModeZoomInDirection = True OrElse MagnifyChart = True Then
                DrawMarginCursors()
            ElseIf CutLineMode = True Then
                DrawMarginCursors()
            ElseIf MoveMarginCursorMode = True Then
                UpdateMarginCursorPosition()
                ParentObsWin.RefreshMarginCursorInfo()
                DrawMarginCursors()
            Else
                ' With no drag active, hovering updates the position label and tooltip.
                MouseOverMouseMoveLabel(sender, e)
            End If

        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub OnPaintChart(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Chart1.Paint
        Dim DrawBrush As HatchBrush = Nothing
        Dim MP As Point

        Try
            ' The mouse position is read fresh here rather than taken from the last move event, so
            ' the overlay tracks the pointer at the moment of painting.
            MP = Chart1.PointToClient(Control.MousePosition)
            ChartAreaGraphics = e.Graphics

            ' The rubber band is drawn only when the mouse differs from the press point on both
            ' axes; a drag that is exactly horizontal or vertical shows no rectangle.
            If (ZoomModeZoomInDirection = True OrElse MagnifyChart = True) AndAlso (MP.X <> mMouseXDown) AndAlso (MP.Y <> mMouseYDown) Then
                DrawMarginCursors2(MP.X, MP.Y)
                DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Left)
                DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Right)
                DrawHorizontalSeriesBetweenMarginCursors()
                DrawBarChartForVerificationObjects()
                DrawBarChartForExcludedObjects()

            ElseIf CutLineMode = True Then
                DrawMouseOverCUtLine(MP.X, MP.Y)
                DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Left)
                DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Right)
                DrawHorizontalSeriesBetweenMarginCursors()
                DrawBarChartForVerificationObjects()
                DrawBarChartForExcludedObjects()

            ElseIf MoveMarginCursorMode = True AndAlso (MP.X <> mMouseXDown) AndAlso (MP.Y <> mMouseYDown) Then
                ' The cursor being dragged follows the mouse X during painting, and the vertical
                ' series then redraw at the new position.
                If MovingMarginCursor = MarginCursorPosition.Left Then
                    LeftMarginCursorJD = ValueFromPixelX(MP.X)
                End If
                If MovingMarginCursor = MarginCursorPosition.Right Then
                    RightMarginCursorJD = ValueFromPixelX(MP.X)
                End If

                DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Left)
                DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Right)
                DrawHorizontalSeriesBetweenMarginCursors()
                DrawBarChartForVerificationObjects()
                DrawBarChartForExcludedObjects()

            Else
                ' At rest the margin cursors are drawn only if both their toolbar button is
                ' checked and they have been placed.
                If LeftMarginCursorToolStripButton.Checked = True AndAlso LeftMarginCursorVisible = True Then
                    DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Left)
                End If
                If RightMarginCursorToolStripButton.Checked = True AndAlso RightMarginCursorVisible = True Then
                    DrawVerticalSeriesBetweenMarginCursors(MarginCursorPosition.Right)
                End If
                DrawHorizontalSeriesBetweenMarginCursors()
                DrawBarChartForVerificationObjects()
                DrawBarChartForExcludedObjects()
                CreateArrowsToHorizontalSeriesMarginCursors()
            End If

            SetHorizontalScrollBars_ChartPictureExtendedSize()
            ' Overlays are drawn with each paint, like the margin cursors (a refresh wipes them).
            DrawExtremumCursor()
            DrawModelFunctionAndResiduals()
            DrawLowessFit()
            For Each PFit As ObsWindow.PolyFit In ParentObsWin.PolyFits
                DrawPolyFit(PFit)
            Next
            ' Trend lines of the sets that show one, over each set's time range.
            For Each s As ObsSet In ParentObsWin.ObsSets
                ' LinearTrend returns three values. The line is drawn with Trend(2) and Trend(1) -
                ' Trend(2) * Trend(0), which is the zero-time value of a line through (Trend(0),
                ' Trend(1)) with slope Trend(2). For example {1000, 12, 0.001} gives 12 - 1 = 11.
                Dim Trend As Double() = If(s.LinearTrendLineIsVisible, ParentObsWin.LinearTrend(s), Nothing)
                If Not IsNothing(Trend) Then DrawTrendline(s.MinJD, s.MaxJD, Trend(2), Trend(1) - Trend(2) * Trend(0), 0)
            Next
            AddMarginCursorJDText()

        Catch ex As Exception
            LogException(ex, True)
        Finally
            ChartAreaGraphics = Nothing     ' e.Graphics is disposed after Paint; later draws create their own
        End Try
    End Sub

    Private Sub OnMouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            Me.Select()
            ' A double-click widens both visible spans to twice their size around the centre, the
            ' same step as a forward wheel turn, after the same check for unset axis limits.
            ParentObsWin.ZoomMode = True

            If Not ((ParentObsWin.GetXAxisMaxVisible() <> 0 OrElse ParentObsWin.GetYAxisMaxVisible() <> 0) AndAlso Not (Math.Abs(ParentObsWin.GetXAxisMaxVisible()) > 1.0E+102)) OrElse
                Math.Abs(ParentObsWin.GetYAxisMaxVisible()) > 1.0E+102 Then
                ParentObsWin.SetMagnification()
                ParentObsWin.ZoomMode = True
            End If


            Dim excludedBorderZoomOut As Double
            excludedBorderZoomOut = Math.Abs(ParentObsWin.GetXAxisMaxVisible() - ParentObsWin.GetXAxisMinVisible()) / 2
            Dim excludedBorderZoomOut2 As Double = Math.Abs(ParentObsWin.GetYAxisMaxVisible() - ParentObsWin.GetYAxisMinVisible()) / 2

            ParentObsWin.MagnifyChart(ParentObsWin.GetXAxisMinVisible() - excludedBorderZoomOut, ParentObsWin.GetXAxisMaxVisible() + excludedBorderZoomOut,
            ParentObsWin.GetYAxisMaxVisible() + excludedBorderZoomOut2, ParentObsWin.GetYAxisMinVisible() - excludedBorderZoomOut2)

            Call RedrawObsWin(True)

        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub ScrollDown_Btn_Click(sender As Object, e As EventArgs) Handles ScrollDown_Btn.Click
        ' The fallback argument describes a single left click at 0,0 with no wheel delta.
        ScrollDownButtonMouseClick(sender, If(TryCast(e, MouseEventArgs), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))   ' Mono's Click carries no mouse data
    End Sub

    Private Sub ScrollUp_Btn_Click(sender As Object, e As EventArgs) Handles ScrollUp_Btn.Click
        ScrollUpButtonMouseClick(sender, If(TryCast(e, MouseEventArgs), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))   ' Mono's Click carries no mouse data
    End Sub

    Private Sub ScrollRight_Btn_Click(sender As Object, e As EventArgs) Handles ScrollRight_Btn.Click
        ScrollRightButtonMouseClick(sender, If(TryCast(e, MouseEventArgs), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))   ' Mono's Click carries no mouse data
    End Sub

    Private Sub ScrollLeft_Btn_Click(sender As Object, e As EventArgs) Handles ScrollLeft_Btn.Click
        ScrollLeftButtonMouseClick(sender, If(TryCast(e, MouseEventArgs), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))   ' Mono's Click carries no mouse data
    End Sub

    Private Function PhotometricSystemSeriesExist() As Boolean
        ' True while any of the light-curve build flags is set; the hover label is skipped during
        ' a build.
        If AAVSOLCisBuilding = True OrElse ZTFLCisBuilding = True OrElse ASASLCisBuilding = True OrElse ASASSNLCisBuilding = True OrElse PanSTARRSLCisBuilding = True OrElse
            NSVSLCIsBuilding = True OrElse CSDR2LCIsBuilding = True OrElse Kepler1LCIsBuilding = True OrElse WASPLCisBuilding = True OrElse HIPLCisBuilding = True OrElse SMDR2LCisBuilding = True Then
            PhotometricSystemSeriesExist = True
            Exit Function
        End If

        PhotometricSystemSeriesExist = GaiaLCisBuilding
    End Function

    Private Sub MouseOverMouseMoveLabel(a As Object, b As MouseEventArgs)
        Dim CalculatedStringSize As Size
        Dim MouseTimeFromChart As Double
        Dim MouseBrightnessFromChart As Double
        Try
            ' The label is updated only when it is shown, no build is running, points exist and
            ' the X axis minimum is below 9.99e101 in size.
            If MouseLabel.Visible = False Then Exit Sub
            If PhotometricSystemSeriesExist() = True Then Exit Sub
            If ParentObsWin.GetPointsCount() < 1 Then Exit Sub 'No observations in this JD range. 
            If Math.Abs(ParentObsWin.GetXAxisMinVisible()) > 9.99E+101 Then Exit Sub

            ' Right of the data picture the crosshair gives way to the default cursor. The
            ' offset-picking modes keep whatever cursor they set.
            If b.X > DataPicture_Width Then
                If (MouseInTimeBrightnessOffsetMode_Start = False) AndAlso (MouseInTimeBrightnessOffsetMode_End = False) AndAlso (TimeBrightnessOffSetMode = False) Then
                    Cursor = Cursors.Default
                End If
                Exit Sub
            End If

            MouseOverXPosition = b.X
            MouseOverYPosition = b.Y
            If (MouseInTimeBrightnessOffsetMode_Start = False) AndAlso (MouseInTimeBrightnessOffsetMode_End = False) AndAlso (TimeBrightnessOffSetMode = False) Then
                Cursor = My.Forms.Belreno.BlackCrosshairCursor
            End If

            Dim n As HitTestResult
            Try
                n = Chart1.HitTest(b.X, b.Y)
            Catch ex As Exception
                Exit Sub
            End Try

            ' Over an observation the label shows the point's Tag in bold, in the point's marker
            ' colour, with white replaced by black. For some light-curve kinds the Tag is cut
            ' short and closed with "]".
            If n.ChartElementType = ChartElementType.DataPoint AndAlso n.Series.Name = ObsSeriesPlotted.Name Then
                MouseLabel.Font = New Font(MouseLabel.Font, FontStyle.Bold)
                MouseLabel.ForeColor = ObsSeriesPlotted.Points(n.PointIndex).MarkerColor
                If MouseLabel.ForeColor = Color.White Then MouseLabel.ForeColor = Color.Black

                MouseLabel.Text = CStr(ObsSeriesPlotted.Points(n.PointIndex).Tag)

                If ParentObsWin.IsDASCHLightCurve = True Then
                    Dim f() As String
                    Dim DaschTag As String
                    f = Split(MouseLabel.Text, ",")
                    ' Keeps only the first two comma fields, so a Tag with fewer than two
                    ' commas-separated fields throws and the Catch leaves the label as it was.
                    DaschTag = f(0) & "," & f(1) & "]"
                    MouseLabel.Text = DaschTag
                ElseIf ParentObsWin.IsASASSNLightCurve = True Then
                    Dim pPos As Integer
                    Dim ASASSNTag As String
                    pPos = InStr(MouseLabel.Text, TextConstants.cMouseOverradecTextQUOTE, CompareMethod.Text)
                    ' InStr is 1-based, so Left keeps text through the fifth character of the
                    ' marker; a marker at position 20 keeps 24 characters. If the marker is
                    ' missing, pPos is 0 and only the first 4 characters remain.
                    ASASSNTag = Strings.Left(MouseLabel.Text, pPos + 4) & "]"
                    MouseLabel.Text = ASASSNTag
                ElseIf ParentObsWin.IsPanSTARRSLightCurve() Then
                    Dim pPos As Integer
                    Dim PanSTARRSTag As String
                    pPos = InStr(MouseLabel.Text, TextConstants.cMouseOverradecTextNO, CompareMethod.Text)
                    ' Same cut with a different marker, keeping text through the marker's fourth
                    ' character.
                    PanSTARRSTag = Strings.Left(MouseLabel.Text, pPos + 3) & "]"
                    MouseLabel.Text = PanSTARRSTag
                End If

                MouseLabel.Refresh()

                ' The JD calculator parses the same text as the label, so the label must be final
                ' before this call.
                Call My.Forms.Belreno.UpdateJDcalculatorFromMouseLabel(MouseLabel.Text)

                ShowChartToolTip(CStr(ObsSeriesPlotted.Points(n.PointIndex).Tag), b.X, b.Y)

            ElseIf n.ChartElementType = ChartElementType.DataPoint AndAlso n.Series.Name = FlaggedObsSeriesPlotted.Name Then
                MouseLabel.Font = New Font(MouseLabel.Font, FontStyle.Bold)
                MouseLabel.ForeColor = FlaggedObsSeriesPlotted.Points(n.PointIndex).MarkerColor
                If MouseLabel.ForeColor = Color.White Then MouseLabel.ForeColor = Color.Black

                MouseLabel.Text = CStr(FlaggedObsSeriesPlotted.Points(n.PointIndex).Tag)

                MouseLabel.Refresh()

                Call My.Forms.Belreno.UpdateJDcalculatorFromMouseLabel(MouseLabel.Text)
                ShowChartToolTip(MouseLabel.Text, b.X, b.Y)

            Else

                HideChartToolTip()
                Dim mLeftMarginReal As Double = ParentObsWin.GetXAxisMinVisible()
                Dim mRightMarginReal As Double = ParentObsWin.GetXAxisMaxVisible()
                Dim UpperMarginMagnitude As Double
                UpperMarginMagnitude = ParentObsWin.GetYAxisMinVisible()
                Dim LowerMarginMagnitude As Double = ParentObsWin.GetYAxisMaxVisible()

                ' Away from points, pixel position maps linearly onto the visible ranges. X = 250
                ' on a 500-pixel picture showing 100 to 110 gives 105. Y = 100 of 400 over 10 to
                ' 14 gives a quarter of the range: 13 with ReverseYAxis, 11 without.
                Dim JDRange As Double = mRightMarginReal - mLeftMarginReal
                Dim MagTRange As Double = LowerMarginMagnitude - UpperMarginMagnitude

                MouseTimeFromChart = (b.X / DataPicture_Width) * JDRange
                MouseTimeFromChart = MouseTimeFromChart + mLeftMarginReal
                MouseBrightnessFromChart = (b.Y / DataPicture_Height) * MagTRange

                If ReverseYAxis = True Then
                    MouseBrightnessFromChart = LowerMarginMagnitude - MouseBrightnessFromChart
                Else
                    MouseBrightnessFromChart = MouseBrightnessFromChart + UpperMarginMagnitude
                End If

                MouseTimeFromChart = Math.Round(MouseTimeFromChart, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
                MouseBrightnessFromChart = Math.Round(MouseBrightnessFromChart, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits)

                MouseLabel.Text = PositionString(MouseTimeFromChart, MouseBrightnessFromChart)
                ' The font is replaced only when the style differs, so hovering over empty chart
                ' area does not allocate a new font on every move.
                If MouseLabel.Font.Style <> FontStyle.Regular Then MouseLabel.Font = New Font(MouseLabel.Font, FontStyle.Regular)
                MouseLabel.ForeColor = MouseLabelDefaultColor
            End If

            CalculatedStringSize = TextRenderer.MeasureText(MouseLabel.Text, MouseLabel.Font)
            ' The label is anchored to the bottom-right corner of the client area, 2 pixels in, so
            ' it grows leftward and upward as the text lengthens.
            MouseLabel.Left = ClientSize.Width - CalculatedStringSize.Width - 2
            MouseLabel.Top = ClientSize.Height - CalculatedStringSize.Height - 2

        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Function PositionString(a As Double, b As Double) As String
        ' Builds "[time sep brightness]" with the preference digit counts; ShowChartToolTip and
        ' the label both rely on this bracketed form.
        PositionString = "[" & FormatDecimals(a, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) & TextConstants.PositionSeparator & FormatDecimals(b, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits) & "]"
    End Function

    Private Sub DisplayRaDecOnInfoForm()
        Try
            If ObsWinInfoFormVisible = True Then Call ObsWinInfoForm.DisplayRaDec()
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub SetProperties()
        Try
            Dim ObsSeriesProperties As ObsSet

            ' Only the first typing-selected set is applied; with none selected nothing changes.
            ObsSeriesProperties = ParentObsWin.GetFirstTypingSelectedObsSet()
            If (IsNothing(ObsSeriesProperties)) Then
                Exit Sub
            End If

            PropagateObsSetChangesInOChart(ObsSeriesProperties)
            If ObsSetPropertiesFormVisible = True Then
                Call ObsSetPropertiesForm.UpdateControls(ObsSeriesProperties)
            End If

        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub ShowChartToolTip(stooltemp As String, ToolTipMouseX As Integer, ToolTipMouseY As Integer)
        Dim oToolTipContent As ToolTipContent
        Dim MesureLargesttooltip As String
        Dim StringSize As Size
        Dim NumberOfLines As Short
        Try

            ' One tooltip at a time: a new one opens only after HideChartToolTip has cleared
            ' myToolTipIsVisible.
            If HideObsInfoCallOut = True Then Exit Sub

            If ObservationToolTipAllowed = False Then Exit Sub
            If myToolTipIsVisible = True Then Exit Sub

            MesureLargesttooltip = ""
            NumberOfLines = 0
            ' The display text and its line count come back through the two variables initialised
            ' just above.
            Call ShowAllFieldsOfSelectedObservation(stooltemp, MesureLargesttooltip, NumberOfLines)

            If ParentObsWin.IsASASSNLightCurve = True Then
                pToolTip.SetToolTipOwner(My.Forms.Belreno.ActiveMdiChild, Me)

                pToolTip.ShowPointInfo(MesureLargesttooltip)

                ' pToolTip is a separate window, so the chart-relative mouse point is turned into
                ' a screen point by adding the form, chart and label offsets, the caption height
                ' and 2 scaled pixels.
                pToolTip.Location = New Point(ToolTipMouseX + Left + Chart1.Left + pToolTip.Label1.Left + ScaleX(2), ToolTipMouseY + Top + Chart1.Top + pToolTip.Label1.Top + SystemInformation.CaptionHeight + ScaleY(2))

                pToolTip.SetToolTipWinOnTop()

            ElseIf UseStandardToolTip() = True Then

                MyToolTipIsActive = True

                MyToolTip.AutomaticDelay = 0

                ' Near the bottom or right screen edge the plain rectangle style is used;
                ' elsewhere a balloon.
                If AdjustToolTipPositionToAvoidTaskBar(ToolTipMouseX, ToolTipMouseY) = True Then
                    MyToolTip.IsBalloon = False
                    MyToolTip.Active = True
                    MyToolTip.Show(MesureLargesttooltip, Chart1, ToolTipMouseX + ScaleX(2), ToolTipMouseY + ScaleY(2))
                Else
                    MyToolTip.IsBalloon = True
                    MyToolTip.Active = True
                    MyToolTip.Active = False
                    MyToolTip.Active = True
                    MyToolTip.Show(MesureLargesttooltip, Chart1, ToolTipMouseX + ScaleX(2), ToolTipMouseY + ScaleY(2))
                End If
            Else
                MyToolTipIsActive = False
                oToolTipContent = New ToolTipContent

                oToolTipContent.BackColor = Color.Transparent

                ' The custom content is sized by hand: 13 scaled pixels per line plus 5, so 4
                ' lines give 57 at unit scale. The width comes from the text measured as one line.
                oToolTipContent.label1.Height = NumberOfLines * ScaleY(13) + ScaleY(5)

                oToolTipContent.label1.Text = MesureLargesttooltip
                StringSize = TextRenderer.MeasureText(ConvertToolTipContentToSingleLine(MesureLargesttooltip), oToolTipContent.label1.Font)
                oToolTipContent.Width = StringSize.Width
                oToolTipContent.Height = oToolTipContent.label1.Height

                GaiaToolTip.Show(oToolTipContent, Chart1, ToolTipMouseX, ToolTipMouseY)

                ' KeyboardJammer is given the open tooltip through its shared fields while it is
                ' visible.
                KeyboardJammer.mToolTip = GaiaToolTip
                KeyboardJammer.mToolTipIsVisible = True

            End If

            ' The hover point at show time is stored so the timer can tell whether the mouse has
            ' since moved.
            ToolTipMouseXLastPosition = MouseOverXPosition
            ToolTipMouseYLastPosition = MouseOverYPosition

            myToolTipIsVisible = True
            myToolTipTimer.Interval = 20000
            myToolTipTimer.Start()
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub HideChartToolTip()
        Try
            ' The branch must match the one ShowChartToolTip took, which is why it tests the same
            ' light-curve check and MyToolTipIsActive.
            If ParentObsWin.IsASASSNLightCurve = True Then
                Call pToolTip.ClearToolTipReallocateMemory()
            ElseIf MyToolTipIsActive = True Then
                MyToolTip.Active = False
            Else
                GaiaToolTip.Hide()
            End If

            myToolTipIsVisible = False
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Function AdjustToolTipPositionToAvoidTaskBar(a As Integer, b As Integer) As Boolean
        Dim MousePositionA As System.Drawing.Point
        Dim ScreenHeight As Integer
        Dim BoundaryHeight As Integer
        Dim ScreenWidth As Integer
        Dim ScreenWidthInPrimaryMonitor As Integer
        Dim BoundaryWidth As Integer

        Try
            MousePositionA = Control.MousePosition

            ScreenHeight = Screen.PrimaryScreen.Bounds.Height
            ' Returns True in a band at the bottom or right of the screen, based on the screen
            ' mouse position. On a 1080-pixel primary height the band is CInt(170.0) = 170 pixels,
            ' so Y above 910 counts.
            BoundaryHeight = ScaleY(CInt(ScreenHeight * 0.1574074074074074))

            If MousePositionA.Y > ScreenHeight - BoundaryHeight Then
                Return True
            End If

            ScreenWidth = Screen.PrimaryScreen.Bounds.Width
            If Screen.AllScreens.Length > 1 Then
                ' When more than one screen exists, the second screen's width extends the right
                ' edge used for positions beyond the primary screen.
                ScreenWidthInPrimaryMonitor = Screen.AllScreens(1).Bounds.Width
            End If

            ' On a 1920-pixel primary width the band is 230 pixels, so X above 1690 counts on the
            ' primary screen.
            BoundaryWidth = ScaleX(CInt(ScreenWidth * 0.11979166666666667))

            If MousePositionA.X < ScreenWidth Then 'Primary Screen
                If MousePositionA.X > ScreenWidth - BoundaryWidth Then
                    Return True
                End If
            Else 'Secondary screen

                If MousePositionA.X > ScreenWidth + ScreenWidthInPrimaryMonitor - BoundaryWidth Then
                    Return True
                End If
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub OnMyToolTipTimerTicked(ByVal sender As Object, ByVal e As EventArgs) Handles myToolTipTimer.Tick
        Try
            ' While the mouse stays where the tooltip opened, the tooltip is kept and the timer
            ' fires again after another 20 seconds.
            If ToolTipMouseXLastPosition = MouseOverXPosition AndAlso ToolTipMouseYLastPosition = MouseOverYPosition Then Exit Sub

            HideChartToolTip()

            ' The KeyboardJammer flag is cleared only for the custom tooltip, the only path that
            ' set it.
            If MyToolTipIsActive = False Then KeyboardJammer.mToolTipIsVisible = False
            myToolTipTimer.Stop()
            myToolTipIsVisible = False
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.HandleCreated

        Try

            ' Installed when the window handle is created and removed in the HandleDestroyed
            ' handler below, so the hook's lifetime matches the window's.
            mKeyboardJammer = New KeyboardJammer

            KeyboardJammer.KeyboardHook()


        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As EventArgs) Handles Me.HandleDestroyed

        Try
            KeyboardJammer.UnhookKeyboard()


        Catch ex As Exception
            Return
        End Try
    End Sub

End Class
