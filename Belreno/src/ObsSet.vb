Option Compare Text

Imports System.Globalization

''' <summary>
''' One set of observations (an observer, filter or survey band) of a light-curve window, with its
''' plot style. Ranges start at the 9.99E+101 sentinels, as everywhere in the program.
''' </summary>
Public Class ObsSet

    ''' <summary>
    ''' One observation. A Structure: the importers ReDim obs() and fill the elements in place.
    ''' </summary>
    Public Structure Observation
        Public jd As Double
        Public mag As Double
        Public mag_error As Double          '9.99E+101 (either sign) = no error
        Public Filter As String
        Public ObsCode As String
        Public ObsSetKey As String
        Public Active As Boolean            'False = outlier / hidden
        Public FainterThan As Boolean       'upper limit ("<mag")
    End Structure

    Private Const NoValue As Double = 9.99E+101

    Public obs() As Observation
    Public Key As String
    Public StarName As String = ""
    Public Description As String = ""
    Public Observer As String = ""
    Public ParentObsWin As ObsWindow

    'Plot style (defaults as in ObsWindow.GetAttributes)
    Public MarkerColor As Color = Color.Black
    Public MarkerSize As Short = 5
    Public MagErrorColor As Color = Color.Silver
    Public MagErrorVisible As Boolean = True
    Public LinearTrendLineIsVisible As Boolean

    'Origin of the data
    Public HeliocentricCorrected As Boolean
    Public IsASASObsSet As Boolean
    Public IsASASSNObsSet As Boolean
    Public IsBinnedObsSet As Boolean
    Public IsGaiaDR2ObsSet As Boolean
    Public IsGaiaDR3ObsSet As Boolean

    Public MinJD As Double = NoValue
    Public MaxJD As Double = -NoValue
    Private MinMag As Double = NoValue
    Private MaxMag As Double = -NoValue

    Private CenterJD As Double
    Private CenterMag As Double
    Private ShapeScale As Double = 1.0          'StandardizeMagnitudes divided the magnitudes by this

    Private HelioRA As Double                   'star position in degrees, for the heliocentric correction
    Private HelioDec As Double
    Private HasHelioData As Boolean


#Region "Observations"

    Private Function AllObs() As IEnumerable(Of Observation)
        If obs Is Nothing Then Return Enumerable.Empty(Of Observation)()
        Return obs
    End Function

    Private Shared Function InWindow(o As Observation, XMin As Double, XMax As Double, YMin As Double, YMax As Double) As Boolean
        Return o.jd >= Math.Min(XMin, XMax) AndAlso o.jd <= Math.Max(XMin, XMax) AndAlso
               o.mag >= Math.Min(YMin, YMax) AndAlso o.mag <= Math.Max(YMin, YMax)
    End Function

    Private Shared Function ErrorBar(o As Observation) As Double
        If Math.Abs(o.mag_error) = NoValue Then Return 0
        Return Math.Abs(o.mag_error)
    End Function

    ''' <summary>
    ''' A DASCH observation whose flags (Filter = AFLAGS, ObsCode = QFLAGS) hit the window's flag filters.
    ''' </summary>
    Private Function IsRejected(o As Observation) As Boolean
        If ParentObsWin Is Nothing OrElse Not ParentObsWin.IsDASCHLightCurve Then Return False
        Return Not FlagsPassFilter(o.Filter, ParentObsWin.DASCH_AFLAGS_Filter) OrElse Not FlagsPassFilter(o.ObsCode, ParentObsWin.DASCH_QFLAGS_Filter)
    End Function

    Public Function GetObservationsCount() As Long
        Return AllObs.LongCount
    End Function

    Public Function GetObsNotHiddenCount() As Long
        Return AllObs.LongCount(Function(o) o.Active)
    End Function

    ''' <summary>
    ''' Points drawn: all, or the active ones when the window hides inactive data.
    ''' </summary>
    Public Function GetVisiblePointsCount() As Long
        If ParentObsWin IsNot Nothing AndAlso ParentObsWin.ObsWinForm IsNot Nothing AndAlso ParentObsWin.ObsWinForm.HideInactiveData Then
            Return GetObsNotHiddenCount()
        End If
        Return GetObservationsCount()
    End Function

    Public Function GetObservations(ActiveOnly As Boolean) As List(Of Observation)
        Return AllObs.Where(Function(o) o.Active OrElse Not ActiveOnly).ToList
    End Function

    Public Function GetAllObsJDs() As List(Of Double)
        Return AllObs.Select(Function(o) o.jd).ToList
    End Function

    Public Function GetAllUnfilteredObs() As List(Of JDMagPair)
        Return AllObs.Select(Function(o) New JDMagPair With {.JD = o.jd, .Mag = o.mag}).ToList
    End Function

    Public Function GetAllUnfilteredObsWithFainterFlag() As List(Of JDMagFainterFlagTripple)
        Return AllObs.Select(Function(o) New JDMagFainterFlagTripple With {.JD = o.jd, .Mag = o.mag, .FainterThan = o.FainterThan}).ToList
    End Function

    ''' <summary>
    ''' Filtered = the active observations (outliers left out).
    ''' </summary>
    Public Function GetAllFilteredObs() As List(Of JDMagPair)
        Return AllObs.Where(Function(o) o.Active).Select(Function(o) New JDMagPair With {.JD = o.jd, .Mag = o.mag}).ToList
    End Function

    ''' <summary>
    ''' Phase points of the active observations, phase in [0, 1); PhaseWindow.GetPhasePoints repeats
    ''' them over the cycles shown.
    ''' </summary>
    Public Function GetAllFilteredAndMirroredWithETCObs(TheFreq As Double, TheEpoch As Double) As List(Of PhaseWindow.pPhasePoint)
        Dim Points As New List(Of PhaseWindow.pPhasePoint)
        For Each o In AllObs.Where(Function(x) x.Active)
            Dim Phase As Double = (o.jd - TheEpoch) * TheFreq
            Phase -= Math.Floor(Phase)
            Points.Add(New PhaseWindow.pPhasePoint With {.jd = o.jd, .mag = o.mag, .phase = Phase, .obscolor = MarkerColor})
        Next
        Return Points
    End Function

    Public Function GetVisiblePoints(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As List(Of Observation)
        Return AllObs.Where(Function(o) InWindow(o, XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)).ToList
    End Function

    ''' <summary>
    ''' Active measured (not fainter-than) points of the given set key inside the window.
    ''' </summary>
    Public Function GetVisiblePoints4TrendLine(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double, ObsSetKey As String) As List(Of Observation)
        Return AllObs.Where(Function(o) o.Active AndAlso Not o.FainterThan AndAlso o.ObsSetKey = ObsSetKey AndAlso
                                InWindow(o, XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)).ToList
    End Function

    Public Function GetVisibleNotHiddenPointsForRawCOCVCurve(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As List(Of Observation)
        Return AllObs.Where(Function(o) o.Active AndAlso InWindow(o, XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)).ToList
    End Function

    Public Function GetVisibleHiddenPointsForRawCOCVCurve(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As List(Of Observation)
        Return AllObs.Where(Function(o) Not o.Active AndAlso InWindow(o, XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom)).ToList
    End Function

    Public Function GetVisibleNotHiddenPointsForPhaseCurve() As List(Of Observation)
        Return AllObs.Where(Function(o) o.Active).ToList
    End Function

    ''' <summary>
    ''' ObsCode "" counts every observer.
    ''' </summary>
    Public Function GetNotHiddenVisiblePointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double, Optional ObsCode As String = "") As Long
        Return AllObs.LongCount(Function(o) o.Active AndAlso (ObsCode = "" OrElse o.ObsCode = ObsCode) AndAlso
                                    InWindow(o, XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom))
    End Function

    Public Function GetVisibleHiddenPointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As Long
        Return AllObs.LongCount(Function(o) Not o.Active AndAlso InWindow(o, XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom))
    End Function

    Public Function GetVisibleRejectedPointsCount(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double) As Long
        Return AllObs.LongCount(Function(o) IsRejected(o) AndAlso InWindow(o, XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom))
    End Function

    Public Function GetVisibleNormalPointsForAllHourlyMeans(Optional ExcludeRejectedDaschObs As Boolean = False) As List(Of Observation)
        Return GetMeans(24.0, ExcludeRejectedDaschObs)
    End Function

    Public Function GetVisibleNormalPointsForNightlyMeans(Optional ExcludeRejectedDaschObs As Boolean = False) As List(Of Observation)
        Return GetMeans(1.0, ExcludeRejectedDaschObs)
    End Function

    ''' <summary>
    ''' Normal points: one mean per 1/BinsPerDay day of the active measured observations, error =
    ''' standard error of the mean (a single point keeps its own error). JD days start at noon, so a
    ''' one-day bin is one night.
    ''' </summary>
    Private Function GetMeans(BinsPerDay As Double, ExcludeRejected As Boolean) As List(Of Observation)
        Dim Means As New List(Of Observation)
        Dim Used = AllObs.Where(Function(o) o.Active AndAlso Not o.FainterThan AndAlso Not (ExcludeRejected AndAlso IsRejected(o)))
        For Each Bin In Used.GroupBy(Function(o) Math.Floor(o.jd * BinsPerDay)).OrderBy(Function(g) g.Key)
            Dim n As Integer = Bin.Count
            Dim MeanMag As Double = Bin.Average(Function(o) o.mag)
            Dim MeanObs As Observation = Bin.First
            MeanObs.jd = Bin.Average(Function(o) o.jd)
            MeanObs.mag = MeanMag
            If n > 1 Then MeanObs.mag_error = Math.Sqrt(Bin.Sum(Function(o) (o.mag - MeanMag) ^ 2) / (n - 1) / n)
            MeanObs.ObsSetKey = Key
            Means.Add(MeanObs)
        Next
        Return Means
    End Function

    Public Function IsTargetPoint(JD As Double, mag As Double) As Boolean
        Return AllObs.Any(Function(o) o.jd = JD AndAlso o.mag = mag)
    End Function

    Public Function GetVisiblePointColor(JD As Double, mag As Double, ByRef PointColor As Color) As Boolean
        If Not IsTargetPoint(JD, mag) Then Return False
        PointColor = MarkerColor
        Return True
    End Function

    Public Function GetVisibleObsPoint(JD As Double, ByRef VisiblePoint As Observation) As Boolean
        For Each o In AllObs
            If o.jd = JD Then
                VisiblePoint = o
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Distance from (JD, mag) to the nearest observation, each axis in units of the window's span.
    ''' </summary>
    Public Function GetNearestObsSet(JD As Double, mag As Double) As Double
        Dim XSpan As Double = 1, YSpan As Double = 1
        If ParentObsWin IsNot Nothing Then
            XSpan = Math.Abs(ParentObsWin.XAxisMaxOvershootValue - ParentObsWin.XAxisMinOvershootValue)
            YSpan = Math.Abs(ParentObsWin.YAxisMaxOvershootValue - ParentObsWin.YAxisMinOvershootValue)
            If XSpan = 0 Then XSpan = 1
            If YSpan = 0 Then YSpan = 1
        End If
        Dim Nearest As Double = NoValue
        For Each o In AllObs
            Nearest = Math.Min(Nearest, Math.Sqrt(((o.jd - JD) / XSpan) ^ 2 + ((o.mag - mag) / YSpan) ^ 2))
        Next
        Return Nearest
    End Function

    ''' <summary>
    ''' CaseSensitive: FirstJD &lt;= jd &lt;= LastJD as given; CaseInsensitive: either order of the bounds.
    ''' </summary>
    Public Function ContainsJDCaseSensitive(FirstJD As Double, LastJD As Double) As Boolean
        Return AllObs.Any(Function(o) o.jd >= FirstJD AndAlso o.jd <= LastJD)
    End Function

    Public Function ContainsJDCaseInsensitive(FirstJD As Double, LastJD As Double) As Boolean
        Return AllObs.Any(Function(o) o.jd >= Math.Min(FirstJD, LastJD) AndAlso o.jd <= Math.Max(FirstJD, LastJD))
    End Function

    ''' <summary>
    ''' The earliest observation between the two JDs (either order); an empty Observation if none.
    ''' </summary>
    Public Function GetFirstObservation(FirstJD As Double, LastJD As Double) As Observation
        Dim First As New Observation With {.jd = NoValue}
        For Each o In AllObs
            If o.jd >= Math.Min(FirstJD, LastJD) AndAlso o.jd <= Math.Max(FirstJD, LastJD) AndAlso o.jd < First.jd Then First = o
        Next
        Return First
    End Function

    Public Sub GetJDMagSumForAverageMagnitude(ByRef SumMag As Double, ByRef SumMagSquare As Double)
        SumMag = 0
        SumMagSquare = 0
        For Each o In AllObs.Where(Function(x) x.Active)
            SumMag += o.mag
            SumMagSquare += o.mag * o.mag
        Next
    End Sub

    ''' <summary>
    ''' Filters this observer used in the set, each followed by a space.
    ''' </summary>
    Public Function FiltersOfObserver(ObsCode As String) As String
        Return String.Concat(AllObs.Where(Function(o) o.ObsCode = ObsCode).Select(Function(o) o.Filter).Distinct.Select(Function(f) f & " "))
    End Function

    ''' <summary>
    ''' True when this set is the data set of that key (the set's Description).
    ''' </summary>
    Public Function IsDataSet(DataSetKey As String) As Boolean
        Return Description = DataSetKey
    End Function

    ''' <summary>
    ''' True when this set holds that TESS light curve (Description as File_TESS builds it).
    ''' </summary>
    Public Function IsTESSLightCurve(LightCurveID As TESSLightCurveID) As Boolean
        If LightCurveID.ShortCadence Then
            Return Description = Loc.JSONObservationSetDesc1 + LightCurveID.TICId.ToString + Loc.JSONObservationSetDesc2 + LightCurveID.SectorId.ToString + Loc.JSONObservationSetDesc3
        End If
        Return Description = Loc.JSONObservationSetDesc4 + LightCurveID.TICId.ToString + Loc.JSONObservationSetDesc5 + LightCurveID.SectorId.ToString + Loc.JSONObservationSetDesc6
    End Function

    ''' <summary>
    ''' Reads the observations from the rows of the add-set list; the columns follow
    ''' PM.AddObsSet.ColumnAttributes (else time, magnitude, error, filter, observer). A magnitude
    ''' "&lt;m" is an upper limit. True when at least one row was read.
    ''' </summary>
    Public Function AddObsSetMultipleLinesToListView(ListView1 As ListView) As Boolean
        Dim Attributes = Belreno.PM.AddObsSet.ColumnAttributes
        Dim DefaultOrder = {PersistentMemory.cAddObsSet.eColumnAttribute.cTime, PersistentMemory.cAddObsSet.eColumnAttribute.cMag,
                            PersistentMemory.cAddObsSet.eColumnAttribute.cMagError, PersistentMemory.cAddObsSet.eColumnAttribute.cFilter,
                            PersistentMemory.cAddObsSet.eColumnAttribute.cObserver}
        Dim Rows As New List(Of Observation)
        For Each Row As ListViewItem In ListView1.Items
            Dim o As New Observation With {.mag_error = NoValue, .Filter = "", .ObsCode = Observer, .ObsSetKey = Key, .Active = True}
            Dim HasJD As Boolean = False, HasMag As Boolean = False
            For c As Integer = 0 To Row.SubItems.Count - 1
                Dim Txt As String = Row.SubItems(c).Text.Trim
                Dim Attribute As PersistentMemory.cAddObsSet.eColumnAttribute = PersistentMemory.cAddObsSet.eColumnAttribute.cIgnore
                If Attributes IsNot Nothing AndAlso c < Attributes.Length Then
                    Attribute = Attributes(c)
                ElseIf c < DefaultOrder.Length Then
                    Attribute = DefaultOrder(c)
                End If
                Select Case Attribute
                    Case PersistentMemory.cAddObsSet.eColumnAttribute.cTime
                        HasJD = IsNumeric(Txt)
                        If HasJD Then o.jd = CDbl(Txt)
                    Case PersistentMemory.cAddObsSet.eColumnAttribute.cMag
                        o.FainterThan = Txt.StartsWith("<")
                        Txt = Txt.TrimStart("<"c)
                        HasMag = IsNumeric(Txt)
                        If HasMag Then o.mag = CDbl(Txt)
                    Case PersistentMemory.cAddObsSet.eColumnAttribute.cMagError
                        If IsNumeric(Txt) Then o.mag_error = CDbl(Txt)
                    Case PersistentMemory.cAddObsSet.eColumnAttribute.cVisibility
                        o.Active = Not (Txt = "0" OrElse Txt = "False")
                    Case PersistentMemory.cAddObsSet.eColumnAttribute.cFilter
                        o.Filter = Txt
                    Case PersistentMemory.cAddObsSet.eColumnAttribute.cObserver
                        o.ObsCode = Txt
                End Select
            Next
            If HasJD AndAlso HasMag Then Rows.Add(o)
        Next
        obs = Rows.ToArray
        CalculateExtremumValuesDataOnly()
        Return Rows.Count > 0
    End Function

#End Region


#Region "Ranges"

    ''' <summary>
    ''' Widens the JD range to include jd.
    ''' </summary>
    Public Sub SetMinMaxJD(jd As Double)
        MinJD = Math.Min(MinJD, jd)
        MaxJD = Math.Max(MaxJD, jd)
    End Sub

    ''' <summary>
    ''' Widens the magnitude range to include mag.
    ''' </summary>
    Public Sub SetMinMaxMag(mag As Double)
        MinMag = Math.Min(MinMag, mag)
        MaxMag = Math.Max(MaxMag, mag)
    End Sub

    Public Sub SetJDStart(jd As Double)
        MinJD = Math.Min(MinJD, jd)
    End Sub

    Public Sub SetJDEnd(jd As Double)
        MaxJD = Math.Max(MaxJD, jd)
    End Sub

    ''' <summary>
    ''' JD and magnitude ranges from the observations only (no error bars).
    ''' </summary>
    Public Sub CalculateExtremumValuesDataOnly()
        MinJD = NoValue
        MaxJD = -NoValue
        MinMag = NoValue
        MaxMag = -NoValue
        For Each o In AllObs
            SetMinMaxJD(o.jd)
            SetMinMaxMag(o.mag)
        Next
    End Sub

    ''' <summary>
    ''' Magnitude range again from the observations, error bars included (after magnitudes changed).
    ''' </summary>
    Public Sub RescaleYAxisOfObsSet()
        MinMag = NoValue
        MaxMag = -NoValue
        For Each o In AllObs
            SetMinMaxMag(o.mag - ErrorBar(o))
            SetMinMaxMag(o.mag + ErrorBar(o))
        Next
    End Sub

    ''' <summary>
    ''' The set's magnitude range; taken from the observations when it was never set.
    ''' </summary>
    Public Function MinMagnitude() As Double
        If MinMag > MaxMag Then RescaleYAxisOfObsSet()
        Return MinMag
    End Function

    Public Function MaxMagnitude() As Double
        If MinMag > MaxMag Then RescaleYAxisOfObsSet()
        Return MaxMag
    End Function

    ''' <summary>
    ''' Unfiltered: the measured magnitudes of all observations, active or not, without error bars.
    ''' </summary>
    Public Function GetMinUnfilteredMagnitude() As Double
        If Not AllObs.Any Then Return NoValue
        Return AllObs.Min(Function(o) o.mag)
    End Function

    Public Function GetMaxUnfilteredMagnitude() As Double
        If Not AllObs.Any Then Return -NoValue
        Return AllObs.Max(Function(o) o.mag)
    End Function

    ''' <summary>
    ''' Centre of the set's JD and magnitude ranges.
    ''' </summary>
    Public Sub SetCenterPoints()
        CenterJD = (MinJD + MaxJD) / 2
        CenterMag = (MinMagnitude() + MaxMagnitude()) / 2
    End Sub

#End Region


#Region "Changing the observations"

    Public Sub ClearAll()
        obs = Nothing
        CalculateExtremumValuesDataOnly()
    End Sub

    Public Sub ActivateObsSet()
        SetAllActive(True)
    End Sub

    Public Sub DeActivateObsSet()
        SetAllActive(False)
    End Sub

    Private Sub SetAllActive(Active As Boolean)
        If obs Is Nothing Then Exit Sub
        For i As Long = 0 To obs.LongLength - 1
            obs(i).Active = Active
        Next
    End Sub

    ''' <summary>
    ''' Observations inside the JD/magnitude box become outliers (inactive), or with Override get
    ''' Active = OverrideToActive.
    ''' </summary>
    Public Sub ForceOutlierFlagTo(JDstart As Double, JDend As Double, MagStart As Double, MagEnd As Double, Optional Override As Boolean = False, Optional OverrideToActive As Boolean = False)
        If obs Is Nothing Then Exit Sub
        For i As Long = 0 To obs.LongLength - 1
            If InWindow(obs(i), JDstart, JDend, MagStart, MagEnd) Then obs(i).Active = Override AndAlso OverrideToActive
        Next
    End Sub

    ''' <summary>
    ''' Keeps only the observations inside the zoom window.
    ''' </summary>
    Public Sub PerformZoom(XAxisMinZoom As Double, XAxisMaxZoom As Double, YAxisMinZoom As Double, YAxisMaxZoom As Double)
        obs = GetVisiblePoints(XAxisMinZoom, XAxisMaxZoom, YAxisMinZoom, YAxisMaxZoom).ToArray
        CalculateExtremumValuesDataOnly()
    End Sub

    ''' <summary>
    ''' Observer code of the observation nearest in time to JD: the part of a multi-observer set there.
    ''' </summary>
    Private Function ObsCodeAt(JD As Double) As String
        If Not AllObs.Any Then Return Nothing
        Return AllObs.OrderBy(Function(o) Math.Abs(o.jd - JD)).First.ObsCode
    End Function

    Public Sub RemoveThisObsSetAt(JD As Double)
        Dim Code As String = ObsCodeAt(JD)
        obs = AllObs.Where(Function(o) o.ObsCode <> Code).ToArray
        CalculateExtremumValuesDataOnly()
    End Sub

    Public Sub RemoveOtherThanThisObsSetAt(JD As Double)
        Dim Code As String = ObsCodeAt(JD)
        obs = AllObs.Where(Function(o) o.ObsCode = Code).ToArray
        CalculateExtremumValuesDataOnly()
    End Sub

    ''' <summary>
    ''' Sorts obs(0 .. LastIndex) by JD.
    ''' </summary>
    Public Sub SortObs(LastIndex As Long)
        If obs Is Nothing OrElse LastIndex < 1 Then Exit Sub
        Array.Sort(obs, 0, CInt(LastIndex + 1), Comparer(Of Observation).Create(Function(a, b) a.jd.CompareTo(b.jd)))
    End Sub

    Public Sub SortArrayDateVariableSet()
        If obs Is Nothing Then Exit Sub
        SortObs(obs.LongLength - 1)
        CalculateExtremumValuesDataOnly()
    End Sub

    ''' <summary>
    ''' The set's observer: its observers' codes.
    ''' </summary>
    Public Sub InitObsCode()
        Observer = String.Join(", ", AllObs.Select(Function(o) o.ObsCode).Where(Function(c) c <> "").Distinct)
    End Sub

    ''' <summary>
    ''' Takes observer and description (its filters) of a set read from a report file.
    ''' </summary>
    Public Sub SetReportTransit()
        InitObsCode()
        Description = String.Join(", ", AllObs.Select(Function(o) o.Filter).Where(Function(f) f <> "").Distinct)
    End Sub

    ''' <summary>
    ''' Magnitudes minus Value (in the current scale).
    ''' </summary>
    Public Sub SetYZeroPoint(Value As Double)
        If obs Is Nothing Then Exit Sub
        For i As Long = 0 To obs.LongLength - 1
            obs(i).mag -= Value
        Next
    End Sub

    ''' <summary>
    ''' Shift that puts the set's centre at zero: magnitudes in the original scale, days = centre JD.
    ''' </summary>
    Public Sub GetReductionInMagnitudes(ByRef ReductionInMagnitudes As Double, ByRef ReductionInDays As Double)
        SetCenterPoints()
        ReductionInMagnitudes = CenterMag * ShapeScale
        ReductionInDays = CenterJD
    End Sub

    Public Function GetShapeScale() As Double
        Return ShapeScale
    End Function

    Private Function ActiveMags() As List(Of Double)
        Return AllObs.Where(Function(o) o.Active).Select(Function(o) o.mag).ToList
    End Function

    Public Sub SetMeanToZero()
        Dim Mags = ActiveMags()
        If Mags.Count = 0 Then Exit Sub
        SetYZeroPoint(Mags.Average)
    End Sub

    ''' <summary>
    ''' Mean of the active magnitudes to zero, divided by their standard deviation (errors too).
    ''' </summary>
    Public Sub StandardizeMagnitudes()
        Dim Mags = ActiveMags()
        If Mags.Count < 2 Then Exit Sub
        Dim Mean As Double = Mags.Average
        Dim SD As Double = Math.Sqrt(Mags.Sum(Function(m) (m - Mean) ^ 2) / (Mags.Count - 1))
        If SD = 0 Then Exit Sub
        SetYZeroPoint(Mean)
        For i As Long = 0 To obs.LongLength - 1
            obs(i).mag /= SD
            If ErrorBar(obs(i)) <> 0 Then obs(i).mag_error /= SD
        Next
        ShapeScale *= SD
    End Sub

#End Region


#Region "Heliocentric correction"

    ''' <summary>
    ''' Star position in degrees; corrects the observation times.
    ''' </summary>
    Public Sub Set_HelioCorrectionData(RAdegrees As Double, Decdegrees As Double)
        HelioRA = RAdegrees
        HelioDec = Decdegrees
        HasHelioData = True
        ApplyHeliocentricCorrection()
    End Sub

    ''' <summary>
    ''' Converts every JD to heliocentric JD; needs the star position (Set_HelioCorrectionData).
    ''' </summary>
    Public Sub ApplyHeliocentricCorrection()
        If Not HasHelioData OrElse obs Is Nothing Then Exit Sub
        MinJD = NoValue
        MaxJD = -NoValue
        For i As Long = 0 To obs.LongLength - 1
            obs(i).jd = HeliocentricJD(obs(i).jd, HelioRA, HelioDec)
            SetMinMaxJD(obs(i).jd)
        Next
        HeliocentricCorrected = True
    End Sub

    Public Sub UpdateHeliocentricCorrection()
        If Not HeliocentricCorrected Then ApplyHeliocentricCorrection()
    End Sub

    ''' <summary>
    ''' JD plus the light time between Earth and Sun towards the star (low-precision solar
    ''' coordinates, accurate to a few seconds).
    ''' </summary>
    Friend Shared Function HeliocentricJD(JD As Double, RAdegrees As Double, Decdegrees As Double) As Double
        Const Rad As Double = Math.PI / 180
        Dim T As Double = (JD - 2451545.0) / 36525
        Dim M As Double = (357.52911 + 35999.05029 * T) * Rad                        'mean anomaly
        Dim C As Double = (1.914602 - 0.004817 * T) * Math.Sin(M) + (0.019993 - 0.000101 * T) * Math.Sin(2 * M) + 0.000289 * Math.Sin(3 * M)
        Dim SunLon As Double = (280.46646 + 36000.76983 * T + C) * Rad               'true longitude
        Dim Ecc As Double = 0.016708634 - 0.000042037 * T
        Dim R As Double = 1.000001018 * (1 - Ecc * Ecc) / (1 + Ecc * Math.Cos(M + C * Rad))    'AU
        Dim Eps As Double = (23.439291 - 0.0130042 * T) * Rad
        Dim RA As Double = RAdegrees * Rad, Dec As Double = Decdegrees * Rad
        ' cosine of the angle between the directions to the Sun and to the star
        Dim CosAngle As Double = Math.Cos(Dec) * Math.Cos(RA) * Math.Cos(SunLon) +
                                 (Math.Cos(Dec) * Math.Sin(RA) * Math.Cos(Eps) + Math.Sin(Dec) * Math.Sin(Eps)) * Math.Sin(SunLon)
        Return JD - 0.0057755183 * R * CosAngle                                      'light time for 1 AU in days
    End Function

#End Region


#Region "Window relations, copy and layout"

    Public ReadOnly Property MyNextObsSet As ObsSet
        Get
            Return NeighbourObsSet(1)
        End Get
    End Property

    Public ReadOnly Property MyPreviousObsSet As ObsSet
        Get
            Return NeighbourObsSet(-1)
        End Get
    End Property

    Private Function NeighbourObsSet(Offset As Integer) As ObsSet
        If ParentObsWin Is Nothing Then Return Nothing
        Dim i As Integer = ParentObsWin.ObsSets.IndexOf(Me) + Offset
        If ParentObsWin.ObsSets.IndexOf(Me) < 0 OrElse i < 0 OrElse i >= ParentObsWin.ObsSets.Count Then Return Nothing
        Return ParentObsWin.ObsSets(i)
    End Function

    ''' <summary>
    ''' Copy with its own observations; the parent window is shared.
    ''' </summary>
    Public Function Clone() As ObsSet
        Dim Copy As ObsSet = CType(MemberwiseClone(), ObsSet)
        If obs IsNot Nothing Then Copy.obs = CType(obs.Clone(), Observation())
        Return Copy
    End Function

    Private Shared Function Num(Value As Double) As String
        Return Value.ToString("R", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Section "ObsSet[n]_[window id]"; one key per observation, fields separated by tabs.
    ''' </summary>
    Public Sub SaveObsSetInfo(ObsSetNumber As Short, WindowKey As Integer)
        With Belreno.LayoutFileWriter
            .WriteStartNode("ObsSet" & CStr(ObsSetNumber) & "_" & CStr(WindowKey))
            .WriteXmValue("Key", Key)
            .WriteXmValue("StarName", StarName)
            .WriteXmValue("Description", Description)
            .WriteXmValue("Observer", Observer)
            .WriteXmValue("MarkerColor", Belreno.CM.ColorToHex(MarkerColor))
            .WriteXmValue("MarkerSize", MarkerSize.ToString)
            .WriteXmValue("MagErrorColor", Belreno.CM.ColorToHex(MagErrorColor))
            .WriteXmValue("MagErrorVisible", MagErrorVisible.ToString)
            .WriteXmValue("LinearTrendLineIsVisible", LinearTrendLineIsVisible.ToString)
            .WriteXmValue("HeliocentricCorrected", HeliocentricCorrected.ToString)
            .WriteXmValue("IsASASObsSet", IsASASObsSet.ToString)
            .WriteXmValue("IsASASSNObsSet", IsASASSNObsSet.ToString)
            .WriteXmValue("IsBinnedObsSet", IsBinnedObsSet.ToString)
            .WriteXmValue("IsGaiaDR2ObsSet", IsGaiaDR2ObsSet.ToString)
            .WriteXmValue("IsGaiaDR3ObsSet", IsGaiaDR3ObsSet.ToString)
            .WriteXmValue("NbrObs", GetObservationsCount.ToString)
            Dim i As Long = 0
            For Each o In AllObs
                i += 1
                .WriteXmValue("Obs" & CStr(i), String.Join(vbTab, Num(o.jd), Num(o.mag), Num(o.mag_error), o.Filter, o.ObsCode, o.Active.ToString, o.FainterThan.ToString))
            Next
            .WriteEndNode()
        End With
    End Sub

    Public Sub ReadAndSetObsSetLayout(ObsSetNumber As Short, WindowKey As Integer)
        With Belreno.LayoutFileReader
            .MoveToSection("ObsSet" & CStr(ObsSetNumber) & "_" & CStr(WindowKey))
            Key = .ReadProperty("Key")
            StarName = .ReadProperty("StarName")
            Description = .ReadProperty("Description")
            Observer = .ReadProperty("Observer")
            MarkerColor = Belreno.CM.StrToColor(.ReadProperty("MarkerColor"))
            MarkerSize = CShort(.ReadProperty("MarkerSize"))
            MagErrorColor = Belreno.CM.StrToColor(.ReadProperty("MagErrorColor"))
            MagErrorVisible = CBool(.ReadProperty("MagErrorVisible"))
            LinearTrendLineIsVisible = CBool(.ReadProperty("LinearTrendLineIsVisible"))
            HeliocentricCorrected = CBool(.ReadProperty("HeliocentricCorrected"))
            IsASASObsSet = CBool(.ReadProperty("IsASASObsSet"))
            IsASASSNObsSet = CBool(.ReadProperty("IsASASSNObsSet"))
            IsBinnedObsSet = CBool(.ReadProperty("IsBinnedObsSet"))
            IsGaiaDR2ObsSet = CBool(.ReadProperty("IsGaiaDR2ObsSet"))
            IsGaiaDR3ObsSet = CBool(.ReadProperty("IsGaiaDR3ObsSet"))
            Dim Count As Long = CLng(.ReadProperty("NbrObs"))
            ReDim obs(CInt(Count - 1))
            For i As Long = 0 To Count - 1
                Dim f() As String = CStr(.ReadProperty("Obs" & CStr(i + 1))).Split(CChar(vbTab))
                obs(i).jd = Double.Parse(f(0), CultureInfo.InvariantCulture)
                obs(i).mag = Double.Parse(f(1), CultureInfo.InvariantCulture)
                obs(i).mag_error = Double.Parse(f(2), CultureInfo.InvariantCulture)
                obs(i).Filter = f(3)
                obs(i).ObsCode = f(4)
                obs(i).Active = CBool(f(5))
                obs(i).FainterThan = CBool(f(6))
                obs(i).ObsSetKey = Key
            Next
        End With
        CalculateExtremumValuesDataOnly()
    End Sub

#End Region

End Class
