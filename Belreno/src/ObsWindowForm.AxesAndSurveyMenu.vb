' Lays out the axis title labels, maps data values to pixel positions on the chart, enables the
' toolbar buttons, builds the right-click menu for an observation window, and opens the helper and
' download forms from its toolbar. OrganizeAxisTitleLabels fills empty label prefixes with default
' messages and then calls the X and Y label routines, which measure their text and pin the labels
' to the bottom and left edges. Each label routine also refreshes the properties form's axis
' controls when that form is open. GetXPos and GetYPos read the visible axis limits from
' ParentObsWin on every call, so they follow zoom changes without keeping state of their own. The
' toolbar and menu handlers share one single-instance pattern: a per-form Visible flag decides
' whether to raise the existing form or to create a new one, initialize it with this window, show
' it and place it. Option Compare Text makes string comparisons here ignore case, including the
' window-title check used when listing import sources.
Option Compare Text

Partial Public Class ObsWindowForm
    Inherits System.Windows.Forms.Form

    'Labels
    Public Sub OrganizeAxisScalesLabels(ByVal XAxisMin As Double, ByVal XAxisMax As Double)
        ' Any exception is swallowed, so a failed layout leaves no trace in the log;
        ' OrganizeYAxisTitleLabel behaves the same way.
        Try
            If ObsWinPropertiesFormVisible Then ObsWinPropertiesForm.OrganizeAsixScalesFormControls()
            ' Equal limits, or a minimum of 1e102 or more in magnitude, get the bare prefix with
            ' no scale suffix, and CalculateScaleParameters is not called for them.
            If XAxisMin = XAxisMax OrElse Math.Abs(XAxisMin) >= 1.0E+102 Then
                XAxisTitleLabel.Text = XAxisTitleLabelPrefix
            Else
                ' DecPl starts at 20 and drops to 10 when the form is narrower than ScaleX(1000),
                ' then to 5 below ScaleX(700). The second test runs after the first, so a width
                ' under both thresholds ends at 5 and narrow windows get a shorter suffix.
                Dim DecPl As Integer
                DecPl = 20
                If Me.Width < ScaleX(1000) Then DecPl = 10 'make room for the label
                If Me.Width < ScaleX(700) Then DecPl = 5
                Dim MainScale As Double, SeriesScale As Double, SeriesScalePower As Integer
                ' Only SeriesScale and SeriesScalePower are read afterwards; the power is narrowed
                ' to Short and sets how many decimals FormatDecimals shows for the scale.
                CalculateScaleParameters(XAxisMin, XAxisMax, DecPl, MainScale, SeriesScale, SeriesScalePower)
                XAxisTitleLabel.Text = XAxisTitleLabelPrefix & MainSeparatorString & FormatDecimals(SeriesScale, CShort(SeriesScalePower)) & ")"
            End If
            ' The measured text height sits the label 2 pixels above the bottom of the client
            ' area, and its left edge lines up with the plot at DataPicture_Left.
            Dim SizeD As Size
            SizeD = System.Windows.Forms.TextRenderer.MeasureText(XAxisTitleLabel.Text, XAxisTitleLabel.Font)
            XAxisTitleLabel.Top = Me.ClientSize.Height - SizeD.Height - 2
            XAxisTitleLabel.Left = DataPicture_Left
            ' Refresh repaints the label at once instead of waiting for the next paint message.
            XAxisTitleLabel.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub OrganizeYAxisTitleLabel()
        Try
            If ObsWinPropertiesFormVisible Then ObsWinPropertiesForm.OrganizeAsixScalesFormControls()
            ' The Y label carries only its prefix; unlike the X label it has no scale suffix.
            YAxisTitleLabel.Text = YAxisTitleLabelPrefix
            YAxisTitleLabel.Left = ScaleX(1)
            Dim SizeD As Size
            SizeD = System.Windows.Forms.TextRenderer.MeasureText(YAxisTitleLabel.Text, YAxisTitleLabel.Font)
            ' Width and height are swapped from the measured size, so the box is as wide as one
            ' text line and as tall as the text is long, which lets the label stand upright along
            ' the left edge.
            YAxisTitleLabel.Width = SizeD.Height
            YAxisTitleLabel.Height = SizeD.Width
            ' Centres the label vertically. With a client height of 600 and a measured text width
            ' of 200, Top becomes 300 - 100 = 200.
            YAxisTitleLabel.Top = CInt(Me.ClientSize.Height / 2 - SizeD.Width / 2)
            YAxisTitleLabel.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OrganizeAxisTitleLabels()
        Try
            AlignLabels()
            ' An empty prefix is replaced by a default message before any layout, so the X label
            ' never ends up blank.
            If XAxisTitleLabelPrefix.Length = 0 Then XAxisTitleLabelPrefix = msg0176
            ' Hidden labels are not laid out again and keep their old text and position.
            If XAxisTitleLabel.Visible Then
                ' The limits come from the visible range, so the scale suffix follows the current
                ' zoom rather than the full data range.
                Call OrganizeAxisScalesLabels(ParentObsWin.GetXAxisMinVisible, ParentObsWin.GetXAxisMaxVisible)
            End If
            If YAxisTitleLabelPrefix.Length = 0 Then YAxisTitleLabelPrefix = msg0177
            If YAxisTitleLabel.Visible Then Call OrganizeYAxisTitleLabel()
            ' The properties form is refreshed once more after both labels, even though each label
            ' routine already refreshed it while running.
            If ObsWinPropertiesFormVisible Then ObsWinPropertiesForm.OrganizeAsixScalesFormControls()
        Catch ex As Exception
            ' Unlike the two label routines it calls, this method logs its failures.
            LogException(ex, True)
        End Try
    End Sub

    'Graphics
    Private Sub DrawBorderRectangle()
        Try
            Dim ALocalRect As Rectangle
            ' The rectangle starts at Chart1's own origin and matches the plot's width and height.
            ALocalRect = New Rectangle(0, 0, DataPicture_Width, DataPicture_Height)
            ' CreateGraphics draws straight onto Chart1 outside its Paint event, so the border
            ' lasts only until the control next repaints, for example after RedrawObsWin
            ' invalidates it.
            Using g As Graphics = Chart1.CreateGraphics()
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                Dim p As New Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Solid
                g.DrawRectangle(p, ALocalRect)
                p.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Public Sub RedrawObsWin(Optional ByVal Recompute As Boolean = False)
        Try
            ' True: the data changed, so the chart is rebuilt before it is repainted.
            If Recompute Then Call DrawChart(False)
            ' Invalidate only queues a repaint, so several calls in a row still produce a single
            ' paint pass.
            Chart1.Invalidate()
        Catch ex As Exception

        End Try
    End Sub

    Private Function GetXPos(ByVal RawValue As Double) As Integer
        Try
            Dim ObsMin As Double, ObsMax As Double
            ObsMin = ParentObsWin.GetXAxisMinVisible
            ObsMax = ParentObsWin.GetXAxisMaxVisible
            Dim Range As Double
            Range = ObsMax - ObsMin
            ' A zero visible range is not divided by; the sentinel -1073741824 (that is, -2^30)
            ' puts every point far outside the plot instead. Clamping to ±2^30 before CInt keeps
            ' the conversion inside Integer range, so extreme values do not overflow.
            If Range = 0 Then
                GetXPos = -1073741824
                Exit Function
            End If
            ' Linear map of the visible range onto 0..DataPicture_Width. Example: min 100, max
            ' 110, width 500, value 104 gives 0.4 * 500 = 200. Values outside the range give
            ' negative results or results past the width. Results are limited to the same
            ' far-outside magnitude as above. If anything else throws, the function returns 0.
            GetXPos = CInt(Math.Max(-1073741824.0, Math.Min(1073741824.0, (RawValue - ObsMin) / Range * DataPicture_Width)))
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same mapping as GetXPos, but it uses the vertical visible limits and the plot height.
    ''' </summary>
    Private Function GetYPos(ByVal RawValue As Double) As Integer
        Try
            Dim ObsMin As Double, ObsMax As Double
            ObsMin = ParentObsWin.GetYAxisMinVisible
            ObsMax = ParentObsWin.GetYAxisMaxVisible
            Dim Range As Double
            Range = ObsMax - ObsMin
            ' Returns the same far-outside sentinel when the visible range is zero.
            If Range = 0 Then
                GetYPos = -1073741824
                Exit Function
            End If
            ' Reversed, the result equals DataPicture_Height minus the straight mapping. Example:
            ' min 10, max 20, height 400, value 12 gives YPosVal 80 and a result of 320; without
            ' reversal it is 80. In WinForms coordinates a larger Y is lower on screen.
            If ReverseYAxis Then
                Dim YPosVal As Double
                YPosVal = (RawValue - ObsMin) / Range * DataPicture_Height
                GetYPos = CInt(Math.Max(-1073741824.0, Math.Min(1073741824.0, (1 - YPosVal / DataPicture_Height) * DataPicture_Height)))
            Else
                GetYPos = CInt(Math.Max(-1073741824.0, Math.Min(1073741824.0, (RawValue - ObsMin) / Range * DataPicture_Height)))
            End If
        Catch ex As Exception
        End Try
    End Function

    'RH Axis
    Private Sub DrawRHAxis()
        Try
            ' When no chart Graphics exists yet, nothing is painted.
            If IsNothing(ChartAreaGraphics) Then Exit Sub
            Using b As New SolidBrush(Me.Chart1.BackColor)
                ' Paints a 5-pixel strip in the chart's back colour just right of the plot, from y
                ' 1 down the plot height, which erases whatever was drawn there.
                ChartAreaGraphics.FillRectangle(b, New Rectangle(DataPicture_Width, 1, 5, DataPicture_Height))
            End Using
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    'Buttons/Menues
    Private Sub RefreshButtonsMenus()
        Try
            Dim ControlLock As Boolean
            ' ControlLock is true when this window holds one of the four checked kinds of
            ' downloaded light curve, or while any of three download forms is open. Adding
            ' observation sets is then disabled.
            ControlLock = ParentObsWin.IsAAVSOLightCurve OrElse ParentObsWin.IsASASSNLightCurve OrElse ParentObsWin.IsDASCHLightCurve OrElse AAVSOlcgFormVisible OrElse ASASlcgFormVisible OrElse ZTFlcgFormVisible OrElse ParentObsWin.IsZTFLightCurve
            Me.AddObservationSetToolStripButton.Enabled = Not ControlLock
            Me.AddMultipleObservationSetsToolStripButton.Enabled = Not ControlLock
            ' The five zoom-on-set buttons need more than one set, and either no lock or the
            ' first-checked light-curve kind. The other four copy this button's result, so this
            ' line must run before them.
            Me.ZoomOnFirstObsSetToolStripButton.Enabled = (Not ControlLock OrElse ParentObsWin.IsAAVSOLightCurve) AndAlso ParentObsWin.GetObsSetsCount > 1
            Me.ZoomOnPreviousObsSetToolStripButton.Enabled = ZoomOnFirstObsSetToolStripButton.Enabled
            Me.ZoomOnActiveObsSetToolStripButton.Enabled = ZoomOnFirstObsSetToolStripButton.Enabled
            Me.ZoomOnNextObsSetToolStripButton.Enabled = ZoomOnFirstObsSetToolStripButton.Enabled
            Me.ZoomOnLastObsSetToolStripButton.Enabled = ZoomOnFirstObsSetToolStripButton.Enabled
            ' The extremum button needs both margin cursors visible.
            Me.ExtremumToolStripButton.Enabled = LeftMarginCursorVisible AndAlso RightMarginCursorVisible
            ' The remaining buttons need at least one observation set, so an empty window disables
            ' all of them.
            Me.LightCurveWorkBenchToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            Me.FullViewToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            Me.LeftMarginCursorToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            Me.RightMarginCursorToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            Me.ObsSetPropertiesToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            Me.PeriodToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            Me.InfoToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            Me.TextualViewToolStripButton.Enabled = ParentObsWin.GetObsSetsCount > 0
            ' The main form then updates its own menu and toolbar items.
            My.Forms.Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowObsWinContextMenu(ByVal sender As Object, ByVal e As Point)
        Try
            ' A click inside the plot area opens this window's own ContextMenuStrip1 at the cursor
            ' and skips everything below.
            If IsInsidePlotArea(e.X, e.Y) Then
                ShowObsWinContextMenuFromBottomRight()
                Exit Sub
            End If
            ' Outside the plot, a stop request goes to the main form before anything else, even
            ' when the window has no sets.
            My.Forms.Belreno.SetStopExecution(True)
            ' With no observation sets, the shared menu is not shown at all.
            If ParentObsWin.GetObsSetsCount = 0 Then Exit Sub
            ' The scroll-buttons item switches between two captions depending on whether the
            ' scroll buttons are currently visible.
            If ScrollButtonsVisible Then
                My.Forms.Belreno.RightClick_ScrollButtons.Text = msg0178
            Else
                My.Forms.Belreno.RightClick_ScrollButtons.Text = msg0179
            End If
            ' These items, together with the epoch and mean-curve items below, are always hidden
            ' when the menu opens from this window.
            My.Forms.Belreno.RightClick_SinglePhase.Visible = False
            My.Forms.Belreno.RightClick_DoublePhase.Visible = False
            My.Forms.Belreno.RightClick_ShowHideEEBLSfit.Visible = False
            ' Each source-specific item is shown only for its own kind of light curve, and it is
            ' disabled while its form is already open, so a second copy cannot be started from
            ' here.
            My.Forms.Belreno.RightClick_AAVSOContributors.Visible = ParentObsWin.IsAAVSOLightCurve
            My.Forms.Belreno.RightClick_AAVSOContributors.Enabled = Not AAVSOContributorsFormVisible
            My.Forms.Belreno.RightClick_AAVSOBandSelector.Visible = ParentObsWin.IsAAVSOLightCurve
            My.Forms.Belreno.RightClick_AAVSOBandSelector.Enabled = Not AAVSOBandsFormVisible
            My.Forms.Belreno.RightClick_ConvertFromAAVSOtoRegularObsWin.Visible = ParentObsWin.IsAAVSOLightCurve OrElse ParentObsWin.IsDASCHLightCurve
            My.Forms.Belreno.RightClick_ASASApertureGradeSelector.Visible = ParentObsWin.IsASAS3_Light_Curve
            My.Forms.Belreno.RightClick_ASASApertureGradeSelector.Enabled = Not ASASApertureColorGradeFormVisible
            My.Forms.Belreno.RightClick_DaschShowHideObs.Visible = ParentObsWin.IsDASCHLightCurve
            My.Forms.Belreno.RightClick_DaschShowHideObs.Enabled = Not DaschAflagsSelectorFormVisible
            ' The separator is shown exactly when at least one of the source-specific groups above
            ' is visible.
            My.Forms.Belreno.RightClick_AAVSOToolStripSeparator.Visible = ParentObsWin.IsAAVSOLightCurve OrElse ParentObsWin.IsDASCHLightCurve OrElse ParentObsWin.IsASAS3_Light_Curve
            My.Forms.Belreno.RightClick_SetEpoch.Visible = False
            My.Forms.Belreno.RightClick_ExportMeanCurveToFile.Visible = False
            ' The menu is shown at this point, so the enabled states, captions and dropdown set
            ' below are applied to a menu that is already open.
            My.Forms.Belreno.ShowRightClickMenu(Me, e)
            My.Forms.Belreno.RightClick_CleanLPReportFiles.Enabled = ParentObsWin.IsLPReportFileLightCurve AndAlso Not CleanLPReportFileFormVisible
            My.Forms.Belreno.RightClick_CopyDataToClipboard.Enabled = Not CopyToClipboardFormVisible
            My.Forms.Belreno.RightClick_CopyDataToClipboard.Text = msg0180
            My.Forms.Belreno.RightClick_ExportDataToFile.Enabled = Not ExportToFileFormVisible
            My.Forms.Belreno.RightClick_ExportDataToFile.Text = msg0181
            ' Importing needs at least one other observation window.
            My.Forms.Belreno.RightClick_ImportFromObsWin.Enabled = My.Forms.Belreno.ObsWins.Count > 1
            ' The dropdown is rebuilt every time the menu opens. Other windows are listed by
            ' title, and any window whose title matches the active child's title, ignoring case,
            ' is left out; each entry goes to the shared click handler.
            My.Forms.Belreno.RightClick_ImportFromObsWin.DropDownItems.Clear()
            Dim myObsWin As ObsWindow
            For Each myObsWin In My.Forms.Belreno.ObsWins
                If CType(My.Forms.Belreno.ActiveMdiChild, ObsWindowForm).Text <> myObsWin.ObsWinForm.Text Then My.Forms.Belreno.RightClick_ImportFromObsWin.DropDownItems.Add(myObsWin.ObsWinForm.Text, Nothing, AddressOf Belreno.ObsWinMenuItem_ActivateObsSet_Click)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowObsWinContextMenuFromBottomRight()
        Try
            ' PointToClient turns the screen cursor position into this form's coordinates, which
            ' is what Show(Me, point) expects.
            ContextMenuStrip1.Show(Me, Me.PointToClient(Cursor.Position))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CopyBrightestExtremumToClipboard(sender As Object, e As EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Try
            Dim Data As String
            ' The extremum time and its error are joined by a tab and both use the main time
            ' significant-digits setting, so a paste into a spreadsheet fills two adjacent cells.
            Data = FormatDecimals(ExtremumCursorJD, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
            Data &= TabulationString
            Data &= FormatDecimals(ExtremumCursorJDErr, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
            Clipboard.SetText(Data)
        Catch ex As Exception
        End Try
    End Sub

    'Toolbars
    Private Sub AddObservationSetToolStripButton_Click(sender As Object, e As EventArgs) Handles AddObservationSetToolStripButton.Click
        Try
            DebugLogger.DebugLog(FormatMethodName("AddObservationSetToolStripButton_Click"), "")
            ' Only one add-set form exists at a time: while its flag is set, the open form is
            ' raised and nothing new is created.
            If AddObservationSetFormVisible Then
                AddObservationSetForm.BringToFront()
                Exit Sub
            End If
            AddObservationSetForm = New AddObsSetForm
            ' The new form receives this window through Initialize, and it is placed at this
            ' window's top right after Show.
            AddObservationSetForm.Initialize(Me)
            AddObservationSetForm.Show()
            SetWindowPlacement(Me, AddObservationSetForm, eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddMultipleObservationSetsToolStripButton_Click(sender As Object, e As EventArgs) Handles AddMultipleObservationSetsToolStripButton.Click
        Try
            ' Follows the same single-instance pattern as the single add-set button, but
            ' initializes through InitializeForm.
            If AddMultiObsSetFormVisible Then
                AddMultiObsSetForm.BringToFront()
                Exit Sub
            End If
            AddMultiObsSetForm = New AddMultiObsSetForm
            AddMultiObsSetForm.InitializeForm(Me)
            AddMultiObsSetForm.Show()
            SetWindowPlacement(Me, AddMultiObsSetForm, eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AAVSO_TSMI_Click(sender As Object, e As EventArgs) Handles AAVSO_TSMI.Click
        Try
            ' Every online light-curve handler first checks for a connection. Without one it shows
            ' a warning box and opens nothing.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0182, MsgBoxStyle.Exclamation, msg0183)
                Exit Sub
            End If
            ' If the form is already open it is raised. Otherwise a new one is created,
            ' initialized with this window, shown, placed, and AddHandler_ObsWins is then called;
            ' every handler below ends with the same steps.
            If AAVSOlcgFormVisible Then
                AAVSOlcgForm.BringToFront()
                Exit Sub
            End If
            AAVSOlcgForm = New Form_AAVSOlcg
            AAVSOlcgForm.InitializeForm(Me)
            AAVSOlcgForm.Show()
            SetWindowPlacement(Me, AAVSOlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ZTFLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZTFLightCurveToolStripMenuItem.Click
        Try
            ' Same connection check and single-instance steps, with its own messages, form field
            ' and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0184, MsgBoxStyle.Exclamation, msg0185)
                Exit Sub
            End If
            If ZTFlcgFormVisible Then
                ZTFlcgForm.BringToFront()
                Exit Sub
            End If
            ZTFlcgForm = New Form_ZTFlcg
            ZTFlcgForm.InitializeForm(Me)
            ZTFlcgForm.Show()
            SetWindowPlacement(Me, ZTFlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub NSVSLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NSVSLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern; the warning uses its own message pair.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0186, MsgBoxStyle.Exclamation, msg0187)
                Exit Sub
            End If
            If NSVSlcgFormVisible Then
                NSVSlcgForm.BringToFront()
                Exit Sub
            End If
            NSVSlcgForm = New Form_NSVSlcg
            NSVSlcgForm.InitializeForm(Me)
            NSVSlcgForm.Show()
            SetWindowPlacement(Me, NSVSlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TESSLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TESSLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0188, MsgBoxStyle.Exclamation, msg0189)
                Exit Sub
            End If
            If TESSlcgFormVisible Then
                TESSlcgForm.BringToFront()
                Exit Sub
            End If
            TESSlcgForm = New Form_TESS
            TESSlcgForm.InitializeForm(Me)
            TESSlcgForm.Show()
            SetWindowPlacement(Me, TESSlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GaiaLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GaiaLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0190, MsgBoxStyle.Exclamation, msg0191)
                Exit Sub
            End If
            If GaialcgFormVisible Then
                GaialcgForm.BringToFront()
                Exit Sub
            End If
            GaialcgForm = New Form_Gaia
            GaialcgForm.InitializeForm(Me)
            GaialcgForm.Show()
            SetWindowPlacement(Me, GaialcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Kepler1LightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Kepler1LightCurveToolStripMenuItem.Click
        Try
            ' Opens the Kepler form with False as its second InitializeForm argument.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0192, MsgBoxStyle.Exclamation, msg0193)
                Exit Sub
            End If
            If Kepler1lcgFormVisible Then
                Kepler1lcgForm.BringToFront()
                Exit Sub
            End If
            Kepler1lcgForm = New Form_Kepler1lcg
            Kepler1lcgForm.InitializeForm(Me, False)
            Kepler1lcgForm.Show()
            SetWindowPlacement(Me, Kepler1lcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Kepler2LightCurveToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles Kepler2LightCurveToolStripMenuItem1.Click
        Try
            ' Uses the same form class, field and Visible flag as the previous handler but passes
            ' True. If either variant is already open, that form is raised unchanged instead of
            ' switching to this mode.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0194, MsgBoxStyle.Exclamation, msg0195)
                Exit Sub
            End If
            If Kepler1lcgFormVisible Then
                Kepler1lcgForm.BringToFront()
                Exit Sub
            End If
            Kepler1lcgForm = New Form_Kepler1lcg
            Kepler1lcgForm.InitializeForm(Me, True)
            Kepler1lcgForm.Show()
            SetWindowPlacement(Me, Kepler1lcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CatalinaCSDR2LightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CatalinaCSDR2LightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0196, MsgBoxStyle.Exclamation, msg0197)
                Exit Sub
            End If
            If CSDR2lcgFormVisible Then
                CSDR2lcgForm.BringToFront()
                Exit Sub
            End If
            CSDR2lcgForm = New CSDR2LcgForm
            CSDR2lcgForm.InitializeForm(Me)
            CSDR2lcgForm.Show()
            SetWindowPlacement(Me, CSDR2lcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SkyMapperLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SkyMapperLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0198, MsgBoxStyle.Exclamation, msg0199)
                Exit Sub
            End If
            If SMDR2lcgFormVisible Then
                SMDR2lcgForm.BringToFront()
                Exit Sub
            End If
            SMDR2lcgForm = New Form_SkyMapperlcg
            SMDR2lcgForm.InitializeForm(Me)
            SMDR2lcgForm.Show()
            SetWindowPlacement(Me, SMDR2lcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SuperWASPLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SuperWASPLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0200, MsgBoxStyle.Exclamation, msg0201)
                Exit Sub
            End If
            If WASPlcgFormVisible Then
                WASPlcgForm.BringToFront()
                Exit Sub
            End If
            WASPlcgForm = New Form_SuperWASP
            WASPlcgForm.InitializeForm(Me)
            WASPlcgForm.Show()
            SetWindowPlacement(Me, WASPlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HipparcosLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HipparcosLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0202, MsgBoxStyle.Exclamation, msg0203)
                Exit Sub
            End If
            If HIPlcgFormVisible Then
                HIPlcgForm.BringToFront()
                Exit Sub
            End If
            HIPlcgForm = New Form_Hipparcos
            HIPlcgForm.InitializeForm(Me)
            HIPlcgForm.Show()
            SetWindowPlacement(Me, HIPlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ASASSNLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ASASSNLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0204, MsgBoxStyle.Exclamation, msg0205)
                Exit Sub
            End If
            If ASASSNlcgFormVisible Then
                ASASSNlcgForm.BringToFront()
                Exit Sub
            End If
            ASASSNlcgForm = New Form_ASASSNlcg
            ASASSNlcgForm.InitializeForm(Me)
            ASASSNlcgForm.Show()
            SetWindowPlacement(Me, ASASSNlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ASAS3LightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ASAS3LightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, with its own form class and Visible flag.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0206, MsgBoxStyle.Exclamation, msg0207)
                Exit Sub
            End If
            If ASASlcgFormVisible Then
                ASASlcgForm.BringToFront()
                Exit Sub
            End If
            ASASlcgForm = New Form_ASASlcg
            ASASlcgForm.InitializeForm(Me)
            ASASlcgForm.Show()
            SetWindowPlacement(Me, ASASlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PanSTARRSLightCurveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PanSTARRSLightCurveToolStripMenuItem.Click
        Try
            ' Same pattern, the last of the online handlers.
            If InternetConnectionAvailable = False Then
                MsgBox(msg0208, MsgBoxStyle.Exclamation, msg0209)
                Exit Sub
            End If
            If PanSTARRSlcgFormVisible Then
                PanSTARRSlcgForm.BringToFront()
                Exit Sub
            End If
            PanSTARRSlcgForm = New Form_PanSTARRSlcg
            PanSTARRSlcgForm.InitializeForm(Me)
            PanSTARRSlcgForm.Show()
            SetWindowPlacement(Me, PanSTARRSlcgForm, eWindowPlacementMethod.cTopRightPlacement)
            AddHandler_ObsWins()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LeftMarginCursorToolStripButton_Click(sender As Object, e As EventArgs) Handles LeftMarginCursorToolStripButton.Click
        Try
            ' A click on a checked button calls SetMarginCursors(Left) when the left cursor is
            ' visible and then unchecks the button. A click on an unchecked button only checks it.
            If LeftMarginCursorToolStripButton.Checked Then
                If LeftMarginCursorVisible Then SetMarginCursors(MarginCursor.Left)
                LeftMarginCursorToolStripButton.Checked = False
            Else
                LeftMarginCursorToolStripButton.Checked = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RightMarginCursorToolStripButton_Click(sender As Object, e As EventArgs) Handles RightMarginCursorToolStripButton.Click
        Try
            ' Mirrors the left-cursor toggle, using the right margin cursor.
            If RightMarginCursorToolStripButton.Checked Then
                If RightMarginCursorVisible Then SetMarginCursors(MarginCursor.Right)
                RightMarginCursorToolStripButton.Checked = False
            Else
                RightMarginCursorToolStripButton.Checked = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ObsSetPropertiesToolStripButton_Click(sender As Object, e As EventArgs) Handles ObsSetPropertiesToolStripButton.Click
        Try
            ' An already open form is raised and switched to MostRecentActiveObsSet, so it always
            ' shows the most recently active set.
            If ObsSetPropertiesFormVisible Then
                ObsSetPropertiesForm.BringToFront()
                ObsSetPropertiesForm.UpdateControls(MostRecentActiveObsSet)
                Exit Sub
            End If
            ObsSetPropertiesForm = New ObsSetPropertiesForm
            ObsSetPropertiesForm.InitializeForm(Me, MostRecentActiveObsSet)
            ObsSetPropertiesForm.Show()
            ' This handler sets the Visible flag itself right after Show, before placement.
            ObsSetPropertiesFormVisible = True
            SetWindowPlacement(Me, ObsSetPropertiesForm, eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ObsWinPropertiesToolStripButton_Click(sender As Object, e As EventArgs) Handles ObsWinPropertiesToolStripButton.Click
        Try
            ' While this form is open, the axis-label routines above also refresh its axis-scale
            ' controls.
            If ObsWinPropertiesFormVisible Then
                ObsWinPropertiesForm.BringToFront()
                Exit Sub
            End If
            ObsWinPropertiesForm = New ObsWinPropertiesForm
            ObsWinPropertiesForm.InitializeForm(Me)
            ObsWinPropertiesForm.Show()
            SetWindowPlacement(Me, ObsWinPropertiesForm, eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

End Class
