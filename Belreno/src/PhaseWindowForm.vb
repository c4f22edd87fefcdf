' Plots a phase diagram inside an MDI child form. The points of ParentPhaseWin go into a point
' series of Chart1, while the axis labels, the grid ticks and the overlays are placed by hand
' around and over the chart. One of the two InitAfterLoading methods links the form to its parent
' window and sets the starting axis ranges. After that, InWWZPerWinMode decides which parent
' form's frequency and observation window the later steps read. Most changes end in
' ResizeAndRecreateEverything, which rebuilds the layout, while Chart1_Paint redraws cursors,
' curves and labels on every invalidation. The mouse handlers pass the current drag mode (zoom,
' cursor drag or measuring) through shared flags.
Option Compare Text

#Region "Imports Statements"

Imports System.Windows.Forms.DataVisualization.Charting

#End Region

''' <summary>
''' The form keeps no phase data of its own. The points, the full-view and zoom ranges and the zoom
''' flag all live in ParentPhaseWin, and each layout and drawing step reads them again from there.
''' Code that changes the range therefore only has to call ResizeAndRecreateEverything or
''' RecreateEverything for the plot to follow.
''' </summary>
Public Class PhaseWindowForm

#Region "Class Members Declarations"

    ''' <summary>
    ''' Set from the parent form's ParentPerWin in both init methods. It supplies the unit flags for
    ''' the title, the epoch and bin errors for the mean curve, and the EEBLS values.
    ''' </summary>
    Public ParentPerWin As PerWindow
    ''' <summary>
    ''' Only one of ParentPerWinForm and ParentWWZPerWinForm is set, depending on which init method
    ''' ran. Code that reads the other one meets Nothing, so every branch on InWWZPerWinMode has to
    ''' pick the matching field.
    ''' </summary>
    Public ParentPerWinForm As PerWindowForm
    Public ParentWWZPerWinForm As WWZPerWindowForm
    ''' <summary>
    ''' Set to True only by InitAfterLoadingForWWZCase, before the title is built, so that
    ''' GetDefaultTitle already takes the WWZ branches.
    ''' </summary>
    Public InWWZPerWinMode As Boolean = False
    ''' <summary>
    ''' Source of the phase points and of the overshoot (shown) and zoom (full-view) axis ranges
    ''' that all layout code reads. Its key also identifies the entry removed from the observation
    ''' window's PhaseWins list on close.
    ''' </summary>
    Public ParentPhaseWin As PhaseWindow

    ''' <summary>
    ''' Created in code rather than by the designer, and added to Controls in CreateChart. Its Left,
    ''' Top, Width and Height are what the DataPicture_* properties read and write.
    ''' </summary>
    Public WithEvents Chart1 As New Chart
    ''' <summary>
    ''' CreateChart replaces this instance with the area actually added to Chart1, so settings made
    ''' on the initial object would not reach the plot.
    ''' </summary>
    Private ChartArea As New ChartArea
    ''' <summary>
    ''' Holds the Graphics of the latest Chart1 paint event. The overlay drawing methods draw into
    ''' it and return early while it is still Nothing, which is the case before the first paint.
    ''' </summary>
    Private ChartAreaGraphics As Graphics
    ''' <summary>
    ''' The grid series is added first and the phase series second. CreateGridLinesSeries and
    ''' CreatePhasePointsSeries fetch their series by position right after adding it, so the indices
    ''' 0 and 1 must match this order.
    ''' </summary>
    Private GridLinesSeries As New Series
    Private PhasePointsSeries As New Series
    Private GridLinesSeriesIndex As Integer = 0
    ''' <summary>
    ''' Background of the form and of Chart1. A right click on the form outside the chart lets the
    ''' user replace it through a colour dialog.
    ''' </summary>
    Public ChartAreaBackColor As Color = Color.FromArgb(255, 240, 240, 240)
    Public MouseLabelDefaultColor As Color = Color.Blue

    Const DataPicture_DevWidth As Integer = 2
    Const DataPicture_DevHeight As Integer = 2
    Const DataPicture_DevLeft As Integer = 2
    Const DataPicture_DevTop As Integer = 2

    ''' <summary>
    ''' Marker size used for phase points unless the MainLevel setting UseDotSize is on.
    ''' </summary>
    Public PhasePointsSize As Integer = 5
    Public ReverseYAxis As Boolean = False

    Public GridColor As Color = Color.LightGray
    ''' <summary>
    ''' Percent of the Y span that each vertical tick reaches in from the top and from the bottom
    ''' edge. With a Y range of 10 to 12 and the default 50, each tick is 1 unit long, so the two
    ''' pieces meet in the middle.
    ''' </summary>
    Public GridLengthXAxis As Integer = 50 '[%]
    ''' <summary>
    ''' Percent of the X span that each horizontal tick reaches in from the left and from the right
    ''' edge. At 50 with an X range of 0 to 2, the two pieces meet at phase 1 and form one
    ''' full-width line.
    ''' </summary>
    Public GridLengthYAxis As Integer = 50 '[%]
    Public GridLineWidth As Short = 1
    Public GridLineStyle As ChartDashStyle = ChartDashStyle.Dot

    Public MarginCursorColor As Color = Color.Lime
    Public MarginCursorLineWidth As Short = 2
    Public MarginCursorLineStyle As ChartDashStyle = ChartDashStyle.Dash

    Public ExtremumCursorPhase As Double
    Public ExtremumCursorPhaseErr As Double
    Public ExtremumColor As Color = Color.Red
    Public ExtremumLineWidth As Short = 2
    Public ExtremumLineStyle As ChartDashStyle = ChartDashStyle.Dash

    ''' <summary>
    ''' Used as the chart's starting left edge in SetFormDimensions. DrawAxisLabels adds
    ''' Base.ScaleX(5) to it when the Y labels need more than two decimals.
    ''' </summary>
    Dim XAxisLabelsOffsetY As Integer = Base.ScaleX(60)
    ''' <summary>
    ''' Applied to TitleLabel in CreateChart.
    ''' </summary>
    Dim XAxisLabelsFont As New Font(d.xgb, 11, FontStyle.Bold)

    ''' <summary>
    ''' Shown as the X axis title. DrawAxisTitle refills it when it is empty, and a left click on
    ''' the title lets the user edit it.
    ''' </summary>
    Public XAxisTitleLabelPrefix As String = d.xgd
    ''' <summary>
    ''' Empty until DrawAxisTitle copies the parent observation window's Y axis title into it. After
    ''' that, user edits made with a left click on the Y title are kept.
    ''' </summary>
    Public YAxisTitleLabelPrefix As String = ""
    Public WithEvents YAxisTitleLabel As New RotatedText
    Dim YAxisTitleLabelHeight As Integer = Base.ScaleY(40)

    ''' <summary>
    ''' CreateChart fills slots 0 to MAXAXISLABELS - 1 of both arrays. DrawAxisLabels and
    ''' AddChartAreaMargins hide every slot in that range that the current scale does not use.
    ''' </summary>
    Const MAXAXISLABELS As Integer = 20
    Dim XAxisLabels(MAXAXISLABELS) As Label
    Dim YAxisLabels(MAXAXISLABELS) As Label

    ''' <summary>
    ''' A margin cursor is drawn only while its Visible flag is True. Checking its tool strip button
    ''' only arms it; the next click without dragging places it (see Chart1_MouseUp).
    ''' </summary>
    Public LeftMarginCursorVisible As Boolean
    Public RightMarginCursorVisible As Boolean
    ''' <summary>
    ''' Cursor positions are stored in axis units (phase), not pixels. They therefore keep their
    ''' place in the data through zooming and resizing, and DrawCursorLines skips a cursor whose
    ''' phase lies outside the shown range.
    ''' </summary>
    Public LeftMarginCursorPhase As Double
    Public RightMarginCursorPhase As Double
    ''' <summary>
    ''' Set True only when the extremum search in ExtremumToolStripButton_Click succeeds. Cleared by
    ''' EraseExtremumCursor whenever a margin cursor is erased or dragged.
    ''' </summary>
    Public ExtremumCursorVisible As Boolean = False
    ''' <summary>
    ''' In double view each point is plotted twice, at phase and at phase + 1, and the X range is
    ''' widened to reach 2 (see SetChartAreaDimensions).
    ''' </summary>
    Public DoublePhaseView As Boolean = True
    ''' <summary>
    ''' Last pointer position seen by Chart1_MouseMove. Used to ignore move events that report an
    ''' unchanged position.
    ''' </summary>
    Dim LastMouseX As Integer
    Dim LastMouseY As Integer

    ''' <summary>
    ''' Set by FitMeanCurveToPoints to the absolute difference between the lowest and highest bin
    ''' value found.
    ''' </summary>
    Public MeanAmpl As Double

    ''' <summary>
    ''' The sticky note fields are state for the StickyNote form. When StickyNoteTop and
    ''' StickyNoteLeft are both 0, the note is treated as never placed and is put at the top right
    ''' of this form.
    ''' </summary>
    Public StickyNoteForm As StickyNote
    Public StickyNoteFormVisible As Boolean
    Public StickyNoteRichTB As New RichTextBox
    Public StickyNoteKey As String
    Public StickyNoteLeft As Integer
    Public StickyNoteTop As Integer
    Public StickyNoteWidth As Integer
    Public StickyNoteHeight As Integer
    Public StickyNotePanelColor As Color = System.Drawing.Color.Gray
    Public StickyNoteRTBColor As Color = System.Drawing.Color.LightGray

    Public PhaseWinFormLeft As Integer
    Public PhaseWinFormTop As Integer

    ''' <summary>
    ''' True while the Load handler runs, so that the Resize events caused by Load do not start a
    ''' second layout pass.
    ''' </summary>
    Dim PhaseWinFormLoading As Boolean
    ''' <summary>
    ''' Each child form has a Visible flag. The flag decides whether its tool strip button brings
    ''' the existing form to the front or creates a new one, and whether closing this form closes
    ''' that child as well.
    ''' </summary>
    Public PhaseWinPropertiesFormVisible As Boolean
    Public PhaseWinPropertiesForm As PhaseWinPropertiesForm
    Public PhaseWinInfoForm As PerWinInfoForm
    Public PhaseWinInfoFormVisible As Boolean

    Public MeanCurveVisible As Boolean = False
    ''' <summary>
    ''' The mean curve in axis units (x = phase, y = bin value), sorted by x. DrawMeanCurve converts
    ''' it to pixels on every paint, and ExportMeanCurvePoints writes it out as it is.
    ''' </summary>
    Public MeanCurvePoints As New List(Of PointF)
    Public MeanCurveColor As Color = Color.Red
    Public MeanCurveLineWidth As Short = 4
    Public MeanCurveLineStyle As ChartDashStyle = ChartDashStyle.Solid

    Public PhaseWinTextualViewFormVisible As Boolean
    Public PhaseWinTextualViewForm As PhaseWinTextualViewForm

    Public ExportForm As PerWinExportForm
    Public ExportFormVisible As Boolean = False

    ''' <summary>
    ''' Toggled by ShowHideEEBLSfit. While True, DrawEEBLSfit draws the box-shaped eclipse model
    ''' over the points.
    ''' </summary>
    Public EEBLSfitVisible As Boolean = False

    ''' <summary>
    ''' Saved geometry. A second maximise or a restore from minimise returns to it, and every normal
    ''' resize overwrites it.
    ''' </summary>
    Dim LastFormWidth As Integer
    Dim LastFormHeight As Integer
    Dim LastFormTop As Integer
    Dim LastFormLeft As Integer

    ''' <summary>
    ''' The maximised state is tracked by hand because the Resize handler sets WindowState back to
    ''' Normal right after filling the MDI client area.
    ''' </summary>
    Dim FormIsMaximized As Boolean = False
    Dim FormIsMinimized As Boolean = False

    ''' <summary>
    ''' Set while the Resize handler itself changes the size or the WindowState, so that the Resize
    ''' events this causes return at once instead of re-entering.
    ''' </summary>
    Dim IgnoreFormResize As Boolean = False

    ''' <summary>
    ''' Right edge of the last Y label that DrawAxisLabels placed. SetDataPictureDimensions moves
    ''' the chart's left edge to Base.ScaleX(3) past it.
    ''' </summary>
    Dim YAxisTitleAreaWidth As Integer
    ''' <summary>
    ''' Press position in Chart1 pixels. It is the fixed corner of the zoom rectangle and the start
    ''' of the measuring line. CopyEpochToClipboard hit-tests this spot to find the point that was
    ''' right-clicked.
    ''' </summary>
    Dim MouseDownX As Integer
    Dim MouseDownY As Integer

    ''' <summary>
    ''' Set by a plain left press that is not near a margin cursor. While it is set, Paint draws the
    ''' drag rectangle and MouseUp zooms to it.
    ''' </summary>
    Dim MarginCursorNearEnough As Boolean = False
    ''' <summary>
    ''' Set by a left press with a modifier key held. While it is set, Paint draws the measuring
    ''' line from the press point to the pointer.
    ''' </summary>
    Dim NoteCursorNearEnough As Boolean = False
    ''' <summary>
    ''' Set by a left press near a visible margin cursor. While it is set, Paint moves the cursor
    ''' named by NearMarginCursor to the pointer.
    ''' </summary>
    Dim MarginCursorNearEnough_Y As Boolean = False

    ''' <summary>
    ''' Written only by MouseCursorIsCloseToAnyMarginCursor when it finds a cursor in reach. Its
    ''' default 0 matches neither enum value.
    ''' </summary>
    Dim NearMarginCursor As NearestMarginCursor

    ''' <summary>
    ''' Pixel inset applied to the release point in ZoomToSelectedRectangle, keeping the zoom end
    ''' just inside the plot.
    ''' </summary>
    Dim MouseLabelRightMargin As Integer = 1

    Private Enum NearestMarginCursor
        Left = 1
        Right = 2
    End Enum

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Class Methods Definitions"

    ''' <summary>
    ''' Runs on the first Show. It sets the MDI parent and the default size, builds the chart and
    ''' label controls, and performs the first layout pass.
    ''' </summary>
    Private Sub PhaseWindowForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            ' DoEvents lets messages already queued be handled before the form is resized, while
            ' the flag keeps the Resize handler from doing layout meanwhile.
            PhaseWinFormLoading = True
            Application.DoEvents()

            ' Makes the form an MDI child of Belreno, whose client area the custom maximise in the
            ' Resize handler later fills.
            Me.MdiParent = Belreno

            ' While a saved layout is loading, size and position are left alone. Otherwise a
            ' scaled 560 by 350 default is applied and also stored as the geometry to restore to.
            If ParentPerWin.LoadLayoutOngoing = False Then
                LastFormTop = Me.Top
                LastFormLeft = Me.Left
                Me.Width = Base.ScaleX(560)
                Me.Height = Base.ScaleY(350)
                LastFormHeight = Me.Height
                LastFormWidth = Me.Width
            End If

            Dim BtSiz As Integer = Base.ScaleIconSize(18)
            ToolStrip1.Height = Base.ScaleY(30)
            ToolStrip1.AutoSize = False
            ToolStrip1.ImageScalingSize = New Size(BtSiz, BtSiz)

            ' With StartPosition Manual the Location below is used as given: the MDI client
            ' coordinates equal to the primary screen's width and height.
            Me.StartPosition = FormStartPosition.Manual
            Dim NewFormPosition As Point = New Point( _
                                Screen.PrimaryScreen.Bounds.Width, _
                                Screen.PrimaryScreen.Bounds.Height)

            Me.Location = NewFormPosition

            ' The form is shown before CreateChart so that its ClientSize is final when the Y
            ' title label is centred and the first layout measures the client area.
            Me.Show()
            Me.BringToFront()

            CreateChart()
            ResizeAndRecreateEverything(False)
            ' The loading flag is cleared on both the normal and the exception path, so that later
            ' Resize events are not ignored for good.
            PhaseWinFormLoading = False
        Catch ex As Exception
            PhaseWinFormLoading = False
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the child forms, removes this phase window from the observation window's list and
    ''' tells the parent period form that no phase window is open. Any exception is swallowed so
    ''' that closing still goes ahead.
    ''' </summary>
    Private Sub PhaseWinForm_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim ParentObsWin As ObsWindow
            ' The observation window is reached through whichever parent form was set in the init
            ' method that ran.
            If InWWZPerWinMode Then
                ParentObsWin = ParentWWZPerWinForm.ParentObsWin
            Else
                ParentObsWin = ParentPerWinForm.ParentObsWin
            End If

            If (PhaseWinPropertiesFormVisible) Then
                Me.PhaseWinPropertiesForm.Close()
            End If

            If (PhaseWinTextualViewFormVisible) Then
                Me.PhaseWinTextualViewForm.Close()
            End If
            If (StickyNoteFormVisible) Then
                Me.StickyNoteForm.Close()
            End If
            If (PhaseWinInfoFormVisible) Then
                Me.PhaseWinInfoForm.Close()
            End If
            If (ExportFormVisible) Then
                Me.ExportForm.Close()
            End If

            ' RemoveAll drops every entry whose key matches the trimmed key of ParentPhaseWin,
            ' including duplicates.
            ParentObsWin.PhaseWins.RemoveAll(Function(pw As PhaseWindow) pw.Key = Base.TrimKey(Me.ParentPhaseWin.Key))

            ' Clearing PhaseWinFormVisible on the parent lets the parent create a new phase window
            ' next time.
            If InWWZPerWinMode Then
                ParentWWZPerWinForm.PhaseWinFormVisible = False
            Else
                ParentPerWinForm.PhaseWinFormVisible = False
            End If

            ' Focus goes back to the observation window before the form is disposed, while the
            ' parent references can still be used.
            SetFocusBackOnParentObsWinForm()

            Dispose()

            Base.ReleaseMemory()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PhaseWindowForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Keeps a custom maximise/minimise state, holds a minimum size, and on every effective change
    ''' clears the labels and runs the full layout. Each early exit below skips layout while windows
    ''' are being created or a layout is loading.
    ''' </summary>
    Private Sub PhaseWindowForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        Try
            If InWWZPerWinMode Then
                If ParentWWZPerWinForm.ParentObsWin.CreationNewPhaseWinOngoing Then
                    Exit Sub
                End If
            Else
                If ParentPerWinForm.ParentObsWin.CreationNewPhaseWinOngoing Then
                    Exit Sub
                End If
            End If

            If PhaseWinFormLoading OrElse IgnoreFormResize Then
                Exit Sub
            End If

            ' A layout still being applied to ParentPhaseWin would be undone by the size checks
            ' below, so those events are ignored.
            If IsNothing(ParentPhaseWin) OrElse ParentPhaseWin.LoadLayoutOngoing Then
                Exit Sub
            End If

            ' A maximise request is turned into a Normal window that fills Belreno's client area
            ' below its tool strip and menu. A second maximise request restores the saved geometry
            ' instead, so the button acts as a toggle.
            If Me.WindowState = FormWindowState.Maximized Then
                If FormIsMaximized Then
                    FormIsMaximized = False
                    IgnoreFormResize = True
                    Me.WindowState = FormWindowState.Normal
                    SetFormDimensionsToSavedValues()
                    IgnoreFormResize = False
                Else
                    ' Example at 100 percent scaling with a client width of 1200 and a 17-pixel
                    ' scroll bar: 1200 - 8.5 + 5 = 1196.5, which the conversion to Integer rounds
                    ' to 1196.
                    Me.Width = Belreno.ClientSize.Width - (System.Windows.Forms.SystemInformation.VerticalScrollBarWidth / 2) + Base.ScaleX(5)
                    Me.Height = Belreno.ClientSize.Height - Belreno.ToolStrip1.Height - Belreno.MenuStrip1.Height - (System.Windows.Forms.SystemInformation.HorizontalScrollBarHeight / 2) + Base.ScaleY(5)
                    Me.Left = 0
                    Me.Top = 0
                    FormIsMaximized = True
                    ' WindowState goes back to Normal with IgnoreFormResize set, so the Resize
                    ' event this triggers returns without redoing layout.
                    IgnoreFormResize = True
                    Me.WindowState = FormWindowState.Normal
                    IgnoreFormResize = False
                End If

            ElseIf Me.WindowState = FormWindowState.Minimized Then
                ' Minimising ends the custom maximised state, so the next maximise fills the
                ' client area again instead of restoring.
                If FormIsMaximized Then
                    FormIsMaximized = False
                End If
                FormIsMinimized = True
            Else
                ' Returning from minimise applies the saved geometry under IgnoreFormResize, so
                ' these size changes do not pass through the minimum-size branch.
                If FormIsMinimized Then
                    IgnoreFormResize = True
                    FormIsMinimized = False
                    SetFormDimensionsToSavedValues()
                    SetFormDimensionsToSavedValues()
                    IgnoreFormResize = False
                Else
                    ' A normal resize is held at a minimum size of Base.ScaleX(500) by Base.ScaleY(270),
                    ' and the result becomes the saved geometry that maximise and minimise return
                    ' to.
                    Me.Width = Base.Maximum(Base.ScaleX(500), Me.Width)
                    Me.Height = Base.Maximum(Base.ScaleY(270), Me.Height)
                    SetFormDimensionsToCurrentValues()
                End If

                ' Every non-minimised pass ends with both flags cleared.
                FormIsMaximized = False
                FormIsMinimized = False
            End If

            ' Old label texts and tick points are cleared before the full layout, which assigns
            ' them again for the new size.
            ClearGridLinesAndAxisLabels()

            ResizeAndRecreateEverything(False)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Links the form to a period window form and phase window. It sets the X range to 0 through 2
    ''' and the Y range from the observation window, then builds the phase points for the period
    ''' form's current frequency.
    ''' </summary>
    Public Sub InitAfterLoading(pPerWinForm As PerWindowForm, ByVal pPhaseWin As PhaseWindow)
        Try

            ' Every path out of this method must reach Base.set_wait_cursor(False), which is why the Catch
            ' repeats it.
            Base.set_wait_cursor(True)

            Me.ParentPerWinForm = pPerWinForm
            ParentPerWin = ParentPerWinForm.ParentPerWin
            ' Tells the parent form that a phase window is open; PhaseWinForm_Closing clears it
            ' again.
            Me.ParentPerWinForm.PhaseWinFormVisible = True

            ParentPhaseWin = pPhaseWin
            Me.Text = GetDefaultTitle()
            Me.TitleLabel.Text = Me.ParentPerWinForm.TitleLabel.Text

            ' The X range 0 to 2 covers double view. SetChartAreaDimensions cuts it to at most 1.5
            ' in single view.
            ParentPhaseWin.XAxisMinOvershootValue = 0
            ParentPhaseWin.XAxisMaxOvershootValue = 2
            ParentPhaseWin.YAxisMinOvershootValue = ParentPerWinForm.ParentObsWin.YAxisMinOvershootValue
            ParentPhaseWin.YAxisMaxOvershootValue = ParentPerWinForm.ParentObsWin.YAxisMaxOvershootValue
            ' The zoom values are copied from the overshoot values here, before
            ' SetOvershootValuesToZoomValues is called below, so both ranges start out equal.
            ParentPhaseWin.XAxisMinZoomValue = ParentPhaseWin.XAxisMinOvershootValue
            ParentPhaseWin.XAxisMaxZoomValue = ParentPhaseWin.XAxisMaxOvershootValue
            ParentPhaseWin.YAxisMinZoomValue = ParentPhaseWin.YAxisMinOvershootValue
            ParentPhaseWin.YAxisMaxZoomValue = ParentPhaseWin.YAxisMaxOvershootValue

            ' Phase points depend on the frequency, so they are built from the period form's
            ' indicator frequency before any drawing reads them.
            ParentPhaseWin.SetupPhasePoints(ParentPerWinForm.FrequencyIndicatorFreq)
            ParentPhaseWin.SetOvershootValuesToZoomValues()

            Base.set_wait_cursor(False)

        Catch ex As Exception
            Base.set_wait_cursor(False)
        End Try

    End Sub

    'in WWZ case
    Public Sub InitAfterLoadingForWWZCase(pWWZPerWinForm As WWZPerWindowForm, ByVal pPhaseWin As PhaseWindow)
        Try

            ' Must be set before GetDefaultTitle below, which picks the WWZ parent form by this
            ' flag.
            InWWZPerWinMode = True

            Me.ParentWWZPerWinForm = pWWZPerWinForm
            ParentPerWin = ParentWWZPerWinForm.ParentPerWin
            Me.ParentWWZPerWinForm.PhaseWinFormVisible = True

            ParentPhaseWin = pPhaseWin
            Me.Text = GetDefaultTitle()
            Me.TitleLabel.Text = Me.ParentWWZPerWinForm.TitleLabel.Text

            ParentPhaseWin.XAxisMinOvershootValue = 0
            ParentPhaseWin.XAxisMaxOvershootValue = 2
            ParentPhaseWin.YAxisMinOvershootValue = ParentWWZPerWinForm.ParentObsWin.YAxisMinOvershootValue
            ParentPhaseWin.YAxisMaxOvershootValue = ParentWWZPerWinForm.ParentObsWin.YAxisMaxOvershootValue
            ParentPhaseWin.XAxisMinZoomValue = ParentPhaseWin.XAxisMinOvershootValue
            ParentPhaseWin.XAxisMaxZoomValue = ParentPhaseWin.XAxisMaxOvershootValue
            ParentPhaseWin.YAxisMinZoomValue = ParentPhaseWin.YAxisMinOvershootValue
            ParentPhaseWin.YAxisMaxZoomValue = ParentPhaseWin.YAxisMaxOvershootValue

            ParentPhaseWin.SetupPhasePoints(ParentWWZPerWinForm.WWZIndicatorFreq)
            ParentPhaseWin.SetOvershootValuesToZoomValues()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds the window title from fixed text, the parent form's shortened title and a rounded
    ''' value derived from the indicator frequency. With UnitIsTime the value is 1 / frequency,
    ''' otherwise the frequency itself. When BaseIsDays is False, that value is multiplied or
    ''' divided by 24. Any exception gives an empty title.
    ''' </summary>
    Public Function GetDefaultTitle() As String
        Try
            Dim Title As String = d.xkz
            Dim Freq As Double
            ' Example with frequency 0.25: BaseIsDays and UnitIsTime gives 4; UnitIsTime without
            ' BaseIsDays gives 1 / 0.25 * 24 = 96; neither flag gives 0.25 / 24, rounded to
            ' FrequencySignificantDigits.
            If ParentPerWin.BaseIsDays Then
                If ParentPerWin.UnitIsTime Then
                    If InWWZPerWinMode Then
                        Freq = Math.Round(1 / ParentWWZPerWinForm.WWZIndicatorFreq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentWWZPerWinForm.Text) & d.xlb & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    Else
                        Freq = Math.Round(1 / ParentPerWinForm.FrequencyIndicatorFreq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentPerWinForm.Text) & d.xld & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    End If
                    Title &= d.xlf
                Else
                    If InWWZPerWinMode Then
                        Freq = Math.Round(ParentWWZPerWinForm.WWZIndicatorFreq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentWWZPerWinForm.Text) & d.xlh & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    Else
                        Freq = Math.Round(ParentPerWinForm.FrequencyIndicatorFreq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentPerWinForm.Text) & d.xlj & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    End If
                    Title &= d.xll
                End If
            Else
                If ParentPerWin.UnitIsTime Then
                    If InWWZPerWinMode Then
                        Freq = Math.Round(1 / ParentWWZPerWinForm.WWZIndicatorFreq * 24, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentWWZPerWinForm.Text) & d.xln & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    Else
                        Freq = Math.Round(1 / ParentPerWinForm.FrequencyIndicatorFreq * 24, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentPerWinForm.Text) & d.xlp & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    End If
                    Title &= d.xlr
                Else
                    If InWWZPerWinMode Then
                        Freq = Math.Round(ParentWWZPerWinForm.WWZIndicatorFreq / 24, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentWWZPerWinForm.Text) & d.xlt & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    Else
                        Freq = Math.Round(ParentPerWinForm.FrequencyIndicatorFreq / 24, Belreno.PM.MainLevel.FrequencySignificantDigits)
                        Title &= GetShortFormTitle(ParentPerWinForm.Text) & d.xlv & Base.FormatDecimals(Freq, Belreno.PM.MainLevel.FrequencySignificantDigits)
                    End If
                    Title &= d.xlx
                End If
            End If

            Return Title

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' If the title contains one marker substring (compared case-insensitively), another substring
    ''' is removed through Base.RemoveSubstrFrom. Otherwise the title is returned as it is.
    ''' </summary>
    Private Function GetShortFormTitle(ByVal FormTitle As String) As String
        If InStr(FormTitle, d.xlz, CompareMethod.Text) <> 0 Then
            Return Base.RemoveSubstrFrom(FormTitle, d.xmb)
        Else
            Return FormTitle
        End If
    End Function

    ''' <summary>
    ''' Records the current geometry as the one to restore after maximise and minimise. -100 is the
    ''' "not given" marker for mTop and mLeft, so a real top or left of -100 cannot be passed.
    ''' Nothing is recorded while a layout loads.
    ''' </summary>
    Public Sub SetFormDimensionsToCurrentValues(Optional ByVal mTop As Integer = -100, Optional ByVal mLeft As Integer = -100)
        If IsNothing(ParentPhaseWin) OrElse ParentPhaseWin.LoadLayoutOngoing Then
            Exit Sub
        End If
        LastFormWidth = Me.Width
        LastFormHeight = Me.Height
        LastFormLeft = Me.Left
        LastFormTop = Me.Top
        If mTop <> -100 Then
            LastFormTop = mTop
        End If
        If mLeft <> -100 Then
            LastFormLeft = mLeft
        End If
    End Sub

    ''' <summary>
    ''' Assigns the saved geometry back. The callers set IgnoreFormResize first so that the
    ''' resulting Resize events do no layout work.
    ''' </summary>
    Public Sub SetFormDimensionsToSavedValues()
        Me.Width = LastFormWidth
        Me.Height = LastFormHeight
        Me.Left = LastFormLeft
        Me.Top = LastFormTop
    End Sub

    ''' <summary>
    ''' Full rebuild with the wait cursor shown. Label texts and grid points are cleared first so
    ''' that labels left over from the previous scale do not stay visible.
    ''' </summary>
    Private Sub RecreateEverything(Optional ByVal SkipSetFormDimensions As Boolean = False)
        Try
            Base.set_wait_cursor(True)
            ClearGridLinesAndAxisLabels()
            ResizeAndRecreateEverything(SkipSetFormDimensions)
            Base.set_wait_cursor(False)
        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves zoom mode and goes back to the full-view range. ResizeAndRecreateEverything(True)
    ''' keeps the chart's position and size and only recomputes axes, labels and points.
    ''' </summary>
    Public Sub SetFullView()
        Try
            Base.set_wait_cursor(True)
            ParentPhaseWin.ZoomMode = False
            ParentPhaseWin.SetOvershootValuesToZoomValues()
            ClearGridLinesAndAxisLabels()
            ResizeAndRecreateEverything(True)
            Base.set_wait_cursor(False)
        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the client area with its child controls into a bitmap, crops off the tool strip and
    ''' draws a 1-pixel black frame. Returns Nothing if any step throws.
    ''' </summary>
    Public Function CopyChartAndLabelsToBmp() As Bitmap
        Dim result As Bitmap = Nothing
        Try
            ' These lines only log the system border and caption metrics and the tool strip height
            ' used by the capture.
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmd)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmf & SystemInformation.FrameBorderSize.Width.ToString)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmh & SystemInformation.FrameBorderSize.Height.ToString)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmj & SystemInformation.CaptionHeight.ToString)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xml & SystemInformation.BorderSize.Width.ToString)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmn & SystemInformation.BorderSize.Height.ToString)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmp & ToolStrip1.Height.ToString)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmr & Base.ScaleX(3).ToString)
            DebugLogger.DebugLog(Base.FormatMethodName("CopyChartAndLabelsToBmp"), d.xmt & Base.ScaleY(3).ToString)

            ' The pointer label is hidden during the capture so that it does not appear in the
            ' image, then restored to its earlier visibility.
            Dim MouseLabelWasVisible As Boolean = MouseLabel.Visible
            MouseLabel.Visible = False
            ' The client area is composed from the visible child controls, lowest in the z-order
            ' first, since Form.DrawToBitmap draws no child controls under Mono.
            Dim FullBmp As New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
            Using g As Graphics = Graphics.FromImage(FullBmp)
                g.Clear(Me.BackColor)
            End Using
            ' Controls(0) is the top of the z-order, so iterating from the last index down draws
            ' lower controls first and lets upper ones overwrite them. The tool strip is left out.
            For i As Integer = Me.Controls.Count - 1 To 0 Step -1
                Dim Ctl As Control = Me.Controls(i)
                If Ctl.Visible AndAlso Ctl IsNot ToolStrip1 Then Ctl.DrawToBitmap(FullBmp, Ctl.Bounds)
            Next
            MouseLabel.Visible = MouseLabelWasVisible

            ' A visible tool strip is cropped away.
            Dim OffsetX As Integer = 0
            Dim OffsetY As Integer = If(ToolStrip1.Visible, ToolStrip1.Height, 0)
            Dim BmpWidth As Integer = Me.ClientSize.Width
            Dim BmpHeight As Integer = Me.ClientSize.Height - OffsetY
            Dim CropRect As New Rectangle(OffsetX, OffsetY, BmpWidth, BmpHeight)
            Dim ChartBmp As New Bitmap(BmpWidth, BmpHeight)
            ' Clone returns a new bitmap for the crop rectangle. Example: a 560 by 320 client area
            ' with a 30-pixel tool strip gives a 560 by 290 image starting at y = 30.
            ChartBmp = FullBmp.Clone(CropRect, FullBmp.PixelFormat)
            FullBmp.Dispose()

            Dim gr As Graphics = Graphics.FromImage(ChartBmp)
            ' The four lines run along row 0, column BmpWidth - 1, row BmpHeight - 1 and column 0.
            ' For a 560 by 290 image they are row 0, column 559, row 289 and column 0, which
            ' frames the image exactly.
            gr.DrawLine(New Pen(Brushes.Black, 1), New Point(0, 0), New Point(BmpWidth, 0))
            gr.DrawLine(New Pen(Brushes.Black, 1), New Point(BmpWidth - 1, 0), New Point(BmpWidth - 1, BmpHeight))
            gr.DrawLine(New Pen(Brushes.Black, 1), New Point(BmpWidth - 1, BmpHeight - 1), New Point(0, BmpHeight - 1))
            gr.DrawLine(New Pen(Brushes.Black, 1), New Point(0, BmpHeight), New Point(0, 0))
            gr.Dispose()

            result = ChartBmp
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Without a mean curve a fixed text is returned. Otherwise MeanAmpl is rounded and formatted
    ''' to BrightnessSignificantDigits.
    ''' </summary>
    Public Function GetMeanAmplitudeText() As String
        If Not MeanCurveVisible Then
            Return d.xmv
        Else
            Return Base.FormatDecimals(Math.Round(MeanAmpl, Belreno.PM.MainLevel.BrightnessSignificantDigits), Belreno.PM.MainLevel.BrightnessSignificantDigits)
        End If
    End Function

    ''' <summary>
    ''' Reaches the observation window through ParentPerWin's own form reference rather than the
    ''' ParentPerWinForm or ParentWWZPerWinForm fields of this form.
    ''' </summary>
    Public Sub SetFocusBackOnParentObsWinForm()
        If InWWZPerWinMode Then
            ParentPerWin.WWZPerWinForm.ParentObsWin.RedrawAndActivate()
        Else
            ParentPerWin.PerWinForm.ParentObsWin.RedrawAndActivate()
        End If
    End Sub

    ''' <summary>
    ''' Adds Chart1 and one chart area, configures both axes, and adds the rotated Y title label and
    ''' MAXAXISLABELS label pairs to the form. The labels sit on the form, outside the chart, and
    ''' are positioned later by the layout pass.
    ''' </summary>
    Private Sub CreateChart()
        Try
            Me.Controls.Add(Chart1)
            Me.BackColor = ChartAreaBackColor
            TitleLabel.Font = XAxisLabelsFont
            Chart1.BackColor = ChartAreaBackColor
            Chart1.ChartAreas.Add(New ChartArea())
            ChartArea = Chart1.ChartAreas(0)
            With ChartArea
                .BackColor = Color.White
                .BorderWidth = 1
                .BorderDashStyle = ChartDashStyle.Solid
                .BorderColor = Color.Black
                ' Manual positioning with an inner plot of 100 percent removes the chart's own
                ' axis margins. The plot then fills the area, and axis values map straight onto
                ' Chart1 pixels. The width of 99 percent leaves a strip at the right that
                ' AddChartAreaMargins keeps free and AddRightMarginArea paints over.
                .Position.Auto = False
                .Position.X = 0
                .Position.Y = 0
                .Position.Width = 99
                .Position.Height = 100
                .InnerPlotPosition = New ElementPosition(0, 0, 100, 100)
            End With

            SetXAxisProperties()
            SetYAxisProperties()

            ' Rotated by 270 degrees so the text reads upwards. DrawYAxisTitle later swaps its
            ' width and height to match.
            YAxisTitleLabel.RotationAngle = 270
            YAxisTitleLabel.QuadrantMode = True
            YAxisTitleLabel.Size = New Size(20, YAxisTitleLabelHeight)
            YAxisTitleLabel.Location = New Point(1, 1)
            YAxisTitleLabel.Text = ""
            YAxisTitleLabel.Left = Base.ScaleX(1)
            YAxisTitleLabel.Top = (Me.ClientSize.Height / 2) - (YAxisTitleLabel.Width / 2) - (YAxisTitleLabelHeight / 2)
            Me.Controls.Add(YAxisTitleLabel)

            ' The labels are added to the form's Controls, so their Left and Top are form client
            ' coordinates. That is why the layout code adds DataPicture_Left and DataPicture_Top
            ' to chart-relative pixel values.
            For i As Short = 0 To MAXAXISLABELS - 1
                XAxisLabels(i) = New Label()
                Me.Controls.Add(XAxisLabels(i))
                YAxisLabels(i) = New Label()
                Me.Controls.Add(YAxisLabels(i))
            Next

            ' The grid series takes position 0 and the phase series position 1.
            ' GridLinesSeriesIndex and the index 1 passed here must match that order.
            CreateGridLinesSeries(GridLinesSeriesIndex)
            CreatePhasePointsSeries(1)

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' A point series with circle markers. SetNormalDoubleSeriesPhasePoints sets the markers'
    ''' colours and sizes per point.
    ''' </summary>
    Private Sub CreatePhasePointsSeries(ByVal SeriesIndex As Short)
        Chart1.Series.Add(New Series())
        PhasePointsSeries = Chart1.Series(SeriesIndex)
        With PhasePointsSeries
            .ChartType = SeriesChartType.Point
            .MarkerStyle = MarkerStyle.Circle
            .MarkerColor = Color.Black
            .MarkerSize = PhasePointsSize
            .Name = d.xmx
        End With
    End Sub

    ''' <summary>
    ''' Tick marks are drawn as one line series. Each tick is a pair of points, a transparent one at
    ''' the plot edge and a grid-coloured one inside. The line segments between ticks run into
    ''' transparent points, so only the tick pieces show.
    ''' </summary>
    Private Sub CreateGridLinesSeries(ByVal SeriesIndex As Short)
        Chart1.Series.Add(New Series())
        GridLinesSeries = Chart1.Series(SeriesIndex)
        With GridLinesSeries
            .ChartType = SeriesChartType.Line
            .Color = GridColor
            .BorderDashStyle = GridLineStyle
            .BorderWidth = GridLineWidth
            .Name = d.xmz
        End With
    End Sub

    ''' <summary>
    ''' Reapplies the grid colour, dash style and width to the existing grid series without touching
    ''' its points.
    ''' </summary>
    Public Sub SetGridLinesSeriesProperties()
        With Chart1.Series(GridLinesSeriesIndex)
            .Color = GridColor
            .BorderDashStyle = GridLineStyle
            .BorderWidth = GridLineWidth
        End With
    End Sub

    ''' <summary>
    ''' The chart's gridlines and tick marks are turned off, because the ticks and labels are drawn
    ''' by hand. The X title text is cleared here and set again by DrawXAxisTitle.
    ''' </summary>
    Private Sub SetXAxisProperties()
        Try
            With ChartArea.AxisX
                .Enabled = AxisEnabled.Auto
                .MajorGrid.Enabled = False
                .MajorTickMark.Enabled = False
                .IsReversed = False
            End With
            XAxisTitleLabel.Text = ""
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The Y direction follows the observation window's ReverseYAxis. If that chain of references
    ''' cannot be read, the axis defaults to reversed.
    ''' </summary>
    Private Sub SetYAxisProperties()
        Try
            Try
                If InWWZPerWinMode Then
                    ReverseYAxis = ParentPerWin.WWZPerWinForm.ParentObsWin.ObsWinForm.ReverseYAxis
                Else
                    ReverseYAxis = ParentPerWin.PerWinForm.ParentObsWin.ObsWinForm.ReverseYAxis
                End If
            Catch ex As Exception
                ReverseYAxis = True
            End Try
            With ChartArea.AxisY
                .IsReversed = ReverseYAxis
                .Enabled = AxisEnabled.Auto
                .MajorGrid.Enabled = False
                .MajorTickMark.Enabled = False
            End With
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The main layout pipeline. The steps must run in this order: the chart bounds and axis ranges
    ''' first, then the Y labels, whose width moves the chart's left edge, then the X labels and
    ''' ticks at the final left edge, and last the points and overlays. With an invalid X or Y range
    ''' only the titles and buttons are updated.
    ''' </summary>
    Public Sub ResizeAndRecreateEverything(Optional ByVal SkipSetFormDimensions As Boolean = False)
        Try
            Base.set_wait_cursor(True)

            ' Callers pass True when the form size has not changed (zoom, full view), so the chart
            ' keeps its bounds.
            If SkipSetFormDimensions = False Then
                SetFormDimensions()
            End If

            SetChartAreaDimensions()

            If XAxisOvershootValuesAreValid() Then
                ' DrawAxisLabels clears the grid series and records YAxisTitleAreaWidth, which
                ' SetDataPictureDimensions uses on the next line, so these two calls cannot be
                ' swapped.
                DrawAxisLabels()
                SetDataPictureDimensions()
                AddChartAreaMargins()
                ' Lets queued messages, including the chart's repaint after the bound changes
                ' above, be processed before the point series is filled.
                Application.DoEvents()
                SetPhasePoints()
                DrawMeanCurveAndLabels()
                DrawExtremumCursor()
                DrawMouseLabelRectangle()
            End If
            DrawAxisTitle()

            SetZoomDialogButtons()

            Base.set_wait_cursor(False)

        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Rejects ranges that cannot be plotted. Values beyond about 1e102 in the wrong direction, a
    ''' zero span (which would divide by zero in the coordinate functions), infinity and NaN all
    ''' return False. NaN fails every comparison above, so it only reaches the last check. Example:
    ''' 0 to 2 with 10 to 12 passes, while an X range of 1 to 1 does not.
    ''' </summary>
    Private Function XAxisOvershootValuesAreValid() As Boolean
        Try
            Dim XAxisMinCur As Double = ParentPhaseWin.XAxisMinOvershootValue
            Dim XAxisMaxCur As Double = ParentPhaseWin.XAxisMaxOvershootValue
            Dim YAxisMinCur As Double = ParentPhaseWin.YAxisMinOvershootValue
            Dim YAxisMaxCur As Double = ParentPhaseWin.YAxisMaxOvershootValue

            If (XAxisMinCur > 9.99E+101 OrElse XAxisMaxCur < -9.99E+101) Then
                Return False
            End If

            If (YAxisMinCur > 9.99E+101 OrElse YAxisMaxCur < -9.99E+101) Then
                Return False
            End If

            If (XAxisMinCur = XAxisMaxCur OrElse YAxisMinCur = YAxisMaxCur) Then
                Return False
            End If

            If Double.IsInfinity(Math.Abs(XAxisMinCur)) OrElse Double.IsInfinity(Math.Abs(XAxisMaxCur)) OrElse Double.IsInfinity(Math.Abs(YAxisMinCur)) OrElse Double.IsInfinity(Math.Abs(YAxisMaxCur)) Then
                Return False
            End If

            If Double.IsNaN(XAxisMaxCur) OrElse Double.IsNaN(XAxisMinCur) OrElse Double.IsNaN(YAxisMaxCur) OrElse Double.IsNaN(YAxisMinCur) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Called after the frequency or epoch changes. The title text is rebuilt, the phase points are
    ''' recomputed for the current indicator frequency and reloaded into the series, and an open
    ''' sticky note gets the new title.
    ''' </summary>
    Public Sub SetNewTitle()
        Me.Text = GetDefaultTitle()
        If InWWZPerWinMode Then
            ParentPhaseWin.SetupPhasePoints(ParentWWZPerWinForm.WWZIndicatorFreq)
        Else
            ParentPhaseWin.SetupPhasePoints(ParentPerWinForm.FrequencyIndicatorFreq)
        End If
        SetPhasePoints()

        If StickyNoteFormVisible Then
            StickyNoteForm.SetTitleLblText()
        End If
    End Sub

    ''' <summary>
    ''' Puts the chart below the tool strip and title and above the pointer label and the X label
    ''' row, using the current client size. The first Try returns quietly when CreateChart has not
    ''' yet filled the label array.
    ''' </summary>
    Private Sub SetFormDimensions()
        Try
            Dim tmpHeight As Integer = XAxisLabels(0).Height
        Catch ex As Exception
            Exit Sub
        End Try
        Try

            If IsNothing(XAxisLabels) Then
                Exit Sub
            End If

            DataPicture_Left = XAxisLabelsOffsetY
            DataPicture_Top = Base.ScaleY(1)

            ' A throwaway label measures one line of text in the default label font, which gives
            ' the height reserved for the row of X axis labels.
            Dim TempLabel As New Label()
            TempLabel.Text = "foo"
            Dim LabelSize As Size = TextRenderer.MeasureText(TempLabel.Text, TempLabel.Font)
            TempLabel.Dispose()

            ' This sets Chart1.Width to the rest of the client width. Reading DataPicture_Width
            ' back returns 99 percent of that, the chart area's share.
            DataPicture_Width = Me.ClientSize.Width - DataPicture_Left
            ' The height leaves room for the mouse label, two 2-pixel gaps and the X label row.
            ' The blocks below then move the top down past the title, the tool strip, both, or a
            ' fixed Base.ScaleY(10).
            DataPicture_Height = Me.ClientSize.Height - DataPicture_Top - MouseLabel.Height - 2 - 2 - LabelSize.Height

            ' Example at 100 percent scaling: a client height of 300, a pointer label of 13 and a
            ' text line of 15 give a height of 300 - 1 - 13 - 4 - 15 = 267. With only a 30-pixel
            ' tool strip visible, the top becomes 33 and the height 235.
            If (TitleLabel.Visible AndAlso TitleLabel.Text <> "") Then
                If ToolStrip1.Visible Then
                    DataPicture_Top += (TitleLabel.Height + ToolStrip1.Height + 2)
                    DataPicture_Height = DataPicture_Height - TitleLabel.Height - ToolStrip1.Height - 2
                Else
                    DataPicture_Top += (TitleLabel.Height + 2)
                    DataPicture_Height = DataPicture_Height - TitleLabel.Height - 2
                End If
            Else
                If ToolStrip1.Visible Then
                    DataPicture_Top += (ToolStrip1.Height + 2)
                    DataPicture_Height = DataPicture_Height - ToolStrip1.Height - 2
                Else
                    DataPicture_Top += Base.ScaleY(10)
                    DataPicture_Height -= Base.ScaleY(10)
                End If
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the shown range into the chart axes, first adjusting the stored X maximum of
    ''' ParentPhaseWin for the view mode. Example: outside zoom, a stored maximum of 1 becomes 2 in
    ''' double view, and 2 becomes 1.5 in single view. Exceptions are swallowed, leaving the axes as
    ''' they were.
    ''' </summary>
    Private Sub SetChartAreaDimensions()
        Try

            Dim XAxisMinCur As Double = ParentPhaseWin.XAxisMinOvershootValue
            Dim XAxisMaxCur As Double
            Dim YAxisMinCur As Double
            Dim YAxisMaxCur As Double
            If (DoublePhaseView And ParentPhaseWin.ZoomMode = False) Then
                If (ParentPhaseWin.XAxisMaxOvershootValue <= 1) Then
                    ParentPhaseWin.XAxisMaxOvershootValue += 1
                End If
            Else
                ' With single phase view and no zoom, the stored maximum is combined with 1.5
                ' through Base.Minimum. In zoom mode the zoomed range is used as is.
                If (ParentPhaseWin.ZoomMode = False) Then
                    ParentPhaseWin.XAxisMaxOvershootValue = Base.Minimum(1.5, ParentPhaseWin.XAxisMaxOvershootValue)
                End If
            End If
            XAxisMaxCur = ParentPhaseWin.XAxisMaxOvershootValue

            YAxisMinCur = ParentPhaseWin.YAxisMinOvershootValue
            YAxisMaxCur = ParentPhaseWin.YAxisMaxOvershootValue

            With ChartArea.AxisX
                .Minimum = XAxisMinCur
                .Maximum = XAxisMaxCur
            End With

            With ChartArea.AxisY
                .Minimum = YAxisMinCur
                .Maximum = YAxisMaxCur
            End With

        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetDataPictureDimensions()
        ' Both branches end with the chart's left edge Base.ScaleX(3) right of the Y label area. With
        ' that area at 60 and Base.ScaleX(3) = 3, the left edge is 63 and the width is the rest of
        ' the client area.
        Dim WidthDiff As Integer = YAxisTitleAreaWidth - DataPicture_Left
        If (WidthDiff > 0) Then
            DataPicture_Left = YAxisTitleAreaWidth + Base.ScaleX(3)
        Else
            DataPicture_Left += (WidthDiff + Base.ScaleX(3))
        End If
        ' Chart1's width is recomputed because the left edge has moved. Example: client width 560
        ' and left edge 63 give Chart1.Width 497 and a plot width of 492 (99 percent, truncated).
        DataPicture_Width = Me.ClientSize.Width - DataPicture_Left
    End Sub

    ''' <summary>
    ''' Places the X axis labels below the chart and adds the vertical tick pairs at each label
    ''' value. The tick count depends on the form width and is narrowed so that phase 1 gets a
    ''' label. Unused label slots are hidden.
    ''' </summary>
    Private Sub AddChartAreaMargins()
        Dim XAxisMinCur As Double
        Dim XAxisMaxCur As Double
        Dim YAxisMinCur As Double
        Dim YAxisMaxCur As Double
        Dim XAxisStep As Double
        Dim numericStart As Double
        Dim numericDigits As Integer
        Dim XAxisLabel As Double
        Dim NbrLabels As Integer
        Dim I1 As Integer
        Dim I2 As Integer
        Dim xLabelsCounter1 As Integer

        Try
            XAxisMinCur = ParentPhaseWin.XAxisMinOvershootValue
            XAxisMaxCur = ParentPhaseWin.XAxisMaxOvershootValue
            YAxisMinCur = ParentPhaseWin.YAxisMinOvershootValue
            YAxisMaxCur = ParentPhaseWin.YAxisMaxOvershootValue

            NbrLabels = 20
            ' At least Base.ScaleX(1000) wide gives 20 labels, at least Base.ScaleX(700) gives 10,
            ' and narrower forms get 5.
            If Me.Width < Base.ScaleX(1000) Then
                NbrLabels = 10
            End If
            If Me.Width < Base.ScaleX(700) Then
                NbrLabels = 5
            End If
            ' SetNiceScale lowers the count until a label lands on phase 1.
            ' Base.CalculateScaleParameters is then called again with the lowered count for the
            ' step, start and digits that the loop uses.
            NbrLabels = SetNiceScale(XAxisMinCur, XAxisMaxCur, NbrLabels, XAxisStep)
            Base.CalculateScaleParameters(XAxisMinCur, XAxisMaxCur, NbrLabels, XAxisStep, numericStart, numericDigits)
            Base.RoundToSignificantDigitsFloat(numericStart, numericDigits, XAxisLabel)

            ' Labels run from the rounded start while they are below the maximum, so a label
            ' exactly at the maximum is not drawn. Values below the minimum are stepped over
            ' without using a label slot.
            While XAxisLabel < XAxisMaxCur
                If XAxisLabel >= XAxisMinCur Then
                    Dim tmpValue As Double
                    ' The tick length comes from the Y span. With Y from 10 to 12 and
                    ' GridLengthXAxis at 50, the two tick pieces reach from 10 to 11 and from 12
                    ' to 11.
                    Dim YAxisStep As Double = (YAxisMaxCur - YAxisMinCur) * GridLengthXAxis / 100
                    I1 = GridLinesSeries.Points.AddXY(XAxisLabel, YAxisMinCur)
                    I2 = GridLinesSeries.Points.AddXY(XAxisLabel, YAxisMinCur + YAxisStep)
                    GridLinesSeries.Points(I1).Color = Color.Transparent
                    GridLinesSeries.Points(I2).Color = GridColor
                    I1 = GridLinesSeries.Points.AddXY(XAxisLabel, YAxisMaxCur)
                    I2 = GridLinesSeries.Points.AddXY(XAxisLabel, YAxisMaxCur - YAxisStep)
                    GridLinesSeries.Points(I1).Color = Color.Transparent
                    GridLinesSeries.Points(I2).Color = GridColor

                    tmpValue = XAxisLabel
                    XAxisLabels(xLabelsCounter1).Text = Base.FormatDecimals(tmpValue, numericDigits)
                    Dim sz As Size = TextRenderer.MeasureText(XAxisLabels(xLabelsCounter1).Text, XAxisLabels(xLabelsCounter1).Font)
                    XAxisLabels(xLabelsCounter1).ForeColor = Color.Black
                    XAxisLabels(xLabelsCounter1).Visible = True
                    ' The label row sits just above the pointer label at the bottom of the client
                    ' area, which is the height SetFormDimensions reserved for it.
                    XAxisLabels(xLabelsCounter1).Top = Me.ClientSize.Height - MouseLabel.Height - 2 - sz.Height
                    ' The label is centred on its tick, using the form's own linear mapping, and
                    ' pulled left when it would cross the plot's right edge.
                    XAxisLabels(xLabelsCounter1).Left = DataPicture_Left + XAxisPlotCoordinateX(XAxisLabel)
                    XAxisLabels(xLabelsCounter1).Left -= (sz.Width / 2)
                    XAxisLabels(xLabelsCounter1).Size = sz
                    Dim maxX As Integer = DataPicture_Left + DataPicture_Width
                    If (XAxisLabels(xLabelsCounter1).Left + sz.Width) > maxX Then
                        XAxisLabels(xLabelsCounter1).Left = maxX - sz.Width
                    End If
                    XAxisLabels(xLabelsCounter1).BringToFront()
                    xLabelsCounter1 += 1
                End If
                XAxisLabel += XAxisStep
                ' Rounding after each step stops floating-point drift. Without it, adding 0.1
                ' repeatedly would give values such as 0.30000000000000004, and the equality with
                ' 1 that SetNiceScale looks for could fail.
                Base.RoundToSignificantDigitsFloat(XAxisLabel, numericDigits, XAxisLabel)
            End While

            Do Until xLabelsCounter1 >= MAXAXISLABELS
                XAxisLabels(xLabelsCounter1).Visible = False
                xLabelsCounter1 += 1
            Loop

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Starting from nbrTicks, the scale is recomputed with one tick fewer until a label walked
    ''' from the scale's start equals exactly 1. Returns the first count that hits 1, or 2 if none
    ''' above 2 does. A starting count of 2 or less is returned unchanged without computing a scale.
    ''' </summary>
    Private Function SetNiceScale(ByVal min As Double, ByVal max As Double, ByVal nbrTicks As Integer, ByRef XAxisStep As Double) As Integer

        Dim numericStart As Double
        Dim numericEnd As Double
        Dim XAxisLabel As Double
        Dim found As Boolean = False
        While found = False AndAlso nbrTicks > 2
            Base.CalculateScaleParameters(min, max, nbrTicks, XAxisStep, numericStart, numericEnd)
            Base.RoundToSignificantDigitsFloat(numericStart, numericEnd, XAxisLabel)
            While XAxisLabel < max
                If XAxisLabel = 1 Then
                    found = True
                    Exit While
                End If
                XAxisLabel += XAxisStep
            End While
            If Not found Then
                nbrTicks -= 1
            End If
        End While
        Return nbrTicks
    End Function

    ''' <summary>
    ''' Places the Y axis labels at a fixed left position and adds the horizontal tick pairs. It
    ''' clears the grid series first, because it runs before AddChartAreaMargins in the pipeline.
    ''' Labels whose bottom would reach the plot's bottom are hidden, and unused slots are hidden.
    ''' </summary>
    Private Sub DrawAxisLabels()
        Dim XAxisMinCur As Double
        Dim XAxisMaxCur As Double
        Dim YAxisMinCur As Double
        Dim YAxisMaxCur As Double
        Dim YAxisStep As Double
        Dim numericStart As Double
        Dim numericDigits As Integer
        Dim YAxisLabel As Double

        Try
            XAxisMinCur = ParentPhaseWin.XAxisMinOvershootValue
            XAxisMaxCur = ParentPhaseWin.XAxisMaxOvershootValue
            YAxisMinCur = ParentPhaseWin.YAxisMinOvershootValue
            YAxisMaxCur = ParentPhaseWin.YAxisMaxOvershootValue

            GridLinesSeries.Points.Clear()

            Dim I1 As Integer
            Dim I2 As Integer
            Dim YLabelsCounter As Integer
            Dim NbrLabels As Integer = 20
            ' Forms lower than Base.ScaleY(400) get 5 labels, lower than Base.ScaleY(600) get 10,
            ' and taller ones get 20.
            If Me.Height < Base.ScaleY(600) Then
                NbrLabels = 10
            End If
            If Me.Height < Base.ScaleY(400) Then
                NbrLabels = 5
            End If
            Base.CalculateScaleParameters(YAxisMinCur, YAxisMaxCur, NbrLabels, YAxisStep, numericStart, numericDigits)
            Base.RoundToSignificantDigitsFloat(numericStart, numericDigits, YAxisLabel)

            YLabelsCounter = 0
            While YAxisLabel < YAxisMaxCur
                If YAxisLabel >= YAxisMinCur Then
                    ' With GridLengthYAxis at 50 and an X range of 0 to 2, the left piece runs
                    ' from 0 to 1 and the right piece from 2 to 1, so each tick spans the full
                    ' width.
                    Dim lgth As Double = (XAxisMaxCur - XAxisMinCur) * GridLengthYAxis / 100

                    ChartArea.AxisY.IsReversed = True
                    I1 = GridLinesSeries.Points.AddXY(XAxisMinCur, YAxisLabel)
                    I2 = GridLinesSeries.Points.AddXY(XAxisMinCur + lgth, YAxisLabel)
                    GridLinesSeries.Points(I1).Color = Color.Transparent
                    GridLinesSeries.Points(I2).Color = GridColor
                    I1 = GridLinesSeries.Points.AddXY(XAxisMaxCur, YAxisLabel)
                    I2 = GridLinesSeries.Points.AddXY(XAxisMaxCur - lgth, YAxisLabel)
                    GridLinesSeries.Points(I1).Color = Color.Transparent
                    GridLinesSeries.Points(I2).Color = GridColor
                    If ReverseYAxis Then
                        ChartArea.AxisY.IsReversed = False
                    End If

                    Dim nd As Short = numericDigits

                    ' Labels with more than two decimals are wider. The left edge is moved right
                    ' by Base.ScaleX(5) here, and SetDataPictureDimensions then aligns it to
                    ' YAxisTitleAreaWidth.
                    If nd > 2 Then
                        DataPicture_Left = XAxisLabelsOffsetY + Base.ScaleX(5)
                    End If

                    YAxisLabels(YLabelsCounter).Text = Base.FormatDecimals(YAxisLabel, nd)
                    ' Positive values get a leading plus sign, and zero gets its own prefix, so
                    ' that labels of both signs line up in width.
                    If YAxisLabel > 0 Then
                        YAxisLabels(YLabelsCounter).Text = "+" & YAxisLabels(YLabelsCounter).Text
                    End If
                    If YAxisLabel = 0 Then
                        YAxisLabels(YLabelsCounter).Text = d.xnb & YAxisLabels(YLabelsCounter).Text
                    End If
                    YAxisLabels(YLabelsCounter).ForeColor = Color.Black
                    YAxisLabels(YLabelsCounter).Visible = True
                    YAxisLabels(YLabelsCounter).Size = TextRenderer.MeasureText(YAxisLabels(YLabelsCounter).Text, YAxisLabels(YLabelsCounter).Font)
                    ' Dividing the height by 2.3 rather than 2 places the text's visual centre on
                    ' the tick. Example: chart top 33, pixel 100 and label height 13 give a top of
                    ' 33 + 100 - 5.65.
                    YAxisLabels(YLabelsCounter).Top = DataPicture_Top + YAxisPlotCoordinateY(YAxisLabel) - YAxisLabels(YLabelsCounter).Height / 2.3
                    YAxisLabels(YLabelsCounter).Left = Base.ScaleX(18)
                    ' Every Y label starts at Base.ScaleX(18), so this holds the right edge of the
                    ' last label placed in the loop.
                    YAxisTitleAreaWidth = YAxisLabels(YLabelsCounter).Left + YAxisLabels(YLabelsCounter).Size.Width
                    If (YAxisLabels(YLabelsCounter).Top + YAxisLabels(YLabelsCounter).Size.Height) >= (DataPicture_Top + DataPicture_Height) Then
                        YAxisLabels(YLabelsCounter).Visible = False
                    Else
                        YAxisLabels(YLabelsCounter).BringToFront()
                    End If
                    YLabelsCounter += 1
                End If

                YAxisLabel += YAxisStep
                Base.RoundToSignificantDigitsFloat(YAxisLabel, numericDigits, YAxisLabel)
            End While

            While YLabelsCounter < MAXAXISLABELS
                YAxisLabels(YLabelsCounter).Visible = False
                YLabelsCounter += 1
            End While

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Linear map from an X value to a pixel offset within the plot width. Example: range 0 to 2,
    ''' plot width 492, value 0.5 gives 123. A zero span returns Integer.MinValue / 2, which puts
    ''' the item far off to the left instead of dividing by zero.
    ''' </summary>
    Private Function XAxisPlotCoordinateX(ByVal XAxisValue As Double) As Integer
        Dim XAxisMin1 As Double = ParentPhaseWin.XAxisMinOvershootValue
        Dim XAxisMax1 As Double = ParentPhaseWin.XAxisMaxOvershootValue
        Dim X1 As Double = XAxisMax1 - XAxisMin1
        If X1 = 0 Then
            Return Integer.MinValue / 2
        Else
            Return ((XAxisValue - XAxisMin1) / X1) * DataPicture_Width
        End If
    End Function

    ''' <summary>
    ''' Linear map from a Y value to a pixel offset within the plot height. By default larger values
    ''' lie lower. With ReverseYAxis the result is mirrored to height minus offset. Example: range
    ''' 10 to 12, height 200, value 10.5 gives 50, or 150 when reversed. A zero span returns
    ''' Integer.MinValue / 2.
    ''' </summary>
    Private Function YAxisPlotCoordinateY(ByVal YAxisValue As Double) As Integer
        Dim YAxisMin1 As Double = ParentPhaseWin.YAxisMinOvershootValue
        Dim YAxisMax1 As Double = ParentPhaseWin.YAxisMaxOvershootValue
        Dim X1 As Double = YAxisMax1 - YAxisMin1
        If X1 = 0 Then
            Return Integer.MinValue / 2
        ElseIf ReverseYAxis Then
            Dim pixy As Double = (YAxisValue - YAxisMin1) / X1 * DataPicture_Height
            Return (1 - pixy / DataPicture_Height) * DataPicture_Height
        Else
            Return ((YAxisValue - YAxisMin1) / X1) * DataPicture_Height
        End If
    End Function

    Private Sub SetPhasePoints()
        SetNormalDoubleSeriesPhasePoints()
    End Sub

    ''' <summary>
    ''' Rebuilds the phase point series from ParentPhaseWin.PhasePoints. The series is cleared
    ''' first, so repeated calls such as those from Paint do not add duplicates. Each point is
    ''' coloured by its observation colour and gets a bracketed tag of phase, brightness and JD.
    ''' Double view adds a copy at phase + 1 with the phase in its tag advanced by 1.
    ''' </summary>
    Private Sub SetNormalDoubleSeriesPhasePoints()
        Dim selectedMarkerBorderColor As Color
        Dim selectedMarkerSize As Integer
        Try
            PhasePointsSeries.Points.Clear()

            For Each PX As PhaseWindow.pPhasePoint In ParentPhaseWin.PhasePoints
                PhasePointsSeries.Points.AddXY(PX.phase, PX.mag)
                ' The marker border is black when the MainLevel setting BrightnessBlackBorder is
                ' on, otherwise the observation colour. The choice is kept in
                ' selectedMarkerBorderColor so that the double-view copy matches.
                If (Belreno.PM.MainLevel.BrightnessBlackBorder) Then
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerBorderColor = Color.Black
                    selectedMarkerBorderColor = Color.Black
                Else
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerBorderColor = PX.obscolor
                    selectedMarkerBorderColor = PX.obscolor
                End If
                If (Belreno.PM.MainLevel.UseDotSize) Then
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerSize = Belreno.PM.MainLevel.DotSize
                    selectedMarkerSize = Belreno.PM.MainLevel.DotSize
                Else
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerSize = PhasePointsSize
                    selectedMarkerSize = PhasePointsSize
                End If

                PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerColor = PX.obscolor
                Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
                Dim pdigits As Integer = Belreno.PM.MainLevel.PhaseSignificantDigits
                Dim tdigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
                Dim bstr As String = Base.FormatDecimals(Math.Round(PX.mag, bdigits), bdigits)
                Dim pstr As String = Base.FormatDecimals(Math.Round(PX.phase, pdigits), pdigits)
                Dim pstr_next As String = Base.FormatDecimals(Math.Round(PX.phase + 1, pdigits), pdigits)
                Dim jdstr As String = Base.FormatDecimals(Math.Round(PX.jd, tdigits), tdigits)
                ' The tag layout "[phase, separator, brightness, separator, JD]" is parsed back by
                ' CopyEpochToClipboard, Chart1_MouseUp and XYPositionOfMPoint through
                ' PointTagSeparators. Changing the order or the separators breaks all three.
                Dim Tooltip1 As String = "[" & pstr & d.xnd & bstr & d.xnf & jdstr & "]"
                Dim Tooltip2 As String = "[" & pstr_next & d.xnh & bstr & d.xnj & jdstr & "]"
                PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).Tag = Tooltip1

                If DoublePhaseView Then
                    PhasePointsSeries.Points.AddXY(PX.phase + 1, PX.mag)
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerSize = selectedMarkerSize
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerBorderColor = selectedMarkerBorderColor
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).MarkerColor = PX.obscolor
                    PhasePointsSeries.Points(PhasePointsSeries.Points.Count - 1).Tag = Tooltip2
                End If
            Next PX

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ' The separators between phase, brightness and JD in a point's tag (Tooltip1 and Tooltip2 above).
    Private ReadOnly PointTagSeparators As String() = {d.xnd, d.xnf, d.xnh, d.xnj}

    ''' <summary>
    ''' Draws the three overlays that depend on ChartAreaGraphics. Each drawing method returns early
    ''' when its overlay is switched off or no Graphics exists yet.
    ''' </summary>
    Private Sub DrawMeanCurveAndLabels()
        Try
            DrawMeanCurve()
            DrawExtremumLabel()
            DrawEEBLSfit()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws the vertical extremum line, but only while the extremum search result is shown and
    ''' both margin cursors are visible. It checks the tool strip button, so the button reflects the
    ''' cursor after a repaint.
    ''' </summary>
    Private Sub DrawExtremumCursor()
        Try
            If (IsNothing(ChartAreaGraphics)) Then
                Exit Sub
            End If
            If (Not (ExtremumCursorVisible)) Then
                Exit Sub
            End If

            If (Not (LeftMarginCursorVisible) OrElse Not (RightMarginCursorVisible)) Then
                Exit Sub
            End If

            ExtremumToolStripButton.Checked = True

            Dim qpen As Pen = New Pen(ExtremumColor, ExtremumLineWidth)
            qpen.DashStyle = Base.ConvertDashStyle(ExtremumLineStyle)

            ' The line runs from Base.ScaleY(1) down to one scaled pixel above the plot bottom, at
            ' the chart pixel of ExtremumCursorPhase.
            ChartAreaGraphics.DrawLine(qpen, New Point(XAxisPixelPosition(ExtremumCursorPhase), Base.ScaleY(1)), New Point(XAxisPixelPosition(ExtremumCursorPhase), DataPicture_Height - Base.ScaleY(1)))
            ExtremumCursorVisible = True

            qpen.Dispose()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is erased directly. Clearing the flag and invalidating Chart1 makes the next Paint
    ''' redraw everything without the line.
    ''' </summary>
    Private Sub EraseExtremumCursor()
        ExtremumCursorVisible = False
        ExtremumToolStripButton.Checked = False
        RefreshPhaseWindowForm()
    End Sub

    ''' <summary>
    ''' Draws one margin cursor as a dashed vertical line with a small filled triangle at the top.
    ''' Returns early when that cursor is off or its phase lies outside the shown X range, so
    ''' zooming past a cursor hides it.
    ''' </summary>
    Private Sub DrawCursorLines(ByVal whichCursor As NearestMarginCursor)
        Try
            If (IsNothing(ChartAreaGraphics)) Then
                Exit Sub
            End If

            If whichCursor = NearestMarginCursor.Left AndAlso Not LeftMarginCursorVisible Then
                Exit Sub
            End If
            If whichCursor = NearestMarginCursor.Right AndAlso Not RightMarginCursorVisible Then
                Exit Sub
            End If

            Dim XAxisMinCur As Double = ParentPhaseWin.XAxisMinOvershootValue
            Dim XAxisMaxCur As Double = ParentPhaseWin.XAxisMaxOvershootValue
            If whichCursor = NearestMarginCursor.Left AndAlso (LeftMarginCursorPhase < XAxisMinCur OrElse LeftMarginCursorPhase > XAxisMaxCur) Then
                Exit Sub
            End If
            If whichCursor = NearestMarginCursor.Right AndAlso (RightMarginCursorPhase < XAxisMinCur OrElse RightMarginCursorPhase > XAxisMaxCur) Then
                Exit Sub
            End If

            Dim qpen As Pen = New Pen(MarginCursorColor, MarginCursorLineWidth)
            qpen.DashStyle = Base.ConvertDashStyle(MarginCursorLineStyle)

            Dim ArrowWidth As Short = Base.ScaleY(10)
            Dim ArrowLength As Short = Base.ScaleX(10)
            Dim ArrowTop As Short = Base.ScaleY(2)

            If (whichCursor = NearestMarginCursor.Left) Then

                ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                ChartAreaGraphics.DrawLine(qpen, New Point(XAxisPixelPosition(LeftMarginCursorPhase), Base.ScaleY(1)), New Point(XAxisPixelPosition(LeftMarginCursorPhase), DataPicture_Height - Base.ScaleY(1)))
                ' The triangle points into the selected range. Example at 100 percent scaling with
                ' the left cursor at pixel 200: the corners are (200, 2), (210, 7) and (200, 12).
                ' The right cursor negates ArrowLength, giving (200, 2), (190, 7), (200, 12).
                ChartAreaGraphics.FillPolygon( _
                    New SolidBrush(MarginCursorColor), _
                            New Point() {New Point(XAxisPixelPosition(LeftMarginCursorPhase), ArrowTop), _
                                    New Point(XAxisPixelPosition(LeftMarginCursorPhase) + ArrowLength, ArrowTop + ArrowWidth / 2), _
                                    New Point(XAxisPixelPosition(LeftMarginCursorPhase), ArrowTop + ArrowWidth)})
                LeftMarginCursorVisible = True
            Else

                ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                ChartAreaGraphics.DrawLine(qpen, New Point(XAxisPixelPosition(RightMarginCursorPhase), Base.ScaleY(1)), New Point(XAxisPixelPosition(RightMarginCursorPhase), DataPicture_Height - Base.ScaleY(1)))
                ArrowLength = -ArrowLength
                ChartAreaGraphics.FillPolygon( _
                        New SolidBrush(MarginCursorColor), _
                            New Point() {New Point(XAxisPixelPosition(RightMarginCursorPhase), ArrowTop), _
                                    New Point(XAxisPixelPosition(RightMarginCursorPhase) + ArrowLength, ArrowTop + ArrowWidth / 2), _
                                    New Point(XAxisPixelPosition(RightMarginCursorPhase), ArrowTop + ArrowWidth)})
                RightMarginCursorVisible = True
            End If
            qpen.Dispose()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Invalidates the chart and hides the given cursor. The other cursor is redrawn if still
    ''' visible, and the extremum line is dropped, because it is only defined with both cursors.
    ''' </summary>
    Private Sub EraseCursorLines(ByVal whichCursor As NearestMarginCursor)
        Try
            RefreshPhaseWindowForm()

            If (whichCursor = NearestMarginCursor.Left) Then
                LeftMarginCursorVisible = False
                If (RightMarginCursorVisible) Then
                    DrawCursorLines(NearestMarginCursor.Right)
                End If
            Else
                RightMarginCursorVisible = False
                If (LeftMarginCursorVisible) Then
                    DrawCursorLines(NearestMarginCursor.Left)
                End If
            End If
            EraseExtremumCursor()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the pointer label anchored 2 pixels from the bottom-right corner of the client area.
    ''' Text starting with a particular 12-character prefix is cleared first. An open properties
    ''' form is refreshed with the current texts.
    ''' </summary>
    Private Sub DrawMouseLabelRectangle()
        Try
            If (PhaseWinPropertiesFormVisible) Then
                Me.PhaseWinPropertiesForm.SetDefaultTextAndStickyNote()
            End If

            If (MouseLabel.Visible = False) Then
                Exit Sub
            End If

            If (Strings.Left(MouseLabel.Text, 12) = d.xnl) Then
                MouseLabel.Text = ""
            End If
            Dim mlSize As Size = TextRenderer.MeasureText(MouseLabel.Text, MouseLabel.Font)
            MouseLabel.Left = Me.ClientSize.Width - mlSize.Width - 2
            MouseLabel.Top = Me.ClientSize.Height - mlSize.Height - 2
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills empty title prefixes (the Y title from the observation window's Y axis title), then
    ''' places the plot title and the visible axis titles.
    ''' </summary>
    Private Sub DrawAxisTitle()
        Try
            DrawTitle()
            If XAxisTitleLabelPrefix.Length = 0 Then
                XAxisTitleLabelPrefix = d.xnn
            End If
            If XAxisTitleLabel.Visible Then
                DrawXAxisTitle(ParentPhaseWin.XAxisMinOvershootValue, ParentPhaseWin.XAxisMaxOvershootValue)
            End If
            If InWWZPerWinMode Then
                If YAxisTitleLabelPrefix.Length = 0 Then
                    YAxisTitleLabelPrefix = ParentWWZPerWinForm.ParentObsWin.ObsWinForm.YAxisTitleLabel.Text
                End If
            Else
                If YAxisTitleLabelPrefix.Length = 0 Then
                    YAxisTitleLabelPrefix = ParentPerWinForm.ParentObsWin.ObsWinForm.YAxisTitleLabel.Text
                End If
            End If
            If YAxisTitleLabel.Visible Then
                DrawYAxisTitle()
            End If
            If PhaseWinPropertiesFormVisible Then
                Me.PhaseWinPropertiesForm.SetDefaultTextAndStickyNote()
            End If
        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Centres the title horizontally, just below the tool strip when that is shown. Example:
    ''' client width 560 and text width 200 give a left of 180. A blank title hides the label, and
    ''' SetFormDimensions then reserves no room for it.
    ''' </summary>
    Public Sub DrawTitle()
        If PhaseWinPropertiesFormVisible Then
            Me.PhaseWinPropertiesForm.SetDefaultTextAndStickyNote()
        End If

        If Me.TitleLabel.Text.Trim.Length = 0 Then
            Me.TitleLabel.Visible = False
            Exit Sub
        End If

        Dim sz As Size = TextRenderer.MeasureText(TitleLabel.Text, TitleLabel.Font)

        If ToolStrip1.Visible Then
            Me.TitleLabel.Top = ToolStrip1.Height + 2
            Me.TitleLabel.Left = (Me.ClientSize.Width / 2) - (sz.Width / 2)
        Else
            Me.TitleLabel.Top = 2
            Me.TitleLabel.Left = (Me.ClientSize.Width / 2) - (sz.Width / 2)
        End If
        Me.TitleLabel.Refresh()

    End Sub

    ''' <summary>
    ''' The X title is left-aligned with the chart and sits on the bottom row. It is blanked when
    ''' the range given has no width or its minimum is at the 1e102 marker size.
    ''' </summary>
    Public Sub DrawXAxisTitle(ByVal XAxisMin As Double, ByVal XAxisMax As Double)
        If PhaseWinPropertiesFormVisible Then
            Me.PhaseWinPropertiesForm.SetDefaultTextAndStickyNote()
        End If

        Me.XAxisTitleLabel.Text = Me.XAxisTitleLabelPrefix

        If XAxisMin = XAxisMax OrElse Math.Abs(XAxisMin) >= 1.0E+102 Then
            Me.XAxisTitleLabel.Text = ""
        End If

        Dim sz As Size = TextRenderer.MeasureText(XAxisTitleLabel.Text, XAxisTitleLabel.Font)
        Me.XAxisTitleLabel.Top = Me.ClientSize.Height - sz.Height - 2
        Me.XAxisTitleLabel.Left = DataPicture_Left
        Me.XAxisTitleLabel.Refresh()

    End Sub

    ''' <summary>
    ''' The label is rotated, so its width becomes the measured text height and its height the
    ''' measured text width. It is centred vertically: client height 300 and text width 120 give a
    ''' top of 90.
    ''' </summary>
    Public Sub DrawYAxisTitle()
        If PhaseWinPropertiesFormVisible Then
            Me.PhaseWinPropertiesForm.SetDefaultTextAndStickyNote()
        End If

        Me.YAxisTitleLabel.Text = Me.YAxisTitleLabelPrefix
        Me.YAxisTitleLabel.Left = Base.ScaleX(1)

        Dim sz As Size = TextRenderer.MeasureText(YAxisTitleLabel.Text, YAxisTitleLabel.Font)

        Me.YAxisTitleLabel.Width = sz.Height
        Me.YAxisTitleLabel.Height = sz.Width

        Me.YAxisTitleLabel.Top = (Me.ClientSize.Height / 2) - (sz.Width / 2)
        Me.YAxisTitleLabel.Refresh()

    End Sub

    ''' <summary>
    ''' Labels for visible polynomial-fit extrema are stacked downward from the top, each
    ''' Base.ScaleY(5) below the previous. Those outside the plot width are skipped. The extremum from
    ''' the margin cursors is labelled at the bottom.
    ''' </summary>
    Private Sub DrawExtremumLabel()
        Dim LabelFont As Font
        Dim LabelText As String
        Dim LabelSize As Size
        Dim LabelHder As Integer
        Dim LabelLeft As Integer
        Dim LabelTop As Integer
        Dim EndOfpreviousLabel As Integer
        Try
            If (IsNothing(ChartAreaGraphics)) Then
                Exit Sub
            End If

            ' A font taken from SystemFonts is a new instance, which is why it is disposed after
            ' the cursor label.
            LabelFont = System.Drawing.SystemFonts.SmallCaptionFont
            LabelText = ""
            LabelSize = New Size()
            For Each PolyFitExtremum As ObsWindow.PolyFitExtremum In ParentPhaseWin.PolyFitsExtrema
                If Not PolyFitExtremum.IsVisible Then Continue For
                ' Extremum labels are placed by their pixel position on the chart. An extremum
                ' outside 0 to the plot width gets no label, and the loop moves on.
                LabelHder = XAxisPixelPosition(PolyFitExtremum.ExtX)
                If Not Base.IsInRange(LabelHder, 0, DataPicture_Width) Then Continue For
                LabelText = Base.FormatDecimals(PolyFitExtremum.ExtX, Belreno.PM.MainLevel.PhaseSignificantDigits) & d.xnp
                LabelText &= Base.FormatDecimals(PolyFitExtremum.ExtXError, Belreno.PM.MainLevel.PhaseSignificantDigits) & d.xnr
                LabelText &= d.xnt & Base.FormatDecimals(PolyFitExtremum.ExtY, Math.Round(Base.Maximum(5, Belreno.PM.MainLevel.BrightnessSignificantDigits)))
                LabelSize = TextRenderer.MeasureText(LabelText, LabelFont)
                ' A label that would cross the right edge is pulled back. Its left side is then
                ' kept at least Base.ScaleX(5) from the left.
                If LabelHder + LabelSize.Width > DataPicture_Width Then LabelHder = DataPicture_Width - (LabelSize.Width / 2) - Base.ScaleX(3)
                ' Example: extremum pixel 300, DataPicture_Left 63 and label width 120 give a left
                ' of 243. The result is raised to at least Base.ScaleX(5) through Base.Maximum.
                LabelLeft = DataPicture_Left + LabelHder - LabelSize.Width
                LabelLeft = Math.Round(Base.Maximum(Base.ScaleX(5), LabelLeft))
                ' Tops stack downward: with a 13-pixel text height at 100 percent scaling, the
                ' first three labels start at 7, 25 and 43.
                LabelTop = Base.ScaleY(7) + EndOfpreviousLabel
                Base.DrawText(ChartAreaGraphics, LabelText, LabelFont, Color.FromArgb(255, 20, 20, 20), Color.Black, Color.WhiteSmoke, LabelLeft, LabelTop, False)
                EndOfpreviousLabel += LabelSize.Height + Base.ScaleY(5)
            Next
            If Not ExtremumCursorVisible Then Exit Sub
            LabelHder = XAxisPixelPosition(ExtremumCursorPhase)
            If Not Base.IsInRange(LabelHder, 0, DataPicture_Width) Then Exit Sub
            LabelText = Base.FormatDecimals(ExtremumCursorPhase, Belreno.PM.MainLevel.PhaseSignificantDigits)
            LabelText &= " +/- "
            LabelText &= Base.FormatDecimals(ExtremumCursorPhaseErr, Belreno.PM.MainLevel.PhaseSignificantDigits)
            LabelSize = TextRenderer.MeasureText(LabelText, LabelFont)
            ' The cursor label is pulled back with Base.ScaleX(15) instead of Base.ScaleX(3) when
            ' it would cross the right edge.
            If LabelHder + LabelSize.Width > DataPicture_Width Then LabelHder = DataPicture_Width - (LabelSize.Width / 2) - Base.ScaleX(15)
            LabelLeft = DataPicture_Left + LabelHder - LabelSize.Width
            LabelLeft = Math.Round(Base.Maximum(Base.ScaleX(5), LabelLeft))
            ' The cursor label sits Base.ScaleY(7) above the plot bottom. MouseCursorNearEnough
            ' tests the pointer against this zone for the right-click menu.
            LabelTop = DataPicture_Height - LabelSize.Height - Base.ScaleY(7)
            Base.DrawText(ChartAreaGraphics, LabelText, LabelFont, Color.FromArgb(255, 20, 20, 20), Color.Black, Color.WhiteSmoke, LabelLeft, LabelTop, False)
            LabelFont.Dispose()
        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Invalidating Chart1 is how overlays are erased: the next Paint redraws the chart and then
    ''' only the overlays whose flags are still set.
    ''' </summary>
    Public Sub RefreshPhaseWindowForm()
        Chart1.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws the mean curve as one polyline after converting each point from axis units to chart
    ''' pixels. In single view only the first half of the sorted points is kept.
    ''' </summary>
    Private Sub DrawMeanCurve()
        Try
            If MeanCurveVisible = False Then
                Exit Sub
            End If

            If (IsNothing(ChartAreaGraphics)) Then
                Exit Sub
            End If

            Dim tmparr() As PointF = MeanCurvePoints.ToArray
            Dim qpen As Pen
            Dim x As Integer
            If DoublePhaseView = False Then
                ' The curve holds 2 × Nb × Nc + 1 points sorted by phase. Example: Nb × Nc = 10
                ' gives 21 points, x = 20 / 2 + 1 = 11, and ReDim to upper bound 11 keeps 12
                ' points, from the leading point through the first one past phase 1.
                x = ((tmparr.Count - 1) / 2) + 1
                ReDim Preserve tmparr(x)
            End If
            For r As Long = 0 To (tmparr.Count - 1)
                tmparr(r).X = XAxisPixelPosition(tmparr(r).X)
                tmparr(r).Y = YAxisPixelPosition(tmparr(r).Y)
            Next

            ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            qpen = New Pen(MeanCurveColor, MeanCurveLineWidth)
            qpen.DashStyle = Base.ConvertDashStyle(MeanCurveLineStyle)

            ChartAreaGraphics.DrawLines(qpen, tmparr)

            qpen.Dispose()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the EEBLS model as a box: the out-of-eclipse level from phase 0 to ingress, a drop to
    ''' the in-eclipse level until egress, and back up to phase 1. Double view repeats the box
    ''' shifted by one phase.
    ''' </summary>
    Private Sub DrawEEBLSfit()
        Try
            If EEBLSfitVisible = False Then
                Exit Sub
            End If

            If (IsNothing(ChartAreaGraphics)) Then
                Exit Sub
            End If

            ' The level comes from ParentPerWin.GetEEBLS_epoch(). The in-eclipse level is this
            ' level shifted by ParentPerWin.depth, downward in value when the observation window's
            ' Y axis is reversed and upward otherwise.
            Dim OutOfEclipseLevel As Double = ParentPerWin.GetEEBLS_epoch()
            Dim InEclipseLevel As Double
            If ParentPerWinForm.ParentObsWin.ObsWinForm.ReverseYAxis Then
                InEclipseLevel = OutOfEclipseLevel - ParentPerWin.depth
            Else
                InEclipseLevel = OutOfEclipseLevel + ParentPerWin.depth
            End If
            Dim in_eclipse_start As Double = ParentPerWin.GetIngressPhase()
            Dim in_eclipse_end As Double = ParentPerWin.GetEgressPhase()
            Dim period As Double = ParentPerWin.GetEEBLS_period()
            ' Ingress and egress are converted by AdoptLookingForJDrelativeToEpoch, with
            ' GetEpoch() passed as T0 and the first observation's jd as Epoch.
            Dim eclipse_start_phase As Double = AdoptLookingForJDrelativeToEpoch(ParentPerWin.GetEpoch(), ParentPerWin.a(0).jd, period, in_eclipse_start)
            Dim eclipse_end_phase As Double = AdoptLookingForJDrelativeToEpoch(ParentPerWin.GetEpoch(), ParentPerWin.a(0).jd, period, in_eclipse_end)

            Dim OutLevelYPixel As Single = YAxisPixelPosition(OutOfEclipseLevel)
            Dim InLevelYPixel As Single = YAxisPixelPosition(InEclipseLevel)

            Dim EclipseStartXPixel As Single = XAxisPixelPosition(eclipse_start_phase)
            Dim EclipseEndXPixel As Single = XAxisPixelPosition(eclipse_end_phase)

            Dim PhaseStartXPixel As Single = XAxisPixelPosition(0)
            Dim PhaseEndXPixel As Single = XAxisPixelPosition(1)

            ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Dim qpen As Pen = New Pen(MeanCurveColor, MeanCurveLineWidth)
            qpen.DashStyle = Base.ConvertDashStyle(MeanCurveLineStyle)

            ChartAreaGraphics.DrawLine(qpen, PhaseStartXPixel, OutLevelYPixel, EclipseStartXPixel, OutLevelYPixel)
            ChartAreaGraphics.DrawLine(qpen, EclipseStartXPixel, InLevelYPixel, EclipseEndXPixel, InLevelYPixel)
            ChartAreaGraphics.DrawLine(qpen, EclipseStartXPixel, OutLevelYPixel, EclipseStartXPixel, InLevelYPixel)
            ChartAreaGraphics.DrawLine(qpen, EclipseEndXPixel, OutLevelYPixel, EclipseEndXPixel, InLevelYPixel)
            ChartAreaGraphics.DrawLine(qpen, EclipseEndXPixel, OutLevelYPixel, PhaseEndXPixel, OutLevelYPixel)

            ' The shifted copy reuses the same pen and levels. Only the X pixels are recomputed
            ' for the phases plus 1 and for the span 1 to 2.
            If DoublePhaseView Then
                eclipse_start_phase += 1
                eclipse_end_phase += 1
                EclipseStartXPixel = XAxisPixelPosition(eclipse_start_phase)
                EclipseEndXPixel = XAxisPixelPosition(eclipse_end_phase)

                PhaseStartXPixel = XAxisPixelPosition(1)
                PhaseEndXPixel = XAxisPixelPosition(2)

                ChartAreaGraphics.DrawLine(qpen, PhaseStartXPixel, OutLevelYPixel, EclipseStartXPixel, OutLevelYPixel)
                ChartAreaGraphics.DrawLine(qpen, EclipseStartXPixel, InLevelYPixel, EclipseEndXPixel, InLevelYPixel)
                ChartAreaGraphics.DrawLine(qpen, EclipseStartXPixel, OutLevelYPixel, EclipseStartXPixel, InLevelYPixel)
                ChartAreaGraphics.DrawLine(qpen, EclipseEndXPixel, OutLevelYPixel, EclipseEndXPixel, InLevelYPixel)
                ChartAreaGraphics.DrawLine(qpen, EclipseEndXPixel, OutLevelYPixel, PhaseEndXPixel, OutLevelYPixel)
            End If

            qpen.Dispose()

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Computes (jd / Period + Epoch - T0) × Period, which equals jd + (Epoch - T0) × Period, and
    ''' keeps its fractional part. Int rounds down, so the result lies in [0, 1) for negative values
    ''' too. Example: T0 100, Epoch 100.2, Period 2, jd 0.3 gives (100.35 - 100) × 2 = 0.7.
    ''' </summary>
    Private Function AdoptLookingForJDrelativeToEpoch(ByVal T0 As Double, ByVal Epoch As Double, ByVal Period As Double, ByVal jd As Double) As Double
        Dim tmpValue As Double = jd / Period + Epoch
        Dim JD_Relative_To_Phase_With_Epoch As Double = (tmpValue - T0) * Period
        JD_Relative_To_Phase_With_Epoch -= Int(JD_Relative_To_Phase_With_Epoch)

        Return JD_Relative_To_Phase_With_Epoch
    End Function

    ''' <summary>
    ''' Paints a 5-pixel strip of the chart background at the right end of the plot area, over the 1
    ''' percent margin left by the chart area's 99 percent width. Example: Chart1.Width 497 gives a
    ''' plot width of 492, so columns 492 to 496 are covered.
    ''' </summary>
    Private Sub AddRightMarginArea()
        Try
            If IsNothing(ChartAreaGraphics) Then
                Exit Sub
            End If
            ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ChartAreaGraphics.FillRectangle(New SolidBrush(Chart1.BackColor), New Rectangle(DataPicture_Width, 1, 5, DataPicture_Height))
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The extremum search needs a range, so its button is enabled only while both margin cursors
    ''' are visible. The main window's menus and tool strip are updated as well.
    ''' </summary>
    Private Sub SetZoomDialogButtons()
        ExtremumToolStripButton.Enabled = (LeftMarginCursorVisible AndAlso RightMarginCursorVisible)
        Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
    End Sub

    ''' <summary>
    ''' A right click near the extremum label opens this form's own small menu. Otherwise the shared
    ''' right-click menu of the main window is set up for a phase plot: everything hidden first,
    ''' then the items that apply shown. Set-epoch is enabled only when the click hit a phase point.
    ''' </summary>
    Private Sub RightMouseClickPopUp_CMS(ByVal sender As Object, ByVal clickPoint As Point)
        Try

            If (MouseCursorNearEnough(clickPoint.X, clickPoint.Y)) Then
                CursorNearEnoughRightClickPopUp_CMS()
                Exit Sub
            End If

            Belreno.SetRightClickMenuItemsVisible(False)

            Belreno.RightClick_SinglePhase.Visible = True
            Belreno.RightClick_DoublePhase.Visible = True
            Belreno.RightClick_ShowHideEEBLSfit.Visible = False
            ' The EEBLS fit item is offered only when the period analysis used the EEBLS method.
            If ParentPerWin.PeriodAnalysisMethod = Base.PMethod.cEEBLSAnalysis Then
                Belreno.RightClick_ShowHideEEBLSfit.Visible = True
            End If

            Belreno.RightClick_CopyImageToPngFile.Visible = True
            Belreno.ToolStripSeparator12.Visible = True

            Belreno.RightClick_SetEpoch.Visible = True
            Belreno.RightClick_AAVSOToolStripSeparator.Visible = True

            Dim results As HitTestResult

            Try
                results = Chart1.HitTest(clickPoint.X, clickPoint.Y)
            Catch ex As Exception
                Exit Sub
            End Try

            If results.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint AndAlso results.Series.Name = PhasePointsSeries.Name Then
                Belreno.RightClick_SetEpoch.Enabled = True
            Else
                Belreno.RightClick_SetEpoch.Enabled = False
            End If

            'Export Mean Curve to File
            Belreno.RightClick_ExportMeanCurveToFile.Visible = True
            Belreno.RightClick_ExportMeanCurveToFile.Enabled = MeanCurveVisible

            'Copy image to clipboard
            Belreno.RightClick_CopyImageToClipboard.Visible = True

            'Copy data to clipboard
            Belreno.RightClick_CopyDataToClipboard.Text = d.xnv
            Belreno.RightClick_CopyDataToClipboard.Visible = True

            'Export data to file
            Belreno.RightClick_ExportDataToFile.Visible = True
            ' Export is disabled while the export form is already open.
            Belreno.RightClick_ExportDataToFile.Enabled = Not ExportFormVisible
            Belreno.RightClick_ExportDataToFile.Text = d.xnx

            Belreno.ToolStripSeparator10.Visible = True

            Belreno.RightClick_FullView.Visible = True
            Belreno.RightClick_Properties.Visible = True

            Belreno.ShowRightClickMenu(Me, clickPoint)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub FullViewToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FullViewToolStripButton.Click
        Try
            SetFullView()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes each mean curve point as "x,y" on its own line, in phase order, to a file the user
    ''' picks. UTF8Encoding(False) writes no byte-order mark. The chosen path is stored in
    ''' ExportObsFilePath for the next dialog.
    ''' </summary>
    Public Sub ExportMeanCurvePoints()
        Dim SaveFileDlg As SaveFileDialog
        Dim utfEncoding As System.Text.UTF8Encoding
        Dim sw As System.IO.StreamWriter
        Try
            SaveFileDlg = New SaveFileDialog
            SaveFileDlg.Filter = d.xnz
            SaveFileDlg.RestoreDirectory = True
            If Belreno.PM.ExportForm.ExportPerfilePath = "" Then
                SaveFileDlg.InitialDirectory = Belreno.DocumentsFolder
            Else
                SaveFileDlg.InitialDirectory = Base.NormalizeFolderPath(Base.GetFilePath(Belreno.PM.ExportForm.ExportObsFilePath))
            End If

            If (SaveFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Belreno.PM.ExportForm.ExportObsFilePath = SaveFileDlg.FileName
                utfEncoding = New System.Text.UTF8Encoding(False)
                sw = My.Computer.FileSystem.OpenTextFileWriter(Belreno.PM.ExportForm.ExportObsFilePath, False, utfEncoding)
                Dim tmpstr As String
                For Each p As PointF In MeanCurvePoints
                    tmpstr = p.X & "," & p.Y
                    sw.WriteLine(tmpstr.Trim)
                Next
                sw.Close()
                MsgBox(d.xob, MsgBoxStyle.OkOnly, d.xod)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets a user-defined epoch from the JD of the phase point at the last press position. The
    ''' phases are then recomputed, a visible mean curve is fitted again and the info form is
    ''' updated. The bracket characters are cut off the tag and the rest is split, so field 2 is the
    ''' JD.
    ''' </summary>
    Public Sub CopyEpochToClipboard()
        Try
            Dim XY_MousePosition As HitTestResult
            Dim XY_tag As String
            Dim XY_TagArray() As String
            Dim XY_JD As Double
            Try
                XY_MousePosition = Chart1.HitTest(MouseDownX, MouseDownY)
            Catch ex As Exception
                Exit Sub
            End Try

            XY_tag = PhasePointsSeries.Points(XY_MousePosition.PointIndex).Tag
            XY_tag = Mid(XY_tag, 2, XY_tag.Length - 2)

            XY_TagArray = XY_tag.Trim.Split(PointTagSeparators, StringSplitOptions.None)
            ' Example: a tag of the form "[p, separator, b, separator, j]" becomes "p, separator,
            ' b, separator, j" after Mid, and the split gives {p, b, j}.
            XY_JD = CDbl(XY_TagArray(2))
            ParentPerWin.UserDefinedEpoch = True
            ParentPerWin.UserDefinedEpochValue = XY_JD

            Base.set_wait_cursor(True)
            ' SetNewTitle rebuilds the phase points, which depend on the epoch, before the mean
            ' curve is fitted to them.
            SetNewTitle()
            If MeanCurveVisible Then
                FitMeanCurveToPoints()
                DrawMeanCurve()
            End If
            RefreshPhaseWindowForm()
            If PhaseWinInfoFormVisible Then
                PhaseWinInfoForm.UpdateWindow()
            End If
            Base.set_wait_cursor(False)

            MsgBox(d.xof & XY_JD, MsgBoxStyle.OkOnly, d.xoh)
            SetFocusBackOnParentObsWinForm()

        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Switching view mode goes through SetFullView. That resets zoom and recomputes the X range,
    ''' so the maximum is cut to 1.5 or raised to 2 for the new mode.
    ''' </summary>
    Private Sub SinglePhaseViewToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SinglePhaseViewToolStripButton.Click
        Try 'Single Phase
            DoublePhaseView = False
            SinglePhaseViewToolStripButton.Checked = True
            DoublePhaseViewToolStripButton.Checked = False
            SetFullView()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DoublePhaseViewToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DoublePhaseViewToolStripButton.Click
        Try 'Double Phase
            DoublePhaseView = True
            SinglePhaseViewToolStripButton.Checked = False
            DoublePhaseViewToolStripButton.Checked = True
            SetFullView()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the EEBLS box and rebuilds without changing the chart bounds.
    ''' </summary>
    Public Sub ShowHideEEBLSfit()
        EEBLSfitVisible = Not EEBLSfitVisible
        ResizeAndRecreateEverything(True)
    End Sub

    ''' <summary>
    ''' Redraws the phase points with the current settings (marker size, border colour). With
    ''' RefitMeanCurve a shown mean curve is fitted again, e.g. after the bin settings changed.
    ''' </summary>
    Public Sub DisplayPhaseCurves(ByVal RefitMeanCurve As Boolean)
        Try
            SetPhasePoints()
            If RefitMeanCurve AndAlso MeanCurveVisible Then
                FitMeanCurveToPoints()
            End If
            RefreshPhaseWindowForm()
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Acts as a toggle: when the curve is shown it is only hidden and the info form updated;
    ''' otherwise a new fit is computed and shown.
    ''' </summary>
    Private Sub FitCurveToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FitCurveToolStripButton.Click
        Try
            If MeanCurveVisible = True Then
                MeanCurveVisible = False
                FitCurveToolStripButton.Checked = False
                RefreshPhaseWindowForm()
                If PhaseWinInfoFormVisible Then
                    PhaseWinInfoForm.UpdateWindow()
                End If
                Exit Sub
            End If
            FitMeanCurveToPoints()

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the mean curve from the bin values of a Period_PDM set up with the configured bins
    ''' (Nb) and covers (Nc). Sample points are taken at the centre of each of the Nb × Nc
    ''' sub-intervals. Every sample is added at phase and at phase + 1, and one leading point is
    ''' added before phase 0. MeanAmpl is the spread between the smallest and largest value found.
    ''' </summary>
    Public Sub FitMeanCurveToPoints()
        Try
            MeanCurveVisible = True
            FitCurveToolStripButton.Checked = True

            MeanCurvePoints.Clear()

            Dim period As New Period_PDM()
            period.Nb = Belreno.PM.MainLevel.PhaseWinNbrBins
            period.Nc = Belreno.PM.MainLevel.PhaseWinNbrCovers
            period.BigN = ParentPerWin.BigN
            period.Epoch = ParentPerWin.GetEpoch()
            period.ParentPerWin = ParentPerWin

            ' In WWZ mode the binning is told that its source is not a period window and where its
            ' observation form is, and the bin count is initialised before the frequency is set.
            If InWWZPerWinMode Then
                period.SourceIsPerWin = False
                period.ParentObsWinForm = ParentPerWin.WWZPerWinForm.ParentObsWin.ObsWinForm
                period.New_InitNbrBinsUsed()
                period.SetFrequency(ParentWWZPerWinForm.WWZIndicatorFreq)
            Else
                period.SetFrequency(ParentPerWinForm.FrequencyIndicatorFreq)
            End If
            period.CalculateStatMin()

            Dim bin_error_prev As Double
            Dim phase_prev As Double
            Dim bin_error_cur As Double
            Dim phase_cur As Double
            Dim phase_value As Double
            Dim bin_error_value As Double
            Dim bin_min As Double = period.minv
            Dim bin_max As Double = period.maxv

            ' enoughobs is set True before the GetBinError calls below.
            ParentPerWin.enoughobs = True

            ' The leading point sits at phase -1 / (Nb × Nc) and carries the bin value at 1 - 0.5
            ' / (Nb × Nc), so the curve continues to the left of phase 0.
            bin_error_cur = ParentPerWin.GetBinError(period, 1 - 0.5 / period.Nb / period.Nc)
            phase_cur = -1 / period.Nb / period.Nc

            Dim phase_max As Double
            Dim phase_min As Double
            Dim FirstPoint As Boolean = True

            For indx_phase As Integer = 1 To period.Nb * period.Nc

                ' Example: Nb 5 and Nc 2 give 10 samples at phases 0.05, 0.15, and so on up to
                ' 0.95.
                phase_value = (indx_phase - 0.5) / period.Nb / period.Nc
                bin_error_value = ParentPerWin.GetBinError(period, phase_value)

                'find min and max
                If bin_error_value < bin_min Then
                    bin_min = bin_error_value
                    phase_min = phase_value
                End If

                If bin_error_value > bin_max Then
                    bin_max = bin_error_value
                    phase_max = phase_value
                End If

                bin_error_prev = bin_error_cur
                phase_prev = phase_cur
                bin_error_cur = bin_error_value
                phase_cur = phase_value

                If FirstPoint Then
                    MeanCurvePoints.Add(New PointF(phase_prev, bin_error_prev))
                    FirstPoint = False
                End If

                MeanCurvePoints.Add(New PointF(phase_cur, bin_error_cur))
                MeanCurvePoints.Add(New PointF(phase_cur + 1, bin_error_cur))
            Next

            ' Sorting by x interleaves the copies at phase + 1 after the first cycle.
            ' DrawMeanCurve relies on this order both for its line and for cutting the curve to
            ' single view.
            MeanCurvePoints = MeanCurvePoints.OrderBy(Function(p As PointF) p.X).ToList
            MeanAmpl = Math.Abs(bin_min - bin_max)

            If InWWZPerWinMode Then
                ' In WWZ mode ParentPerWin.a is set to Nothing once the fit is done.
                ParentPerWin.a = Nothing
            End If

            RefreshPhaseWindowForm()
            SetFocusBackOnParentObsWinForm()
            If PhaseWinInfoFormVisible Then
                PhaseWinInfoForm.UpdateWindow()
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Unchecking erases a cursor that is shown. Checking only arms the button, and the cursor is
    ''' placed on the next click without drag in the chart.
    ''' </summary>
    Private Sub LeftMarginCursorToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LeftMarginCursorToolStripButton.Click
        If (LeftMarginCursorToolStripButton.Checked) Then
            If (LeftMarginCursorVisible) Then
                EraseCursorLines(NearestMarginCursor.Left)
            End If
            LeftMarginCursorToolStripButton.Checked = False
        Else
            LeftMarginCursorToolStripButton.Checked = True
        End If
    End Sub

    Private Sub RightMarginCursorToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RightMarginCursorToolStripButton.Click
        If (RightMarginCursorToolStripButton.Checked) Then
            If (RightMarginCursorVisible) Then
                EraseCursorLines(NearestMarginCursor.Right)
            End If
            RightMarginCursorToolStripButton.Checked = False
        Else
            RightMarginCursorToolStripButton.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles the extremum line. When it is off, the phase points between the two margin cursors
    ''' are passed to the Kwee-van Woerden search, first as they are and, if that finds nothing,
    ''' with negated magnitudes to find the other kind of extremum. A found extremum and its error
    ''' are stored and drawn on the next paint.
    ''' </summary>
    Private Sub ExtremumToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExtremumToolStripButton.Click

        Dim XAxisMin As Double
        Dim XAxisMax As Double
        Dim TmpPhasePoints As List(Of PhaseWindow.pPhasePoint)
        Dim mxArrLen As Integer
        Dim pPoints() As Double
        Dim pMags() As Double
        Dim idx As Integer
        Dim ost As Double
        Dim pPointsShifted() As Double
        Dim pMax As Double
        Dim pErr As Double
        Dim found As Boolean
        Dim msg As String

        Try

            If (ExtremumCursorVisible) Then
                EraseExtremumCursor()
                Exit Sub
            End If

            ' The cursors may be in either order, so the range is taken as their minimum and
            ' maximum.
            XAxisMin = Base.Minimum(LeftMarginCursorPhase, RightMarginCursorPhase)
            XAxisMax = Base.Maximum(LeftMarginCursorPhase, RightMarginCursorPhase)

            TmpPhasePoints = New List(Of PhaseWindow.pPhasePoint)
            TmpPhasePoints = ParentPhaseWin.GetPhasePoints(XAxisMin, XAxisMax)

            If TmpPhasePoints.Count = 0 Then
                MsgBox(d.xoj, MsgBoxStyle.Critical, d.xol)
                Exit Sub
            End If

            mxArrLen = TmpPhasePoints.Count
            ' ReDim takes an upper bound, so the arrays hold one slot more than there are points,
            ' and the last slot stays 0.
            ReDim pPoints(mxArrLen)
            ReDim pMags(mxArrLen)

            idx = 0
            For Each phPt As PhaseWindow.pPhasePoint In TmpPhasePoints
                pPoints(idx) = phPt.phase
                pMags(idx) = phPt.mag
                idx += 1
            Next

            ost = pPoints(0)

            ' Phases are shifted so that the first point is at 0 and multiplied by 86400. Example:
            ' 0.40 and 0.41 with ost 0.40 become 0 and 864.
            ReDim pPointsShifted(mxArrLen)
            For indx As Long = 0 To mxArrLen - 1
                pPointsShifted(indx) = (pPoints(indx) - ost) * 24 * 60 * 60
            Next

            found = False
            msg = ""
            Try
                KweeVanWoerden.UNIFIED_EXTREMUM_FIND(mxArrLen - 1, ost, pPointsShifted, pMags, True, msg, pMax, pErr)
                ' The search reports failure through msg, so an empty message means success. A
                ' thrown exception gives a fixed message instead.
                found = (msg.Length = 0)
            Catch ex As Exception
                msg = d.xon
                found = False
            End Try

            If (Not (found)) Then
                For indx As Long = 0 To TmpPhasePoints.Count - 1
                    pMags(indx) = -pMags(indx)
                Next
                Try
                    KweeVanWoerden.UNIFIED_EXTREMUM_FIND(mxArrLen - 1, ost, pPointsShifted, pMags, True, msg, pMax, pErr)
                    found = (msg.Length = 0)
                Catch ex As Exception
                    msg = d.xop
                    found = False
                End Try
            End If

            ' The button's Checked state and the flag follow the result, and a failure shows the
            ' last message.
            ExtremumCursorVisible = found
            If (found) Then
                ExtremumCursorPhase = pMax
                ExtremumCursorPhaseErr = pErr
                ExtremumToolStripButton.Checked = True
                RefreshPhaseWindowForm()
            Else
                ExtremumToolStripButton.Checked = False
                MsgBox(msg, MsgBoxStyle.Critical, d.xor)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens at most one info form at a time, placed at the top right of this form. An already open
    ''' one is brought to the front.
    ''' </summary>
    Private Sub InfoToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InfoToolStripButton.Click
        Try
            If PhaseWinInfoFormVisible Then
                PhaseWinInfoForm.BringToFront()
                Exit Sub
            End If
            PhaseWinInfoForm = New PerWinInfoForm()
            PhaseWinInfoForm.InitPhaseInfo(Me, ParentPerWin.Is3DWWZPerWin)
            PhaseWinInfoForm.Show()
            Base.SetWindowPlacement(Me, PhaseWinInfoForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Forwards the click to the main window's help button.
    ''' </summary>
    Private Sub HelpToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HelpToolStripButton.Click
        Belreno.HelpToolStripButton.PerformClick()
    End Sub

    Private Sub TextualViewToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextualViewToolStripButton.Click
        Try
            If PhaseWinTextualViewFormVisible Then
                Me.PhaseWinTextualViewForm.BringToFront()
                Exit Sub
            End If
            Me.PhaseWinTextualViewForm = New PhaseWinTextualViewForm()
            Me.PhaseWinTextualViewForm.InitAfterLoading(Me)
            Me.PhaseWinTextualViewForm.Show()
            Base.SetWindowPlacement(Me, Me.PhaseWinTextualViewForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub PhaseWinPropertiesToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PhaseWinPropertiesToolStripButton.Click
        Try
            If (PhaseWinPropertiesFormVisible) Then
                Me.PhaseWinPropertiesForm.BringToFront()
                Exit Sub
            End If
            Me.PhaseWinPropertiesForm = New PhaseWinPropertiesForm()
            Me.PhaseWinPropertiesForm.InitAfterLoading(Me)
            Me.PhaseWinPropertiesForm.Show()
            Base.SetWindowPlacement(Me, Me.PhaseWinPropertiesForm, Base.eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The sticky note's visible flag is set here, not by the note. The note is placed only if it
    ''' has no saved position yet.
    ''' </summary>
    Private Sub NotePadToolStripButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NotePadToolStripButton.Click
        Try
            If StickyNoteFormVisible Then
                StickyNoteForm.BringToFront()
                Exit Sub
            End If
            StickyNoteForm = New StickyNote
            StickyNoteForm.ShowForm(Me)
            StickyNoteFormVisible = True
            StickyNoteForm.Show()
            If (StickyNoteTop = 0 AndAlso StickyNoteLeft = 0) Then
                Base.SetWindowPlacement(Me, StickyNoteForm, Base.eWindowPlacementMethod.cTopRightPlacement)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moving over the form outside the chart restores the normal pointer. DisplayMouseLabel
    ''' switches to the crosshair over the plot.
    ''' </summary>
    Private Sub PhaseWindowForm_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A right click on the form outside the chart changes the background of the form and the
    ''' chart. The colour dialog's custom colours are stored and saved at once through
    ''' SaveMemoryNow.
    ''' </summary>
    Private Sub PhaseWindowForm_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try

            If eventArgs.Button = Windows.Forms.MouseButtons.Right Then

                Me.Select()

                Dim cDialog As New ColorDialog
                cDialog.AnyColor = True
                cDialog.FullOpen = False
                cDialog.CustomColors = Belreno.PM.MainLevel.ColorDialogCustomColors
                If cDialog.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    Chart1.BackColor = cDialog.Color
                    Me.BackColor = cDialog.Color
                    ChartAreaBackColor = cDialog.Color
                    Belreno.PM.MainLevel.ColorDialogCustomColors = cDialog.CustomColors
                    Belreno.PM.SaveMemoryNow()
                    SetFocusBackOnParentObsWinForm()
                End If

            End If

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' A right click picks the title font and colour. A change of font height runs the full layout,
    ''' because SetFormDimensions reserves the title's height. Otherwise the title is only
    ''' re-centred.
    ''' </summary>
    Private Sub TitleLabel_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TitleLabel.MouseUp
        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Right AndAlso TitleLabel.Visible Then
                Dim fDialog As FontDialog = GetDialog_TitleLabel_MouseUp()
                If Not (IsNothing(fDialog)) Then
                    Dim HeightChanged As Boolean
                    HeightChanged = fDialog.Font.Height <> TitleLabel.Font.Height
                    TitleLabel.Font = fDialog.Font
                    TitleLabel.ForeColor = fDialog.Color
                    If HeightChanged Then
                        ResizeAndRecreateEverything(False)
                    Else
                        DrawTitle()
                    End If
                    SetFocusBackOnParentObsWinForm()
                End If
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing on Cancel. Sizes are limited to 6 to 28 points, and focus returns to the
    ''' observation window only after OK.
    ''' </summary>
    Public Function GetDialog_TitleLabel_MouseUp() As FontDialog
        Me.Select()
        Dim fDialog As FontDialog = New FontDialog
        fDialog.ShowColor = True
        fDialog.AllowSimulations = True
        fDialog.ShowApply = False
        fDialog.AllowScriptChange = False
        fDialog.Font = TitleLabel.Font
        fDialog.Color = TitleLabel.ForeColor
        fDialog.MaxSize = 28
        fDialog.MinSize = 6
        Dim result As DialogResult = fDialog.ShowDialog
        If result = Windows.Forms.DialogResult.Cancel Then
            Return Nothing
        End If
        SetFocusBackOnParentObsWinForm()
        Return fDialog
    End Function

    ''' <summary>
    ''' A left click edits the title text. InputBox returns an empty string on Cancel, which leaves
    ''' the text unchanged.
    ''' </summary>
    Private Sub TitleLabel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TitleLabel.Click
        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Left AndAlso TitleLabel.Visible Then
                Me.Select()
                Dim newText As String = InputBox(d.xot, d.xov, TitleLabel.Text)
                If newText.Length <> 0 Then
                    TitleLabel.Text = newText
                    DrawTitle()
                End If
                SetFocusBackOnParentObsWinForm()
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Right click picks the X title font and colour, limited to 6 to 10 points by its dialog. A
    ''' change of height runs the full layout.
    ''' </summary>
    Private Sub XAxisTitleLabel_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles XAxisTitleLabel.MouseUp
        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Right AndAlso XAxisTitleLabel.Visible Then
                Dim fDialog As FontDialog = GetDialog_XAxisTitleLabel_MouseUp()
                If Not (IsNothing(fDialog)) Then
                    Dim HeightChanged As Boolean
                    HeightChanged = fDialog.Font.Height <> XAxisTitleLabel.Font.Height
                    XAxisTitleLabel.Font = fDialog.Font
                    XAxisTitleLabel.ForeColor = fDialog.Color
                    If HeightChanged Then
                        ResizeAndRecreateEverything(False)
                    Else
                        DrawXAxisTitle(ParentPerWin.XAxisMinOvershootValue, ParentPerWin.XAxisMaxOvershootValue)
                    End If
                    SetFocusBackOnParentObsWinForm()
                End If
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Public Function GetDialog_XAxisTitleLabel_MouseUp() As FontDialog
        Me.Select()
        Dim fDialog As FontDialog = New FontDialog
        fDialog.ShowColor = True
        fDialog.AllowSimulations = True
        fDialog.ShowApply = False
        fDialog.AllowScriptChange = False
        fDialog.Font = XAxisTitleLabel.Font
        fDialog.Color = XAxisTitleLabel.ForeColor
        fDialog.MaxSize = 10
        fDialog.MinSize = 6
        Dim result As DialogResult = fDialog.ShowDialog
        If result = Windows.Forms.DialogResult.Cancel Then
            Return Nothing
        End If
        SetFocusBackOnParentObsWinForm()
        Return fDialog
    End Function

    ''' <summary>
    ''' Handles Click, not DoubleClick. A left click edits XAxisTitleLabelPrefix, and an empty
    ''' answer or Cancel keeps the old prefix.
    ''' </summary>
    Private Sub XAxisTitleLabel_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles XAxisTitleLabel.Click
        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Left AndAlso XAxisTitleLabel.Visible Then
                Me.Select()
                Dim newText As String = InputBox(d.xox, d.xoz, XAxisTitleLabelPrefix)
                If newText.Length <> 0 Then
                    XAxisTitleLabelPrefix = newText
                    DrawXAxisTitle(ParentPerWin.XAxisMinOvershootValue, ParentPerWin.XAxisMaxOvershootValue)
                End If
                SetFocusBackOnParentObsWinForm()
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Same as for the X title, with font sizes of 6 to 12 points.
    ''' </summary>
    Private Sub YAxisTitleLabel_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles YAxisTitleLabel.MouseUp
        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Right AndAlso YAxisTitleLabel.Visible Then
                Dim fDialog As FontDialog = GetDialog_YAxisTitleLabel_MouseUp()
                If Not (IsNothing(fDialog)) Then
                    Dim HeightChanged As Boolean
                    HeightChanged = fDialog.Font.Height <> YAxisTitleLabel.Font.Height
                    YAxisTitleLabel.Font = fDialog.Font
                    YAxisTitleLabel.ForeColor = fDialog.Color
                    If HeightChanged Then
                        ResizeAndRecreateEverything(False)
                    Else
                        DrawYAxisTitle()
                    End If
                    SetFocusBackOnParentObsWinForm()
                End If
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Public Function GetDialog_YAxisTitleLabel_MouseUp() As FontDialog
        Me.Select()
        Dim fDialog As FontDialog = New FontDialog
        fDialog.ShowColor = True
        fDialog.AllowSimulations = True
        fDialog.ShowApply = False
        fDialog.AllowScriptChange = False
        fDialog.Font = YAxisTitleLabel.Font
        fDialog.Color = YAxisTitleLabel.ForeColor
        fDialog.MaxSize = 12
        fDialog.MinSize = 6
        Dim result As DialogResult = fDialog.ShowDialog
        If result = Windows.Forms.DialogResult.Cancel Then
            Return Nothing
        End If
        SetFocusBackOnParentObsWinForm()
        Return fDialog
    End Function

    ''' <summary>
    ''' Handles Click. A left click edits YAxisTitleLabelPrefix, which DrawAxisTitle then keeps
    ''' rather than copying the observation window's title again.
    ''' </summary>
    Private Sub YAxisTitleLabel_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles YAxisTitleLabel.Click
        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Left AndAlso YAxisTitleLabel.Visible Then
                Me.Select()
                Dim newText As String = InputBox(d.xpb, d.xpd, YAxisTitleLabelPrefix)
                If newText.Length <> 0 Then
                    YAxisTitleLabelPrefix = newText
                    DrawYAxisTitle()
                End If
                SetFocusBackOnParentObsWinForm()
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The chosen colour is stored in MouseLabelDefaultColor, because DisplayMouseLabel switches
    ''' the label's colour to the marker border colour over a point and back to this colour
    ''' elsewhere.
    ''' </summary>
    Private Sub MouseLabel_MouseUp(ByVal sender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MouseLabel.MouseUp
        Try
            If eventArgs.Button = Windows.Forms.MouseButtons.Right AndAlso MouseLabel.Visible Then
                Dim fDialog As FontDialog = GetDialog_MouseLabel_MouseUp()
                If Not (IsNothing(fDialog)) Then
                    Dim HeightChanged As Boolean
                    HeightChanged = fDialog.Font.Height <> MouseLabel.Font.Height
                    MouseLabel.Font = fDialog.Font
                    MouseLabelDefaultColor = fDialog.Color
                    MouseLabel.ForeColor = MouseLabelDefaultColor
                    If HeightChanged Then
                        ResizeAndRecreateEverything(False)
                    Else
                        DrawMouseLabelRectangle()
                    End If
                    SetFocusBackOnParentObsWinForm()
                End If
            End If
        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    Public Function GetDialog_MouseLabel_MouseUp() As FontDialog
        Me.Select()
        Dim fDialog As FontDialog = New FontDialog
        fDialog.ShowColor = True
        fDialog.AllowSimulations = True
        fDialog.ShowApply = False
        fDialog.AllowScriptChange = False
        fDialog.Font = MouseLabel.Font
        fDialog.Color = MouseLabelDefaultColor
        fDialog.MaxSize = 12
        fDialog.MinSize = 6
        Dim result As DialogResult = fDialog.ShowDialog
        If result = Windows.Forms.DialogResult.Cancel Then
            Return Nothing
        End If
        SetFocusBackOnParentObsWinForm()
        Return fDialog
    End Function

    ''' <summary>
    ''' Converts with the chart's own axis mapping. The result is a Chart1-relative pixel, so it
    ''' matches ChartAreaGraphics but not form coordinates.
    ''' </summary>
    Private Function XAxisPixelPosition(ByVal a As Double) As Integer
        Return ChartArea.AxisX.ValueToPixelPosition(a)
    End Function

    Private Function YAxisPixelPosition(ByVal a As Double) As Integer
        Return ChartArea.AxisY.ValueToPixelPosition(a)
    End Function

    ''' <summary>
    ''' Inverse of XAxisPixelPosition. Used to turn press, release and pointer pixels into phases
    ''' for cursors, zoom and the measuring label.
    ''' </summary>
    Private Function XAxisPlotValue(ByVal a As Integer) As Double
        Return ChartArea.AxisX.PixelPositionToValue(a)
    End Function

    Private Function YAxisPlotValue(ByVal a As Integer) As Double
        Return ChartArea.AxisY.PixelPositionToValue(a)
    End Function

    ''' <summary>
    ''' The left cursor is tested first, so when the pointer is within Base.ScaleX(8) pixels of both,
    ''' the left one is dragged.
    ''' </summary>
    Private Function MouseCursorIsCloseToAnyMarginCursor(ByVal mouseX As Integer) As Boolean
        Try

            ' With neither cursor visible, the cursor-drag flag is cleared as well.
            If (Not (LeftMarginCursorVisible) AndAlso Not (RightMarginCursorVisible)) Then
                MarginCursorNearEnough_Y = False
                Return False
            End If

            If (LeftMarginCursorVisible) Then

                Dim xPixCur As Integer = XAxisPixelPosition(LeftMarginCursorPhase)

                ' Tolerance example at 100 percent scaling: a cursor at pixel 200 is reached from
                ' 193 to 207. At 208 it is not.
                If (Math.Abs(xPixCur - mouseX) < Base.ScaleX(8)) Then
                    NearMarginCursor = NearestMarginCursor.Left
                    Return True
                End If
            End If

            If (RightMarginCursorVisible) Then

                Dim xPixCur As Integer = XAxisPixelPosition(RightMarginCursorPhase)

                If (Math.Abs(xPixCur - mouseX) < Base.ScaleX(8)) Then
                    NearMarginCursor = NearestMarginCursor.Right
                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only near the extremum label at the bottom of the plot: within Base.ScaleX(50) pixels of
    ''' the line horizontally and Base.ScaleY(21) of the bottom.
    ''' </summary>
    Private Function MouseCursorNearEnough(ByVal mouseX As Integer, ByVal mouseY As Integer) As Boolean
        Try

            If (Not (ExtremumCursorVisible)) Then
                Return False
            End If

            Dim xPixCur As Integer = XAxisPixelPosition(ExtremumCursorPhase)

            ' Example: extremum pixel 300 and plot height 250 at 100 percent scaling accept x from
            ' 251 to 349 and y above 229.
            If (Math.Abs(xPixCur - mouseX) < Base.ScaleX(50)) Then
                If (DataPicture_Height - mouseY < Base.ScaleY(21)) Then
                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens this form's own context menu (copy or save the extremum) at the pointer.
    ''' </summary>
    Private Sub CursorNearEnoughRightClickPopUp_CMS()

        Try

            Me.ContextMenuStrip1.Show(Me, Me.PointToClient(Cursor.Position))

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the extremum phase and its error, formatted to PhaseSignificantDigits, as one line of
    ''' text.
    ''' </summary>
    Private Sub CopytoClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Dim result As String
        result = Base.FormatDecimals(ExtremumCursorPhase, Belreno.PM.MainLevel.PhaseSignificantDigits)
        result &= d.xpf
        result &= Base.FormatDecimals(ExtremumCursorPhaseErr, Belreno.PM.MainLevel.PhaseSignificantDigits)
        System.Windows.Forms.Clipboard.SetText(result)
    End Sub

    ''' <summary>
    ''' The file dialog comes first, so a Cancel captures nothing. The image comes from
    ''' CopyChartAndLabelsToBmp and is saved as PNG.
    ''' </summary>
    Private Sub CopyToPngFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToPngFileToolStripMenuItem.Click
        Try
            Dim SaveFileDlg As New SaveFileDialog
            SaveFileDlg.Filter = "PNG image (*.png)|*.png"
            SaveFileDlg.RestoreDirectory = True
            SaveFileDlg.InitialDirectory = Belreno.DocumentsFolder
            If SaveFileDlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim BMP As Bitmap = CopyChartAndLabelsToBmp()
            BMP.Save(SaveFileDlg.FileName, System.Drawing.Imaging.ImageFormat.Png)
            BMP.Dispose()
            MsgBox(LPCMsgBoxText(eMsgBoxText.cText_PlotImageSavedToFile))
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Normalises the two corners so that a drag in any direction gives a positive width and
    ''' height. Example: press (200, 150) and pointer (120, 90) give the rectangle (120, 90, 80,
    ''' 60).
    ''' </summary>
    Private Sub DrawmouseDragRectangle(highX As Integer, highY As Integer)
        Try
            Dim MaxY As Integer = Math.Max(highY, MouseDownY)
            Dim minX As Integer = Math.Min(highX, MouseDownX)
            Dim maxX As Integer = Math.Max(highX, MouseDownX)
            Dim minY As Integer = Math.Min(highY, MouseDownY)
            Dim selectionRect As Rectangle = New Rectangle(minX, minY, maxX - minX, MaxY - minY)
            Dim pn As New Pen(Color.Black, 1)
            If MarginCursorNearEnough Then
                pn.DashStyle = Drawing2D.DashStyle.Solid
            End If
            ChartAreaGraphics.DrawRectangle(pn, selectionRect)
            pn.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and the phase and brightness from the tag when the pixel hits a phase point.
    ''' Field 0 still carries the opening bracket, which Base.CleanNumberText handles. Only the
    ''' first space-separated word of field 1 is used.
    ''' </summary>
    Private Function XYPositionOfMPoint(ByVal XPixel As Integer, ByVal YPixel As Integer, ByRef X As Double, ByRef Y As Double) As Boolean

        Dim result As HitTestResult

        Try
            result = Chart1.HitTest(XPixel, YPixel)
        Catch ex As Exception
            Return False
        End Try

        Try

            If result.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint AndAlso result.Series.Name = PhasePointsSeries.Name Then

                Dim arrXYTag() As String = PhasePointsSeries.Points(result.PointIndex).Tag.ToString.Split(PointTagSeparators, StringSplitOptions.None)

                X = CDbl(Base.CleanNumberText(arrXYTag(0)))
                Dim arrYTag() As String = Split(arrXYTag(1).Trim, " ", , CompareMethod.Text)
                Y = CDbl(arrYTag(0))

                Return True

            End If
            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws the measuring line from the press point to the pointer, kept Base.ScaleX(5) and
    ''' Base.ScaleY(5) inside the plot. The label gives the phase and brightness differences and is
    ''' bold when both ends sit on data points.
    ''' </summary>
    Private Sub DrawNoteRangeShadow(highX As Integer, highY As Integer)
        Dim marginX As Integer
        Dim marginY As Integer
        Dim pn As Pen
        Dim begPoint As Point
        Dim endPoint As Point
        Dim Xstart As Double
        Dim Ystart As Double
        Dim Xend As Double
        Dim Yend As Double
        Try
            marginX = Base.ScaleX(5)
            marginY = Base.ScaleY(5)
            pn = New Pen(Color.Blue, 2)
            pn.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
            begPoint = New Point(MouseDownX, MouseDownY)

            ' The end point is kept between pixel 1 and Base.ScaleX(5) or Base.ScaleY(5) inside
            ' the plot. Example: plot width 492 and pointer x 480 give x = 487.
            highX = Base.Maximum(highX, 1)
            If highX > DataPicture_Width - marginX Then highX = DataPicture_Width - marginX
            highY = Base.Maximum(highY, 1)
            If highY > DataPicture_Height - marginY Then highY = DataPicture_Height - marginY
            endPoint = New Point(highX, highY)
            ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ChartAreaGraphics.DrawLine(pn, begPoint, endPoint)

            ' Each end uses a point's exact values from its tag when it sits on a phase point.
            ' Otherwise the axis value at that pixel is used.
            Dim StartPointFound As Boolean = XYPositionOfMPoint(MouseDownX, MouseDownY, Xstart, Ystart)
            If StartPointFound = False Then
                Xstart = XAxisPlotValue(MouseDownX)
                Ystart = YAxisPlotValue(MouseDownY)
            End If

            Dim EndPointFound As Boolean = XYPositionOfMPoint(highX, highY, Xend, Yend)
            If EndPointFound = False Then
                Xend = XAxisPlotValue(highX)
                Yend = YAxisPlotValue(highY)
            End If

            Dim LabelFont As Font
            If StartPointFound AndAlso EndPointFound Then
                LabelFont = New Font(MouseLabel.Font, FontStyle.Bold)
            Else
                LabelFont = New Font(MouseLabel.Font, FontStyle.Regular)
            End If

            Dim LabelBrush As Brush = New SolidBrush(Color.Blue)

            Dim LabelText As String = "<" & Math.Round(Xend - Xstart, Belreno.PM.MainLevel.PhaseSignificantDigits).ToString & d.xph
            LabelText = LabelText & Math.Round(Yend - Ystart, Belreno.PM.MainLevel.BrightnessSignificantDigits).ToString & ">"

            Dim sz As SizeF = ChartAreaGraphics.MeasureString(LabelText, LabelFont)

            Dim labxx As Integer = highX + Base.ScaleX(7)
            Dim labyy As Integer = highY + Base.ScaleY(7)
            labxx = Base.Maximum(labxx, 1)
            labyy = Base.Maximum(labyy, 1)

            ' The label sits 7 scaled pixels past the end point and flips to the left or upward
            ' when it would cross the margin. Example: a label at 494 with width 90 on a 492-pixel
            ' plot moves to 494 - 90 - 5 = 399.
            If (labxx + sz.Width) > (DataPicture_Width - marginX) Then
                labxx = labxx - sz.Width - marginX
            End If

            If (labyy + sz.Height) > (DataPicture_Height - marginY) Then
                labyy = labyy - sz.Height - marginY
            End If

            Dim LabelLocation As Point = New Point(labxx, labyy)

            ChartAreaGraphics.FillRectangle(New SolidBrush(Color.White), CSng(labxx), CSng(labyy), sz.Width, sz.Height)
            ChartAreaGraphics.DrawString(LabelText, LabelFont, LabelBrush, LabelLocation)

            pn.Dispose()
            LabelBrush.Dispose()
            LabelFont.Dispose()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Zooms to the rectangle between the press point and the release point, clamped to the plot.
    ''' The end points are converted to axis values and handed to SetupCustomPhasePoints. The drag
    ''' flag is cleared before the rebuild so that Paint stops drawing the rectangle.
    ''' </summary>
    Private Sub ZoomToSelectedRectangle(ByVal mouseX As Integer, ByVal mouseY As Integer)
        Try
            RefreshPhaseWindowForm()
            Dim EndX As Integer = Base.Minimum(mouseX, DataPicture_Width - MouseLabelRightMargin)
            Dim EndY As Integer = Base.Minimum(mouseY, DataPicture_Height - MouseLabelRightMargin)
            Dim XStart As Double = XAxisPlotValue(MouseDownX)
            Dim XEnd As Double = XAxisPlotValue(EndX)
            Dim YStart As Double = YAxisPlotValue(MouseDownY)
            Dim YEnd As Double = YAxisPlotValue(EndY)
            If MarginCursorNearEnough Then
                ParentPhaseWin.ZoomMode = True
                ParentPhaseWin.SetupCustomPhasePoints(XStart, XEnd, YStart, YEnd)
                MarginCursorNearEnough = False
                RecreateEverything(True)
                RefreshPhaseWindowForm()
            Else
                ClearGridLinesAndAxisLabels()
                ResizeAndRecreateEverything(True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Chart1_LostFocus(sender As Object, e As EventArgs) Handles Chart1.LostFocus
    End Sub

    ''' <summary>
    ''' A positive wheel delta widens the range by half its span on each side, for example X 0 to 2
    ''' becomes -1 to 3. A negative delta narrows it by a quarter of the span, so 0 to 2 becomes 0.5
    ''' to 1.5. The Y bounds are passed maximum first.
    ''' </summary>
    Private Sub Chart1_MouseWheel(sender As Object, e As MouseEventArgs) Handles Chart1.MouseWheel
        Try
            Dim zoomRatio As Double = 2
            Me.Select()
            ParentPhaseWin.ZoomMode = True
            ' When the stored range looks unset, the zoom values are restored first. Unset means
            ' both maxima are 0, or the X maximum exceeds 10 in size, or the Y maximum is at the
            ' 1e102 marker size.
            If Not ((ParentPhaseWin.XAxisMaxOvershootValue <> 0 OrElse ParentPhaseWin.YAxisMaxOvershootValue <> 0) AndAlso Math.Abs(ParentPhaseWin.XAxisMaxOvershootValue) <= 10.0) OrElse Math.Abs(ParentPhaseWin.YAxisMaxOvershootValue) > 1.0E+102 Then
                ParentPhaseWin.SetOvershootValuesToZoomValues()
                ParentPhaseWin.ZoomMode = True
            End If
            Dim incX As Double = (Math.Abs(ParentPhaseWin.XAxisMaxOvershootValue - ParentPhaseWin.XAxisMinOvershootValue) / zoomRatio)
            Dim incY As Double = (Math.Abs(ParentPhaseWin.YAxisMaxOvershootValue - ParentPhaseWin.YAxisMinOvershootValue) / zoomRatio)

            If e.Delta > 0 Then
                'increment zoom
                ParentPhaseWin.SetupCustomPhasePoints( _
                                                ParentPhaseWin.XAxisMinOvershootValue - incX, _
                                                ParentPhaseWin.XAxisMaxOvershootValue + incX, _
                                                ParentPhaseWin.YAxisMaxOvershootValue + incY, _
                                                ParentPhaseWin.YAxisMinOvershootValue - incY)

            Else
                incX /= zoomRatio
                incY /= zoomRatio
                'decrement zoom
                ParentPhaseWin.SetupCustomPhasePoints( _
                                                ParentPhaseWin.XAxisMinOvershootValue + incX, _
                                                ParentPhaseWin.XAxisMaxOvershootValue - incX, _
                                                ParentPhaseWin.YAxisMaxOvershootValue - incY, _
                                                ParentPhaseWin.YAxisMinOvershootValue + incY)
            End If

            RecreateEverything(True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' WinForms sends wheel events to the focused control, so the chart takes focus when the
    ''' pointer enters it.
    ''' </summary>
    Private Sub Chart1_MouseEnter(sender As Object, e As EventArgs) Handles Chart1.MouseEnter
        If Not Chart1.Focused Then Chart1.Focus()
    End Sub

    ''' <summary>
    ''' A left press chooses the drag mode. Near a margin cursor it drags that cursor. With any
    ''' modifier key held, including Shift, it starts the measuring line. Otherwise it starts a zoom
    ''' rectangle. A right press stores its position before the menu opens, so that later menu
    ''' actions can hit-test the same spot.
    ''' </summary>
    Private Sub Chart1_MouseDown(sender As Object, e As MouseEventArgs) Handles Chart1.MouseDown
        Try
            Me.Select()
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If MouseCursorIsCloseToAnyMarginCursor(e.Location.X) Then
                    MarginCursorNearEnough_Y = True
                Else
                    If Control.ModifierKeys Then
                        NoteCursorNearEnough = True
                    Else
                        MarginCursorNearEnough = True
                    End If
                End If
                MouseDownX = e.Location.X
                MouseDownY = e.Location.Y
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                MouseDownX = e.Location.X
                MouseDownY = e.Location.Y
                RightMouseClickPopUp_CMS(Me, e.Location)
            End If

        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Finishes the mode chosen at the press. A left click without movement places an armed margin
    ''' cursor (left before right). With Shift held on a point, it jumps the observation window to
    ''' that point's JD. In measuring mode it ends the measurement, and otherwise it cancels, so a
    ''' click does not zoom. A real drag zooms, ends the cursor drag, or erases the measuring line.
    ''' </summary>
    Private Sub Chart1_MouseUp(sender As Object, e As MouseEventArgs) Handles Chart1.MouseUp
        Try
            If MarginCursorNearEnough = False AndAlso MarginCursorNearEnough_Y = False AndAlso NoteCursorNearEnough = False Then
                Exit Sub
            End If
            If e.X = MouseDownX AndAlso e.Y = MouseDownY _
                AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

                If LeftMarginCursorToolStripButton.Checked AndAlso Not LeftMarginCursorVisible Then
                    MarginCursorNearEnough = False
                    LeftMarginCursorVisible = True
                    LeftMarginCursorPhase = XAxisPlotValue(e.X)
                    RefreshPhaseWindowForm()
                    Exit Sub
                End If
                If RightMarginCursorToolStripButton.Checked AndAlso Not RightMarginCursorVisible Then
                    MarginCursorNearEnough = False
                    RightMarginCursorVisible = True
                    RightMarginCursorPhase = XAxisPlotValue(e.X)
                    RefreshPhaseWindowForm()
                    Exit Sub
                End If
                If My.Computer.Keyboard.ShiftKeyDown Then
                    Dim results As HitTestResult
                    Try
                        results = Chart1.HitTest(e.X, e.Y)
                    Catch ex As Exception
                        Exit Sub
                    End Try

                    If results.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint AndAlso results.Series.Name = PhasePointsSeries.Name Then

                        Dim XY_tag As String
                        XY_tag = PhasePointsSeries.Points(results.PointIndex).Tag
                        XY_tag = Mid(XY_tag, 2, XY_tag.Length - 2)

                        Dim XY_TagArray() As String
                        XY_TagArray = XY_tag.Trim.Split(PointTagSeparators, StringSplitOptions.None)
                        ' The JD is the third tag field, and the observation window's GotoJD
                        ' receives it with the second field.
                        Dim XY_JD As Double = CDbl(XY_TagArray(2))
                        Dim XY_phase As Double = CDbl(XY_TagArray(1))
                        If InWWZPerWinMode Then
                            ParentPerWin.WWZPerWinForm.ParentObsWin.ObsWinForm.GotoJD(XY_JD, XY_phase)
                        Else
                            ParentPerWin.PerWinForm.ParentObsWin.ObsWinForm.GotoJD(XY_JD, XY_phase)
                        End If
                    End If
                ElseIf NoteCursorNearEnough Then
                    NoteCursorNearEnough = False
                Else
                    MarginCursorNearEnough = False
                    MarginCursorNearEnough_Y = False
                    Exit Sub
                End If
            End If

            If MarginCursorNearEnough Then
                ZoomToSelectedRectangle(e.X, e.Y)
            ElseIf MarginCursorNearEnough_Y Then
                MarginCursorNearEnough_Y = False
            ElseIf NoteCursorNearEnough Then
                NoteCursorNearEnough = False
                RefreshPhaseWindowForm()
            End If

        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Skips events that repeat the last position. In any drag mode it only invalidates the chart,
    ''' because Paint reads the live pointer position. Otherwise it updates the pointer label.
    ''' </summary>
    Private Sub Chart1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseMove

        Try

            If (LastMouseX = eventArgs.X) AndAlso (LastMouseY = eventArgs.Y) Then
                Exit Sub
            End If

            LastMouseX = eventArgs.X
            LastMouseY = eventArgs.Y
            If MarginCursorNearEnough Then
                RefreshPhaseWindowForm()
            ElseIf MarginCursorNearEnough_Y Then
                ' Dragging a margin cursor drops the extremum line, which belonged to the old
                ' cursor range.
                EraseExtremumCursor()
                RefreshPhaseWindowForm()
            ElseIf NoteCursorNearEnough Then
                RefreshPhaseWindowForm()
            Else
                DisplayMouseLabel(eventSender, eventArgs)
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Draws every overlay on top of the freshly painted chart, using the event's Graphics, which
    ''' is kept in ChartAreaGraphics for the drawing methods. The active drag mode adds the zoom
    ''' rectangle, the measuring line or a moved cursor. The right margin strip is painted last.
    ''' </summary>
    Private Sub Chart1_Paint(sender As Object, e As PaintEventArgs) Handles Chart1.Paint
        Try
            Dim currentcpoint As Point
            currentcpoint = Chart1.PointToClient(Control.MousePosition)
            ChartAreaGraphics = e.Graphics

            Try
                ' The zoom and cursor-drag branches need both coordinates to differ from the press
                ' point. A purely horizontal or vertical drag therefore falls through to the plain
                ' branch for that frame.
                If MarginCursorNearEnough AndAlso currentcpoint.X <> MouseDownX AndAlso currentcpoint.Y <> MouseDownY Then
                    DrawmouseDragRectangle(currentcpoint.X, currentcpoint.Y)
                    DrawCursorLines(NearestMarginCursor.Left)
                    DrawCursorLines(NearestMarginCursor.Right)
                    DrawExtremumCursor()
                    SetPhasePoints()
                    DrawMeanCurveAndLabels()
                ElseIf NoteCursorNearEnough Then
                    DrawNoteRangeShadow(currentcpoint.X, currentcpoint.Y)
                    DrawCursorLines(NearestMarginCursor.Left)
                    DrawCursorLines(NearestMarginCursor.Right)
                    DrawExtremumCursor()
                    SetPhasePoints()
                    DrawMeanCurveAndLabels()
                ElseIf MarginCursorNearEnough_Y AndAlso currentcpoint.X <> MouseDownX AndAlso currentcpoint.Y <> MouseDownY Then
                    ' A dragged cursor's phase is updated here from the pointer, so the cursor
                    ' follows the mouse on each repaint.
                    If NearMarginCursor = NearestMarginCursor.Left Then LeftMarginCursorPhase = XAxisPlotValue(currentcpoint.X)
                    If NearMarginCursor = NearestMarginCursor.Right Then RightMarginCursorPhase = XAxisPlotValue(currentcpoint.X)
                    DrawCursorLines(NearestMarginCursor.Left)
                    DrawCursorLines(NearestMarginCursor.Right)
                    DrawExtremumCursor()
                    SetPhasePoints()
                    DrawMeanCurveAndLabels()
                Else
                    ' In the plain branch a cursor is drawn only while its tool strip button is
                    ' still checked.
                    If LeftMarginCursorToolStripButton.Checked AndAlso LeftMarginCursorVisible Then DrawCursorLines(NearestMarginCursor.Left)
                    If RightMarginCursorToolStripButton.Checked AndAlso RightMarginCursorVisible Then DrawCursorLines(NearestMarginCursor.Right)
                    DrawExtremumCursor()
                    DrawMeanCurveAndLabels()
                    SetZoomDialogButtons()
                End If

                AddRightMarginArea()

            Catch ex As Exception
                Base.LogException(ex, True)
            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Widens the shown range by half its span on each side, as a positive wheel step does.
    ''' </summary>
    Private Sub Chart1_DoubleClick(sender As Object, e As MouseEventArgs) Handles Chart1.DoubleClick
        Try
            Dim zoomRatio As Double = 2

            Me.Select()
            ParentPhaseWin.ZoomMode = True
            If Not ((ParentPhaseWin.XAxisMaxOvershootValue <> 0 OrElse ParentPhaseWin.YAxisMaxOvershootValue <> 0) AndAlso Math.Abs(ParentPhaseWin.XAxisMaxOvershootValue) <= 10.0) OrElse Math.Abs(ParentPhaseWin.YAxisMaxOvershootValue) > 1.0E+102 Then
                ParentPhaseWin.SetOvershootValuesToZoomValues()
                ParentPhaseWin.ZoomMode = True
            End If

            Dim incX As Double = (Math.Abs(ParentPhaseWin.XAxisMaxOvershootValue - ParentPhaseWin.XAxisMinOvershootValue) / zoomRatio)
            Dim incY As Double = (Math.Abs(ParentPhaseWin.YAxisMaxOvershootValue - ParentPhaseWin.YAxisMinOvershootValue) / zoomRatio)

            'increment zoom
            ParentPhaseWin.SetupCustomPhasePoints( _
                                            ParentPhaseWin.XAxisMinOvershootValue - incX, _
                                            ParentPhaseWin.XAxisMaxOvershootValue + incX, _
                                            ParentPhaseWin.YAxisMaxOvershootValue + incY, _
                                            ParentPhaseWin.YAxisMinOvershootValue - incY)

            RecreateEverything(True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the tag of the phase point under the pointer in bold and in its marker border colour.
    ''' Otherwise it shows the phase and brightness at the pointer in the default colour. Right of
    ''' the plot the pointer falls back to the default shape.
    ''' </summary>
    Private Sub DisplayMouseLabel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If MouseLabel.Visible = False Then
                Exit Sub
            End If

            If Math.Abs(ParentPhaseWin.XAxisMinOvershootValue) > 9.99E+101 Then
                Exit Sub
            End If

            If e.X > DataPicture_Width Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Me.Cursor = Belreno.BlackCrosshairCursor

            Dim sz As Size
            Dim results As HitTestResult

            Try
                results = Chart1.HitTest(e.X, e.Y)
            Catch ex As Exception
                Exit Sub
            End Try

            If results.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint AndAlso results.Series.Name = PhasePointsSeries.Name Then

                MouseLabel.Font = New Font(MouseLabel.Font, FontStyle.Bold)
                MouseLabel.ForeColor = PhasePointsSeries.Points(results.PointIndex).MarkerBorderColor
                MouseLabel.Text = PhasePointsSeries.Points(results.PointIndex).Tag

                MouseLabel.Refresh()

            Else

                Dim XAxisMin1 As Double = ParentPhaseWin.XAxisMinOvershootValue
                Dim XAxisMax1 As Double = ParentPhaseWin.XAxisMaxOvershootValue
                Dim YAxisMin1 As Double = ParentPhaseWin.YAxisMinOvershootValue
                Dim YAxisMax1 As Double = ParentPhaseWin.YAxisMaxOvershootValue

                Dim X_domain As Double = XAxisMax1 - XAxisMin1
                Dim Y_domain As Double = YAxisMax1 - YAxisMin1

                ' X comes from a linear map over the plot width: width 492, range 0 to 2 and
                ' pointer x 123 give 0.5. Y comes from the chart's axis conversion, which already
                ' respects a reversed axis.
                Dim X_perc As Double = e.X / DataPicture_Width * X_domain
                X_perc += XAxisMin1
                Dim Y_perc As Double = YAxisPlotValue(e.Y)
                X_perc = Math.Round(X_perc, Belreno.PM.MainLevel.TimeSignificantDigits)
                Y_perc = Math.Round(Y_perc, Belreno.PM.MainLevel.BrightnessSignificantDigits)
                MouseLabel.Text = DisplayPointTextInMouseLabel(X_perc, Y_perc)
                MouseLabel.Font = New Font(MouseLabel.Font, FontStyle.Regular)
                MouseLabel.ForeColor = MouseLabelDefaultColor

            End If

            sz = TextRenderer.MeasureText(MouseLabel.Text, MouseLabel.Font)

            MouseLabel.Left = Me.ClientSize.Width - sz.Width - 2
            MouseLabel.Top = Me.ClientSize.Height - sz.Height - 2

        Catch ex As Exception
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Formats the pointer position as "[phase, separator, brightness]", rounded to the phase and
    ''' brightness digit settings.
    ''' </summary>
    Private Function DisplayPointTextInMouseLabel(ByVal X_perc As Double, ByVal Y_perc As Double) As String
        Dim phase_digits As Integer = Belreno.PM.MainLevel.PhaseSignificantDigits
        Dim phase_str As String = Base.FormatDecimals(Math.Round(X_perc, phase_digits), phase_digits)
        Dim bright_digits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
        Dim bright_str As String = Base.FormatDecimals(Math.Round(Y_perc, bright_digits), bright_digits)
        Return "[" & phase_str & d.xpj & bright_str & "]"
    End Function

    Private Sub SetMouseLabelText()
    End Sub

    ''' <summary>
    ''' Maps to the phase series' BorderWidth.
    ''' </summary>
    Public Property DataPicture_DrawWidth() As Integer
        Get
            Return PhasePointsSeries.BorderWidth
        End Get
        Set(ByVal Value As Integer)
            PhasePointsSeries.BorderWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the chart area's 99 percent share of Chart1.Width, while the setter sets
    ''' the whole of Chart1.Width. Setting 497 therefore reads back 492.
    ''' </summary>
    Public Property DataPicture_Width() As Integer
        Get
            Return Chart1.Width * (ChartArea.Position.Width / 100)
        End Get
        Set(ByVal Value As Integer)
            Chart1.Width = Value
        End Set
    End Property

    ''' <summary>
    ''' The chart area is 100 percent high, so the getter returns Chart1.Height and matches the
    ''' setter.
    ''' </summary>
    Public Property DataPicture_Height() As Integer
        Get
            Return Chart1.Height * (ChartArea.Position.Height / 100)
        End Get
        Set(ByVal Value As Integer)
            Chart1.Height = Value
        End Set
    End Property

    ''' <summary>
    ''' Top and Left are Chart1's position in form client coordinates. The form-level labels add
    ''' them to chart-relative pixel values.
    ''' </summary>
    Public Property DataPicture_Top() As Integer
        Get
            Return Chart1.Top
        End Get
        Set(ByVal Value As Integer)
            Chart1.Top = Value
        End Set
    End Property

    Public Property DataPicture_Left() As Integer
        Get
            Return Me.Chart1.Left
        End Get
        Set(ByVal Value As Integer)
            Me.Chart1.Left = Value
        End Set
    End Property

    ''' <summary>
    ''' Clears all tick points and blanks the label texts; visibility is left for the next labelling
    ''' pass to set. Each label array has its own Try, so a failure in the X loop does not stop the
    ''' Y loop.
    ''' </summary>
    Public Sub ClearGridLinesAndAxisLabels()
        Try
            GridLinesSeries.Points.Clear()
            Try
                For i As Integer = 0 To XAxisLabels.Count - 1
                    XAxisLabels(i).Text = ""
                Next
            Catch ex As Exception
            End Try
            Try
                For i As Integer = 0 To YAxisLabels.Count - 1
                    YAxisLabels(i).Text = ""
                Next
            Catch ex As Exception
            End Try
        Catch ex As Exception
            Base.LogException(ex, True)
        End Try
    End Sub
#End Region
End Class
