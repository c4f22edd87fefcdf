Option Compare Text

Imports System.Math

Partial Public Class ObsWindow

    'Light-curve sources that have no layout flag of their own: they are told by the set descriptions.
    Public ReadOnly Property IsASAS3_Light_Curve As Boolean
        Get
            Return ObsSets.Any(Function(s) s.IsASASObsSet)
        End Get
    End Property

    Public ReadOnly Property IsZTFLightCurve As Boolean
        Get
            Return ObsSets.Any(Function(s) s.Description.Contains("ZTF"))
        End Get
    End Property

    Public Function IsPanSTARRSLightCurve() As Boolean
        Return ObsSets.Any(Function(s) s.Description.Contains("PanSTARRS"))
    End Function

    ''' <summary>
    ''' Gaia alert observation tags carry an image link and the filter, which the call-out shows.
    ''' </summary>
    Public ReadOnly Property CanSearchInCL05 As Boolean
        Get
            Return IsGaiaAlertsLightCurve
        End Get
    End Property

    ''' <summary>
    ''' Curves read from a file in the program's own layout format (AAVSO effective, LP report, AIP4Win2).
    ''' </summary>
    Public Function HasCurveFromGBDFileFormat() As Boolean
        Return IsAAVSOeffLightCurve OrElse IsLPReportFileLightCurve OrElse IsAIP4Win2LightCurve
    End Function

    ''' <summary>
    ''' A window without a parent window holds the layout of itself and its child windows, so
    ''' closing it asks about the layout; a Cancel there then keeps every window open at Exit.
    ''' </summary>
    Public Function IsThisTheMasterBelrenoLayoutHolder() As Boolean
        Return Not HasParentObsWin()
    End Function

    ''' <summary>
    ''' A zoomed chart: a child window whose title carries the zoom mark (as ObsWindowForm tests it).
    ''' </summary>
    Public Function IsZoomedObsWin() As Boolean
        Return HasParentObsWin() AndAlso InStr(ObsWinForm.Text, d.qeb, Microsoft.VisualBasic.CompareMethod.Text) > 0
    End Function

    ''' <summary>
    ''' A child window derived from another one (not a zoomed chart of it).
    ''' </summary>
    Public Function IsParentCoCWindow() As Boolean
        Return HasParentObsWin() AndAlso Not IsZoomedObsWin()
    End Function

    Public Sub LoadLCParametersDefaultValues()
        ' The look saved from a window's properties, laid out again for it (e.g. its tool strip)
        If IO.File.Exists(Belreno.DocumentsFolder & ObsWinLayoutAsciiFile) Then
            LoadLayoutGeneral()
            ObsWinForm.RedrawObsWin(True)
        End If
        ResidualsPolynomialDegree = 1
        GrayScaleObs = False
        ZoomMode = False
        DASCH_AFLAGS_Filter = sNone
        DASCH_QFLAGS_Filter = sNone
        For i As Integer = 0 To 3
            ASASGradesVisible(i) = (i < 2)
            ASASGradesColors(i) = Belreno.CM.GetColor(ASASGradeScheme, i)
        Next
        With Lowess_Parameters
            .Smoothing = 30
            .Iterations = 3
            .CurveSize = 2
            .CurveColor = Color.Red
            .EnvelopeWidth = 1
            .EnvelopeStdDev = 3
        End With
    End Sub

    ''' <summary>
    ''' Back to an empty window: no sets, fits, zoom or pending changes.
    ''' </summary>
    Public Sub StartWithDotsAndCrosses()
        ObsSets.Clear()
        ObsSetCounter = 0
        PolyFits.Clear()
        PolyFitsExtrema.Clear()
        Lowess_FitIsVisible = False
        ZoomMode = False
        ObsWindowSetToNotChanged()
    End Sub


#Region "Sets"

    Public Function GetAAVSOLightCurveObservationSetLength() As Long
        If ObsSets.Count = 0 Then Return 0
        Return ObsSets(0).GetObservationsCount
    End Function

    Public Function GetObservationList(ActiveOnly As Boolean) As List(Of ObsSet.Observation)
        Dim Result As New List(Of ObsSet.Observation)
        For Each s In ObsSets
            If IsNothing(s.obs) Then Continue For
            Result.AddRange(s.obs.Where(Function(o) o.Active OrElse Not ActiveOnly))
        Next
        Return Result
    End Function

    Private Function FindObs(JD As Double, Mag As Double, ByRef Found As ObsSet.Observation) As ObsSet
        For Each s In ObsSets
            If IsNothing(s.obs) Then Continue For
            For Each o In s.obs
                If o.jd = JD AndAlso o.mag = Mag Then
                    Found = o
                    Return s
                End If
            Next
        Next
        Return Nothing
    End Function

    Public Function GenerateLCIdentifierLine(JD As Double, Mag As Double) As String
        Dim o As ObsSet.Observation
        If IsNothing(FindObs(JD, Mag, o)) Then Return ""
        Return o.ObsCode
    End Function

    Public Function ConvertMarkerStyleToPoint(ObsCode As String) As Short
        For Each s In ObsSets
            If Not IsNothing(s.obs) AndAlso s.obs.Any(Function(o) o.ObsCode = ObsCode) Then Return s.MarkerSize
        Next
        Return 5
    End Function

    Public Function PointIsStarWhenFainter(JD As Double, Mag As Double) As Boolean
        Dim o As ObsSet.Observation
        If IsNothing(FindObs(JD, Mag, o)) Then Return False
        Return o.FainterThan
    End Function

    Private Function FindObsSet(Key As String) As ObsSet
        Return ObsSets.FirstOrDefault(Function(s) s.Key = Key)
    End Function

    Public Function IsASASObsSet(Key As String) As Boolean
        Dim s = FindObsSet(Key)
        Return Not IsNothing(s) AndAlso s.IsASASObsSet
    End Function

    Public Function IsASASSNObsSet(Key As String) As Boolean
        Dim s = FindObsSet(Key)
        Return Not IsNothing(s) AndAlso s.IsASASSNObsSet
    End Function

    ' The ASAS-3 grades, in the slot order of ASASGradesVisible and ASASGradesColors.
    Private Shared ReadOnly ASASGradeLetters As String() = {"A", "B", "C", "D"}

    ' ASAS-3 sets take the drawing's per-filter, per-code branch: apertures and grades as chosen.
    Public Function IsAPASSObsSet(Key As String) As Boolean
        Return IsASASObsSet(Key)
    End Function

    ''' <summary>
    ''' An ASAS-3 observation code holds its grade A-D; only a grade ticked in ASASGradesVisible is shown.
    ''' </summary>
    Public Function HasThisAPASSObservationProperValueBands(ObsCode As String) As Boolean
        Dim n As Integer = Array.IndexOf(ASASGradeLetters, ObsCode)
        Return n >= 0 AndAlso ASASGradesVisible(n)
    End Function

    Public Function IsAPASSFilterActiveInObsWin(Filter As String) As Boolean
        If IsNothing(ASASFilterVisibility) Then Return True
        For Each f In ASASFilterVisibility
            If f.FilterName = Filter Then Return f.Visible
        Next
        Return True
    End Function

    Public Function GetColorForAPASSObsCode(ObsCode As String) As Color
        Return ASASGradesColors(Array.IndexOf(ASASGradeLetters, ObsCode))
    End Function

    Public Sub ActivateAllObsSets()
        For Each s In ObsSets
            s.ActivateObsSet()
        Next
        ObsWindowSetToChanged()
    End Sub

    Public Sub DeactivateAllObsSets()
        For Each s In ObsSets
            s.DeActivateObsSet()
        Next
        ObsWindowSetToChanged()
    End Sub

    Public Sub DeleteAllObsSets()
        For i As Integer = ObsSets.Count - 1 To 0 Step -1
            ObsSetDelete(ObsSets(i).Key)
        Next
    End Sub

    Public Sub DeleteInactiveObservationsAllObsSets()
        For Each s In ObsSets
            If IsNothing(s.obs) Then Continue For
            s.obs = s.obs.Where(Function(o) o.Active).ToArray
            s.CalculateExtremumValuesDataOnly()
        Next
        ObsWindowSetToChanged()
    End Sub

    Public Sub SubtractAverageAllObsSets()
        For Each s In ObsSets
            s.SetMeanToZero()
            s.RescaleYAxisOfObsSet()
        Next
        RescaleXAndYAxes()
        ObsWindowSetToChanged()
    End Sub

    ''' <summary>
    ''' Removes from each set the straight line fitted (least squares) to its active observations,
    ''' keeping the mean magnitude.
    ''' </summary>
    Public Sub DetrendAllObsSets()
        For Each s In ObsSets
            Dim Trend As Double() = LinearTrend(s)
            If IsNothing(Trend) Then Continue For
            For i As Long = 0 To s.obs.LongLength - 1
                s.obs(i).mag -= Trend(2) * (s.obs(i).jd - Trend(0))
            Next
            s.RescaleYAxisOfObsSet()
        Next
        RescaleXAndYAxes()
        ObsWindowSetToChanged()
    End Sub

    ''' <summary>
    ''' The straight line fitted (least squares) to the active observations of a set, as {mean time,
    ''' mean magnitude, slope}: it passes through their means. Nothing for fewer than two
    ''' observations or a single time.
    ''' </summary>
    Public Function LinearTrend(s As ObsSet) As Double()
        If IsNothing(s.obs) Then Return Nothing
        Dim Act = s.obs.Where(Function(o) o.Active).ToList
        If Act.Count < 2 Then Return Nothing
        Dim mJD = Act.Average(Function(o) o.jd)
        Dim mMag = Act.Average(Function(o) o.mag)
        Dim Sxx = Act.Sum(Function(o) (o.jd - mJD) ^ 2)
        If Sxx = 0 Then Return Nothing
        Return {mJD, mMag, Act.Sum(Function(o) (o.jd - mJD) * (o.mag - mMag)) / Sxx}
    End Function

    Public Sub ShowHideTrendlineAllObsSets()
        Dim Show As Boolean = Not ObsSets.All(Function(s) s.LinearTrendLineIsVisible)
        For Each s In ObsSets
            s.LinearTrendLineIsVisible = Show
        Next
        ObsWindowSetToChanged()
    End Sub

    Public Sub SortObsSetsByDescription()
        ObsSets.Sort(Function(a, b) String.Compare(a.Description, b.Description, StringComparison.CurrentCultureIgnoreCase))
        ObsWindowSetToChanged()
    End Sub

    Public Sub SortObsSetsByObserver()
        ObsSets.Sort(Function(a, b) String.Compare(a.Observer, b.Observer, StringComparison.CurrentCultureIgnoreCase))
        ObsWindowSetToChanged()
    End Sub

    Public Sub SortObsSetsByJD()
        ObsSets.Sort(Function(a, b) a.MinJD.CompareTo(b.MinJD))
        ObsWindowSetToChanged()
    End Sub

    ''' <summary>
    ''' Moves the observations of every other set into this one and removes those sets.
    ''' </summary>
    Public Sub JoinObsSetRightClick(TargetObsSet As ObsSet)
        Dim Joined As New List(Of ObsSet.Observation)
        If Not IsNothing(TargetObsSet.obs) Then Joined.AddRange(TargetObsSet.obs)
        For i As Integer = ObsSets.Count - 1 To 0 Step -1
            Dim s = ObsSets(i)
            If s Is TargetObsSet OrElse IsNothing(s.obs) Then Continue For
            For Each o In s.obs
                o.ObsSetKey = TargetObsSet.Key
                Joined.Add(o)
            Next
            ObsSetDelete(s.Key)
        Next
        TargetObsSet.obs = Joined.ToArray
        TargetObsSet.SortArrayDateVariableSet()
        RescaleXAndYAxes()
    End Sub

    ''' <summary>
    ''' Gives every set whose key another set already has the next free key.
    ''' </summary>
    Public Sub removeDuplicateKeys()
        For i As Integer = 1 To ObsSets.Count - 1
            Dim s = ObsSets(i)
            If ObsSets.Take(i).Any(Function(t) t.Key = s.Key) Then
                Dim n As Integer = 0
                Do
                    n += 1
                Loop Until CheckObsSetKeyIsValid(csObsSet & Trim(n))
                s.Key = csObsSet & Trim(n)
                If Not IsNothing(s.obs) Then
                    For j As Long = 0 To s.obs.LongLength - 1
                        s.obs(j).ObsSetKey = s.Key
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Extremes and centres of all sets from their observations, then the axis ranges.
    ''' </summary>
    Public Sub SetObsSetAreas()
        For Each s In ObsSets
            s.CalculateExtremumValuesDataOnly()
            s.SetCenterPoints()
        Next
        RescaleXAndYAxes()
        DetermineGrayScaleObsWinFlag()
    End Sub

    Public Sub RescaleYAxis()
        For Each s In ObsSets
            s.RescaleYAxisOfObsSet()
        Next
        YAxisMinOvershootValue = GetYAxisMinOvershoot()
        YAxisMaxOvershootValue = GetYAxisMaxOvershoot()
    End Sub

#End Region


#Region "Zoom and margins"

    Public Sub SetMinMaxJDBrightnessVisible(JDMin As Double, JDMax As Double, MagMin As Double, MagMax As Double)
        XAxisMinZoomValue = Minimum(JDMin, JDMax)
        XAxisMaxZoomValue = Maximum(JDMin, JDMax)
        YAxisMinZoomValue = Minimum(MagMin, MagMax)
        YAxisMaxZoomValue = Maximum(MagMin, MagMax)
        ZoomMode = True
    End Sub

    ''' <summary>
    ''' Moves the margin cursors to the given box and marks the observations inside as outliers
    ''' (or, with Override, as OverrideToActive).
    ''' </summary>
    Public Sub AdjustObsWindow(JDstart As Double, JDend As Double, MagStart As Double, MagEnd As Double, Override As Boolean, OverrideToActive As Boolean)
        ObsWinForm.LeftMarginCursorJD = Minimum(JDstart, JDend)
        ObsWinForm.RightMarginCursorJD = Maximum(JDstart, JDend)
        ObsWinForceOutlierFlagTo(JDstart, JDend, MagStart, MagEnd, Override, OverrideToActive)
        RefreshMarginCursorInfo()
        ObsWindowSetToChanged()
    End Sub

    ''' <summary>
    ''' Keeps the margin cursors in order and inside the observed time span.
    ''' </summary>
    Public Sub RefreshMarginCursorInfo()
        With ObsWinForm
            If .LeftMarginCursorJD > .RightMarginCursorJD Then
                Dim t As Double = .LeftMarginCursorJD
                .LeftMarginCursorJD = .RightMarginCursorJD
                .RightMarginCursorJD = t
            End If
            .LeftMarginCursorJD = Maximum(.LeftMarginCursorJD, GetXAxisMinVisible())
            .RightMarginCursorJD = Minimum(.RightMarginCursorJD, GetXAxisMaxVisible())
        End With
    End Sub

    Public Function GetSelectionFirstJD() As Double
        Return ObsWinForm.LeftMarginCursorJD
    End Function

    Public Function GetSelectionLastJD() As Double
        Return ObsWinForm.RightMarginCursorJD
    End Function

    Public Function GetDisplayedObservationCount(LeftJD As Double, RightJD As Double, LowerMag As Double, UpperMag As Double) As Long
        Return ObsSets.Sum(Function(s) CLng(s.GetVisiblePoints(LeftJD, RightJD, LowerMag, UpperMag).Count))
    End Function

    ''' <summary>
    ''' Binned sets group the observations; when there are any, only they are drawn thinned.
    ''' </summary>
    Public ReadOnly Property GetObservationGroupMagnitudes As Boolean
        Get
            Return ObsSets.Any(Function(s) s.IsBinnedObsSet)
        End Get
    End Property

    Public Function GetObservationGroupsForTimeFunction(LeftJD As Double, RightJD As Double, LowerMag As Double, UpperMag As Double) As List(Of ObsSet.Observation)
        Dim Result As New List(Of ObsSet.Observation)
        For Each s In ObsSets.Where(Function(x) x.IsBinnedObsSet)
            Result.AddRange(s.GetVisiblePoints(LeftJD, RightJD, LowerMag, UpperMag))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Draws every observation inside the displayed range with the look of its set.
    ''' </summary>
    Public Sub DrawMagnitudes(Form As ObsWindowForm)
        For Each o In GetVisiblePoints(GetXAxisMinVisible(), GetXAxisMaxVisible(), GetYAxisMinVisible(), GetYAxisMaxVisible())
            If Form.HideInactiveData AndAlso Not o.Active Then Continue For
            Dim MarkerSize As Short, MarkerColor As Color, MagErrorVisible As Boolean, MagErrorColor As Color, DrawInGrayScale As Boolean
            GetAttributes(o.ObsSetKey, MarkerSize, MarkerColor, MagErrorVisible, MagErrorColor, DrawInGrayScale)
            Form.DrawTheObservation(o, MarkerColor, MarkerSize, MagErrorColor, MagErrorVisible, DrawInGrayScale)
        Next
    End Sub

#End Region


#Region "AAVSO contributors"

    Public Function GetAAVSOContributorsObsCodeName(ObsCode As String) As String
        If Not ContainsContributor(ObsCode) Then Return ""
        Return AAVSOContributorsDict(ObsCode).ObsName
    End Function

#End Region


#Region "LOWESS"

    ''' <summary>
    ''' Keeps a shown LOWESS fit in step with the active observations (sorted by JD; all of them
    ''' when the fit itself deactivates its outliers): it is fitted again, with the window's
    ''' parameters, only when those observations changed.
    ''' </summary>
    Public Sub UpdateLowessFit()
        If Not Lowess_FitIsVisible Then Exit Sub
        Dim Act = GetObservationList(Not Lowess_Parameters.OutliersDeactivated).OrderBy(Function(o) o.jd).ToList
        Dim n As Integer = Act.Count
        If n < 3 Then
            Lowess_FitIsVisible = False
            Exit Sub
        End If
        Dim X = Act.Select(Function(o) o.jd).ToArray
        Dim Y = Act.Select(Function(o) o.mag).ToArray
        If Not IsNothing(Lowess_X) AndAlso X.SequenceEqual(Lowess_X) AndAlso Y.SequenceEqual(Lowess_Y) Then Exit Sub
        Lowess_X = X
        Lowess_Y = Y
        ReDim Lowess_Ysmoothed(n - 1), Lowess_Weights(n - 1), Lowess_Residuals(n - 1)
        Dim Span As Double = Lowess_Parameters.Smoothing / 100.0
        If Span <= 0 OrElse Span > 1 Then Span = 0.3
        Lowess_fit.LowessFit(Lowess_X, Lowess_Y, Span, Lowess_Parameters.Iterations, 0, Lowess_Ysmoothed, Lowess_Weights, Lowess_Residuals)
    End Sub

    ''' <summary>
    ''' Outliers: residuals beyond EnvelopeStdDev standard deviations of the residuals.
    ''' </summary>
    Public Sub FindLowessOutliers()
        If IsNothing(Lowess_Residuals) OrElse Lowess_Residuals.Length < 2 Then Exit Sub
        Dim Mean = Lowess_Residuals.Average
        Dim SD = Sqrt(Lowess_Residuals.Sum(Function(r) (r - Mean) ^ 2) / (Lowess_Residuals.Length - 1))
        ReDim Lowess_Outliers(Lowess_Residuals.Length - 1)
        For i As Integer = 0 To Lowess_Residuals.Length - 1
            Lowess_Outliers(i) = Abs(Lowess_Residuals(i) - Mean) > Lowess_Parameters.EnvelopeStdDev * SD
        Next
    End Sub

    ''' <summary>
    ''' With OutliersDeactivated, the LOWESS outliers become inactive observations.
    ''' </summary>
    Public Sub DeactivateLowessOutliers()
        If Not Lowess_Parameters.OutliersDeactivated OrElse IsNothing(Lowess_Outliers) Then Exit Sub
        For Each s In ObsSets
            If IsNothing(s.obs) Then Continue For
            For i As Long = 0 To s.obs.LongLength - 1
                If s.obs(i).Active AndAlso IsLowess_Outlier(s.obs(i).jd, s.obs(i).mag) Then s.obs(i).Active = False
            Next
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Redraws the light curve (after a child window changed what it shows) and brings it forward.
    ''' </summary>
    Public Sub RedrawAndActivate()
        ObsWinForm.RedrawObsWin(True)
        ObsWinForm.Activate()
    End Sub

#Region "Adding sets from the add-set list"

    Private Sub AddObsWinAttributes2(NewObsSet As ObsSet, Description As String, Observer As String, MagColor As Color, MagDotSize As Short, MagErrorColor As Color, MagErrorBarVisible As Boolean, HelioCorrected As Boolean)
        NewObsSet.Description = Description
        NewObsSet.Observer = Observer
        NewObsSet.MarkerColor = MagColor
        NewObsSet.MarkerSize = MagDotSize
        NewObsSet.MagErrorColor = MagErrorColor
        NewObsSet.MagErrorVisible = MagErrorBarVisible
        NewObsSet.HeliocentricCorrected = HelioCorrected
    End Sub

    ''' <summary>
    ''' One set per filter of the listed rows (two-filter ASAS-SN curves, report and AAVSO files).
    ''' </summary>
    Private Sub AddNewObsSetWithDescription_OLD(ListView1 As ListView, StarName As String, Description As String, Observer As String, MagColor As Color, MagDotSize As Short, MagErrorColor As Color, MagErrorBarsVisible As Boolean, HelioCorrected As Boolean, UsedASASSNFilters As List(Of String))
        Dim AllRows As New ObsSet
        AllRows.Observer = Observer
        If Not AllRows.AddObsSetMultipleLinesToListView(ListView1) Then Exit Sub
        For Each Band In AllRows.obs.GroupBy(Function(o) o.Filter)
            Dim NewObsSet As New ObsSet
            Dim BandColor As Color = MagColor
            If IsASASSNLightCurve AndAlso Band.Key <> "" Then BandColor = Belreno.CM.GetColor(ML.LangPack.Get("ObsWinColumnFilter"), Band.Key)
            AddObsWinAttributes2(NewObsSet, If(Band.Key = "", Description, Description & " " & Band.Key), Observer, BandColor, MagDotSize, MagErrorColor, MagErrorBarsVisible, HelioCorrected)
            NewObsSet.StarName = StarName
            NewObsSet.IsASASSNObsSet = IsASASSNLightCurve
            NewObsSet.obs = Band.ToArray
            NewObsSet.CalculateExtremumValuesDataOnly()
            ObsSetAdd(NewObsSet)
            For i As Long = 0 To NewObsSet.obs.LongLength - 1
                NewObsSet.obs(i).ObsSetKey = NewObsSet.Key
            Next
        Next
        CreateBinnedObsSet()
        ObsWinForm.UpdateMenuItems(False)
        ObsWinForm.UpdateChart(True)
    End Sub

    ''' <summary>
    ''' Rebuilds the window's binned set, if it has one, from the nightly means (one per JD day) of
    ''' the active measured observations of the other sets; the error is the standard error.
    ''' </summary>
    Private Sub CreateBinnedObsSet()
        Dim Binned As ObsSet = ObsSets.FirstOrDefault(Function(s) s.IsBinnedObsSet)
        If IsNothing(Binned) Then Exit Sub
        Dim Points As New List(Of ObsSet.Observation)
        For Each s In ObsSets.Where(Function(x) Not x.IsBinnedObsSet AndAlso Not IsNothing(x.obs))
            Points.AddRange(s.obs.Where(Function(o) o.Active AndAlso Not o.FainterThan))
        Next
        Dim Means As New List(Of ObsSet.Observation)
        For Each Night In Points.GroupBy(Function(o) Floor(o.jd)).OrderBy(Function(n) n.Key)
            Dim m As New ObsSet.Observation With {.jd = Night.Average(Function(o) o.jd), .mag = Night.Average(Function(o) o.mag), .mag_error = 9.99E+101, .Filter = "", .ObsCode = "", .ObsSetKey = Binned.Key, .Active = True}
            Dim n As Integer = Night.Count
            If n > 1 Then m.mag_error = Sqrt(Night.Sum(Function(o) (o.mag - m.mag) ^ 2) / (n - 1) / n)
            Means.Add(m)
        Next
        Binned.obs = Means.ToArray
        Binned.CalculateExtremumValuesDataOnly()
        DetermineGrayScaleObsWinFlag()
    End Sub

#End Region

    ''' <summary>
    ''' Drops contributors without an observer code.
    ''' </summary>
    Public Sub RemoveAAVSOContributorRowFromDT()
        If IsNothing(AAVSOContributorsDict) Then Exit Sub
        For Each Code In AAVSOContributorsDict.Keys.Where(Function(k) String.IsNullOrWhiteSpace(k)).ToList
            AAVSOContributorsDict.Remove(Code)
        Next
    End Sub


End Class
