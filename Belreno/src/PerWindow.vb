Option Compare Text

Imports System.Xml.Serialization

''' <summary>
''' Model of a period window: the observations a period method works on, the periodogram
''' (Frequencies, Thetas), its peaks, the plotted range and the results of the significance and
''' EEBLS calculations. PerWindowForm (or WWZPerWindowForm for a 3D WWZ map) draws from it.
''' Frequencies are in cycles per day; the X axis values are periods in days when UnitIsTime.
''' </summary>
Public Class PerWindow

    Public PerWinForm As PerWindowForm          'PerWindow: reference to its form
    Public WWZPerWinForm As WWZPerWindowForm    'PerWindow: reference to its form for a 3D WWZ map
    ''' <summary>
    ''' Key is set from the form caption in SetPerWinForm.
    ''' </summary>
    Public Key As String                        'PerWindow: unique identifier
    Public CreationDateJD As Double
    Public LoadLayoutOngoing As Boolean = False
    Public Is2DWWZPerWin As Boolean = False
    Public Is3DWWZPerWin As Boolean = False

    Public PeriodAnalysisMethod As Base.PMethod
    Public BaseIsDays As Boolean = True         'False: hours
    Public UnitIsTime As Boolean = True         'False: frequency

    ''' <summary>
    ''' The observations, index 0 to BigN.
    ''' </summary>
    Public a() As pObservation
    Public BigN As Long

    ''' <summary>
    ''' Range of the run in the window's base and unit (RangeSteps is the resolution), and the
    ''' same range as typed in the period method form.
    ''' </summary>
    Public RangeStart As Double
    Public RangeEnd As Double
    Public RangeSteps As Double
    Public PeriodStartValue As Double
    Public PeriodEndValue As Double
    Public PeriodResolutionValue As Double

    'method parameters
    Public Nb As Integer
    Public Nc As Integer
    Public Nh As Integer
    Public dm As Double
    Public MinFrac As Double
    Public MaxFrac As Double
    Public TrNb As Integer
    Public TrNc As Integer
    Public DecayConstant As Double
    Public TimeDivisions As Integer
    Public RayleighHarmonic As Integer

    ''' <summary>
    ''' The periodogram, indexes 1 to Count - 1 (index 0 is not used).
    ''' </summary>
    Public Frequencies() As Double
    Public Thetas() As Double
    Public FALC_U1() As Double
    Public FALC_U2() As Double

    ''' <summary>
    ''' The best peaks, best first, indexes 1 to NumberOfSignificantPeriods. A free slot has Freq 0
    ''' and the worst possible power (+-9.99E+101).
    ''' </summary>
    Public PeakMatrix() As PeakMatElem
    Private PeakOrder As SortOrder = SortOrder.SortAscending
    Private Const MaxPeaks As Integer = 10
    Private ListOrder As SortOrder = SortOrder.SortDescending

    'CLEANest: the frequencies of the model, 1 to NbrFrequencies
    Public FreqToTest() As Double
    Public NbrFrequencies As Integer

    ''' <summary>
    ''' The Overshoot values are the range shown; the Zoom values are the full view that
    ''' SetOvershootValuesToZoomValues returns to.
    ''' </summary>
    Public XAxisMinOvershootValue As Double
    Public XAxisMaxOvershootValue As Double
    Public YAxisMinOvershootValue As Double
    Public YAxisMaxOvershootValue As Double
    Public XAxisMinZoomValue As Double
    Public XAxisMaxZoomValue As Double
    Public YAxisMinZoomValue As Double
    Public YAxisMaxZoomValue As Double
    Public ZoomMode As Boolean

    Public UserDefinedEpoch As Boolean = False
    Public UserDefinedEpochValue As Double
    Private CenterOfObservations As Double

    'significance (permutation test) and GLS false alarm levels
    Public FAPcalculated As Boolean = False
    Public FAP1 As Double
    Public FAP1error As Double
    Public FAP2 As Double
    Public FAP2error As Double
    Public CancelSignificanceCalc As Boolean = False
    Public PeriodAnalysisCanceled As Boolean = False
    Private SignificanceProgressBar As ProgressBar
    Public GLS_FAP10 As Double
    Public GLS_FAP5 As Double
    Public GLS_FAP1 As Double

    ''' <summary>
    ''' Cleared by GetBinError when a phase bin holds no observation.
    ''' </summary>
    Public enoughobs As Boolean = True

    'EEBLS: transit from bin EEBLS_in to bin EEBLS_out of Nb, depth and fraction in transit
    Public EEBLS_in As Long
    Public EEBLS_out As Long
    Public EEBLS_inPhase As Double
    Public EEBLS_outPhase As Double
    Public qtran As Double
    Public depth As Double

    Public WWZStatisticList As New List(Of WWZStatistic)

    'default look of WWZ windows, kept by SetAppPerWinProperty
    Private Shared AppWWZPropertiesSet As Boolean = False
    Private Shared AppBackColor As Color
    Private Shared AppChartAreaBackColor As Color
    Private Shared AppHeatMapColorPaletteName As String
    Private Shared AppWWZIndicatorColor As Color
    Private Shared AppWWZIndicatorLineStyle As System.Windows.Forms.DataVisualization.Charting.ChartDashStyle
    Private Shared AppWWZIndicatorLineWidth As Decimal

    Public Structure pObservation
        Public jd As Double
        Public mag As Double
        Public mag_error As Double
        Public phi As Double
        Public obscolor As Color
    End Structure

    Public Structure PeakMatElem
        Public Freq As Double
        Public freqerr As Double
        Public pererr As Double
        Public ampl As Double
        Public amplerr As Double
        Public Phase As Double
        Public power As Double
        Public sini As Double
        Public cosi As Double
        Public Visible As Boolean
        Public detailed_info As Boolean
    End Structure

    Public Structure WWZStatistic
        Public Time As Double
        Public Freq As Double
        Public WWZ As Double
        Public SemiAmpl As Double
        Public MeanMag As Double
        Public EffNbr As Double
    End Structure

    ''' <summary>
    ''' Peaks: SortAscending for statistics whose peaks are maxima (the larger theta the better),
    ''' SortDescending for minima. Periodogram lists: the order of the periods.
    ''' </summary>
    Public Enum SortOrder
        SortAscending
        SortDescending
    End Enum

    Public Sub SetPerWinForm(ByVal NewPerWinForm As PerWindowForm)
        PerWinForm = NewPerWinForm
        Key = NewPerWinForm.Text
    End Sub

    Public Sub SetPerWinForm(ByVal NewWWZPerWinForm As WWZPerWindowForm)
        WWZPerWinForm = NewWWZPerWinForm
        Key = NewWWZPerWinForm.Text
        Is3DWWZPerWin = True
    End Sub

    ''' <summary>
    ''' No zoom, no data, no peaks, no results, the epoch from the observations.
    ''' </summary>
    Public Sub LoadDefaultParameters()
        ZoomMode = False
        a = Nothing
        Frequencies = Nothing
        Thetas = Nothing
        PeakMatrix = Nothing
        WWZStatisticList.Clear()
        UserDefinedEpoch = False
        FAPcalculated = False
        PeriodAnalysisCanceled = False
    End Sub

    ''' <summary>
    ''' Start and end are periods in days; the X axis shows them as periods or as frequencies.
    ''' </summary>
    Public Sub SetPeriodParameters(ByVal StartVal As Double, ByVal EndVal As Double, ByVal mBaseIsDays As Boolean, ByVal mUnitIsTime As Boolean, ByVal Method As Base.PMethod)
        BaseIsDays = mBaseIsDays
        UnitIsTime = mUnitIsTime
        PeriodAnalysisMethod = Method
        Dim PMin As Double = Math.Min(StartVal, EndVal)
        Dim PMax As Double = Math.Max(StartVal, EndVal)
        If UnitIsTime Then
            XAxisMinZoomValue = PMin
            XAxisMaxZoomValue = PMax
        ElseIf PMin > 0 Then
            XAxisMinZoomValue = 1.0 / PMax
            XAxisMaxZoomValue = 1.0 / PMin
        End If
        XAxisMinOvershootValue = XAxisMinZoomValue
        XAxisMaxOvershootValue = XAxisMaxZoomValue
    End Sub

    Public Function UnitIsFreq() As Boolean
        Return Not UnitIsTime
    End Function

    ''' <summary>
    ''' The order of the rows of Copy_Ascii_File_To_Text_Array: SortDescending lists descending
    ''' periods (ascending frequencies), SortAscending ascending periods.
    ''' </summary>
    Public Sub SortPeriodDescending(ByVal Order As SortOrder)
        ListOrder = Order
    End Sub

#Region "Peaks"

    ''' <summary>
    ''' Called by the period methods for each local extremum of the scan. Keeps the MaxPeaks best,
    ''' best first; a peak equal to one kept goes after it.
    ''' </summary>
    Public Sub FindPeakEnd(ByVal Freq As Double, ByVal Theta As Double, ByVal Order As SortOrder)
        If IsNothing(PeakMatrix) OrElse Order <> PeakOrder Then
            PeakOrder = Order
            ReDim PeakMatrix(MaxPeaks)
            For i As Integer = 1 To MaxPeaks
                PeakMatrix(i).power = WorstTheta()
            Next
        End If
        Dim Slot As Integer = 1
        Do While Slot <= NumberOfSignificantPeriods AndAlso Not IsBetterTheta(Theta, PeakMatrix(Slot).power)
            Slot += 1
        Loop
        If Slot > NumberOfSignificantPeriods Then Exit Sub
        For i As Integer = NumberOfSignificantPeriods - 1 To Slot Step -1
            PeakMatrix(i + 1) = PeakMatrix(i)
        Next
        PeakMatrix(Slot) = New PeakMatElem With {.Freq = Freq, .power = Theta}
    End Sub

    Public ReadOnly Property NumberOfSignificantPeriods As Integer
        Get
            If IsNothing(PeakMatrix) Then Return 0
            Return PeakMatrix.Count - 1
        End Get
    End Property

    ''' <summary>
    ''' After a layout load: the peak order is read from the first two peaks, and free slots
    ''' (Freq 0) get the worst power, so the tables skip them.
    ''' </summary>
    Public Sub PeakMatrix_Refresh()
        If IsNothing(PeakMatrix) Then Exit Sub
        If NumberOfSignificantPeriods >= 2 AndAlso PeakMatrix(2).Freq <> 0 Then
            PeakOrder = If(PeakMatrix(1).power < PeakMatrix(2).power, SortOrder.SortDescending, SortOrder.SortAscending)
        End If
        For i As Integer = 1 To NumberOfSignificantPeriods
            If PeakMatrix(i).Freq = 0 Then PeakMatrix(i).power = WorstTheta()
        Next
    End Sub

    ''' <summary>
    ''' End of a run: the best peak is drawn on the periodogram.
    ''' </summary>
    Public Sub CalculateWpopAndVictor()
        If NumberOfSignificantPeriods > 0 AndAlso PeakMatrix(1).Freq <> 0 Then PeakMatrix(1).Visible = True
    End Sub

    Private Function IsBetterTheta(ByVal Theta As Double, ByVal Other As Double) As Boolean
        If PeakOrder = SortOrder.SortAscending Then Return Theta > Other
        Return Theta < Other
    End Function

    Private Function WorstTheta() As Double
        If PeakOrder = SortOrder.SortAscending Then Return -9.99E+101
        Return 9.99E+101
    End Function

    ''' <summary>
    ''' Index of the best theta of the periodogram, 0 if there is none.
    ''' </summary>
    Private Function BestThetaIndex() As Long
        Dim Best As Long = 0
        For i As Long = 1 To LastIndex()
            If Best = 0 OrElse IsBetterTheta(Thetas(i), Thetas(Best)) Then Best = i
        Next
        Return Best
    End Function

    ''' <summary>
    ''' Last filled index of Frequencies (a canceled run leaves zeros at the end).
    ''' </summary>
    Private Function LastIndex() As Long
        If IsNothing(Frequencies) OrElse IsNothing(Thetas) Then Return 0
        Dim Last As Long = Math.Min(Frequencies.Count, Thetas.Count) - 1
        Do While Last > 0 AndAlso Frequencies(Last) = 0
            Last -= 1
        Loop
        Return Last
    End Function

    ''' <summary>
    ''' The frequency tools act on: the frequency cursor when shown, otherwise the best peak.
    ''' </summary>
    Public Function GetActiveFreq() As Double
        If Not IsNothing(PerWinForm) AndAlso PerWinForm.FrequencyIndicatorVisible Then Return PerWinForm.FrequencyIndicatorFreq
        If NumberOfSignificantPeriods > 0 AndAlso PeakMatrix(1).Freq <> 0 Then Return PeakMatrix(1).Freq
        Dim Best As Long = BestThetaIndex()
        If Best = 0 Then Return 0
        Return Frequencies(Best)
    End Function

    ''' <summary>
    ''' Index of the periodogram frequency nearest to Freq, 0 if there is none.
    ''' </summary>
    Public Function GetCursorFrequencyIndex(ByVal Freq As Double) As Long
        Dim Nearest As Long = 0
        For i As Long = 1 To LastIndex()
            If Nearest = 0 OrElse Math.Abs(Frequencies(i) - Freq) < Math.Abs(Frequencies(Nearest) - Freq) Then Nearest = i
        Next
        Return Nearest
    End Function

    ''' <summary>
    ''' Frequency error of the peak at Frequencies(Index): its half width at half height above the
    ''' mean theta, as NSigma standard deviations of a Gaussian (half width = 1.1774 sigma).
    ''' 9.99E+101 when there is no peak there.
    ''' </summary>
    Public Function GetFAP2error(ByVal Index As Long, ByVal NSigma As Integer) As Double
        Dim Last As Long = LastIndex()
        If Index < 1 OrElse Index > Last Then Return 9.99E+101
        Dim Mean As Double = 0
        For i As Long = 1 To Last
            Mean += Thetas(i)
        Next
        Mean /= Last
        If Not IsBetterTheta(Thetas(Index), Mean) Then Return 9.99E+101
        Dim Half As Double = (Thetas(Index) + Mean) / 2
        Dim L As Long = Index
        Do While L > 1 AndAlso IsBetterTheta(Thetas(L), Half)
            L -= 1
        Loop
        Dim R As Long = Index
        Do While R < Last AndAlso IsBetterTheta(Thetas(R), Half)
            R += 1
        Loop
        If IsBetterTheta(Thetas(L), Half) OrElse IsBetterTheta(Thetas(R), Half) Then Return 9.99E+101
        Return NSigma * Math.Abs(Frequencies(R) - Frequencies(L)) / 2 / 1.1774
    End Function

    ''' <summary>
    ''' The periodogram frequencies between F1 and F2 (either order), ascending.
    ''' </summary>
    Public Function GetFrequenciesInRange(ByVal F1 As Double, ByVal F2 As Double) As Double()
        Return GetInRange(F1, F2, Frequencies)
    End Function

    ''' <summary>
    ''' The thetas belonging to GetFrequenciesInRange(F1, F2).
    ''' </summary>
    Public Function GetThetasInRange(ByVal F1 As Double, ByVal F2 As Double) As Double()
        Return GetInRange(F1, F2, Thetas)
    End Function

    Private Function GetInRange(ByVal F1 As Double, ByVal F2 As Double, ByVal Values() As Double) As Double()
        Dim Result As New List(Of Double)
        For i As Long = 1 To LastIndex()
            If Frequencies(i) >= Math.Min(F1, F2) AndAlso Frequencies(i) <= Math.Max(F1, F2) Then Result.Add(Values(i))
        Next
        Return Result.ToArray
    End Function

#End Region

#Region "Range"

    ''' <summary>
    ''' Full view of the periodogram: all frequencies (as periods when UnitIsTime) and the thetas
    ''' with 5 % margin. The shown range follows unless zoomed.
    ''' </summary>
    Public Sub DetermineExtremeFreqs()
        Dim Last As Long = LastIndex()
        If Last = 0 Then Exit Sub
        Dim FMin As Double = Frequencies(1), FMax As Double = Frequencies(1)
        Dim TMin As Double = Thetas(1), TMax As Double = Thetas(1)
        For i As Long = 2 To Last
            FMin = Math.Min(FMin, Frequencies(i))
            FMax = Math.Max(FMax, Frequencies(i))
            TMin = Math.Min(TMin, Thetas(i))
            TMax = Math.Max(TMax, Thetas(i))
        Next
        If UnitIsTime AndAlso Not Is2DWWZPerWin AndAlso FMin > 0 Then
            XAxisMinZoomValue = 1.0 / FMax
            XAxisMaxZoomValue = 1.0 / FMin
        Else
            XAxisMinZoomValue = FMin
            XAxisMaxZoomValue = FMax
        End If
        Dim Margin As Double = (TMax - TMin) * 0.05
        YAxisMinZoomValue = TMin - Margin
        YAxisMaxZoomValue = TMax + Margin
        If Not ZoomMode Then SetOvershootValuesToZoomValues()
    End Sub

    Public Sub SetOvershootValuesToZoomValues()
        XAxisMinOvershootValue = XAxisMinZoomValue
        XAxisMaxOvershootValue = XAxisMaxZoomValue
        YAxisMinOvershootValue = YAxisMinZoomValue
        YAxisMaxOvershootValue = YAxisMaxZoomValue
    End Sub

    ''' <summary>
    ''' Shows the given range; start and end may come in either order. A range of zero width is
    ''' ignored.
    ''' </summary>
    Public Sub SetOvershootValues(ByVal XStart As Double, ByVal XEnd As Double, ByVal YStart As Double, ByVal YEnd As Double)
        If XStart = XEnd OrElse YStart = YEnd Then Exit Sub
        XAxisMinOvershootValue = Math.Min(XStart, XEnd)
        XAxisMaxOvershootValue = Math.Max(XStart, XEnd)
        YAxisMinOvershootValue = Math.Min(YStart, YEnd)
        YAxisMaxOvershootValue = Math.Max(YStart, YEnd)
    End Sub

#End Region

#Region "Observations and epoch"

    ''' <summary>
    ''' Midpoint between the first and the last observation; kept for when a is released.
    ''' </summary>
    Public Function GetCenterOfObservations() As Double
        If Not IsNothing(a) AndAlso a.Count > 0 Then
            Dim JDMin As Double = a(0).jd, JDMax As Double = a(0).jd
            For Each Obs As pObservation In a
                JDMin = Math.Min(JDMin, Obs.jd)
                JDMax = Math.Max(JDMax, Obs.jd)
            Next
            CenterOfObservations = (JDMin + JDMax) / 2
        End If
        Return CenterOfObservations
    End Function

    Public Function GetEpoch() As Double
        If UserDefinedEpoch Then Return UserDefinedEpochValue
        Return GetCenterOfObservations()
    End Function

    ''' <summary>
    ''' Mean magnitude of the PDM bins (one per cover) that hold Phase. Period must have binned
    ''' the observations (ccPeDM).
    ''' </summary>
    Public Function GetBinError(ByVal Period As Period_PDM, ByVal Phase As Double) As Double
        Dim Sum As Double = 0
        Dim Covers As Integer = 0
        For Cover As Integer = 1 To Period.Nc
            Dim Bin As Integer = CInt(Math.Floor((Cover - 1) / Period.Nc + (Phase - Math.Floor(Phase)) * Period.Nb)) Mod Period.Nb + 1
            If Period.Sumn(Bin, Cover) <> 0 Then
                Sum += Period.SumX(Bin, Cover) / Period.Sumn(Bin, Cover)
                Covers += 1
            End If
        Next
        If Covers = 0 Then
            enoughobs = False
            Return Period.mean_mag
        End If
        Return Sum / Covers
    End Function

    ''' <summary>
    ''' Pre-whitening: Period has binned these observations at the frequency to remove; each
    ''' magnitude loses its bin mean and keeps the overall mean.
    ''' </summary>
    Public Sub UsePerWinAsInputSource(ByVal Period As Period_PDM)
        For i As Long = 0 To BigN
            a(i).mag = a(i).mag - GetBinError(Period, a(i).phi) + Period.mean_mag
        Next
    End Sub

    ''' <summary>
    ''' Copies the periodogram to the clipboard as lines "period or frequency TAB theta", in the
    ''' window's base and unit and in the order set by SortPeriodDescending.
    ''' </summary>
    Public Sub Copy_Ascii_File_To_Text_Array()
        Try
            Dim Last As Long = LastIndex()
            If Last = 0 Then Exit Sub
            Dim Text As New System.Text.StringBuilder
            For k As Long = 1 To Last
                Dim i As Long = If(ListOrder = SortOrder.SortDescending, k, Last + 1 - k)
                Dim X As Double = Frequencies(i)
                If UnitIsTime Then
                    X = 1.0 / X
                    If Not BaseIsDays Then X *= 24.0
                ElseIf Not BaseIsDays Then
                    X /= 24.0
                End If
                Text.AppendLine(X & vbTab & Thetas(i))
            Next
            Clipboard.SetText(Text.ToString)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

#End Region

#Region "Runs on this window's data"

    ''' <summary>
    ''' Runs the window's method on its own observations from FirstFreq to FinalFreq (c/d, either
    ''' order). Without SignificanceCalc the observations are pre-whitened at SourceFreq and the
    ''' result opens in a new window; with it the run replaces this window's periodogram.
    ''' </summary>
    Public Sub RunAnalysisFromPerWin(ByVal SourceFreq As Double, ByVal FirstFreq As Double, ByVal FinalFreq As Double, ByVal Steps As Integer, ByVal SignificanceCalc As Boolean)
        Try
            Dim Method As Period_Base = NewPeriodMethod()
            If IsNothing(Method) OrElse FirstFreq <= 0 OrElse FinalFreq <= 0 Then Exit Sub
            Method.SetParentObsWinForm(PerWinForm.ParentObsWin.ObsWinForm)
            Method.SetSourcePerWin(Me, SourceFreq, SignificanceCalc)
            Method.ParentPerWinForm = PerWinForm
            Method.PeriodLomb(PeriodAnalysisMethod, 1.0 / Math.Max(FirstFreq, FinalFreq), 1.0 / Math.Min(FirstFreq, FinalFreq), Steps,
                              If(BaseIsDays, StringTable.BaseDays, ""), If(UnitIsTime, StringTable.UnitTime, ""), Nh, Nb, Nc, dm, MaxFrac)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Function NewPeriodMethod() As Period_Base
        Select Case PeriodAnalysisMethod
            Case Base.PMethod.cLombAnalysis : Return New Period_LombScargle
            Case Base.PMethod.CLombGLSAnalysis : Return New Period_LombScargleGLS
            Case Base.PMethod.cBGLSAnalysis : Return New Period_BGLS
            Case Base.PMethod.cBloomfieldAnalysis : Return New Period_Bloomfield
            Case Base.PMethod.cFourierDeemingAnalysis : Return New Period_Deeming
            Case Base.PMethod.cDCDFTAnalysis : Return New Period_DCDFT
            Case Base.PMethod.cCleanestAnalysis : Return New Period_CLEANest
            Case Base.PMethod.cEASolverAnalysis : Return New Period_EASolver
            Case Base.PMethod.cFALCAnalysis : Return New Period_FALC
            Case Base.PMethod.cWWZAnalysis : Return New Period_WWZ
            Case Base.PMethod.cANOVAAnalysis : Return New Period_Anova
            Case Base.PMethod.cJurkewichAnalysis : Return New Period_Jurkewich
            Case Base.PMethod.cDworetskyAnalysis : Return New Period_Dworetsky
            Case Base.PMethod.cRensonAnalysis : Return New Period_Renson
            Case Base.PMethod.cPDMAnalysis : Return New Period_PDM
            Case Base.PMethod.cCEAnalysis : Return New Period_ConditionalEntropy
            Case Base.PMethod.cLaflerKinmanAnalysis : Return New Period_LaflerKinman
            Case Base.PMethod.cAoVAnalysis : Return New Period_AoV
            Case Base.PMethod.cEEBLSAnalysis : Return New Period_EEBLS
            Case Base.PMethod.cAoVTrAnalysis : Return New Period_AoVTransit
            Case Base.PMethod.cModifiedRayleighAnalysis : Return New Period_ModifiedRayleigh
            Case Base.PMethod.cModifiedZAnalysis : Return New Period_ModifiedZ
            Case Base.PMethod.cSpectralWindowAnalysis : Return New Period_SpectralWindow
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Permutation test: the magnitudes are shuffled over the observation times NbrPermutations
    ''' times and the periodogram is computed again. FAP1 is the share of runs whose best theta is
    ''' at least as good as this window's best, FAP2 the share whose theta at the active frequency
    ''' is at least as good as this window's there; the errors are binomial. The window's data are
    ''' restored afterwards and the results shown in its PeriodSignificanceForm.
    ''' </summary>
    Public Sub CalculateSignificance(ByVal NbrPermutations As String, ByVal ProgressBar As ProgressBar)
        Dim SavedA() As pObservation = Nothing, SavedFrequencies() As Double = Nothing, SavedThetas() As Double = Nothing
        Dim SavedPeaks() As PeakMatElem = Nothing
        Dim SavedRange() As Double = {RangeStart, RangeEnd, RangeSteps}
        Dim SavedCursorFreq As Double, SavedCursorVisible As Boolean
        Try
            Dim Perms As Integer = CInt(NbrPermutations)
            Dim Best As Long = BestThetaIndex()
            If Perms < 1 OrElse Best = 0 OrElse IsNothing(a) Then Exit Sub
            Dim Freq As Double = GetActiveFreq()
            Dim FreqIndex As Long = GetCursorFrequencyIndex(Freq)
            Dim BestTheta As Double = Thetas(Best), FreqTheta As Double = Thetas(FreqIndex)
            Dim FirstFreq As Double = Frequencies(1)
            Dim FinalFreq As Double = FirstFreq + (Frequencies(2) - FirstFreq) * RangeSteps
            SavedA = CType(a.Clone, pObservation())
            SavedFrequencies = Frequencies
            SavedThetas = Thetas
            If Not IsNothing(PeakMatrix) Then SavedPeaks = CType(PeakMatrix.Clone, PeakMatElem())
            SavedCursorFreq = PerWinForm.FrequencyIndicatorFreq
            SavedCursorVisible = PerWinForm.FrequencyIndicatorVisible
            SignificanceProgressBar = ProgressBar
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = Perms
            Dim Shuffler As New Random
            Dim Count1, Count2, Done As Integer
            For k As Integer = 1 To Perms
                If CancelSignificanceCalc OrElse PeriodAnalysisCanceled Then Exit For
                a = CType(SavedA.Clone, pObservation())
                For i As Integer = a.Count - 1 To 1 Step -1
                    Dim j As Integer = Shuffler.Next(i + 1)
                    Dim Mag As Double = a(i).mag, MagError As Double = a(i).mag_error
                    a(i).mag = a(j).mag : a(i).mag_error = a(j).mag_error
                    a(j).mag = Mag : a(j).mag_error = MagError
                Next
                PeakMatrix = Nothing
                RunAnalysisFromPerWin(Freq, FirstFreq, FinalFreq, CInt(RangeSteps), True)
                If PeriodAnalysisCanceled OrElse BestThetaIndex() = 0 Then Exit For
                If Not IsBetterTheta(BestTheta, Thetas(BestThetaIndex())) Then Count1 += 1
                If Not IsBetterTheta(FreqTheta, Thetas(GetCursorFrequencyIndex(Freq))) Then Count2 += 1
                Done = k
                ProgressBar.Value = k
                Application.DoEvents()
            Next
            If Done > 0 Then
                FAP1 = Count1 / Done
                FAP2 = Count2 / Done
                FAP1error = Math.Sqrt(FAP1 * (1 - FAP1) / Done)
                FAP2error = Math.Sqrt(FAP2 * (1 - FAP2) / Done)
                FAPcalculated = True
                Dim SigForm As PeriodSignificanceForm = PerWinForm.PeriodSignificanceForm
                If Not IsNothing(SigForm) AndAlso Not SigForm.IsDisposed Then
                    SigForm.FAP1_TB.Text = Math.Round(FAP1, 3).ToString
                    SigForm.FAP1Err_TB.Text = Math.Round(FAP1error, 3).ToString
                    SigForm.FAP2_TB.Text = Math.Round(FAP2, 3).ToString
                    SigForm.FAP2Err_TB.Text = Math.Round(FAP2error, 3).ToString
                    SigForm.Results_GB.Enabled = True
                End If
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        Finally
            If Not IsNothing(SavedA) Then
                a = SavedA
                Frequencies = SavedFrequencies
                Thetas = SavedThetas
                PeakMatrix = SavedPeaks
                RangeStart = SavedRange(0) : RangeEnd = SavedRange(1) : RangeSteps = SavedRange(2)
                PerWinForm.FrequencyIndicatorFreq = SavedCursorFreq
                PerWinForm.FrequencyIndicatorVisible = SavedCursorVisible
                PerWinForm.RefreshChart()
            End If
            Base.set_wait_cursor(False)
        End Try
    End Sub

    Public Sub ClearPeriodAnalysisProgressbar()
        If IsNothing(SignificanceProgressBar) OrElse SignificanceProgressBar.IsDisposed Then Exit Sub
        SignificanceProgressBar.Value = SignificanceProgressBar.Minimum
    End Sub

#End Region

#Region "EEBLS"

    ''' <summary>
    ''' The EEBLS frequency: the best peak.
    ''' </summary>
    Public Function GetEEBLS_period() As Double
        If NumberOfSignificantPeriods = 0 Then Return 0
        Return PeakMatrix(1).Freq
    End Function

    ''' <summary>
    ''' Phase (from a(0).jd) where the transit box starts: the start of bin EEBLS_in.
    ''' </summary>
    Public Function GetIngressPhase() As Double
        Return (EEBLS_in - 1) / Nb
    End Function

    ''' <summary>
    ''' Phase where the transit box ends: the end of bin EEBLS_out (it may lie before the start
    ''' when the box wraps over phase 0).
    ''' </summary>
    Public Function GetEgressPhase() As Double
        Return EEBLS_out / Nb
    End Function

    ''' <summary>
    ''' The out-of-transit level: mean magnitude of the observations outside the transit box.
    ''' </summary>
    Public Function GetEEBLS_epoch() As Double
        Dim Freq As Double = GetEEBLS_period()
        Dim Ingress As Double = GetIngressPhase(), Egress As Double = GetEgressPhase()
        Dim Sum As Double = 0
        Dim N As Long = 0
        For i As Long = 0 To BigN
            Dim Phase As Double = Base.Frac(Freq * (a(i).jd - a(0).jd))
            If Phase < 0 Then Phase += 1
            Dim InTransit As Boolean
            If Ingress <= Egress Then
                InTransit = Phase >= Ingress AndAlso Phase <= Egress
            Else
                InTransit = Phase >= Ingress OrElse Phase <= Egress
            End If
            If Not InTransit Then
                Sum += a(i).mag
                N += 1
            End If
        Next
        If N = 0 Then Return 0
        Return Sum / N
    End Function

#End Region

#Region "WWZ"

    ''' <summary>
    ''' For each time of the WWZ map, the statistic with the largest WWZ.
    ''' </summary>
    Public ReadOnly Property WWZMaxStatisticList As List(Of WWZStatistic)
        Get
            Dim Result As New List(Of WWZStatistic)
            Dim IndexOfTime As New Dictionary(Of Double, Integer)
            For Each Stat As WWZStatistic In WWZStatisticList
                If Not IndexOfTime.ContainsKey(Stat.Time) Then
                    IndexOfTime.Add(Stat.Time, Result.Count)
                    Result.Add(Stat)
                ElseIf Stat.WWZ > Result(IndexOfTime(Stat.Time)).WWZ Then
                    Result(IndexOfTime(Stat.Time)) = Stat
                End If
            Next
            Return Result
        End Get
    End Property

    'the point of the WWZ map the indicator is on, or the map's maximum (largest WWZ) when no indicator is placed
    Public Function GetTime() As Double
        If Not WWZPerWinForm.WWZIndicatorVisible Then Return MapMaximum().Time
        Return WWZPerWinForm.WWZIndicatorTime
    End Function

    Public Function GetFrequency() As Double
        If Not WWZPerWinForm.WWZIndicatorVisible Then Return MapMaximum().Freq
        Return WWZPerWinForm.WWZIndicatorFreq
    End Function

    'the first entry of the WWZ map with the largest WWZ (all zero for an empty map)
    Private Function MapMaximum() As WWZStatistic
        Return WWZStatisticList.OrderByDescending(Function(Stat) Stat.WWZ).FirstOrDefault()
    End Function

    ''' <summary>
    ''' WWZ of the statistic nearest to the indicator (nearest time first, then nearest frequency).
    ''' </summary>
    Public Function GetTheta() As Double
        Dim T As Double = GetTime(), F As Double = GetFrequency()
        Dim Found As Boolean = False
        Dim Nearest As WWZStatistic
        For Each Stat As WWZStatistic In WWZStatisticList
            If Not Found OrElse Math.Abs(Stat.Time - T) < Math.Abs(Nearest.Time - T) OrElse
                (Math.Abs(Stat.Time - T) = Math.Abs(Nearest.Time - T) AndAlso Math.Abs(Stat.Freq - F) < Math.Abs(Nearest.Freq - F)) Then
                Nearest = Stat
                Found = True
            End If
        Next
        If Not Found Then Return 0
        Return Nearest.WWZ
    End Function

    ''' <summary>
    ''' Keeps the look of this WWZ window as the default for WWZ windows during this session.
    ''' </summary>
    Public Sub SetAppPerWinProperty()
        AppBackColor = WWZPerWinForm.BackColor
        AppChartAreaBackColor = WWZPerWinForm.ChartAreaBackColor
        AppHeatMapColorPaletteName = WWZPerWinForm.HeatMapColorPaletteName
        AppWWZIndicatorColor = WWZPerWinForm.WWZIndicatorColor
        AppWWZIndicatorLineStyle = WWZPerWinForm.WWZIndicatorLineStyle
        AppWWZIndicatorLineWidth = WWZPerWinForm.WWZIndicatorLineWidth
        AppWWZPropertiesSet = True
    End Sub

    ''' <summary>
    ''' Gives this WWZ window the default look, if one was kept.
    ''' </summary>
    Public Sub LoadAppPerWinProperty()
        If Not AppWWZPropertiesSet Then Exit Sub
        WWZPerWinForm.BackColor = AppBackColor
        WWZPerWinForm.ChartAreaBackColor = AppChartAreaBackColor
        WWZPerWinForm.HeatMapColorPaletteName = AppHeatMapColorPaletteName
        WWZPerWinForm.WWZIndicatorColor = AppWWZIndicatorColor
        WWZPerWinForm.WWZIndicatorLineStyle = AppWWZIndicatorLineStyle
        WWZPerWinForm.WWZIndicatorLineWidth = AppWWZIndicatorLineWidth
    End Sub

#End Region

#Region "Layout"

    ''' <summary>
    ''' The window is listed with the period windows of its observation window, and the main menus
    ''' follow.
    ''' </summary>
    Public Sub AddPeriodWindowToBrowserControl()
        Dim ObsWin As ObsWindow = PerWinForm.ParentObsWin
        If Not IsNothing(ObsWin) AndAlso Not ObsWin.PerWins.Contains(Me) Then ObsWin.PerWins.Add(Me)
        Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
    End Sub

    ''' <summary>
    ''' Reads a period window from the layout file; the reader stands in its section (Index is the
    ''' number of the observation window). Values are stored under the member names.
    ''' </summary>
    Public Sub LoadLayoutPerWin(ByVal Index As Integer)
        Try
            LoadLayoutOngoing = True
            LoadLayoutSettings()
            Frequencies = ReadLayoutArray(Of Double)(NameOf(Frequencies))
            Thetas = ReadLayoutArray(Of Double)(NameOf(Thetas))
            FALC_U1 = ReadLayoutArray(Of Double)(NameOf(FALC_U1))
            FALC_U2 = ReadLayoutArray(Of Double)(NameOf(FALC_U2))
            PeakMatrix = ReadLayoutArray(Of PeakMatElem)(NameOf(PeakMatrix))
            PeakMatrix_Refresh()
            PerWinForm.PerWinFormLeft = CInt(ReadLayout(NameOf(PerWinForm.PerWinFormLeft)))
            PerWinForm.PerWinFormTop = CInt(ReadLayout(NameOf(PerWinForm.PerWinFormTop)))
            PerWinForm.Width = CInt(ReadLayout(NameOf(PerWinForm.Width)))
            PerWinForm.Height = CInt(ReadLayout(NameOf(PerWinForm.Height)))
            PerWinForm.TitleLabel.Text = ReadLayout(NameOf(PerWinForm.TitleLabel))
            PerWinForm.IsPreWhitened = CBool(ReadLayout(NameOf(PerWinForm.IsPreWhitened)))
            PerWinForm.FrequencyIndicatorFreq = Val(ReadLayout(NameOf(PerWinForm.FrequencyIndicatorFreq)))
            PerWinForm.FrequencyIndicatorVisible = CBool(ReadLayout(NameOf(PerWinForm.FrequencyIndicatorVisible)))
            PerWinForm.StickyNoteFormVisible = CBool(ReadLayout(NameOf(PerWinForm.StickyNoteFormVisible)))
            PerWinForm.ToolStrip1.Visible = Base.StrToBool(ReadLayout(NameOf(PerWinForm.ToolStrip1)))
        Catch ex As Exception
            Base.LogException(ex, False)
        Finally
            LoadLayoutOngoing = False
        End Try
    End Sub

    ''' <summary>
    ''' As LoadLayoutPerWin for a 3D WWZ window; the form reads its own look in
    ''' InitializeFromLayout.
    ''' </summary>
    Public Sub LoadLayoutWWZPerWin(ByVal Index As Integer)
        Try
            LoadLayoutSettings()
            Dim Stats() As WWZStatistic = ReadLayoutArray(Of WWZStatistic)(NameOf(WWZStatisticList))
            WWZStatisticList = If(IsNothing(Stats), New List(Of WWZStatistic), Stats.ToList)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Sub LoadLayoutSettings()
        PeriodAnalysisMethod = CType(CInt(ReadLayout(NameOf(PeriodAnalysisMethod))), Base.PMethod)
        CreationDateJD = Val(ReadLayout(NameOf(CreationDateJD)))
        BaseIsDays = CBool(ReadLayout(NameOf(BaseIsDays)))
        UnitIsTime = CBool(ReadLayout(NameOf(UnitIsTime)))
        Is2DWWZPerWin = CBool(ReadLayout(NameOf(Is2DWWZPerWin)))
        RangeStart = Val(ReadLayout(NameOf(RangeStart)))
        RangeEnd = Val(ReadLayout(NameOf(RangeEnd)))
        RangeSteps = Val(ReadLayout(NameOf(RangeSteps)))
        PeriodStartValue = Val(ReadLayout(NameOf(PeriodStartValue)))
        PeriodEndValue = Val(ReadLayout(NameOf(PeriodEndValue)))
        PeriodResolutionValue = Val(ReadLayout(NameOf(PeriodResolutionValue)))
        Nb = CInt(Val(ReadLayout(NameOf(Nb))))
        Nc = CInt(Val(ReadLayout(NameOf(Nc))))
        Nh = CInt(Val(ReadLayout(NameOf(Nh))))
        dm = Val(ReadLayout(NameOf(dm)))
        MinFrac = Val(ReadLayout(NameOf(MinFrac)))
        MaxFrac = Val(ReadLayout(NameOf(MaxFrac)))
        TrNb = CInt(Val(ReadLayout(NameOf(TrNb))))
        TrNc = CInt(Val(ReadLayout(NameOf(TrNc))))
        DecayConstant = Val(ReadLayout(NameOf(DecayConstant)))
        TimeDivisions = CInt(Val(ReadLayout(NameOf(TimeDivisions))))
        RayleighHarmonic = CInt(Val(ReadLayout(NameOf(RayleighHarmonic))))
        UserDefinedEpoch = CBool(ReadLayout(NameOf(UserDefinedEpoch)))
        UserDefinedEpochValue = Val(ReadLayout(NameOf(UserDefinedEpochValue)))
        FAPcalculated = CBool(ReadLayout(NameOf(FAPcalculated)))
        FAP1 = Val(ReadLayout(NameOf(FAP1)))
        FAP1error = Val(ReadLayout(NameOf(FAP1error)))
        FAP2 = Val(ReadLayout(NameOf(FAP2)))
        FAP2error = Val(ReadLayout(NameOf(FAP2error)))
        GLS_FAP10 = Val(ReadLayout(NameOf(GLS_FAP10)))
        GLS_FAP5 = Val(ReadLayout(NameOf(GLS_FAP5)))
        GLS_FAP1 = Val(ReadLayout(NameOf(GLS_FAP1)))
        EEBLS_in = CLng(Val(ReadLayout(NameOf(EEBLS_in))))
        EEBLS_out = CLng(Val(ReadLayout(NameOf(EEBLS_out))))
        qtran = Val(ReadLayout(NameOf(qtran)))
        depth = Val(ReadLayout(NameOf(depth)))
        XAxisMinZoomValue = Val(ReadLayout(NameOf(XAxisMinZoomValue)))
        XAxisMaxZoomValue = Val(ReadLayout(NameOf(XAxisMaxZoomValue)))
        YAxisMinZoomValue = Val(ReadLayout(NameOf(YAxisMinZoomValue)))
        YAxisMaxZoomValue = Val(ReadLayout(NameOf(YAxisMaxZoomValue)))
        XAxisMinOvershootValue = Val(ReadLayout(NameOf(XAxisMinOvershootValue)))
        XAxisMaxOvershootValue = Val(ReadLayout(NameOf(XAxisMaxOvershootValue)))
        YAxisMinOvershootValue = Val(ReadLayout(NameOf(YAxisMinOvershootValue)))
        YAxisMaxOvershootValue = Val(ReadLayout(NameOf(YAxisMaxOvershootValue)))
        ZoomMode = CBool(ReadLayout(NameOf(ZoomMode)))
        ' The observations; the colour is not kept, so the points are drawn black.
        a = ReadLayoutArray(Of pObservation)(NameOf(a))
        If IsNothing(a) Then
            BigN = -1
        Else
            BigN = a.Count - 1
            For i As Long = 0 To BigN
                a(i).obscolor = Color.Black
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes what LoadLayoutPerWin (or LoadLayoutWWZPerWin and the WWZ form's InitializeFromLayout)
    ''' reads back, under the same names and in the same order, into the open section of the layout file.
    ''' </summary>
    Public Sub SaveLayoutPerWin(ByVal Index As Integer)
        Try
            For Each Name As String In {NameOf(PeriodAnalysisMethod), NameOf(CreationDateJD), NameOf(BaseIsDays), NameOf(UnitIsTime), NameOf(Is2DWWZPerWin), NameOf(RangeStart), NameOf(RangeEnd), NameOf(RangeSteps), NameOf(PeriodStartValue), NameOf(PeriodEndValue), NameOf(PeriodResolutionValue), NameOf(Nb), NameOf(Nc), NameOf(Nh), NameOf(dm), NameOf(MinFrac), NameOf(MaxFrac), NameOf(TrNb), NameOf(TrNc), NameOf(DecayConstant), NameOf(TimeDivisions), NameOf(RayleighHarmonic), NameOf(UserDefinedEpoch), NameOf(UserDefinedEpochValue), NameOf(FAPcalculated), NameOf(FAP1), NameOf(FAP1error), NameOf(FAP2), NameOf(FAP2error), NameOf(GLS_FAP10), NameOf(GLS_FAP5), NameOf(GLS_FAP1), NameOf(EEBLS_in), NameOf(EEBLS_out), NameOf(qtran), NameOf(depth), NameOf(XAxisMinZoomValue), NameOf(XAxisMaxZoomValue), NameOf(YAxisMinZoomValue), NameOf(YAxisMaxZoomValue), NameOf(XAxisMinOvershootValue), NameOf(XAxisMaxOvershootValue), NameOf(YAxisMinOvershootValue), NameOf(YAxisMaxOvershootValue), NameOf(ZoomMode)}
                Dim Value As Object = CallByName(Me, Name, CallType.Get)
                If TypeOf Value Is [Enum] Then Value = CInt(Value)
                WriteLayout(Name, Value)
            Next
            WriteLayoutArray(NameOf(a), a)
            If Is3DWWZPerWin Then
                WriteLayoutArray(NameOf(WWZStatisticList), WWZStatisticList.ToArray)
                WWZPerWinForm.SaveLayoutWWZPerWinForm()
                Exit Sub
            End If
            WriteLayoutArray(NameOf(Frequencies), Frequencies)
            WriteLayoutArray(NameOf(Thetas), Thetas)
            WriteLayoutArray(NameOf(FALC_U1), FALC_U1)
            WriteLayoutArray(NameOf(FALC_U2), FALC_U2)
            WriteLayoutArray(NameOf(PeakMatrix), PeakMatrix)
            WriteLayout(NameOf(PerWinForm.PerWinFormLeft), PerWinForm.Left)
            WriteLayout(NameOf(PerWinForm.PerWinFormTop), PerWinForm.Top)
            WriteLayout(NameOf(PerWinForm.Width), PerWinForm.Width)
            WriteLayout(NameOf(PerWinForm.Height), PerWinForm.Height)
            WriteLayout(NameOf(PerWinForm.TitleLabel), PerWinForm.TitleLabel.Text)
            WriteLayout(NameOf(PerWinForm.IsPreWhitened), PerWinForm.IsPreWhitened)
            WriteLayout(NameOf(PerWinForm.FrequencyIndicatorFreq), PerWinForm.FrequencyIndicatorFreq)
            WriteLayout(NameOf(PerWinForm.FrequencyIndicatorVisible), PerWinForm.FrequencyIndicatorVisible)
            WriteLayout(NameOf(PerWinForm.StickyNoteFormVisible), PerWinForm.StickyNoteFormVisible)
            WriteLayout(NameOf(PerWinForm.ToolStrip1), PerWinForm.ToolStrip1.Visible)
            ' The phase window of this period window follows, after a flag the reader reads first.
            WriteLayout(ObsWindow.csPhaseWin, PerWinForm.PhaseWinFormVisible)
            If PerWinForm.PhaseWinFormVisible Then PerWinForm.PhaseWinForm.ParentPhaseWin.SaveLayoutPhaseWin()
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>Numbers are written with a point, as Val reads them back; doubles in full (round trip).</summary>
    Friend Shared Sub WriteLayout(ByVal Name As String, ByVal Value As Object)
        If TypeOf Value Is IFormattable Then Value = CType(Value, IFormattable).ToString(If(TypeOf Value Is Double, "R", Nothing), Globalization.CultureInfo.InvariantCulture)
        Belreno.LayoutFileWriter.WriteXmValue(Name, Value)
    End Sub

    Private Sub WriteLayoutArray(Of T)(ByVal Name As String, ByVal Values As T())
        If IsNothing(Values) Then Exit Sub
        Using Writer As New IO.StringWriter(Globalization.CultureInfo.InvariantCulture)
            Dim Serializer As New XmlSerializer(GetType(T()))
            Serializer.Serialize(Writer, Values)
            WriteLayout(Name, Writer.ToString)
        End Using
    End Sub

    Friend Shared Function ReadLayout(ByVal Name As String) As String
        Return Belreno.LayoutFileReader.ReadProperty(Name)
    End Function

    ''' <summary>
    ''' An array stored as XML text (XmlSerializer); Nothing if the entry is missing.
    ''' </summary>
    Private Function ReadLayoutArray(Of T)(ByVal Name As String) As T()
        Dim Text As String = ReadLayout(Name)
        If String.IsNullOrEmpty(Text) Then Return Nothing
        Using Reader As New IO.StringReader(Text)
            Return CType(New XmlSerializer(GetType(T())).Deserialize(Reader), T())
        End Using
    End Function

#End Region

End Class
