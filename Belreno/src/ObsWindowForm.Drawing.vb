Option Compare Text

Imports System.Windows.Forms.DataVisualization.Charting
Imports Simplify

Partial Public Class ObsWindowForm
    Inherits Form

    Private ChartAreas As ChartArea 'charting area for data picture
    Private MagnitudeSeries As Series 'Series object for magnitude data
    Private GridSeries As Series 'Series object for the grid

    'Current axes and grid

    'Current data representation

    'Axes numbering controls
    Private LeftAxisLabelsMaxWidth As Integer 'maximal width of left axis labels
    Private BottomAxisLabels(19) As Label 'labels for bottom axis
    Private LeftAxisLabels(19) As Label 'labels for left axis

    ''' <summary>
    ''' Set by LeftAxisCalibration from the last placed left label and read by
    ''' CorrectDataPictureLeftMargin.
    ''' </summary>
    Dim ActualLeftMargin As Integer 'actual left margin of data picture - right edge of the left axis labels


#Region "Internal routines"

    Public Sub DrawPolyFitExtXLine(ByVal PFitExt As ObsWindow.PolyFitExtremum)
        'Draws a vertical line denoting the extremum (minimum/maximum) of the updated polynomial fit curve

        'Outputs: Single vertical line in the light curve

        'internal variables
        Dim LeftJD As Double
        Dim RightJD As Double
        Dim p As Pen

        Try
            If IsNothing(ChartAreaGraphics) Then Exit Sub 'do nothing if graphics has not initialized yet
            If Not PFitExt.IsVisible Then Exit Sub

            'smooth lines
            Try
                ChartAreaGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Catch ex As Exception
            End Try

            LeftJD = ParentObsWin.GetXAxisMinVisible
            RightJD = ParentObsWin.GetXAxisMaxVisible
            If PFitExt.ExtX < LeftJD OrElse PFitExt.ExtX > RightJD Then Exit Sub

            p = New Pen(Color.FromName(PFitExt.CurveColorName), ScaleX(2)) 'define a pen object that will be drawing the extremum line
            ' Four equal entries give dashes and gaps of the same length, scaled with the zoom.
            p.DashPattern = {ScaleY(1), ScaleY(1), ScaleY(1), ScaleY(1)}
            ' Vertical lines run from one scaled pixel below the top to one above the bottom of
            ' the picture.
            ChartAreaGraphics.DrawLine(p, New Point(PixelFromValueX(PFitExt.ExtX), ScaleY(1)), New Point(PixelFromValueX(PFitExt.ExtX), DataPicture_Height - ScaleY(1)))
            p.Dispose()

        Catch e As Exception
            LogException(e, True)
        End Try

    End Sub

    Private Sub DrawExtremumCursor()
        'Draws a vertical dashed line - extremum cursor - in the light curve and Sets the corresponding ExtremumCursorToolStripButton checkbutton in the form on.

        'Outputs: Single vertical line in the light curve
        '    ExtremumCursorToolStripButton checked

        'internal variables
        Dim LeftJD As Double
        Dim RightJD As Double
        Dim p As Pen
        Dim foundnonXvisiblePolyFit As Boolean
        Dim PFitExt As ObsWindow.PolyFitExtremum
        Dim PFitExtr As ObsWindow.PolyFitExtremum

        Try
            If IsNothing(ChartAreaGraphics) Then Exit Sub 'do nothing if graphics has not initialized yet

            ' The line is drawn only when both margin cursors are visible. Fitted extrema can draw
            ' it even when the extremum cursor itself is off.
            If Not ExtremumCursorVisible AndAlso ParentObsWin.PolyFitsExtrema.Count = 0 Then Exit Sub
            If Not LeftMarginCursorVisible Then Exit Sub
            If Not RightMarginCursorVisible Then Exit Sub

            LeftJD = ParentObsWin.GetXAxisMinVisible
            RightJD = ParentObsWin.GetXAxisMaxVisible
            ' With the cursor off, at least one fitted extremum must lie within the display
            ' margins. Otherwise nothing is drawn and the button's checked state is left as it
            ' was.
            If ExtremumCursorVisible Then
                If ExtremumCursorJD < LeftJD OrElse ExtremumCursorJD > RightJD Then Exit Sub
            Else
                foundnonXvisiblePolyFit = True
                For Each PFitExtr In ParentObsWin.PolyFitsExtrema
                    If PFitExtr.ExtX >= LeftJD AndAlso PFitExtr.ExtX <= RightJD Then
                        foundnonXvisiblePolyFit = False
                        Exit For
                    End If
                Next
                If foundnonXvisiblePolyFit Then Exit Sub
            End If


            ' The button is checked whether the manual cursor or only the fitted extrema lines get
            ' drawn.
            ExtremumToolStripButton.Checked = True
            If ExtremumCursorVisible Then
                p = New Pen(ExtremumColor, ExtremumLineWidth) 'define a pen object that will be drawing an extremum cursor
                p.DashStyle = ConvertDashStyle(ExtremumLineStyle)
                ChartAreaGraphics.DrawLine(p, New Point(PixelFromValueX(ExtremumCursorJD), ScaleY(1)), New Point(PixelFromValueX(ExtremumCursorJD), DataPicture_Height - ScaleY(1)))
                ExtremumCursorVisible = True
                p.Dispose()
            Else
                For Each PFitExt In ParentObsWin.PolyFitsExtrema
                    ' DrawPolyFitExtXLine checks visibility and the margins again for each
                    ' extremum, so out-of-range ones are skipped there.
                    DrawPolyFitExtXLine(PFitExt)
                Next
            End If

        Catch e As Exception
            LogException(e, True)
        End Try

    End Sub

    Private Sub EraseExtremumCursor()
        'Remove a vertical dashed line - extremum cursor - from the light curve and Sets the corresponding ExtremumCursorToolStripButton checkbutton in the form off.

        'Outputs: the extremum cursor erased from the light curve
        '    ExtremumCursorToolStripButton unchecked

        Try
            ' Nothing is painted over here. Clearing the flag means later DrawExtremumCursor calls
            ' draw only the fitted extrema lines.
            ExtremumCursorVisible = False
            ExtremumToolStripButton.Checked = False
            MoveVisibleDataToFront() 'the extremum line may have been drawn across margin arrows which need to stay in front
        Catch e As Exception
        End Try
    End Sub

    Private Sub DrawMarginCursor(ByVal CursorX As LeftOrRightCursor)
        'Draws a vertical dashed line - margin/error cursor - in the light curve
        'Inputs: CursorX = left or right margin cursor

        'Outputs: Single vertical line in the light curve

        'internal variables
        Dim LeftJD As Double
        Dim RightJD As Double
        Dim p As Pen
        Dim ArrowLength As Int16
        Dim ArrowWidth As Int16
        Dim ArrowDistanceFromMarginCursor As Int16

        Try
            If IsNothing(ChartAreaGraphics) Then Exit Sub 'do nothing if graphics has not initialized yet

            'exit if the margin cursor is not visible
            If CursorX = LeftOrRightCursor.Left AndAlso Not LeftMarginCursorVisible Then Exit Sub
            If CursorX = LeftOrRightCursor.Right AndAlso Not RightMarginCursorVisible Then Exit Sub

            LeftJD = ParentObsWin.GetXAxisMinVisible
            RightJD = ParentObsWin.GetXAxisMaxVisible

            ' A cursor outside the displayed range is not drawn, but its visible flag is kept, so
            ' it reappears when the range covers it again.
            If CursorX = LeftOrRightCursor.Left AndAlso (LeftMarginCursorJD < LeftJD OrElse LeftMarginCursorJD > RightJD) Then Exit Sub
            If CursorX = LeftOrRightCursor.Right AndAlso (RightMarginCursorJD < LeftJD OrElse RightMarginCursorJD > RightJD) Then Exit Sub

            p = New Pen(MarginCursorColor, MarginCursorLineWidth) 'define a pen object that will be drawing a dashed line
            p.DashStyle = ConvertDashStyle(MarginCursorLineStyle)
            ArrowLength = CShort(ScaleY(10))
            ArrowWidth = CShort(ScaleX(10))
            ArrowDistanceFromMarginCursor = CShort(ScaleY(2))
            ' The arrow is a triangle at the top of the line. If ZoomCoeffX and ZoomCoeffY return
            ' 10 and 2, the left arrow is (x,2), (x+10,7), (x,12), pointing right. The right arrow
            ' negates the width, so it points left, and both face the region between the cursors.
            If CursorX = LeftOrRightCursor.Left Then 'draw the left margin 
                ChartAreaGraphics.DrawLine(p, New Point(PixelFromValueX(LeftMarginCursorJD), ScaleY(1)), New Point(PixelFromValueX(LeftMarginCursorJD), DataPicture_Height - ScaleY(1)))
                'draw the left arrow
                ChartAreaGraphics.FillPolygon(New SolidBrush(MarginCursorColor),
                                                  New Point() {New Point(PixelFromValueX(LeftMarginCursorJD), ArrowDistanceFromMarginCursor),
                                                  New Point(PixelFromValueX(LeftMarginCursorJD) + ArrowWidth, ArrowDistanceFromMarginCursor + ArrowLength / 2),
                                                  New Point(PixelFromValueX(LeftMarginCursorJD), ArrowDistanceFromMarginCursor + ArrowLength)})
                LeftMarginCursorVisible = True
            Else 'draw the right cursor
                ChartAreaGraphics.DrawLine(p, New Point(PixelFromValueX(RightMarginCursorJD), ScaleY(1)), New Point(PixelFromValueX(RightMarginCursorJD), DataPicture_Height - ScaleY(1)))
                'draw the right arrow
                ArrowWidth = -ArrowWidth
                ChartAreaGraphics.FillPolygon(New SolidBrush(MarginCursorColor),
                                                  New Point() {New Point(PixelFromValueX(RightMarginCursorJD), ArrowDistanceFromMarginCursor),
                                                  New Point(PixelFromValueX(RightMarginCursorJD) + ArrowWidth, ArrowDistanceFromMarginCursor + ArrowLength / 2),
                                                  New Point(PixelFromValueX(RightMarginCursorJD), ArrowDistanceFromMarginCursor + ArrowLength)})

                RightMarginCursorVisible = True
            End If
            If LCWBFormVisible Then LCWBForm.DrawMeanStdDevLines()
            p.Dispose()
        Catch e As Exception
            LogException(e, True)
        End Try

    End Sub

    Private Sub EraseMarginCursor(ByVal CursorX As LeftOrRightCursor)
        'Clears vertical dashed line - margin/error cursor - from the light curve
        'Inputs: CursorX = left or right margin cursor

        'Outputs: Single vertical line cleared from the light curve

        Try
            ' Data is brought forward first, and then the remaining cursor is drawn again so it
            ' sits on top.
            MoveVisibleDataToFront() 'extremum and margin cursors may have been drawn across data which need to stay in front

            'Set the corresponding margin cursor off
            If CursorX = LeftOrRightCursor.Left Then
                LeftMarginCursorVisible = False
                'draw the right cursor
                If RightMarginCursorVisible Then DrawMarginCursor(LeftOrRightCursor.Right)
            Else
                RightMarginCursorVisible = False
                'draw the left cursor
                If LeftMarginCursorVisible Then DrawMarginCursor(LeftOrRightCursor.Left)
            End If
            ' The extremum cursor goes too, because DrawExtremumCursor needs both margin cursors
            ' visible.
            EraseExtremumCursor()

        Catch e As Exception
        End Try
    End Sub

    Private Sub AddMarginCursorJDText()
        'Writes the Julian day and TimeValue into the chart
        'Outputs: Text written into the light curve

        Dim JDText As String
        Dim LeftTextMargin As Integer 'left edge of the label with the value of JD
        Dim JDLabelSize As Size 'label size
        Dim Font As Font
        Dim PFitExt As ObsWindow.PolyFitExtremum
        Dim PFitLeft As Integer 'horizontal location
        Dim TextHeights As Integer 'vertical location

        Try
            If IsNothing(ChartAreaGraphics) Then Exit Sub 'do nothing if graphics has not initialized yet

            Font = SystemFonts.SmallCaptionFont 'Font which will be used to write JD values
            JDText = ""
            JDLabelSize = New Size

            For Each PFitExt In ParentObsWin.PolyFitsExtrema
                If Not PFitExt.IsVisible Then Continue For
                PFitLeft = PixelFromValueX(PFitExt.ExtX)
                If Not IsInRange(PFitLeft, 0, DataPicture_Width) Then Continue For
                JDText = FormatDecimals(PFitExt.ExtX, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) & d.qff
                JDText = JDText & FormatDecimals(PFitExt.ExtXError, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits) & d.qfh
                JDText = JDText & d.qfj & FormatDecimals(PFitExt.ExtY, CShort(Maximum(5, My.Forms.Belreno.PM.MainLevel.BrightnessSignificantDigits)))
                JDLabelSize = TextRenderer.MeasureText(JDText, Font)
                ' A label that would run past the right edge is pulled left first.
                If PFitLeft + JDLabelSize.Width > DataPicture_Width Then PFitLeft = CInt(DataPicture_Width - JDLabelSize.Width / 2 - ScaleX(3))
                ' The label is right-aligned to the line, ending at it. DataPicture_Left 60, line
                ' at 300 and width 120 give a left edge of 240. It is then held at least
                ' ZoomCoeffX(5) from the left.
                LeftTextMargin = DataPicture_Left + PFitLeft - JDLabelSize.Width
                LeftTextMargin = CInt(Maximum(ScaleX(5), LeftTextMargin))
                DrawText(ChartAreaGraphics, JDText, Font, Color.FromArgb(255, 20, 20, 20), Color.Black, Color.WhiteSmoke,
                                       LeftTextMargin, ScaleY(7) + TextHeights, False)
                ' Each visible extremum stacks its label below the previous one. TextHeights
                ' starts at 0.
                TextHeights = TextHeights + (JDLabelSize.Height + ScaleY(5))
            Next

            ' The extremum cursor's label goes at the bottom of the picture, so it does not
            ' collide with the fitted-extrema labels stacked at the top.
            If Not ExtremumCursorVisible Then Exit Sub

            'draw Extremum JD
            PFitLeft = PixelFromValueX(ExtremumCursorJD) 'horizontal location
            If Not IsInRange(PFitLeft, 0, DataPicture_Width) Then Exit Sub
            JDText = FormatDecimals(ExtremumCursorJD, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
            JDText = JDText & " +/- " & FormatDecimals(ExtremumCursorJDErr, My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits)
            JDLabelSize = TextRenderer.MeasureText(JDText, Font)
            If PFitLeft + JDLabelSize.Width > DataPicture_Width Then PFitLeft = CInt(DataPicture_Width - JDLabelSize.Width / 2 - ScaleX(3))
            LeftTextMargin = DataPicture_Left + PFitLeft - JDLabelSize.Width
            LeftTextMargin = CInt(Maximum(ScaleX(5), LeftTextMargin))
            DrawText(ChartAreaGraphics, JDText, Font, Color.FromArgb(255, 20, 20, 20), Color.Black, Color.WhiteSmoke,
                                       LeftTextMargin, DataPicture_Height - JDLabelSize.Height - ScaleY(7), False)
            Font.Dispose()

        Catch e As Exception
            LogException(e, True)
        End Try
    End Sub

    Public Sub DrawMagnitudes()
        'Draw Observations (ObsSets) to the lightcurve.
        '6. Obs Sets

        Try

            'Do necessary conversions.

            If ParentObsWin.GetObsSetsCount = 0 Then Exit Sub

            'Decompose any observation where BOTH ASAS and ASAS-SN are visible:
            ASAS_AND_ASASSN_Decompose()

            'Draw each ObsSet
            If My.Forms.Belreno.PM.MainLevel.OptimizedRendering Then
                Dim LeftJD As Double = ParentObsWin.GetXAxisMinVisible
                Dim RightJD As Double = ParentObsWin.GetXAxisMaxVisible
                Dim LowerMag As Double = ParentObsWin.GetYAxisMaxVisible
                Dim UpperMag As Double = ParentObsWin.GetYAxisMinVisible
                ' A 0/0 pair of margins counts as an unset range, and nothing is drawn.
                If LeftJD = 0 AndAlso RightJD = 0 Then Exit Sub
                If LowerMag = 0 AndAlso UpperMag = 0 Then Exit Sub
                Dim DisplayedObservationCount As Long = ParentObsWin.GetDisplayedObservationCount(LeftJD, RightJD, LowerMag, UpperMag)
                ' Thinning is used only when more observations than OptimizedRenderingTreshold
                ' fall inside the displayed range and grayscale is off. Otherwise every
                ' observation is drawn through ParentObsWin.
                If My.Forms.Belreno.PM.MainLevel.OptimizedRendering AndAlso DisplayedObservationCount > My.Forms.Belreno.PM.MainLevel.OptimizedRenderingTreshold AndAlso Not ParentObsWin.GrayScaleObs Then
                    DrawMagnitudesSimplify(LeftJD, RightJD, LowerMag, UpperMag)
                Else
                    ParentObsWin.DrawMagnitudes(Me)
                End If
            Else
                ParentObsWin.DrawMagnitudes(Me)
            End If
        Catch e As Exception
            LogException(e, False)
        End Try

    End Sub

    Private Sub ASAS_AND_ASASSN_Decompose()
        'Decompose any observation where BOTH ASAS and ASAS-SN are visible:

        'internal variables
        Dim ThereAreASAS As Boolean
        Dim ThereAreASASSN As Boolean
        Dim ThereAreGaiaDR2 As Boolean
        Dim ThereAreGaiaDR3 As Boolean

        Try
            ' The first pass must cover every ObsSet before the second pass runs, because the
            ' second pass depends on which surveys are present anywhere.
            For Each ObsST As ObsSet In ParentObsWin.ObsSets
                'an ObsSet from one of these surveys means the light curve is not from the other sources
                If ObsST.IsASASObsSet OrElse ObsST.IsASASSNObsSet OrElse ObsST.IsGaiaDR2ObsSet OrElse ObsST.IsGaiaDR3ObsSet Then
                    ParentObsWin.IsAAVSOLightCurve = False
                    ParentObsWin.IsAAVSOeffLightCurve = False
                    ParentObsWin.IsAIP4Win2LightCurve = False
                    ParentObsWin.IsDASCHLightCurve = False
                    ParentObsWin.IsGaiaAlertsLightCurve = False
                    ParentObsWin.IsLPReportFileLightCurve = False
                End If
                ' Because of the ElseIf chain, an ObsSet with several survey flags counts only as
                ' the first one that matches.
                If ObsST.IsASASObsSet Then
                    ThereAreASAS = True
                    ParentObsWin.IsASASSNLightCurve = False
                ElseIf ObsST.IsASASSNObsSet Then
                    ThereAreASASSN = True
                ElseIf ObsST.IsGaiaDR2ObsSet Then
                    ThereAreGaiaDR2 = True
                    ParentObsWin.IsASASSNLightCurve = False
                ElseIf ObsST.IsGaiaDR3ObsSet Then
                    ThereAreGaiaDR3 = True
                    ParentObsWin.IsASASSNLightCurve = False
                End If
            Next
            For Each ObsST As ObsSet In ParentObsWin.ObsSets
                ' Clearing IsASASObsSet or IsASASSNObsSet changes the ObsSet itself, so the flag
                ' stays cleared on later draws. DrawTheObservation then routes those points
                ' through its later branches.
                If ObsST.IsASASObsSet AndAlso (ThereAreASASSN OrElse ThereAreGaiaDR2 OrElse ThereAreGaiaDR3) Then
                    ObsST.IsASASObsSet = False
                ElseIf ObsST.IsASASSNObsSet AndAlso (ThereAreASAS OrElse ThereAreGaiaDR2 OrElse ThereAreGaiaDR3) Then
                    ObsST.IsASASSNObsSet = False
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DrawMagnitudesSimplify(ByVal LeftJD As Double, ByVal RightJD As Double, ByVal LowerMag As Double, ByVal UpperMag As Double)
        'Draws magnitudes using a Simplify algorithm

        'Inputs: LeftJD, RightJD, LowerMag, UpperMag: margins of the display region
        'Outputs: Observations/observation sets drawn to the lightcurve

        Try
            'fill variable for usage with Simplify DLL
            Dim ObsWinObsList As New List(Of ObsSet.Observation) 'new Observation list
            If ParentObsWin.GetObservationGroupMagnitudes Then
                ObsWinObsList = ParentObsWin.GetObservationGroupsForTimeFunction(LeftJD, RightJD, LowerMag, UpperMag)
            Else
                ObsWinObsList = ParentObsWin.GetVisiblePoints(LeftJD, RightJD, LowerMag, UpperMag)
            End If

            Dim SimplifyObsList(CInt(ObsWinObsList.LongCount)) As sPoint 'extended list of Observations
            ' Simplify gets each JD minus the first observation's JD, so X stays near zero (JD
            ' 2459000.5 and 2459000.7 become 0 and 0.2), and it is added back at drawing time. An
            ' empty list throws here, and the empty Catch then leaves nothing drawn.
            Dim JDReference As Double = ObsWinObsList.Item(0).JD 'JD of the first observation
            Dim j As Long = 0
            For Each Obs As ObsSet.Observation In ObsWinObsList
                SimplifyObsList(j) = New sPoint(Obs.JD - JDReference, Obs.Mag, 0, Obs.Mag_Error, Obs.Active, Obs.FainterThan, Obs.Filter, Obs.ObsSetKey, Obs.ObsCode)
                j = j + 1
            Next

            ' Count is one past the last index because a VB array bound is inclusive, so the array
            ' starts one slot longer than the list; trimming to j - 1 leaves exactly one sPoint
            ' per observation.
            ReDim Preserve SimplifyObsList(CInt(j - 1)) 'cut the SimplifyObsList so it is not filled will null values
            Dim Eps As Double = 2  'starting epsilon value
            Dim SimplifyObsListResult As New List(Of sPoint)
            Dim SimpUtil As New SimplifyUtility

            'simplify the observations
            SimplifyObsListResult = SimpUtil.Simplify(SimplifyObsList, CalculateEpsForSimplify(LeftJD, RightJD), False)
            While SimplifyObsListResult.Count > My.Forms.Belreno.PM.MainLevel.OptimizedRenderingTreshold 'increase the epsilon if the number of result points is high than OptimizedRenderingTreshold
                SimplifyObsListResult = SimpUtil.Simplify(SimplifyObsList, CalculateEpsForSimplify(LeftJD, RightJD) * Eps, False)
                Eps = Eps * 2
            End While
            Eps /= 2
            ' The second loop retries at the last factor, then at half of it and so on, while the
            ' result is under half the threshold. Eps > 0.0001 bounds the number of retries, and
            ' this loop does not check the upper limit again.
            While SimplifyObsListResult.Count < (My.Forms.Belreno.PM.MainLevel.OptimizedRenderingTreshold / 2) AndAlso Eps > 0.0001
                SimplifyObsListResult = SimpUtil.Simplify(SimplifyObsList, CalculateEpsForSimplify(LeftJD, RightJD) * Eps, False)
                Eps = Eps / 2
            End While

            'draw the observation which is returned from Simplify procedure
            Dim ObsWinObsTMP As New ObsSet.Observation
            For Each Obs As sPoint In SimplifyObsListResult
                ' The inactive filter runs after thinning, so hidden points still shape which
                ' points Simplify keeps.
                If HideInactiveData AndAlso Not Obs.Active Then Continue For 'disable showing Inactive points if checkbox is checked
                ObsWinObsTMP.JD = Obs.X + JDReference
                ObsWinObsTMP.Mag = Obs.Y
                ObsWinObsTMP.Mag_Error = Obs.mag_error
                ObsWinObsTMP.Active = Obs.Active
                ObsWinObsTMP.FainterThan = Obs.FainterThan
                ObsWinObsTMP.Filter = Obs.Filter
                ObsWinObsTMP.ObsSetKey = Obs.ObsSetKey
                ObsWinObsTMP.ObsCode = Obs.ObsCode

                Dim MarkerColor As Color
                Dim MagErrorColor As Color
                Dim MarkerSize As Int16
                Dim MagErrorVisible As Boolean
                Dim DrawInGrayScale As Boolean
                ' Marker size, colours, error bar and grayscale come from the point's ObsSetKey,
                ' because thinned points from different ObsSets are mixed in one list.
                ParentObsWin.GetAttributes(ObsWinObsTMP.ObsSetKey, MarkerSize, MarkerColor, MagErrorVisible, MagErrorColor, DrawInGrayScale)
                DrawTheObservation(ObsWinObsTMP, MarkerColor, MarkerSize, MagErrorColor, MagErrorVisible, DrawInGrayScale)
            Next

        Catch ex As Exception
        End Try

    End Sub

    Sub DrawTheObservation(ByVal mObs As ObsSet.Observation, ByVal MarkerColor As Color, ByVal MarkerSize As Short, ByVal MagErrorColor As Color, ByVal MagErrorVisible As Boolean, ByVal DrawInGrayScale As Boolean)
        'Draws the observation - marker and errorbar - to the ObsWindow

        '11. Properties window > set Symbols

        Try
            ' The order of the branches sets precedence. An AAVSO light curve wins over everything
            ' except ASAS-SN sets, and APASS is tested before ASAS and ASAS-SN.
            If ParentObsWin.IsAAVSOLightCurve AndAlso Not ParentObsWin.IsASASSNObsSet(mObs.ObsSetKey) Then 'AAVSO, ALL AAVSO LightCurve
                DrawAAVSOPoint(mObs, MarkerSize, MagErrorVisible, MagErrorColor, DrawInGrayScale)
            ElseIf ParentObsWin.IsAPASSObsSet(mObs.ObsSetKey) Then 'APASS
                If ParentObsWin.HasThisAPASSObservationProperValueBands(mObs.ObsCode) AndAlso ParentObsWin.IsAPASSFilterActiveInObsWin(mObs.Filter) Then
                    ' In grayscale the colour passed in is kept instead of the per-ObsCode APASS
                    ' colour.
                    If Not DrawInGrayScale Then MarkerColor = ParentObsWin.GetColorForAPASSObsCode(mObs.ObsCode)
                    DrawGeneralPoint(mObs, MarkerSize, MarkerColor, MagErrorVisible, MagErrorColor)
                End If
            ElseIf ParentObsWin.IsASASObsSet(mObs.ObsSetKey) Then 'ASAS
                DrawGeneralPoint2(mObs, MarkerSize, MarkerColor, MagErrorVisible, MagErrorColor)
            ElseIf ParentObsWin.IsASASSNObsSet(mObs.ObsSetKey) Then 'ASAS-SN
                DrawGeneralPoint(mObs, MarkerSize, MarkerColor, MagErrorVisible, MagErrorColor)
            ElseIf Strings.Left(mObs.ObsCode, 3) = d.qfl Then 'LPR
                DrawGeneralLPPoint(mObs, MarkerSize, MarkerColor, MagErrorVisible, MagErrorColor)
            Else
                DrawGeneralPoint(mObs, MarkerSize, MarkerColor, MagErrorVisible, MagErrorColor)
            End If
        Catch e As Exception
        End Try
    End Sub

    Private Function CalculateEpsForSimplify(ByVal a As Double, ByVal b As Double) As Double
        'function that calculates epsilon parameter for Simplify DLL (the smaller epsilon value the more dense/nondense data)

        Try
            Dim JrangeD As Double = Math.Abs(a - b) 'range in days
            Dim JrangeOoM As Integer = CInt(Int(OoM(JrangeD)) + 1) 'order of magnitude
            ' If anything throws, the empty Catch lets the function return 0, the default for
            ' Double.
            Return 5 / Pow10(6 - JrangeOoM) 'result
        Catch ex As Exception
        End Try
    End Function

    Sub DrawASCPMagnitude(ByVal JD As Double, ByVal Mag As Double)
        'Draws a single observation to the lightcurve. This routine is working
        'when user is adding a single observation to the lightcurve using
        'ADC protocol.

        'JD, Mag: JD and magnitude of a new observation.

        Try
            Dim ObsCode As String = ParentObsWin.GenerateLCIdentifierLine(JD, Mag)

            'Show a new manually added observation as big blinking circle
            Dim Blinking As Int16
            ' Each of the three flashes shows an enlarged point for 500 ms and removes it for 500
            ' ms, blocking the UI thread for 3 seconds. Refresh is needed because Sleep stops
            ' normal repainting. The series has the same points afterwards as before.
            For Blinking = 1 To 3
                Me.MagnitudeSeries.Points.AddXY(JD, Mag)
                Me.MagnitudeSeries.Points(Me.MagnitudeSeries.Points.Count - 1).MarkerBorderColor = Color.Red
                Me.MagnitudeSeries.Points(Me.MagnitudeSeries.Points.Count - 1).MarkerBorderWidth = 2
                Me.MagnitudeSeries.Points(Me.MagnitudeSeries.Points.Count - 1).MarkerColor = Color.White
                ' Two larger than the marker for this observation's code, so the flash stands out
                ' from ordinary points.
                Me.MagnitudeSeries.Points(Me.MagnitudeSeries.Points.Count - 1).MarkerSize = ParentObsWin.ConvertMarkerStyleToPoint(ObsCode) + 2
                Chart1.Refresh()
                System.Threading.Thread.Sleep(500)
                Me.MagnitudeSeries.Points.RemoveAt(Me.MagnitudeSeries.Points.Count - 1)
                Chart1.Refresh()
                System.Threading.Thread.Sleep(500)
            Next
        Catch e As Exception
            LogException(e, False)
        End Try
    End Sub

    Private Sub ClearMouseLabelText()
        'Internal method that clears the text in the MouseLabel control.

        Try
            If ObsWinPropertiesFormVisible Then ObsWinPropertiesForm.HideProperties()
            If Not MouseLabel.Visible Then Exit Sub
            ' Case-insensitive because of Option Compare Text. The size is measured after this, so
            ' it matches the text that is left.
            If Strings.Left(MouseLabel.Text, 12) = d.qfn Then MouseLabel.Text = ""
            Dim MouseLabelSize As Size
            MouseLabelSize = TextRenderer.MeasureText(MouseLabel.Text, MouseLabel.Font)
            With MouseLabel
                ' The label is anchored 2 px from the bottom-right corner of the client area.
                .Left = ClientSize.Width - MouseLabelSize.Width - 2
                .Top = ClientSize.Height - MouseLabelSize.Height - 2
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CorrectDataPictureLeftMargin()
        'corrects data picture left margin

        'internal variables
        Dim ActualWidth As Integer

        Try
            'correct data picture left margin according to left axis labels maximal width
            ActualWidth = ActualLeftMargin - DataPicture_Left
            ' Both branches give ActualLeftMargin + ZoomCoeffX(3). For example, labels ending at
            ' 58 with a gap of 3 put the picture at 61, whatever DataPicture_Left was. Run this
            ' after LeftAxisCalibration has set ActualLeftMargin.
            If ActualWidth > 0 Then
                DataPicture_Left = ActualLeftMargin + ScaleX(3)
            Else
                DataPicture_Left = DataPicture_Left + (ActualWidth + ScaleX(3))
            End If
            ' The width always reaches the right edge of the client area, so it must be recomputed
            ' whenever the left edge moves.
            DataPicture_Width = ClientSize.Width - DataPicture_Left
        Catch e As Exception
        End Try
    End Sub

    Private Sub LeftAxisCalibration()
        'calibrates the left axis - scale in magnitude
        'Outputs: vertical axis units defined

        Dim LeftJD As Double
        Dim RightJD As Double
        Dim LowerMag As Double
        Dim UpperMag As Double
        Dim Hstep As Integer
        Dim ScaleStep As Double 'scale step
        Dim LabelPosition As Double
        Dim Precision As Integer 'number of decimals of the scale labels
        Dim CurrentPosition As Double
        Dim LineBegin As Integer
        Dim LineEnd As Integer
        Dim i As Integer

        Try
            LeftJD = ParentObsWin.GetXAxisMinVisible
            RightJD = ParentObsWin.GetXAxisMaxVisible
            LowerMag = ParentObsWin.GetYAxisMinVisible   ' ticks run upward from the smaller value
            UpperMag = ParentObsWin.GetYAxisMaxVisible
            Hstep = 20 'empirical setting of the horizontal step, it should vary according to the errorbar size
            If Height < ScaleY(600) Then Hstep = 10 'diminishing the Hstep
            If Height < ScaleY(400) Then Hstep = 5 'diminishing the Hstep
            CalculateScaleParameters(LowerMag, UpperMag, Hstep, ScaleStep, LabelPosition, Precision)
            RoundToSignificantDigitsFloat(LabelPosition, Precision, CurrentPosition)
            i = 0
            ' Ticks start at the rounded LabelPosition, but only those at or above LowerMag get a
            ' grid line and a label.
            While CurrentPosition < UpperMag
                If CurrentPosition >= LowerMag Then
                    'place grid
                    Dim GridLength As Double = (RightJD - LeftJD) * GridLengthYAxis / 100
                    If ReverseYAxis Then
                        MainChartArea.AxisY.IsReversed = True
                        LineBegin = GridSeries.Points.AddXY(LeftJD, CurrentPosition)
                        LineEnd = GridSeries.Points.AddXY(LeftJD + GridLength, CurrentPosition)
                        GridSeries.Points(LineBegin).Color = Color.Transparent
                        GridSeries.Points(LineEnd).Color = GridColor
                        LineBegin = GridSeries.Points.AddXY(RightJD, CurrentPosition)
                        LineEnd = GridSeries.Points.AddXY(RightJD - GridLength, CurrentPosition)
                        GridSeries.Points(LineBegin).Color = Color.Transparent
                        GridSeries.Points(LineEnd).Color = GridColor
                        MainChartArea.AxisY.IsReversed = False
                    Else
                        MainChartArea.AxisY.IsReversed = True
                        LineBegin = GridSeries.Points.AddXY(LeftJD, CurrentPosition)
                        LineEnd = GridSeries.Points.AddXY(LeftJD + GridLength, CurrentPosition)
                        GridSeries.Points(LineBegin).Color = Color.Transparent
                        GridSeries.Points(LineEnd).Color = GridColor
                        LineBegin = GridSeries.Points.AddXY(RightJD, CurrentPosition)
                        LineEnd = GridSeries.Points.AddXY(RightJD - GridLength, CurrentPosition)
                        GridSeries.Points(LineBegin).Color = Color.Transparent
                        GridSeries.Points(LineEnd).Color = GridColor
                    End If

                    'draw labels
                    Select Case Precision
                        Case 3 'show more digits in case of the small precision of the current scale interval
                            DataPicture_Left = LeftAxisLabelsMaxWidth + ScaleX(5)
                    End Select

                    LeftAxisLabels(i).Text = FormatDecimals(CurrentPosition, CShort(Precision))
                    ' Positive values get a "+". Zero and negative values show only their own
                    ' sign.
                    If CurrentPosition > 0 Then LeftAxisLabels(i).Text = "+" & LeftAxisLabels(i).Text
                    LeftAxisLabels(i).ForeColor = Color.Black
                    LeftAxisLabels(i).Visible = True

                    LeftAxisLabels(i).Size = TextRenderer.MeasureText(LeftAxisLabels(i).Text, LeftAxisLabels(i).Font)
                    ' Dividing the height by 2.3 instead of 2 places the label a little lower. A
                    ' 23 px label gets its top 10 px above the tick.
                    LeftAxisLabels(i).Top = CInt(DataPicture_Top + PixelFromValueY(CurrentPosition) - LeftAxisLabels(i).Height / 2.3)
                    LeftAxisLabels(i).Left = ScaleX(18)
                    ActualLeftMargin = LeftAxisLabels(i).Left + LeftAxisLabels(i).Size.Width
                    ' A label reaching the bottom of the picture is hidden.
                    If LeftAxisLabels(i).Top + LeftAxisLabels(i).Size.Height >= DataPicture_Top + DataPicture_Height Then
                        LeftAxisLabels(i).Visible = False
                    Else
                        LeftAxisLabels(i).BringToFront()
                    End If
                    i = i + 1
                End If
                CurrentPosition = CurrentPosition + ScaleStep
                RoundToSignificantDigitsFloat(CurrentPosition, Precision, CurrentPosition)
            End While
            ' Labels after the last one used, up to index 19, are hidden, so each label array is
            ' used for indexes 0 to 19.
            While i < 20
                LeftAxisLabels(i).Visible = False
                i = i + 1
            End While
        Catch e As Exception
            LogException(e, True)
        End Try
    End Sub

    Private Sub BottomAxisCalibration()
        'calibrate the bottom axis - timeline
        'Outputs: horizontal axis units defined

        Dim LeftJD As Double
        Dim RightJD As Double
        Dim LowerMag As Double
        Dim UpperMag As Double
        Dim Hstep As Integer
        Dim ScaleStep As Double 'scale step
        Dim LabelPosition As Double
        Dim Precision As Integer
        Dim CurrentPosition As Double
        Dim LineBegin As Integer
        Dim LineEnd As Integer
        Dim i As Integer

        Try
            LeftJD = ParentObsWin.GetXAxisMinVisible
            RightJD = ParentObsWin.GetXAxisMaxVisible
            LowerMag = ParentObsWin.GetYAxisMaxVisible
            UpperMag = ParentObsWin.GetYAxisMinVisible
            Hstep = 20 'empirical setting of the horizontal step, it should vary according to the errorbar size
            If Width < ScaleX(1000) Then Hstep = 10 'diminishing the Hstep
            If Width < ScaleX(700) Then Hstep = 5 'diminishing the Hstep
            CalculateScaleParameters(LeftJD, RightJD, Hstep, ScaleStep, LabelPosition, Precision)
            RoundToSignificantDigitsFloat(LabelPosition, Precision, CurrentPosition)

            While CurrentPosition < RightJD
                If CurrentPosition >= LeftJD Then
                    Dim RelativeTime As Double
                    Dim GridLength As Double = (UpperMag - LowerMag) * GridLengthXAxis / 100
                    LineBegin = GridSeries.Points.AddXY(CurrentPosition, LowerMag)
                    LineEnd = GridSeries.Points.AddXY(CurrentPosition, LowerMag + GridLength)
                    GridSeries.Points(LineBegin).Color = Color.Transparent
                    GridSeries.Points(LineEnd).Color = GridColor
                    LineBegin = GridSeries.Points.AddXY(CurrentPosition, UpperMag)
                    LineEnd = GridSeries.Points.AddXY(CurrentPosition, UpperMag - GridLength)
                    GridSeries.Points(LineBegin).Color = Color.Transparent
                    GridSeries.Points(LineEnd).Color = GridColor 'shows the timeline
                    ' Bottom labels show time relative to LabelPosition. With LabelPosition
                    ' 2459000.0 and a step of 0.5, they read 0, 0.5, 1.0.
                    RelativeTime = CurrentPosition - LabelPosition
                    BottomAxisLabels(i).Text = FormatDecimals(RelativeTime, CShort(Precision))
                    Dim TextSize As Size = TextRenderer.MeasureText(BottomAxisLabels(i).Text, BottomAxisLabels(i).Font)
                    BottomAxisLabels(i).ForeColor = Color.Black
                    BottomAxisLabels(i).Visible = True
                    ' Bottom labels sit just above MouseLabel.
                    BottomAxisLabels(i).Top = ClientSize.Height - MouseLabel.Height - 2 - TextSize.Height
                    BottomAxisLabels(i).Left = DataPicture_Left + PixelFromValueX(CurrentPosition)
                    BottomAxisLabels(i).Left = CInt(BottomAxisLabels(i).Left - TextSize.Width / 2)
                    BottomAxisLabels(i).Size = TextSize
                    Dim ActualRightMargin As Integer
                    ActualRightMargin = DataPicture_Left + DataPicture_Width
                    ' A label centred on its tick that would pass the picture's right edge is
                    ' moved left so it ends at that edge.
                    If BottomAxisLabels(i).Left + TextSize.Width > ActualRightMargin Then BottomAxisLabels(i).Left = ActualRightMargin - TextSize.Width
                    BottomAxisLabels(i).BringToFront()
                    i = i + 1
                End If
                CurrentPosition = CurrentPosition + ScaleStep
                RoundToSignificantDigitsFloat(CurrentPosition, Precision, CurrentPosition)
            End While
            While i < 20
                BottomAxisLabels(i).Visible = False
                i = i + 1
            End While
        Catch e As Exception
            LogException(e, True)
        End Try
    End Sub

    Public Sub PositionTitleLabel()
        'Arranges label with the title of the current window
        'Outputs: Label with the title positioned 

        Dim TitleLabelSize As Size
        Try
            If ObsWinPropertiesFormVisible Then ObsWinPropertiesForm.HideProperties() 'Obj Properties

            ' An empty title hides the label and skips positioning.
            If TitleLabel.Text.Length = 0 Then
                TitleLabel.Visible = False
                Exit Sub
            End If

            TitleLabelSize = TextRenderer.MeasureText(TitleLabel.Text, TitleLabel.Font)
            ' The title goes below the tool strip when the strip is shown, centred horizontally
            ' either way.
            If ToolStrip1.Visible Then
                TitleLabel.Top = ToolStrip1.Height + 2
                TitleLabel.Left = CInt(ClientSize.Width / 2 - TitleLabelSize.Width / 2)
            Else
                TitleLabel.Top = 2
                TitleLabel.Left = CInt(ClientSize.Width / 2 - TitleLabelSize.Width / 2)
            End If
            TitleLabel.Refresh()
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
