Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class ObsWindowForm
    Inherits System.Windows.Forms.Form

#Region "State"

    Public LoadLayoutOngoing As Boolean
    Dim IsResizingProgrammatically As Boolean
    Dim IsThisObsWinMaximizedBecauseMainFormisMaximized As Boolean
    Dim IsThisObsWinMinimizedBecauseMainFormisMinimized As Boolean
    Public NormalModeWidth As Integer
    Public NormalModeHeight As Integer
    Public NormalModeLeft As Integer
    Public NormalModeTop As Integer

    Dim RightClickToolTipAllowed As Boolean = True
    Dim EnableSplitMultiObsSet As Boolean
    Dim SplitMultiObsSet As ObsSet
    Dim ZoomToolTipHasBeenDisplayed As Boolean

    ' Chart parts built by InitializeChart: background, title font, Y-title height, left margin of the plot
    Dim ChartBackColor As Color = Color.White
    Dim ChartTitleFont As New Drawing.Font(defaultTextFontName, 12, FontStyle.Bold)
    Dim YAxisTitleHeight As Integer = Base.ScaleY(100)
    Dim PlotLeftMargin As Integer = Base.ScaleX(60)
    Const GridSeriesIndex As Short = 0
    Dim ObservationsSeries, ManualStarSeries, ThinErrorBarSeries, ManualCircleSeries, ThickErrorBarSeries As Series
    ' Model function (ModelFunctionX, ModelFunctionY) and residual (ResidualX, ResidualY) points
    Dim ModelFunctionX, ModelFunctionY, ResidualX, ResidualY As Double()

    Const MainSeparatorString As String = " ("
    Const TabulationString As String = vbTab
    ' Colour of fainter-than points of LP report sets: scheme of the marker colours, key Gray
    Shared ReadOnly GR_C_LABEL09 As String = cCaptions.AddObsSetForm_ColorType_MagDotColor
    Const GR_C_LABEL10 As String = "Gray"
    Const MouseLabelPrompt As String = "Enter the text of the title:"
    Const MouseLabelPromptTitle As String = "Title"
    Const XAxisLabelPrompt As String = "Enter the title of the time axis:"
    Const XAxisLabelPromptTitle As String = "Time axis"
    Const YAxisLabelPrompt As String = "Enter the title of the brightness axis:"
    Const YAxisLabelPromptTitle As String = "Brightness axis"
    Const defaultXAxisTitleString As String = msg0176
    Const defaultYAxisTitleString As String = msg0177

    Private Shared ReadOnly Property defaultTextFontName As String
        Get
            Return SystemFonts.DefaultFont.FontFamily.Name
        End Get
    End Property

    ' Position of the pointer on the chart when the context menu was opened
    Private ReadOnly Property MousePositionX As Integer
        Get
            Return MouseXLastPosition
        End Get
    End Property

    Private ReadOnly Property MousePositionY As Integer
        Get
            Return MouseYLastPosition
        End Get
    End Property

#End Region

#Region "Called by the program"

    Public Sub RefreshObsSetGrid()
        Try
            If ObsWinInfoFormVisible Then ObsWinInfoForm.UpdateInfo()
            If ObsWinTextualViewFormVisible Then ObsWinTextualViewForm.CreateDataSource(Me)
            If AAVSOContributorsFormVisible Then AAVSOContributorsForm.Form_Update()
            If ObsSetPropertiesFormVisible Then ObsSetPropertiesForm.UpdateControls(MostRecentActiveObsSet)
            CalculateTotalObservations_ToolStripStatusLabel(False)
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the windows whose results depend on this window's data (period analyses, workbench,
    ''' period method), after the data were changed.
    ''' </summary>
    Public Sub ClearDependentWindows()
        Try
            If LCWBFormVisible Then LCWBForm.Close()
            If PeriodMethodFormVisible Then PeriodMethodForm.Close()
            For Each f As Form In My.Forms.Belreno.MdiChildren
                If TypeOf f Is PerWindowForm AndAlso CType(f, PerWindowForm).ParentObsWin Is ParentObsWin Then f.Close()
            Next
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Public Sub SetTimeText()
        If XAxisTitleLabelPrefix.Length = 0 Then XAxisTitleLabelPrefix = defaultXAxisTitleString
        Call OrganizeAxisScalesLabels(ParentObsWin.GetXAxisMinVisible, ParentObsWin.GetXAxisMaxVisible)
    End Sub

    ''' <summary>
    ''' Picture of the light curve with its title, axis titles and scale labels: the client area
    ''' below the tool strip, without the mouse label, framed by a black line as the period
    ''' window's. It is composed from the child controls (a form's DrawToBitmap leaves them out
    ''' under Mono), lowest in the z-order first.
    ''' </summary>
    Public Function GetObsWinDataBitmap() As Bitmap
        Dim Top As Integer = If(ToolStrip1.Visible, ToolStrip1.Height, 0)
        Dim bmp As New Bitmap(Math.Max(ClientSize.Width, 1), Math.Max(ClientSize.Height - Top, 1))
        Using G As Graphics = Graphics.FromImage(bmp)
            G.Clear(BackColor)
            For i As Integer = Controls.Count - 1 To 0 Step -1
                Dim Ctl As Control = Controls(i)
                If Ctl.Visible AndAlso Ctl IsNot ToolStrip1 AndAlso Ctl IsNot MouseLabel Then Ctl.DrawToBitmap(bmp, New Rectangle(Ctl.Left, Ctl.Top - Top, Ctl.Width, Ctl.Height))
            Next
            G.DrawRectangle(Pens.Black, 0, 0, bmp.Width - 1, bmp.Height - 1)
        End Using
        Return bmp
    End Function

    Public Sub ShowAll(Optional ByVal Redraw As Boolean = True)
        ParentObsWin.ZoomMode = False
        ParentObsWin.RescaleXAndYAxes()
        If Redraw Then RedrawObsWin(True)
    End Sub

    Public Sub OptimizeScale()
        ParentObsWin.RescaleYAxis()
        Call RedrawObsWin(True)
    End Sub

    Public Sub ReDrawAllGraphics(ByVal FormLeft As Integer)
        Left = FormLeft
        Call DrawChart(False)
    End Sub

    Public Sub RedrawLine()
        Call DrawMagnitudes()
        Chart1.Invalidate()
    End Sub

    Public Sub UpdateMenuItems(ByVal Redraw As Boolean)
        Call RefreshButtonsMenus()
        My.Forms.Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
        If Redraw Then RedrawObsWin(True)
    End Sub

    Private Function ObsSetAtMouse() As ObsSet
        Return ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))
    End Function

    Public Sub DetrendCurrentObsSet()
        Dim mObsSet As ObsSet = ObsSetAtMouse()
        If IsNothing(mObsSet) Then Exit Sub
        Dim Trend As Double() = ParentObsWin.LinearTrend(mObsSet)
        If IsNothing(Trend) Then Exit Sub
        For i As Integer = 0 To mObsSet.obs.Length - 1
            mObsSet.obs(i).mag -= Trend(2) * (mObsSet.obs(i).jd - Trend(0))
        Next
        mObsSet.RescaleYAxisOfObsSet()
        UpdateChart(True)
        PropagateObsSetChangesInOChart(mObsSet)
        RefreshObsSetGrid()
        ClearDependentWindows()
    End Sub

    Public Sub DeleteInactiveObservationsCurrentObsSet()
        Dim mObsSet As ObsSet = ObsSetAtMouse()
        If IsNothing(mObsSet) OrElse IsNothing(mObsSet.obs) Then Exit Sub
        mObsSet.obs = Array.FindAll(mObsSet.obs, Function(o) o.Active)
        mObsSet.RescaleYAxisOfObsSet()
        UpdateChart(True)
        PropagateObsSetChangesInOChart(mObsSet)
        RefreshObsSetGrid()
        ClearDependentWindows()
    End Sub

    Public Sub ZoomCurrentObsSet()
        Dim mObsSet As ObsSet = ObsSetAtMouse()
        If IsNothing(mObsSet) Then Exit Sub
        ParentObsWin.ZoomOnOneObsSet(mObsSet)
        PropagateObsSetChangesInOChart(mObsSet)
        Call RedrawObsWin(True)
    End Sub

    ''' <summary>
    ''' In a copied window: observations outside the visible time and brightness range are made
    ''' inactive.
    ''' </summary>
    Public Sub InactivateSelectedObservations()
        Dim XMin As Double = ParentObsWin.GetXAxisMinVisible(), XMax As Double = ParentObsWin.GetXAxisMaxVisible()
        Dim YMin As Double = ParentObsWin.GetYAxisMinVisible(), YMax As Double = ParentObsWin.GetYAxisMaxVisible()
        For Each s As ObsSet In ParentObsWin.ObsSets
            If IsNothing(s.obs) Then Continue For
            For i As Integer = 0 To s.obs.Length - 1
                If Not Base.IsPointInRectangle(s.obs(i).jd, s.obs(i).mag, XMin, XMax, YMin, YMax) Then s.obs(i).Active = False
            Next
        Next
        UpdateChart(False)
        RefreshObsSetGrid()
    End Sub

    Public Sub CenterObsNumAndDateCurrentPosition(ByVal Redraw As Boolean)
        Call PositionTitleLabel()
        Call OrganizeAxisTitleLabels()
        If Redraw Then RedrawObsWin(True)
    End Sub

    Public Sub RippleInsertObsWinCreationComment()
        StickyNoteRichTB.Text = DateTime.Now.ToString() & vbCrLf & StickyNoteRichTB.Text
    End Sub

    Public Sub ResizeMaximized()
        If Not IsThisObsWinMaximizedBecauseMainFormisMaximized Then Exit Sub
        IsResizingProgrammatically = True
        Width = My.Forms.Belreno.ClientSize.Width - SystemInformation.VerticalScrollBarWidth
        Height = My.Forms.Belreno.ClientSize.Height - My.Forms.Belreno.ToolStrip1.Height - My.Forms.Belreno.MenuStrip1.Height - SystemInformation.HorizontalScrollBarHeight
        Left = 0
        Top = 0
        IsResizingProgrammatically = False
        IsThisObsWinMaximizedBecauseMainFormisMaximized = True
    End Sub

    Public Sub DisplayCurves(ByVal Recompute As Boolean)
        PrepareChartUpdate()
        PerformVisualUpdateOfChart(Recompute)
    End Sub

    Public Sub LC_Busy_Working(ByVal Busy As Boolean)
        UseWaitCursor = Busy
        ToolStrip1.Enabled = Not Busy
        Base.set_wait_cursor(Busy)
    End Sub

    Public Sub SetAllTitles()
        Call SetObsWinTitle(False)
        Call PositionTitleLabel()
        Call OrganizeAxisTitleLabels()
    End Sub

    Public Sub Reset_ObsWin_MainMenu_ToolBar_Buttons()
        Call RefreshButtonsMenus()
        Call SetNormalButtonStates()
        My.Forms.Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
    End Sub

    ''' <summary>
    ''' Reapplies the band filter of the AAVSO bands form and redraws.
    ''' </summary>
    Public Sub Set_And_Execute_FiletterSetting(ByVal ShowForm As Boolean)
        If ShowForm AndAlso Not AAVSOBandsFormVisible Then
            AAVSOBandsForm.Show()
            SetWindowPlacement(Me, AAVSOBandsForm, eWindowPlacementMethod.cTopRightPlacement)
        End If
        Call RedrawObsWin(True)
    End Sub

    ''' <summary>
    ''' Removes the margin and extremum cursors; the zoomed range stays.
    ''' </summary>
    Public Sub ResetCrossBarsAndSetVisibility(ByVal Visible As Boolean)
        LeftMarginCursorVisible = Visible
        RightMarginCursorVisible = Visible
        ExtremumCursorVisible = Visible
        LeftMarginCursorToolStripButton.Checked = Visible
        RightMarginCursorToolStripButton.Checked = Visible
        ExtremumToolStripButton.Checked = Visible
        Call RedrawObsWin(True)
    End Sub

    Public Sub ResetObservationSetStyle(ByVal EmptyWindow As Boolean)
        If EmptyWindow Then
            ParentObsWin.StartWithDotsAndCrosses()
        Else
            For Each s As ObsSet In ParentObsWin.ObsSets
                PropagateObsSetChangesInOChart(s)
            Next
        End If
        Call RedrawObsWin(True)
    End Sub

    Public Sub TimeAndBrightnessOffsetAll()
        If TimeBrightnessOffSetFormVisible Then
            TimeBrightnessOffSetForm.BringToFront()
            Exit Sub
        End If
        TimeBrightnessOffSetForm = New TimeBrightnessOffsetForm()
        TimeBrightnessOffSetFormVisible = True
        TimeBrightnessOffSetForm.BindToObsWindowForm(Me, Nothing)
        TimeBrightnessOffSetForm.Show()
        SetWindowPlacement(Me, TimeBrightnessOffSetForm, eWindowPlacementMethod.cTopRightPlacement)
    End Sub

    Public Sub CalculateTotalObservations_ToolStripStatusLabel(ByVal VisibleOnly As Boolean)
        ' Shown in the window's bottom label: visible / all observations, or only the visible count
        MouseLabel.Text = ParentObsWin.GetVisiblePointsCount().ToString() & If(VisibleOnly, "", " / " & ParentObsWin.GetPointsCount().ToString())
        Call MoveMouseLabel()
    End Sub

    Public Sub SetObsSetHistoryAreaText()
        If IsNothing(MostRecentActiveObsSet) Then Exit Sub
        StickyNoteRichTB.AppendText(DateTime.Now.ToString() & TabulationString & MostRecentActiveObsSet.Key & vbCrLf)
    End Sub

    Public Sub SetObsWinTitle(ByVal Changed As Boolean)
        ' The title is the window key (windows are found by it); a change marks the window changed
        Text = ParentObsWin.Key
        If Changed Then ParentObsWin.ObsWindowSetToChanged()
    End Sub

    Public Sub Resize_LabelSync()
        Call PositionTitleLabel()
        Call DrawChart(False)
    End Sub

    ''' <summary>
    ''' Centres the visible time range on JD (phase windows send a point of the phase diagram).
    ''' </summary>
    Public Sub GotoJD(ByVal JD As Double, ByVal Phase As Double)
        Dim half As Double = (ParentObsWin.GetXAxisMaxVisible() - ParentObsWin.GetXAxisMinVisible()) / 2
        ParentObsWin.MagnifyChart(JD - half, JD + half, ParentObsWin.GetYAxisMaxVisible(), ParentObsWin.GetYAxisMinVisible())
        ParentObsWin.ZoomMode = True
        ExtremumCursorJD = JD
        ExtremumCursorVisible = True
        Call RedrawObsWin(True)
    End Sub

    ''' <summary>
    ''' Older layout files: the error bars of all sets are shown from their minimum to maximum.
    ''' </summary>
    Public Sub RescaleErrorBarsOfOldLayout()
        For Each s As ObsSet In ParentObsWin.ObsSets
            s.RescaleYAxisOfObsSet()
        Next
        Call RedrawObsWin(False)
    End Sub

    ''' <summary>
    ''' Drops the model function and residual points before a zoom is redrawn.
    ''' </summary>
    Public Sub ClearModelAndResidualPoints()
        ModelFunctionX = Nothing
        ModelFunctionY = Nothing
        ResidualX = Nothing
        ResidualY = Nothing
    End Sub

#End Region

#Region "Chart"

    ''' <summary>
    ''' Builds the chart area, its series and the axis labels on first use.
    ''' </summary>
    Private Sub PrepareChartUpdate()
        If Chart1.ChartAreas.Count = 0 Then Call InitializeChart()
        If IsNothing(NormalObservationsPointSeries) Then
            NormalObservationsPointSeries = NewPointSeries(SeriesChartType.Point)
            Special1ObservationsPointSeries = NewPointSeries(SeriesChartType.Point)
            Special2ObservationsPointSeries = NewPointSeries(SeriesChartType.Point)
            MagErrBarsSeries = NewPointSeries(SeriesChartType.ErrorBar)
            Special1ObservationsMagErrBarsSeries = NewPointSeries(SeriesChartType.ErrorBar)
            Special2ObservationsMagErrBarsSeries = NewPointSeries(SeriesChartType.ErrorBar)
            ObsSeriesPlotted = NormalObservationsPointSeries
            FlaggedObsSeriesPlotted = Special1ObservationsPointSeries
        End If
    End Sub

    Private Function NewPointSeries(ByVal t As SeriesChartType) As Series
        Dim s As New Series With {.ChartType = t}
        Chart1.Series.Add(s)
        Return s
    End Function

    Private Sub PerformVisualUpdateOfChart(ByVal DoRescaleChart As Boolean)
        If IsNothing(ParentObsWin) Then Exit Sub
        If DoRescaleChart AndAlso Not ParentObsWin.ZoomMode Then ParentObsWin.RescaleXAndYAxes()
        Call DrawChart(False)
        Call MakeScrollButtons()        ' the scroll buttons follow the chart's corners
    End Sub

    Private Sub RefreshChartArea(ByVal Recompute As Boolean)
        PrepareChartUpdate()
        PerformVisualUpdateOfChart(Recompute)
    End Sub

    Private Sub PutBackLabels()
        Call PositionTitleLabel()
        Call OrganizeAxisTitleLabels()
        Call LeftAxisCalibration()
        Call BottomAxisCalibration()
    End Sub

    Private Sub AlignLabels()
        For Each l As Label In {TitleLabel, XAxisTitleLabel, MouseLabel}
            l.AutoSize = True
            l.BackColor = BackColor
            l.BringToFront()
        Next
        YAxisTitleLabel.BringToFront()
    End Sub

    ' Bottom right, as the mouse-move text is placed (bottom left holds the time-axis title).
    Private Sub MoveMouseLabel()
        Dim Size As Size = TextRenderer.MeasureText(MouseLabel.Text, MouseLabel.Font)
        MouseLabel.Left = ClientSize.Width - Size.Width - 2
        MouseLabel.Top = ClientSize.Height - Size.Height - 2
        MouseLabel.BringToFront()
    End Sub

    Private Sub MoveExtremumCursorLabel()
        MouseLabel.Text = PositionString(ExtremumCursorJD, ExtremumCursorJDErr)
        Call MoveMouseLabel()
        Chart1.Invalidate()
    End Sub

    ''' <summary>
    ''' Extremum already shown: the button hides it again.
    ''' </summary>
    Private Sub ComputePeaksAndValleys()
        ExtremumCursorVisible = False
        ExtremumToolStripButton.Checked = False
        MouseLabel.Text = ""
        Chart1.Invalidate()
    End Sub

    Private Sub MoveVisibleDataToFront()
        For Each s As Series In {NormalObservationsPointSeries, Special1ObservationsPointSeries, Special2ObservationsPointSeries}
            If IsNothing(s) Then Continue For
            Chart1.Series.Remove(s)
            Chart1.Series.Add(s)
        Next
    End Sub

    Private Sub SetToolStripButtonImages()
        For Each it As ToolStripItem In ToolStrip1.Items
            it.ImageScaling = ToolStripItemImageScaling.SizeToFit
            it.DisplayStyle = If(IsNothing(it.Image), ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)
        Next
    End Sub

    Private Sub HideZoomToolTip()
        If Not ZoomToolTipHasBeenDisplayed Then Exit Sub
        ObservationToolTip.Hide(Chart1)
        ZoomToolTipHasBeenDisplayed = False
    End Sub

    ' Only a shown extremum has a menu of its own (copy it); otherwise the shared menu comes up.
    Private Function IsInsidePlotArea(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Return ExtremumCursorVisible AndAlso X >= 0 AndAlso Y >= 0 AndAlso X <= DataPicture_Width AndAlso Y <= DataPicture_Height
    End Function

    Private Function IsParentObsWin(ByVal w As ObsWindow) As Boolean
        Return w Is ParentObsWin
    End Function

    ''' <summary>
    ''' Axis scale: MainScale is the tick step, SeriesScale the offset subtracted from the labels
    ''' (shown in the title) and SeriesScalePower its number of decimals.
    ''' </summary>
    Private Function OoM(ByVal x As Double) As Double
        Return Math.Log10(Math.Abs(x))
    End Function

    Private Function Pow10(ByVal n As Integer) As Double
        Return 10.0 ^ n
    End Function

    Private Function UseStandardToolTip() As Boolean
        Return Not (ParentObsWin.IsGaiaAlertsLightCurve OrElse ParentObsWin.IsDASCHLightCurve)
    End Function

    Private Function ConvertToolTipContentToSingleLine(ByVal s As String) As String
        Dim longest As String = ""
        For Each l As String In s.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            If l.Length > longest.Length Then longest = l
        Next
        Return longest
    End Function

    ''' <summary>
    ''' Numbers in callout texts read left to right also in right-to-left cultures.
    ''' </summary>
    Private Function OpMoveAroundNumericExpression(ByVal s As String) As String
        If Globalization.CultureInfo.CurrentUICulture.TextInfo.IsRightToLeft Then Return ChrW(&H200E) & s & ChrW(&H200E)
        Return s
    End Function

    ' Stored filters and observer codes have ',' and ';' replaced, as in the layout files
    Private Function ReverseRemoveSpecialCharacters(ByVal s As String) As String
        Return s.Replace("&#44;", ",").Replace("&#59;", ";")
    End Function

    Private Function ReverseRemoveSpecialCharactersFromCode(ByVal s As String) As String
        Return ReverseRemoveSpecialCharacters(s).Trim()
    End Function

#End Region

#Region "Margin cursors"

    Private Sub DrawMarginCursors()
        Chart1.Invalidate()
        If LeftMarginCursorVisible Then DrawMarginCursor(LeftOrRightCursor.Left)
        If RightMarginCursorVisible Then DrawMarginCursor(LeftOrRightCursor.Right)
    End Sub

    Private Sub SetMarginCursors(ByVal Cursor As MarginCursor)
        If Cursor = MarginCursor.Left Then LeftMarginCursorVisible = False Else RightMarginCursorVisible = False
        ParentObsWin.RefreshMarginCursorInfo()
        Call DrawMarginCursors()
        Call RefreshButtonsMenus()
    End Sub

    Private Sub ChangeLeftMarginCursorPosition(ByVal JD As Double)
        LeftMarginCursorJD = JD
        LeftMarginCursorVisible = True
        ParentObsWin.RefreshMarginCursorInfo()
        Call DrawMarginCursors()
        Call RefreshButtonsMenus()
    End Sub

    Private Function IsMouseOverMarginCursor(ByVal X As Integer) As Boolean
        If LeftMarginCursorVisible AndAlso Math.Abs(PixelFromValueX(LeftMarginCursorJD) - X) <= ScaleX(3) Then
            MovingMarginCursor = MarginCursorPosition.Left
            Return True
        End If
        If RightMarginCursorVisible AndAlso Math.Abs(PixelFromValueX(RightMarginCursorJD) - X) <= ScaleX(3) Then
            MovingMarginCursor = MarginCursorPosition.Right
            Return True
        End If
        Return False
    End Function

    Private Sub UpdateMarginCursorPosition()
        Dim JD As Double = ValueFromPixelX(MouseXLastPosition)
        If MovingMarginCursor = MarginCursorPosition.Left Then LeftMarginCursorJD = JD Else RightMarginCursorJD = JD
        If LeftMarginCursorVisible AndAlso RightMarginCursorVisible AndAlso LeftMarginCursorJD > RightMarginCursorJD Then
            Dim t As Double = LeftMarginCursorJD
            LeftMarginCursorJD = RightMarginCursorJD
            RightMarginCursorJD = t
            MovingMarginCursor = If(MovingMarginCursor = MarginCursorPosition.Left, MarginCursorPosition.Right, MarginCursorPosition.Left)
        End If
    End Sub

    ''' <summary>
    ''' After the range changed, cursors that fell outside it are placed on its edges.
    ''' </summary>
    Private Sub MarginCursorsFrameTopLeft()
        Dim XMin As Double = ParentObsWin.GetXAxisMinVisible(), XMax As Double = ParentObsWin.GetXAxisMaxVisible()
        If LeftMarginCursorVisible Then LeftMarginCursorJD = Math.Min(Math.Max(LeftMarginCursorJD, XMin), XMax)
        If RightMarginCursorVisible Then RightMarginCursorJD = Math.Min(Math.Max(RightMarginCursorJD, XMin), XMax)
    End Sub

    Private Function MarginCursorPen() As Pen
        Return New Pen(MarginCursorColor, MarginCursorLineWidth) With {.DashStyle = ConvertDashStyle(MarginCursorLineStyle)}
    End Function

    ' Drag rectangle from the press point to the pointer
    Private Sub DrawMarginCursors2(ByVal X As Integer, ByVal Y As Integer)
        Using p As New Pen(Color.Blue, 1) With {.DashStyle = Drawing2D.DashStyle.Dash}
            ChartAreaGraphics.DrawRectangle(p, Math.Min(X, mMouseXDown), Math.Min(Y, mMouseYDown), Math.Abs(X - mMouseXDown), Math.Abs(Y - mMouseYDown))
        End Using
    End Sub

    Private Sub DrawVerticalSeriesBetweenMarginCursors(ByVal Position As MarginCursorPosition)
        Dim JD As Double
        If Position = MarginCursorPosition.Left Then
            If Not LeftMarginCursorVisible Then Exit Sub
            JD = LeftMarginCursorJD
        Else
            If Not RightMarginCursorVisible Then Exit Sub
            JD = RightMarginCursorJD
        End If
        Dim x As Integer = PixelFromValueX(JD)
        Using p As Pen = MarginCursorPen()
            ChartAreaGraphics.DrawLine(p, x, 0, x, DataPicture_Height)
        End Using
    End Sub

    Private Sub DrawHorizontalSeriesBetweenMarginCursors()
        If Not (LeftMarginCursorVisible AndAlso RightMarginCursorVisible) Then Exit Sub
        Dim y As Integer = ScaleY(6)
        Using p As Pen = MarginCursorPen()
            ChartAreaGraphics.DrawLine(p, PixelFromValueX(LeftMarginCursorJD), y, PixelFromValueX(RightMarginCursorJD), y)
        End Using
    End Sub

    Private Sub CreateArrowsToHorizontalSeriesMarginCursors()
        If Not (LeftMarginCursorVisible AndAlso RightMarginCursorVisible) Then Exit Sub
        Dim y As Integer = ScaleY(6), a As Integer = ScaleX(5)
        Dim xl As Integer = PixelFromValueX(LeftMarginCursorJD), xr As Integer = PixelFromValueX(RightMarginCursorJD)
        Using b As New SolidBrush(MarginCursorColor)
            ChartAreaGraphics.FillPolygon(b, {New Point(xl, y), New Point(xl + a, y - a), New Point(xl + a, y + a)})
            ChartAreaGraphics.FillPolygon(b, {New Point(xr, y), New Point(xr - a, y - a), New Point(xr - a, y + a)})
        End Using
    End Sub

    ' Light shade over the selected time range
    Private Sub DrawBarChartForVerificationObjects()
        If Not (LeftMarginCursorVisible AndAlso RightMarginCursorVisible) Then Exit Sub
        Dim xl As Integer = PixelFromValueX(LeftMarginCursorJD), xr As Integer = PixelFromValueX(RightMarginCursorJD)
        Using b As New SolidBrush(Color.FromArgb(30, MarginCursorColor))
            ChartAreaGraphics.FillRectangle(b, Math.Min(xl, xr), 0, Math.Abs(xr - xl), DataPicture_Height)
        End Using
    End Sub

    ' Hatch over the time outside the margin cursors
    Private Sub DrawBarChartForExcludedObjects()
        Using b As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.FromArgb(60, Color.Gray), Color.Transparent)
            If LeftMarginCursorVisible Then ChartAreaGraphics.FillRectangle(b, 0, 0, Math.Max(PixelFromValueX(LeftMarginCursorJD), 0), DataPicture_Height)
            If RightMarginCursorVisible Then
                Dim xr As Integer = PixelFromValueX(RightMarginCursorJD)
                ChartAreaGraphics.FillRectangle(b, xr, 0, Math.Max(DataPicture_Width - xr, 0), DataPicture_Height)
            End If
        End Using
    End Sub

    Private Sub SetHorizontalScrollBars_ChartPictureExtendedSize()
        If ScrollButtonsVisible Then Call MakeScrollButtons()
    End Sub

#End Region

    ''' <summary>
    ''' The light-curve fetch forms clear their visible flag here when they close.
    ''' </summary>
    Private Sub AddHandler_ObsWins()
        For Each f As Form In {AAVSOlcgForm, ZTFlcgForm, ASASlcgForm, ASASSNlcgForm, NSVSlcgForm, PanSTARRSlcgForm, CSDR2lcgForm, SMDR2lcgForm, Kepler1lcgForm, WASPlcgForm, HIPlcgForm, GaialcgForm, TESSlcgForm}
            If IsNothing(f) Then Continue For
            RemoveHandler f.FormClosed, AddressOf FetchFormClosed
            AddHandler f.FormClosed, AddressOf FetchFormClosed
        Next
    End Sub

    Private Sub FetchFormClosed(sender As Object, e As FormClosedEventArgs)
        If sender Is AAVSOlcgForm Then AAVSOlcgFormVisible = False
        If sender Is ZTFlcgForm Then ZTFlcgFormVisible = False
        If sender Is ASASlcgForm Then ASASlcgFormVisible = False
        If sender Is ASASSNlcgForm Then ASASSNlcgFormVisible = False
        If sender Is NSVSlcgForm Then NSVSlcgFormVisible = False
        If sender Is PanSTARRSlcgForm Then PanSTARRSlcgFormVisible = False
        If sender Is CSDR2lcgForm Then CSDR2lcgFormVisible = False
        If sender Is SMDR2lcgForm Then SMDR2lcgFormVisible = False
        If sender Is Kepler1lcgForm Then Kepler1lcgFormVisible = False
        If sender Is WASPlcgForm Then WASPlcgFormVisible = False
        If sender Is HIPlcgForm Then HIPlcgFormVisible = False
        If sender Is GaialcgForm Then GaialcgFormVisible = False
        If sender Is TESSlcgForm Then TESSlcgFormVisible = False
    End Sub

#Region "Events without a handler"

    Private Sub Chart1_DoubleClick(sender As Object, e As EventArgs) Handles Chart1.DoubleClick
        Dim p As Point = Chart1.PointToClient(Control.MousePosition)
        Dim me2 As MouseEventArgs = TryCast(e, MouseEventArgs)
        If IsNothing(me2) Then me2 = New MouseEventArgs(MouseButtons.Left, 2, p.X, p.Y, 0)
        Call OnMouseDoubleClick(sender, me2)
    End Sub

    Private Sub TitleLabel_Click(sender As Object, e As EventArgs) Handles TitleLabel.Click
        Dim m As MouseEventArgs = TryCast(e, MouseEventArgs)
        If IsNothing(m) OrElse m.Button = MouseButtons.Left Then TitleLabelMouseUpHandlerToChangeText(sender, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    Private Sub XAxisTitleLabel_Click(sender As Object, e As EventArgs) Handles XAxisTitleLabel.Click
        Dim m As MouseEventArgs = TryCast(e, MouseEventArgs)
        If IsNothing(m) OrElse m.Button = MouseButtons.Left Then XLabelMouseUpHandlerToChangeText(sender, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    Private Sub YAxisTitleLabel_Click(sender As Object, e As EventArgs) Handles YAxisTitleLabel.Click
        Dim m As MouseEventArgs = TryCast(e, MouseEventArgs)
        If IsNothing(m) OrElse m.Button = MouseButtons.Left Then YLabelMouseUpHandlerToChangeText(sender, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

#End Region

End Class
