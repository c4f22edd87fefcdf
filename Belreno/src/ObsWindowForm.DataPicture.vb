' Draws observations as points and error bars in the chart series of this form and turns each
' point's tag back into callout text. Each Draw method appends a DataPoint to one of the series
' fields, styles the newest point through Points(Count - 1), and stores the BuildToolTipString
' result in its Tag. ShowAllFieldsOfSelectedObservation later splits such a tag at commas to
' rebuild the callout. The series fields must be assigned before any Draw method or DataPicture
' property is used, and ClearDataPlot and CleanPlottedDataPicture empty them between plots. Option
' Compare Text makes every string comparison here case-insensitive, including the Select Case
' names in DrawAAVSOPoint.
Option Compare Text

Imports System.Globalization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading
Imports System.Math


Partial Public Class ObsWindowForm
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Builds the callout for a clicked point from its tag, split at commas: field 0 is the JD,
   ''' field 1 the magnitude, and fields 2 and 3 depend on the kind of light curve.
   ''' CalloutArrowLocation is 3 after the magnitude and rises to 4 or 5 as fields are added. The
   ''' outer Try swallows every exception. A short or malformed tag therefore leaves CalloutText
   ''' only partly built and the arrow location at its last value.
   ''' </summary>
   Private Sub ShowAllFieldsOfSelectedObservation(ByVal ChartSeriesPointTagString As String, ByRef CalloutText As String, ByRef CalloutArrowLocation As Short)
      Try
         Dim StringParts As String() = ChartSeriesPointTagString.Split(",")

         ' Mid drops the first character, the "[" that BuildToolTipString puts before the JD. The
         ' JD is parsed with the invariant culture, the same culture ToString used when the tag was
         ' built.
         Dim dJD As Double = Double.Parse(Mid(StringParts(0), 2), CultureInfo.InvariantCulture)
         ' Unlike the parse above, this display copy of the JD is formatted with the current
         ' thread culture.
         CalloutText = MSG_GENERAL96 & Round(dJD, Belreno.PM.MainLevel.TimeSignificantDigits).ToString & MSG_GENERAL97  'JD
         ' The Else branch below changes the thread culture, so the original is saved and restored
         ' on both the normal and the exception path.
         Dim DefaultThreadCultureInfo As CultureInfo = Thread.CurrentThread.CurrentCulture
         Try
            If Belreno.PM.MainLevel.ObsInfoCallOutTimeFormatIsDecimals Then
               ' Decimal format: the first 10 characters of the date in the MSG_GENERAL100
               ' culture, followed by the fraction of the day. Half a day is added to Frac(dJD)
               ' because Julian days start at noon. Mid then drops the leading character. For
               ' example, a fraction of 0.25 becomes 0.75, which is shown as ".75" after the date
               ' text.
               Dim ObsDateTime As Date = JDToDate(dJD)
               Dim DateText As String = Strings.Left(ObsDateTime.ToString(New System.Globalization.CultureInfo(MSG_GENERAL100)), 10)
               Dim TimeText As String = FormatDecimals(Round(Frac(dJD) + 0.5, Belreno.PM.MainLevel.TimeSignificantDigits), Belreno.PM.MainLevel.TimeSignificantDigits)
               CalloutText = CalloutText & MSG_GENERAL102 & DateText & Mid(TimeText, 2) & MSG_GENERAL97
            Else
               ' Date.ToString with no argument uses the thread culture, so switching it here
               ' fixes the date and time layout of this line.
               Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture(MSG_GENERAL105)
               CalloutText = CalloutText & MSG_GENERAL107 & JDToDate(dJD).ToString & MSG_GENERAL97 'Date and time
            End If
            Thread.CurrentThread.CurrentCulture = DefaultThreadCultureInfo
         Catch ex As Exception
            Thread.CurrentThread.CurrentCulture = DefaultThreadCultureInfo
            ' If the JD cannot be converted or formatted, MSG_GENERAL109 takes the place of the
            ' date.
            CalloutText = CalloutText & MSG_GENERAL109
         End Try
         ' BuildToolTipString ends the tag with "]". When the magnitude is the last field, it
         ' carries that bracket and is passed through OpMoveAroundNumericExpression before
         ' display.
         If Strings.Right(StringParts(1), 1) = "]" Then
            StringParts(1) = OpMoveAroundNumericExpression(StringParts(1))
         End If
         CalloutText = CalloutText & MSG_GENERAL111 & StringParts(1) 'Magnitude
         CalloutArrowLocation = 3

         ' Branch order matters: CL05 search, then DASCH, then AAVSO or any tag with more than
         ' three fields (unless grayscale), then LP report, and finally a plain observer code.
         If ParentObsWin.CanSearchInCL05 Then

            ' With only three fields, this line succeeds and the next one throws. The callout then
            ' keeps the image link and the arrow location stays 3.
            CalloutText = CalloutText & MSG_GENERAL114 & StringParts(2) & MSG_GENERAL115  'Image link
            CalloutText = CalloutText & MSG_GENERAL117 & OpMoveAroundNumericExpression(StringParts(3)) 'Filter
            CalloutArrowLocation = 5

         ElseIf ParentObsWin.IsDASCHLightCurve Then

            ' For DASCH tags, fields 2 and 3 are joined with a space after MSG_GENERAL120 and
            ' shown as a single entry.
            CalloutText = CalloutText & MSG_GENERAL119 & OpMoveAroundNumericExpression(MSG_GENERAL120 & StringParts(2) & " " & StringParts(3)) & MSG_GENERAL122   'ObsCode
            CalloutArrowLocation = 4

         ElseIf (ParentObsWin.IsAAVSOLightCurve OrElse StringParts.Count > 3) AndAlso Not (ParentObsWin.GrayScaleObs) Then

            CalloutText = CalloutText & MSG_GENERAL124 & StringParts(2) & MSG_GENERAL126  '#Image IDs
            CalloutText = CalloutText & MSG_GENERAL128 & OpMoveAroundNumericExpression(StringParts(3)) 'Filter
            CalloutArrowLocation = 5

         ElseIf ParentObsWin.IsLPReportFileLightCurve Then

            CalloutText = CalloutText & MSG_GENERAL130 & OpMoveAroundNumericExpression(StringParts(2)).Trim 'Image ID
            CalloutArrowLocation = 4

         Else
            ' The observer code is added only when the tag has exactly three fields. Otherwise
            ' nothing follows the magnitude and the arrow location stays 3.
            If StringParts.Count = 3 Then
               CalloutText = CalloutText & MSG_GENERAL132 & OpMoveAroundNumericExpression(StringParts(2)).Trim  'Observer Code
               CalloutArrowLocation = 4
            End If

         End If

      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' Normal points hold ordinary observations and Special1 holds starred or highlighted ones. Each
   ''' has its own error-bar series. ClearDataPlot empties all of these;
   ''' Special2ObservationsPointSeries is emptied only by CleanPlottedDataPicture.
   ''' </summary>
   Private MainChartArea As ChartArea
   Private NormalObservationsPointSeries As Series
   Private Special1ObservationsPointSeries As Series
   Private MagErrBarsSeries As Series
   Private Special1ObservationsMagErrBarsSeries As Series
   Private Special2ObservationsMagErrBarsSeries As Series
   Private Special2ObservationsPointSeries As Series

   ''' <summary>
   ''' Label arrays whose texts CleanPlottedDataPicture blanks when the plot is cleaned.
   ''' </summary>
   Private RightBoundaryDateButtons() As Label
   Private LeftBoundaryDateButtons() As Label

   Private Enum BoundarySide As Integer
      Left = 1
      Right = 2
   End Enum

   ''' <summary>
   ''' Reuses the textual view when ObsWinTextualViewFormVisible is set. Otherwise it creates a new
   ''' one and binds it to this form with CreateDataSource before showing it.
   ''' </summary>
   Private Sub TextualViewToolStripButton_Click(sender As Object, e As EventArgs) Handles TextualViewToolStripButton.Click
      Try
         If ObsWinTextualViewFormVisible Then
            ObsWinTextualViewForm.BringToFront()
         Else
            ObsWinTextualViewForm = New ObsWinTextualViewForm
            ObsWinTextualViewForm.CreateDataSource(Me)
            ObsWinTextualViewForm.Show()
         End If
      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' The visibility flag is set here, so a second click brings the existing note to the front
   ''' instead of opening another.
   ''' </summary>
   Private Sub NotePadToolStripButton_Click(sender As Object, e As EventArgs) Handles NotePadToolStripButton.Click
      Try
         If StickyNoteFormVisible Then
            StickyNoteForm.BringToFront()
         Else
            StickyNoteForm = New StickyNote
            StickyNoteForm.ShowForm(Me)
            StickyNoteFormVisible = True
            StickyNoteForm.Show()
            ' Top-right placement is applied only when StickyNoteTop and StickyNoteLeft are both
            ' zero. Otherwise the note keeps the position it has after Show.
            If StickyNoteTop = 0 AndAlso StickyNoteLeft = 0 Then
               SetWindowPlacement(Me, StickyNoteForm, eWindowPlacementMethod.cTopRightPlacement)
            End If
         End If

      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' This is the series-wide marker size; a MarkerSize set on a single point by the Draw methods
   ''' takes precedence for that point.
   ''' </summary>
   Public Property DataPicture_DrawWidth() As Integer
      Get
         Return NormalObservationsPointSeries.MarkerSize
      End Get
      Set(ByVal Value As Integer)
         NormalObservationsPointSeries.MarkerSize = Value
      End Set
   End Property


   ''' <summary>
   ''' Returns the plot-area width, not the chart width: Chart1.Width scaled by the ChartArea's
   ''' percentage width. For example, 800 × 90 / 100 gives 720. The setter sets the whole chart
   ''' width, so reading the property back after setting it gives a smaller value.
   ''' </summary>
   Public Property DataPicture_Width() As Integer
      Get
         Return Chart1.Width * (MainChartArea.Position.Width / 100)
      End Get
      Set(ByVal Value As Integer)
         Chart1.Width = Value
      End Set
   End Property


   ''' <summary>
   ''' Same scaling as DataPicture_Width, using the ChartArea's percentage height; the setter again
   ''' sets the full chart height.
   ''' </summary>
   Public Property DataPicture_Height() As Integer
      Get
         Return Chart1.Height * (MainChartArea.Position.Height / 100)
      End Get
      Set(ByVal Value As Integer)
         Chart1.Height = Value
      End Set
   End Property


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
         Return Chart1.Left
      End Get
      Set(ByVal Value As Integer)
         Chart1.Left = Value
      End Set
   End Property


   ''' <summary>
   ''' Clears everything that ClearDataPlot clears, plus the Special2 points and the boundary date
   ''' labels. Each label loop has its own Try, so a failure in one loop, such as an array that is
   ''' still Nothing, does not stop the other loop.
   ''' </summary>
   Public Sub CleanPlottedDataPicture()
      Try
         ClearDataPlot()
         Special2ObservationsPointSeries.Points.Clear()
         Try
            For i As Integer = 0 To RightBoundaryDateButtons.Count - 1
               RightBoundaryDateButtons(i).Text = ""
            Next
         Catch ex1 As Exception

         End Try

         Try
            For i As Integer = 0 To LeftBoundaryDateButtons.Count - 1
               LeftBoundaryDateButtons(i).Text = ""
            Next
         Catch ex1 As Exception

         End Try

      Catch ex As Exception
         LogException(ex, True)
      End Try
   End Sub

   ''' <summary>
   ''' Empties the point, error-bar and grid series. Errors are swallowed without logging, and a
   ''' failure on one series skips the series after it.
   ''' </summary>
   Public Sub ClearDataPlot()
      Try

         NormalObservationsPointSeries.Points.Clear()
         Special1ObservationsPointSeries.Points.Clear()
         MagErrBarsSeries.Points.Clear()
         Special1ObservationsMagErrBarsSeries.Points.Clear()
         Special2ObservationsMagErrBarsSeries.Points.Clear()
         GridSeries.Points.Clear()

      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' Builds the bracketed tag that ShowAllFieldsOfSelectedObservation parses. JD and magnitude use
   ''' the invariant culture so the JD parses back exactly. For example, with TimeSignificantDigits
   ''' 4, a jd of 2459000.123456 becomes "[2459000.1235". On any exception the function returns
   ''' Nothing.
   ''' </summary>
   Private Function BuildToolTipString(ByVal obs As ObsSet.Observation) As String
      Try
         Dim Result As String
         Result = "[" & Math.Round(obs.jd, Belreno.PM.MainLevel.TimeSignificantDigits).ToString(CultureInfo.InvariantCulture) & MSG_GENERAL135  'JD is
         ' A "<" before the magnitude marks a fainter-than observation.
         If obs.FainterThan Then
            Result = Result & "<"
         End If
         Result = Result & Math.Round(obs.mag, Belreno.PM.MainLevel.BrightnessSignificantDigits).ToString(CultureInfo.InvariantCulture)
         ' The error is included only when its absolute value differs from 9.99E+101, the same
         ' value for which the Draw methods skip the error bar. It is printed with
         ' BrightnessSignificantDigits decimals, so digits 2 gives "F2".
         If Math.Abs(obs.mag_error) <> 9.99E+101 Then
            Result = Result & MSG_GENERAL136 & obs.mag_error.ToString("F" & Belreno.PM.MainLevel.BrightnessSignificantDigits.ToString, CultureInfo.InvariantCulture)
         End If
         If Not IsNothing(obs.Filter) Then
            If obs.Filter.Length > 0 Then
               ' DASCH tags take the filter and the observation code together here. The jump also
               ' passes the later ObsCode step, which DASCH curves skip anyway.
               If ParentObsWin.IsDASCHLightCurve Then
                  Result = Result & MSG_GENERAL137 & ReverseRemoveSpecialCharacters(obs.Filter) & MSG_GENERAL138 & ReverseRemoveSpecialCharactersFromCode(obs.ObsCode)
                  GoTo skipPoint
               End If
               ' The filter is left out when the first three characters of ObsCode match
               ' MSG_GENERAL139, ignoring case.
               If Strings.Left(obs.ObsCode, 3) = MSG_GENERAL139 Then GoTo skipPoint
               Result = Result & MSG_GENERAL140 & obs.Filter
            End If
         End If
skipPoint:
         If Not ParentObsWin.IsDASCHLightCurve Then
            If Not IsNothing(obs.ObsCode) Then
               If obs.ObsCode.Length > 0 Then
                  Result = Result & MSG_GENERAL141 & obs.ObsCode
               End If
            End If
         End If
         BuildToolTipString = Result & "]"

      Catch ex As Exception

      End Try
   End Function

   ''' <summary>
   ''' Inactive points are dropped when HideInactiveData is set and otherwise drawn white. Active
   ''' points for which PointIsStarWhenFainter is true become yellow Star4 markers in Special1,
   ''' three sizes larger. All other points go to the normal series.
   ''' </summary>
   Public Sub DrawGeneralPoint(ByVal obs As ObsSet.Observation, ByVal MarkerSize As Short, ByVal MarkerColor As Color, ByVal MagErrorVisible As Boolean, ByVal MagErrorColor As Color)
      Try
         If HideInactiveData AndAlso Not obs.Active Then
            Exit Sub
         End If

         If obs.Active AndAlso ParentObsWin.PointIsStarWhenFainter(obs.jd, obs.mag) Then

            Special1ObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Star4

            Dim ContourColor As Color = Color.Yellow
            Dim MarkerBorderColor As Color = Color.Black
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize + 3
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerBorderColor = MarkerBorderColor
            If obs.Active Then
               Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = ContourColor
            Else
               Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = Color.White
            End If

            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).Tag = BuildToolTipString(obs)

         Else
            NormalObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)

            If Belreno.PM.MainLevel.BrightnessBlackBorder Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerBorderColor = Color.Black
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerBorderColor = MarkerColor
            End If

            If Belreno.PM.MainLevel.UseDotSize Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerSize = Belreno.PM.MainLevel.DotSize
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize
            End If

            If obs.Active Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerColor = MarkerColor
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerColor = Color.White
            End If

            ' This runs after the DotSize choice, so fainter-than points always get MarkerSize + 2
            ' as a cross. For example, with DotSize 5 and MarkerSize 6, the cross has size 8.
            If obs.FainterThan Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize + 2
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Cross
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Circle
            End If

            NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).Tag = BuildToolTipString(obs)

         End If

         ' Error bars run from mag - error to mag + error; 12.30 with 0.05 spans 12.25 to 12.35.
         ' Here they always go to MagErrBarsSeries, even for starred points.
         If MagErrorVisible AndAlso obs.Active AndAlso Not obs.FainterThan AndAlso Not (Math.Abs(obs.mag_error) = 9.99E+101) Then
            MagErrBarsSeries.Points.AddXY(obs.jd, obs.mag, obs.mag - obs.mag_error, obs.mag + obs.mag_error)
            MagErrBarsSeries.Points(MagErrBarsSeries.Points.Count - 1).Color = MagErrorColor
         End If
      Catch ex As Exception
         LogException(ex, False)
      End Try
   End Sub

   ''' <summary>
   ''' Same as DrawGeneralPoint except for the normal-series marker. Filter "N" (or "n", since
   ''' comparison ignores case) gets a square and everything else a circle, and fainter-than points
   ''' keep their size and shape. A Nothing filter compares unequal to "N", so it gets a circle.
   ''' </summary>
   Public Sub DrawGeneralPoint2(ByVal obs As ObsSet.Observation, ByVal MarkerSize As Short, ByVal MarkerColor As Color, ByVal MagErrorVisible As Boolean, ByVal MagErrorColor As Color)
      Try
         If HideInactiveData AndAlso Not obs.Active Then
            Exit Sub
         End If

         If obs.Active AndAlso ParentObsWin.PointIsStarWhenFainter(obs.jd, obs.mag) Then

            Special1ObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Star4

            Dim ContourColor As Color = Color.Yellow
            Dim MarkerBorderColor As Color = Color.Black
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize + 3
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerBorderColor = MarkerBorderColor
            If obs.Active Then
               Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = ContourColor
            Else
               Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = Color.White
            End If

            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).Tag = BuildToolTipString(obs)

         Else

            NormalObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
            If Belreno.PM.MainLevel.BrightnessBlackBorder Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerBorderColor = Color.Black
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerBorderColor = MarkerColor
            End If

            If Belreno.PM.MainLevel.UseDotSize Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerSize = Belreno.PM.MainLevel.DotSize
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize
            End If

            If obs.Active Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerColor = MarkerColor
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerColor = Color.White
            End If
            If obs.Filter = "N" Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Square
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Circle
            End If

            NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).Tag = BuildToolTipString(obs)

         End If

         If MagErrorVisible AndAlso obs.Active AndAlso Not obs.FainterThan AndAlso Not (Math.Abs(obs.mag_error) = 9.99E+101) Then
            MagErrBarsSeries.Points.AddXY(obs.jd, obs.mag, obs.mag - obs.mag_error, obs.mag + obs.mag_error)
            MagErrBarsSeries.Points(MagErrBarsSeries.Points.Count - 1).Color = MagErrorColor
         End If
      Catch ex As Exception
         LogException(ex, False)
      End Try
   End Sub

   ''' <summary>
   ''' Delegates to DrawGeneralPoint with a marker one size smaller. Fainter-than points take the
   ''' GetColor colour and never get error bars. Exceptions here are swallowed, while
   ''' DrawGeneralPoint logs its own.
   ''' </summary>
   Public Sub DrawGeneralLPPoint(ByVal obs As ObsSet.Observation, ByVal MarkerSize As Short, ByVal MarkerColor As Color, ByVal MagErrorVisible As Boolean, ByVal MagErrorColor As Color)
      Try
         If HideInactiveData AndAlso Not obs.Active Then
            Exit Sub
         End If

         If obs.FainterThan Then
            DrawGeneralPoint(obs, MarkerSize - 1, Belreno.CM.GetColor(GR_C_LABEL09, GR_C_LABEL10), False, MagErrorColor)
         Else
            DrawGeneralPoint(obs, MarkerSize - 1, MarkerColor, MagErrorVisible, MagErrorColor)
         End If

      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' Puts the point in Special1 as an ordinarily styled circle and its error bar in
   ''' Special1ObservationsMagErrBarsSeries. Unlike the other methods, this one does not skip error
   ''' bars for fainter-than points.
   ''' </summary>
   Public Sub DrawStarredPoint(ByVal obs As ObsSet.Observation, ByVal MarkerSize As Short, ByVal MarkerColor As Color, ByVal MagErrorVisible As Boolean, ByVal MagErrorColor As Color)
      Try
         If HideInactiveData AndAlso Not obs.Active Then
            Exit Sub
         End If
         Special1ObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
         Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Circle
         If Belreno.PM.MainLevel.BrightnessBlackBorder Then
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerBorderColor = Color.Black
         Else
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerBorderColor = MarkerColor
         End If

         If Belreno.PM.MainLevel.UseDotSize Then
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerSize = Belreno.PM.MainLevel.DotSize
         Else
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize
         End If

         Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).Tag = BuildToolTipString(obs)

         If obs.Active Then
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = MarkerColor
         Else
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = Color.White
         End If

         If MagErrorVisible AndAlso obs.Active AndAlso Not (Math.Abs(obs.mag_error) = 9.99E+101) Then
            Special1ObservationsMagErrBarsSeries.Points.AddXY(obs.jd, obs.mag, obs.mag - obs.mag_error, obs.mag + obs.mag_error)
            Special1ObservationsMagErrBarsSeries.Points(Special1ObservationsMagErrBarsSeries.Points.Count - 1).Color = MagErrorColor
         End If
      Catch ex As Exception
         LogException(ex, False)
      End Try
   End Sub


   ''' <summary>
   ''' Draws only points whose band is visible in AAVSOBandsForm and whose observer code is checked.
   ''' A point is starred when its code is checked in the starred sense or when
   ''' PointIsStarWhenFainter holds for an active point. Starred points take their styling and error
   ''' bars from the Special1 series, and the others from the normal series.
   ''' </summary>
   Public Sub DrawAAVSOPoint(ByVal obs As ObsSet.Observation, ByVal MarkerSize As Short, ByVal MagErrorVisible As Boolean, ByVal MagErrorColor As Color, ByVal DrawInGrayScale As Boolean)
      Try
         If HideInactiveData AndAlso Not obs.Active Then
            Exit Sub
         End If

         If Not AAVSOBandsForm.IsBandVisible(obs.Filter) Then
            Exit Sub
         End If

         If Not AAVSOContributorsForm.ObsCodeIsChecked(obs.ObsCode, False) Then
            Exit Sub
         End If

         Dim PointIsStarred As Boolean = AAVSOContributorsForm.ObsCodeIsChecked(obs.ObsCode, True) OrElse (obs.Active AndAlso ParentObsWin.PointIsStarWhenFainter(obs.jd, obs.mag))

         ' The marker-shape name chosen here selects both the series and the marker style in the
         ' Select Case below. MarkerColor stays unset for starred points because only the
         ' unstarred branch reads it.
         Dim SeriesIndex As String
         Dim MarkerColor As Color
         If PointIsStarred Then
            SeriesIndex = MSG_GENERAL144
         Else
            SeriesIndex = AAVSOBandsForm.GetBandMarkerSymbol(obs.Filter)
            MarkerColor = AAVSOBandsForm.GetBandColor(obs.Filter)

         End If

         If obs.FainterThan Then
            SeriesIndex = MSG_GENERAL146
            ' Sizes add up: a starred fainter-than point gets MarkerSize + 2 here and + 3 below,
            ' so 6 becomes 11.
            MarkerSize += 2
         End If

         'Creating points in series
         Select Case SeriesIndex
            ' Only Star4 and a starred Cross add to Special1, which is the series the starred
            ' styling below writes to.
            Case "Circle"
               NormalObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Circle
            Case "Square"
               NormalObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Square
            Case "Diamond"
               NormalObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Diamond
            Case "Triangle"
               NormalObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Triangle
            Case "Star4"
               Special1ObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
               Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Star4
            Case "Cross"
               If PointIsStarred Then
                  Special1ObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
                  Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Cross
               Else
                  NormalObservationsPointSeries.Points.AddXY(obs.jd, obs.mag)
                  NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerStyle = MarkerStyle.Cross
               End If
         End Select

         If PointIsStarred Then
            Dim ContourColor As Color = Color.Yellow
            Dim MarkerBorderColor As Color = Color.Black
            ' In grayscale, starred points lose their yellow and black and become silver on
            ' silver.
            If DrawInGrayScale Then
               ContourColor = Color.Silver
               MarkerBorderColor = Color.Silver
            End If
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize + 3
            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerBorderColor = MarkerBorderColor

            Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).Tag = BuildToolTipString(obs)

            If obs.Active Then
               Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = ContourColor
            Else
               Special1ObservationsPointSeries.Points(Special1ObservationsPointSeries.Points.Count - 1).MarkerColor = Color.White
            End If
         Else
            If DrawInGrayScale Then
               MarkerColor = Color.Silver
            End If
            If Belreno.PM.MainLevel.BrightnessBlackBorder Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerBorderColor = Color.Black
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerBorderColor = MarkerColor
            End If

            ' Here the DotSize choice comes after the fainter-than enlargement, so with UseDotSize
            ' set a fainter-than cross takes DotSize, unlike in DrawGeneralPoint.
            If Belreno.PM.MainLevel.UseDotSize Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerSize = Belreno.PM.MainLevel.DotSize
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerSize = MarkerSize
            End If

            NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).Tag = BuildToolTipString(obs)

            If obs.Active Then
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerColor = MarkerColor
            Else
               NormalObservationsPointSeries.Points(NormalObservationsPointSeries.Points.Count - 1).MarkerColor = Color.White
            End If
         End If

         ' Error bars follow the point into the starred or normal error-bar series, using the same
         ' skip rules as DrawGeneralPoint.
         If MagErrorVisible AndAlso obs.Active AndAlso Not obs.FainterThan AndAlso Not (Math.Abs(obs.mag_error) = 9.99E+101) Then
            If PointIsStarred Then
               Special1ObservationsMagErrBarsSeries.Points.AddXY(obs.jd, obs.mag, obs.mag - obs.mag_error, obs.mag + obs.mag_error)
               Special1ObservationsMagErrBarsSeries.Points(Special1ObservationsMagErrBarsSeries.Points.Count - 1).Color = MagErrorColor
            Else
               MagErrBarsSeries.Points.AddXY(obs.jd, obs.mag, obs.mag - obs.mag_error, obs.mag + obs.mag_error)
               MagErrBarsSeries.Points(MagErrBarsSeries.Points.Count - 1).Color = MagErrorColor
            End If
         End If
      Catch ex As Exception
         LogException(ex, False)
      End Try
   End Sub

End Class
