Option Compare Text

Imports System.Math
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class ObsWindowForm
    Inherits System.Windows.Forms.Form

    Public Sub ShowTimeBrightnessOffsetFormForObsSetAtMouse()

        Try
            ' If no observation set is found for the current selection, no form is opened.
            Dim curObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

            If IsNothing(curObsSet) Then Exit Sub

            ' Only one offset form exists at a time. A second request brings the open one to the
            ' front.
            If TimeBrightnessOffSetFormVisible = True Then
                TimeBrightnessOffSetForm.BringToFront()
                Exit Sub
            End If

            TimeBrightnessOffSetForm = New TimeBrightnessOffsetForm()
            TimeBrightnessOffSetFormVisible = True

            TimeBrightnessOffSetForm.BindToObsWindowForm(Me, curObsSet)

            TimeBrightnessOffSetForm.Show()

            Call SetWindowPlacement(Me, TimeBrightnessOffSetForm, eWindowPlacementMethod.cTopRightPlacement)

            PropagateObsSetChangesInOChart(curObsSet)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Show the Time / Brightness Offset form for Add a new item
    ''' </summary>
    Public Sub ShowTimeBrightnessOffsetForm()

        Try

            If TimeBrightnessOffSetFormVisible = True Then
                TimeBrightnessOffSetForm.BringToFront()
                Exit Sub
            End If

            TimeBrightnessOffSetForm = New TimeBrightnessOffsetForm()
            TimeBrightnessOffSetFormVisible = True

            ' Passing Nothing opens the form with no observation set.
            TimeBrightnessOffSetForm.BindToObsWindowForm(Me, Nothing)

            TimeBrightnessOffSetForm.Show()

            Call SetWindowPlacement(Me, TimeBrightnessOffSetForm, eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub RedrawAndActivate()

        ParentObsWin.RedrawAndActivate()

    End Sub

    Private Sub InitializeChart()

        Try

            Me.Controls.Add(Chart1)

            Me.BackColor = ChartBackColor
            TitleLabel.Font = ChartTitleFont


            'https://docs.microsoft.com/en-us/dotnet/api/system.windows.forms.datavisualization.charting.datapointcollectioneditor?view=netframework-4.8
            'https://www.aspsnippets.com/Articles/MS-Chart-The-data-series-is-missing-X-value-data-points-do-not-have-X-values-and-were-assigned-indexes.aspx

            Chart1.BackColor = ChartBackColor

            ' The area must exist before MainChartArea is taken from index 0, and SetupChartXAxis/SetupChartYAxis configure MainChartArea,
            ' so they must come after.
            Chart1.ChartAreas.Add(New ChartArea())

            MainChartArea = Chart1.ChartAreas(0)
            With MainChartArea
                .BackColor = Color.White
                .BorderWidth = 1
                .BorderDashStyle = ChartDashStyle.Solid
                .BorderColor = Color.Black
                ' Turning Auto off makes the percentages below fixed. A width of 99 leaves 1% free
                ' on the right.
                .Position.Auto = False
                .Position.X = 0.0F
                .Position.Y = 0.0F
                .Position.Width = 99.0F
                .Position.Height = 100.0F
                ' The inner plot fills the whole area, so the chart reserves no room for axis
                ' labels.
                .InnerPlotPosition = New ElementPosition(0.0F, 0.0F, 100.0F, 100.0F)
            End With

            Call SetupChartXAxis()

            Call SetupChartYAxis()

            'Axes labels
            YAxisTitleLabel.RotationAngle = 270
            YAxisTitleLabel.QuadrantMode = True
            YAxisTitleLabel.Font = New System.Drawing.Font(d.qen, 8.25!, FontStyle.Regular, GraphicsUnit.Point)
            YAxisTitleLabel.ForeColor = Color.Black
            YAxisTitleLabel.Size = New Size(20, YAxisTitleHeight)
            YAxisTitleLabel.Location = New System.Drawing.Point(1, 1)
            YAxisTitleLabel.Text = ""
            YAxisTitleLabel.Left = ScaleX(1)
            ' This centres the label vertically. For example, with a client height of 400, a width
            ' of 20 and YAxisTitleHeight of 100, Top = 200 - 10 - 50 = 140.
            YAxisTitleLabel.Top = ClientSize.Height / 2 - YAxisTitleLabel.Width / 2 - YAxisTitleHeight / 2
            Me.Controls.Add(YAxisTitleLabel)

            'instantiate label arrays
            For i As Short = 0 To 19
                LeftAxisLabels(i) = New Label()
                Me.Controls.Add(LeftAxisLabels(i))
                BottomAxisLabels(i) = New Label()
                Me.Controls.Add(BottomAxisLabels(i))
            Next

            'Define Chart types and name
            Call AddGridSeries(GridSeriesIndex)                 'Grid
            Call AddThickErrorBarSeries(1)                    'Thick Error Bars
            Call AddObservationsSeries(2)                    '.mes # results
            Call AddThinErrorBarSeries(3)                    'Thin Error Bars
            Call AddManualStarSeries(4)                    'Manual # Results (*) (display object magnitude with tags)
            Call AddManualCircleSeries(5)                    'Manual # Results (o) for display of the measured magnitudes tagged with seasonal information for the Manual Mode.

        Catch ex As Exception
            Call LogException(ex, False)

        End Try

    End Sub

    Private Sub AddObservationsSeries(ByVal SeriesIndex As Short)

        Try

            Chart1.Series.Add(New Series)
            ObservationsSeries = Chart1.Series(SeriesIndex) 'Observations
            With ObservationsSeries
                .ChartType = SeriesChartType.Point
                .MarkerStyle = MarkerStyle.Circle
                .MarkerColor = Color.Black
                .MarkerSize = 5
                .Name = d.qep
            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddManualStarSeries(ByVal SeriesIndex As Short)

        Try

            Chart1.Series.Add(New Series)
            ManualStarSeries = Chart1.Series(SeriesIndex)          '(*) for display of the measured magnitudes tagged with seasonal information for the Manual Mode.
            With ManualStarSeries
                .ChartType = SeriesChartType.Point
                .MarkerStyle = MarkerStyle.Star10
                .MarkerColor = Color.Yellow
                .MarkerBorderColor = Color.Black
                .MarkerSize = 5
                .Name = d.qer
            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddManualCircleSeries(ByVal SeriesIndex As Short)

        Try

            Chart1.Series.Add(New Series)
            ManualCircleSeries = Chart1.Series(SeriesIndex)          '(o) for display of the measured magnitudes tagged with seasonal information for the Manual Mode.
            With ManualCircleSeries
                .ChartType = SeriesChartType.Point
                .MarkerStyle = MarkerStyle.Circle
                .MarkerColor = Color.Black
                .MarkerBorderColor = Color.Black
                .MarkerSize = 5
                .Name = d.qet
            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddThinErrorBarSeries(ByVal SeriesIndex As Short)

        Try

            Chart1.Series.Add(New Series)
            ThinErrorBarSeries = Chart1.Series(SeriesIndex)          'Thin Error Bars
            With ThinErrorBarSeries
                .ChartType = SeriesChartType.ErrorBar
                .Color = Color.LightGray
                .Name = d.qev
                .SetCustomProperty(d.qex, 8)
            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddThickErrorBarSeries(ByVal SeriesIndex As Short)

        Try

            Chart1.Series.Add(New Series)
            ThickErrorBarSeries = Chart1.Series(SeriesIndex)          'Thick Error Bars
            With ThickErrorBarSeries
                .ChartType = SeriesChartType.ErrorBar
                .Color = Color.LightGray
                .Name = d.qez
                .SetCustomProperty(d.qfb, 8)
            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddGridSeries(ByVal SeriesIndex As Short)

        Try

            Chart1.Series.Add(New Series)
            GridSeries = Chart1.Series(SeriesIndex) 'Gridlines 
            With GridSeries
                .ChartType = SeriesChartType.Line
                .Color = GridColor
                .BorderDashStyle = GridLineStyle
                .BorderWidth = GridLineWidth
                .Name = d.qfd
            End With

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ApplyGridSettings()

        ' This reapplies the current grid settings to the existing series without adding a new
        ' one.
        With Chart1.Series(GridSeriesIndex) 'Gridlines
            .Color = GridColor
            .BorderDashStyle = GridLineStyle
            .BorderWidth = GridLineWidth
        End With

    End Sub

    Private Sub SetupChartXAxis()

        Try
            With MainChartArea.AxisX
                .Enabled = AxisEnabled.Auto
                .MajorGrid.Enabled = False
                .MajorTickMark.Enabled = False
                .IsReversed = False
            End With

            XAxisTitleLabel.Text = ""

        Catch ex As Exception
            Call LogException(ex, False)
        End Try

    End Sub

    Private Sub SetupChartYAxis()

        Try

            With MainChartArea.AxisY
                .IsReversed = True
                .Enabled = AxisEnabled.Auto
                .MajorGrid.Enabled = False
                .MajorTickMark.Enabled = False
            End With

        Catch ex As Exception
            Call LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Set obs graph chart area settings and draw the data
    ''' It must be called from the point that changes the limits
    ''' </summary>
    ''' <param name="SkipSetFormDimensions"></param>
    Public Sub DrawChart(Optional ByVal SkipSetFormDimensions As Boolean = False)

        If PreventRedraw = True Then Exit Sub

        Try
            ' This call acts as a probe. If the parent window is not ready it throws, and the
            ' redraw is skipped before set_wait_cursor(True).
            Call ParentObsWin.GetObsSetsCount()
        Catch ex As Exception
            Exit Sub
        End Try

        Try

            ' set_wait_cursor(True) is paired with set_wait_cursor(False) both at the end and in the Catch, so the flag is
            ' reset even when drawing fails.
            Call set_wait_cursor(True)

            Call PrepareChartUpdate()

            ' When skipped, the DataPicture size from the previous call is kept.
            If SkipSetFormDimensions = False Then Call SetDataPictureBounds()

            ' Axis limits are set before AxisLimitsAreValid tests them and before anything is drawn with
            ' PixelFromValueX/PixelFromValueY.
            Call SetAxisLimits()

            ' Series and GDI drawing run only when AxisLimitsAreValid accepts the limits. The steps after the If
            ' run in every case.
            If AxisLimitsAreValid() = True Then
                Call CleanPlottedDataPicture()
                Call ApplyGridSettings()
                Call DrawMagnitudes()
                Call DrawExtremumCursor()
                Call DrawModelFunctionAndResiduals()
                Call DrawLowessAndCursorText()

                Chart1.Refresh()

                Call DrawBorderRectangle()
                Call DrawMarginCursors()
                Call DrawRHAxis()
            End If

            Call LeftAxisCalibration()
            Call BottomAxisCalibration()

            If AAVSOContributorsFormVisible = True Then
                Me.AAVSOContributorsForm.Form_Update()
            End If

            Call OrganizeAxisTitleLabels()
            Call PositionTitleLabel()

            Call set_wait_cursor(False)

        Catch ex As Exception
            Call set_wait_cursor(False)
            Call LogException(ex, False)
        End Try

    End Sub

    Private Function AxisLimitsAreValid() As Boolean

        Dim YMin, YMax As Double
        Dim XMin, XMax As Double
        Try
            XMin = ParentObsWin.GetXAxisMinVisible() 'Limits for Min,Max JD
            XMax = ParentObsWin.GetXAxisMaxVisible()
            YMin = ParentObsWin.GetYAxisMinVisible() 'Limits for Min,Max Magnitude
            YMax = ParentObsWin.GetYAxisMaxVisible()

            ' Limits beyond these magnitudes are taken as unset, so nothing is drawn.
            If XMin > 9.99e101 OrElse XMax < -9.99e101 Then Return False
            If YMin > 9.99e101 OrElse YMax < -9.99e101 Then Return False

            ' Equal limits would give an axis of zero width.
            If XMin = XMax OrElse YMin = YMax Then Return False

            If Double.IsInfinity(Abs(XMin)) OrElse Double.IsInfinity(Abs(XMax)) OrElse Double.IsInfinity(Abs(YMin)) Then Return False
            If Double.IsInfinity(Abs(YMax)) Then Return False

            If Double.IsNaN(XMax) OrElse Double.IsNaN(XMin) OrElse Double.IsNaN(YMax) Then Return False
            If Double.IsNaN(YMin) Then Return False

            ' Returns True only when all four limits are finite and each pair differs. Any
            ' exception returns False.
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' This procedure computes the position and size of the data plotting area
    ''' </summary>
    Private Sub SetDataPictureBounds()

        Try
            ' This probe exits early if the label arrays have not been filled yet by InitializeChart.
            Dim cDummy As Integer = LeftAxisLabels(0).Height
        Catch ex As Exception
            Exit Sub
        End Try

        Try

            If IsNothing(LeftAxisLabels) = True Then Exit Sub

            DataPicture_Left = PlotLeftMargin
            DataPicture_Top = ScaleY(1)

            ' This measures one line of text in the default label font. Its height is reserved at
            ' the bottom, together with MouseLabel and two 2 px gaps.
            Dim MeasureString As New Label With {.Text = "foo"}
            Dim sz As Size = TextRenderer.MeasureText(MeasureString.Text, MeasureString.Font)
            MeasureString.Dispose()

            DataPicture_Width = ClientSize.Width - DataPicture_Left
            DataPicture_Height = ClientSize.Height - DataPicture_Top - MouseLabel.Height - 2 - 2 - sz.Height

            ' The title and toolstrip stack above the plot. Top moves down by the same amount that
            ' height shrinks, so the bottom edge stays fixed. For example, with a visible 25 px
            ' toolstrip and no title, top grows by 27 and height drops by 27.
            If TitleLabel.Visible = True AndAlso TitleLabel.Text <> "" Then
                If ToolStrip1.Visible = True Then
                    DataPicture_Top += (TitleLabel.Height + ToolStrip1.Height + 2)
                    DataPicture_Height -= (TitleLabel.Height + ToolStrip1.Height + 2)
                Else
                    DataPicture_Top += (TitleLabel.Height + 2)
                    DataPicture_Height -= (TitleLabel.Height + 2)
                End If
            Else
                If ToolStrip1.Visible = True Then
                    DataPicture_Top += (ToolStrip1.Height + 2)
                    DataPicture_Height -= (ToolStrip1.Height + 2)
                Else
                    DataPicture_Top += ScaleY(10)
                    DataPicture_Height -= ScaleY(10)
                End If
            End If

        Catch ex As Exception
            Call LogException(ex, False)
        End Try

    End Sub

    Private Sub SetAxisLimits()

        Try

            Dim XMin, XMax As Double
            Dim YMin, YMax As Double

            XMin = ParentObsWin.GetXAxisMinVisible() 'Limits for Min,Max JD
            XMax = ParentObsWin.GetXAxisMaxVisible()
            YMin = ParentObsWin.GetYAxisMinVisible() 'Limits for Min,Max Magnitude
            YMax = ParentObsWin.GetYAxisMaxVisible()

            With MainChartArea.AxisX
                .Minimum = XMin
                .Maximum = XMax
            End With

            With MainChartArea.AxisY
                .Minimum = YMin
                .Maximum = YMax
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Data Plotting is done in this procedure.
    ''' </summary>
    Private Sub DrawLowessAndCursorText()

        Try

            ' The LOWESS arrays are updated here, before DrawLowessFit reads them.
            ParentObsWin.UpdateLowessFit() 'Update Lowess Smooth Array

            ParentObsWin.FindLowessOutliers()

            ParentObsWin.DeactivateLowessOutliers()

            Call DrawLowessFit() 'Draw LOWESS Smooth

            Call AddMarginCursorJDText() ' Last to draw

        Catch ex As Exception

        End Try

    End Sub

    Private Sub DrawLowessFit()

        If ParentObsWin.Lowess_FitIsVisible = False Then Exit Sub

        Try

            ' The Graphics object is created once from Chart1 and reused by the other drawing
            ' routines.
            If IsNothing(ChartAreaGraphics) = True Then
                ChartAreaGraphics = Chart1.CreateGraphics()
                If IsNothing(ChartAreaGraphics) = True Then Exit Sub
            End If

            ' The VB bound makes each array Count + 1 long, but the loop below fills only Count -
            ' 1 entries. For example, with Count = 50, 51 slots are made and 49 are filled, then
            ' trimmed to 49.
            Dim LowessPoints(ParentObsWin.Lowess_Ysmoothed.Count) As Point

            Dim EnvelopUpPoints(ParentObsWin.Lowess_Ysmoothed.Count) As Point

            Dim EnvelopDownPoints(ParentObsWin.Lowess_Ysmoothed.Count) As Point

            Dim LowessPen As Pen = New Pen(Color.FromName(My.Forms.Belreno.PM.LCWB.LowessColorName), My.Forms.Belreno.PM.LCWB.LowessCurveSize)
            LowessPen.DashStyle = Drawing2D.DashStyle.Solid

            Dim StdDevPen As Pen = New Pen(Color.FromName(My.Forms.Belreno.PM.LCWB.LowessColorName), 1)
            StdDevPen.DashStyle = Drawing2D.DashStyle.Dash

            Try
                ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Catch ex As Exception
            End Try

            Dim aCount As Long = 0

            ' Source index 0 is skipped, and each source point i goes to slot i - 1, so the arrays
            ' stay packed from slot 0.
            For i = 1 To (ParentObsWin.Lowess_Ysmoothed.Count - 1)

                LowessPoints(i - 1).X = PixelFromValueX(ParentObsWin.Lowess_X(i))
                LowessPoints(i - 1).Y = PixelFromValueY(ParentObsWin.Lowess_Ysmoothed(i))

                EnvelopDownPoints(i - 1).X = LowessPoints(i - 1).X
                ' The envelope is the smoothed value minus and plus EnvelopeStdDev in magnitude,
                ' mapped by PixelFromValueY.
                EnvelopDownPoints(i - 1).Y = PixelFromValueY(ParentObsWin.Lowess_Ysmoothed(i) - ParentObsWin.Lowess_Parameters.EnvelopeStdDev)

                EnvelopUpPoints(i - 1).X = LowessPoints(i - 1).X
                EnvelopUpPoints(i - 1).Y = PixelFromValueY(ParentObsWin.Lowess_Ysmoothed(i) + ParentObsWin.Lowess_Parameters.EnvelopeStdDev)

                aCount += 1

            Next

            ' With Count of 1 or less, aCount is 0 and the arrays become empty. DrawLines needs at
            ' least two points, so the exception is passed to LogException.
            ReDim Preserve LowessPoints(aCount - 1)
            ReDim Preserve EnvelopDownPoints(aCount - 1)
            ReDim Preserve EnvelopUpPoints(aCount - 1)

            Dim R As Region

            ' The clip uses Chart1 coordinates from (0,0) at DataPicture size. If setting the clip
            ' fails, drawing goes on unclipped.
            R = New Region(New Rectangle(0, 0, DataPicture_Width, DataPicture_Height))
            Try
                ChartAreaGraphics.SetClip(R, Drawing2D.CombineMode.Replace)
            Catch ex As Exception
            End Try
            R.Dispose()

            Try
                ChartAreaGraphics.DrawLines(LowessPen, LowessPoints)

                'Now drawing the +/-  Std Dev lines

                ChartAreaGraphics.DrawLines(StdDevPen, EnvelopDownPoints)

                ChartAreaGraphics.DrawLines(StdDevPen, EnvelopUpPoints)
            Finally
                LowessPen.Dispose()

                StdDevPen.Dispose()
            End Try

        Catch ex As Exception
            Call LogException(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Draw Model Function in the Chart Control
    ''' </summary>
    Private Sub DrawModelFunctionAndResiduals()

        Call DrawModelFunction()

        Call DrawResiduals()

    End Sub

    Public Sub DrawModelFunction()

        Try

            If IsNothing(ModelFunctionX) = True Then Exit Sub

            If IsNothing(ChartAreaGraphics) = True Then
                ChartAreaGraphics = Chart1.CreateGraphics()
                If IsNothing(ChartAreaGraphics) = True Then Exit Sub
            End If

            ' Both the first and last model points are left out. For example, with ModelFunctionX.Count =
            ' 10, points 1 to 8 fill slots 0 to 7.
            Dim aModelFunctionPoints(ModelFunctionX.Count - 2) As Point

            Dim aModelFunctionPen As Pen = New Pen(ModelFunctionColor, ModelFunctionLineWidth)
            aModelFunctionPen.DashStyle = ConvertDashStyle(ModelFunctionLineStyle)

            Try
                ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Catch ex As Exception
            End Try

            Dim aCount As Long = 0

            ' ModelFunctionY is read at the same indices as ModelFunctionX, so it must hold at least as many values.
            For i = 1 To (ModelFunctionX.Count - 2)

                aModelFunctionPoints(i - 1).X = PixelFromValueX(ModelFunctionX(i))
                aModelFunctionPoints(i - 1).Y = PixelFromValueY(ModelFunctionY(i))

                aCount += 1

            Next

            ReDim Preserve aModelFunctionPoints(aCount - 1)

            Dim R As Region

            R = New Region(New Rectangle(0, 0, DataPicture_Width, DataPicture_Height))
            Try
                ChartAreaGraphics.SetClip(R, Drawing2D.CombineMode.Replace)
            Catch ex As Exception
            End Try
            R.Dispose()

            Try
                ChartAreaGraphics.DrawLines(aModelFunctionPen, aModelFunctionPoints)
            Finally
                aModelFunctionPen.Dispose()
            End Try

        Catch ex As Exception
            Call LogException(ex, True)
        End Try

    End Sub

    Public Sub SetModelFunctionPoints(ByVal x() As Double, ByVal y() As Double)

        ' The arrays are kept as given, and DrawResiduals reads ResidualY at each index of ResidualX.
        ModelFunctionX = x
        ModelFunctionY = y

        ParentObsWin.RedrawAndActivate()

    End Sub


    Public Sub ClearModelFunctionPoints()

        ' With both set to Nothing, DrawModelFunction exits without drawing.
        ModelFunctionX = Nothing
        ModelFunctionY = Nothing

        ParentObsWin.RedrawAndActivate()

    End Sub

    ''' <summary>
    ''' Draw Horizontal Residuals in the Chart Control
    ''' </summary>
    Public Sub DrawResiduals()

        Try

            If IsNothing(ResidualX) = True Then Exit Sub

            If IsNothing(ChartAreaGraphics) = True Then
                ChartAreaGraphics = Chart1.CreateGraphics()
                If IsNothing(ChartAreaGraphics) = True Then Exit Sub
            End If

            Dim XMin As Double = ParentObsWin.GetXAxisMinVisible()
            Dim XMax As Double = ParentObsWin.GetXAxisMaxVisible()
            Dim YMin As Double = ParentObsWin.GetYAxisMinVisible()
            Dim YMax As Double = ParentObsWin.GetYAxisMaxVisible()

            Dim aResidualsDotSize As Integer
            ' The user's dot size takes priority over the residual line width.
            If My.Forms.Belreno.PM.MainLevel.UseDotSize = True Then
                aResidualsDotSize = My.Forms.Belreno.PM.MainLevel.DotSize 'To emphasize the W/R or the significance of each point concerning the Time Series
            Else
                aResidualsDotSize = ResidualsLineWidth
            End If

            Dim aBorderColor As Color
            If My.Forms.Belreno.PM.MainLevel.BrightnessBlackBorder = True Then
                aBorderColor = Color.Black
            Else
                aBorderColor = ResidualsColor
            End If
            For i = 0 To ResidualX.Count - 1
                ' Only points inside the current limits are added. They become chart points in
                ' ManualCircleSeries, not GDI drawing.
                If Base.IsPointInRectangle(ResidualX(i), ResidualY(i), XMin, XMax, YMin, YMax) = True Then
                    ManualCircleSeries.Points.AddXY(ResidualX(i), ResidualY(i))
                    ManualCircleSeries.Points(ManualCircleSeries.Points.Count - 1).MarkerBorderColor = aBorderColor
                    ManualCircleSeries.Points(ManualCircleSeries.Points.Count - 1).MarkerColor = ResidualsColor
                    ManualCircleSeries.Points(ManualCircleSeries.Points.Count - 1).MarkerSize = aResidualsDotSize
                    ManualCircleSeries.Points(ManualCircleSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Circle
                    ManualCircleSeries.Points(ManualCircleSeries.Points.Count - 1).Tag = "" 'for select by curve
                End If
            Next

        Catch ex As Exception
            Call LogException(ex, True)
        End Try

    End Sub

    Public Sub SetResidualPoints(ByVal x() As Double, ByVal y() As Double)

        ' DrawResiduals reads ResidualY at each index of ResidualX, so y must be at least as long as x.
        ResidualX = x
        ResidualY = y

        ParentObsWin.RedrawAndActivate()

    End Sub

    Public Sub ClearResidualPoints()

        ' With both set to Nothing, DrawResiduals adds no residual points.
        ResidualX = Nothing
        ResidualY = Nothing

        ParentObsWin.RedrawAndActivate()

    End Sub

    ''' <summary>
    ''' Draw Trendlines in the Chart Control
    ''' </summary>
    ''' <param name="JDMin"></param>
    ''' <param name="JDMax"></param>
    ''' <param name="a">Slope of Trendline</param>
    ''' <param name="b">Constant of Trendline</param>
    ''' <param name="xTrunc"></param>
    Public Sub DrawTrendline(ByVal JDMin As Double, ByVal JDMax As Double, _
              ByVal a As Double, ByVal b As Double, ByVal xTrunc As Integer)

        Try

            ' Unlike DrawModelFunction and DrawResiduals, this method does not create ChartAreaGraphics. It draws
            ' nothing until one of them has run.
            If IsNothing(ChartAreaGraphics) = True Then Exit Sub

            If Double.IsNaN(a) OrElse Double.IsNaN(b) Then Exit Sub

            Dim aTrendLinePen As Pen = New Pen(TrendlineColor, TrendlineLineWidth)
            aTrendLinePen.DashStyle = ConvertDashStyle(TrendlineLineStyle)

            ' y = a * (x - xTrunc) + b, so b is the value at x = xTrunc. For example, with a =
            ' 0.01, b = 12 and xTrunc = 2450000, JD 2450010 gives 12.1.
            ChartAreaGraphics.DrawLine(aTrendLinePen, New Point(PixelFromValueX(JDMin), PixelFromValueY(a * (JDMin - xTrunc) + b)), New Point(PixelFromValueX(JDMax), PixelFromValueY(a * (JDMax - xTrunc) + b)))

            aTrendLinePen.Dispose()

        Catch ex As Exception
            Call LogException(ex, True)
        End Try

    End Sub

    Public Sub DrawPolyFit(ByVal PFit As ObsWindow.PolyFit)

        Try

            If IsNothing(ChartAreaGraphics) = True Then Exit Sub
            If PFit.IsVisible = False Then Exit Sub

            ' This is half the on-screen pixel span between the active JD limits.
            Dim aScreenScale As Double = (PixelFromValueX(PFit.JDActiveMax) - PixelFromValueX(PFit.JDActiveMin)) / 2
            ' This step, in JD, equals two pixels on screen. For example, a span of 10 days across
            ' 500 px gives a scale of 250 and a step of 0.04, so about 250 segments are drawn.
            Dim aScreenCount = (PFit.JDActiveMax - PFit.JDActiveMin) / aScreenScale

            Dim PFPolynomial As PolynomialFit

            PFPolynomial = New PolynomialFit

            Dim PointA As Point = New Point
            Dim PointB As Point = New Point

            Dim PfitPen As Pen = New Pen(Color.FromName(PFit.CurveColorName), PFit.CurveSize)

            Dim aFirst = True
            Dim aTwo = False

            Try
                ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Catch ex As Exception
            End Try

            ' The first value only seeds PointA and the second draws the first segment. After
            ' that, each step slides B into A and draws one more segment.
            For i = PFit.JDActiveMin To PFit.JDActiveMax Step aScreenCount

                ' The polynomial is evaluated at the offset from JD0, not at the raw JD.
                Dim YValue = PFPolynomial.Polynomial(PFit.Coef, i - PFit.JD0)

                If aFirst = True Then

                    PointA.X = PixelFromValueX(i)
                    PointA.Y = PixelFromValueY(YValue)
                    aFirst = False
                    aTwo = True

                Else
                    If aTwo = True Then

                        PointB.X = PixelFromValueX(i)
                        PointB.Y = PixelFromValueY(YValue)
                        aTwo = False

                        ChartAreaGraphics.DrawLine(PfitPen, PointA, PointB)

                    Else
                        PointA.X = PointB.X
                        PointA.Y = PointB.Y
                        PointB.X = PixelFromValueX(i)
                        PointB.Y = PixelFromValueY(YValue)
                        ChartAreaGraphics.DrawLine(PfitPen, PointA, PointB)
                    End If
                End If

            Next

            PfitPen.Dispose()

        Catch ex As Exception
            Call LogException(ex, True)
        End Try

    End Sub

End Class
