Imports Belreno

' Period analysis as the Period Analysis menu runs it: a light-curve window with one set of
' observations, a Period_* method joined to its form, PeriodLomb with the arguments of
' PeriodMethodForm.OK_Btn_Click, then the new periodogram window's best peak.
<Collection("Main form")>
Public Class PeriodAnalysisTests

    Private Const TruePeriod As Double = 0.7

    ' 150 points over 40 days, a sinusoid (or a box-shaped transit) with noise, small by default.
    Private Shared Function LightCurve(Optional transit As Boolean = False, Optional second As Double = 0, Optional noise As Double = 0.01) As ObsWindowForm
        Dim rnd As New Random(11)
        Dim obs(149) As ObsSet.Observation
        For i As Integer = 0 To 149
            Dim t As Double = 2459000.0 + 40.0 * rnd.NextDouble()
            Dim ph As Double = ((t - 2459000.0) / TruePeriod) Mod 1.0
            obs(i).jd = t
            If transit Then
                obs(i).mag = 12.0 + If(ph < 0.1, 0.5, 0.0)
            Else
                obs(i).mag = 12.0 + 0.3 * Math.Sin(2 * Math.PI * ph) + second * Math.Sin(2 * Math.PI * (t - 2459000.0) / 1.3)
            End If
            obs(i).mag += 2 * noise * (rnd.NextDouble() - 0.5)
            obs(i).mag_error = noise
            obs(i).Active = True
        Next
        Return Window(obs)
    End Function

    Private Shared Function Window(obs() As ObsSet.Observation) As ObsWindowForm
        ' The main form's Load, which the tests do not run, makes it the MDI container.
        Dim forms As Object = GetType(ObsWindow).Assembly.GetType("Belreno.My.MyProject").GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim main = CType(forms.GetType().GetProperty("Belreno").GetValue(forms), Global.Belreno.Belreno)
        main.IsMdiContainer = True
        Dim win As ObsWindow = main.CreateNewObsWin(False)
        Dim s As New ObsSet
        s.obs = obs
        For Each o In obs
            s.SetMinMaxJD(o.jd)
            s.SetMinMaxMag(o.mag)
        Next
        win.ObsSetAdd(s, "test", "", Drawing.Color.Black, 5, Drawing.Color.Silver, False, False)
        Return win.ObsWinForm
    End Function

    ' Periods 0.5 to 2 d in 1000 steps, as the program passes them (days, time unit).
    Private Shared Function Run(method As Period_Base, pm As Base.PMethod, form As ObsWindowForm, Optional nh As Integer = 0, Optional nb As Integer = 0, Optional nc As Integer = 0, Optional dm As Double = 0.01, Optional maxFrac As Double = 0.05, Optional steps As Integer = 1000) As PerWindow
        method.SetParentObsWinForm(form)
        method.PeriodLomb(pm, 0.5, 2.0, steps, StringTable.BaseDays, StringTable.UnitTime, nh, nb, nc, dm, maxFrac)
        Return method.ParentPerWin
    End Function

    ' The best peak within two frequency steps, (2 - 0.5) c/d over the steps, of the true frequency.
    Private Shared Sub AssertBest(pw As PerWindow, Optional steps As Integer = 1000, Optional period As Double = TruePeriod)
        Assert.NotNull(pw)
        Assert.True(pw.NumberOfSignificantPeriods > 0, "no peaks")
        Dim df As Double = 1.5 / steps
        Assert.InRange(pw.PeakMatrix(1).Freq, 1 / period - 2 * df, 1 / period + 2 * df)
        Assert.InRange(pw.GetActiveFreq(), 1 / period - 2 * df, 1 / period + 2 * df)
    End Sub

    ' Lomb-Scargle and DCDFT both give the fitted sine's share of the variance times N/2 at the peak.
    <Fact>
    Public Sub FourierMethodsFindThePeriod()
        Dim ls As PerWindow = Run(New Period_LombScargle, Base.PMethod.cLombAnalysis, LightCurve())
        Dim dcdft As PerWindow = Run(New Period_DCDFT, Base.PMethod.cDCDFTAnalysis, LightCurve())
        AssertBest(ls)
        AssertBest(dcdft)
        Assert.InRange(ls.PeakMatrix(1).power / dcdft.PeakMatrix(1).power, 0.99, 1.01)
        AssertBest(Run(New Period_LombScargleGLS, Base.PMethod.CLombGLSAnalysis, LightCurve()))
        AssertBest(Run(New Period_BGLS, Base.PMethod.cBGLSAnalysis, LightCurve()))
        AssertBest(Run(New Period_Deeming, Base.PMethod.cFourierDeemingAnalysis, LightCurve()))
    End Sub

    ' BGLS turns each frequency's log10 probability into a probability. With noise above
    ' the signal the peak is broad, yet its top is still one frequency above its neighbours.
    <Fact>
    Public Sub BglsPeakIsAboveItsNeighbours()
        Dim pw As PerWindow = Run(New Period_BGLS, Base.PMethod.cBGLSAnalysis, LightCurve(noise:=0.5))
        Dim i As Integer = Array.IndexOf(pw.Thetas, pw.Thetas.Max())
        Assert.True(pw.Thetas(i - 1) < pw.Thetas(i) AndAlso pw.Thetas(i + 1) < pw.Thetas(i))
        Assert.Equal(pw.Frequencies(i), pw.PeakMatrix(1).Freq)
    End Sub

    ' Nightly observations all come back in phase at one cycle per day, where the window is 1.
    <Fact>
    Public Sub SpectralWindowOfNightlyObservationsIsOneAtOneCyclePerDay()
        Dim obs(29) As ObsSet.Observation
        For i As Integer = 0 To 29
            obs(i).jd = 2459000.0 + i
            obs(i).mag = 12.0 + 0.1 * (i Mod 3)
            obs(i).mag_error = 0.01
            obs(i).Active = True
        Next
        Dim pw As PerWindow = Run(New Period_SpectralWindow, Base.PMethod.cSpectralWindowAnalysis, Window(obs), steps:=300)
        Assert.Equal(1.0, pw.PeakMatrix(1).power, 6)
    End Sub

    <Fact>
    Public Sub PhaseDispersionAndStringLengthMethodsFindThePeriod()
        AssertBest(Run(New Period_PDM, Base.PMethod.cPDMAnalysis, LightCurve(), nb:=10, nc:=2))
        AssertBest(Run(New Period_LaflerKinman, Base.PMethod.cLaflerKinmanAnalysis, LightCurve()))
        AssertBest(Run(New Period_Dworetsky, Base.PMethod.cDworetskyAnalysis, LightCurve()))
        AssertBest(Run(New Period_Renson, Base.PMethod.cRensonAnalysis, LightCurve(), dm:=3))
    End Sub

    <Fact>
    Public Sub VarianceMethodsFindThePeriod()
        AssertBest(Run(New Period_Anova, Base.PMethod.cANOVAAnalysis, LightCurve(), nh:=2))
        AssertBest(Run(New Period_AoV, Base.PMethod.cAoVAnalysis, LightCurve(), nb:=10, nc:=2))
        AssertBest(Run(New Period_ConditionalEntropy, Base.PMethod.cCEAnalysis, LightCurve(), nb:=10, nc:=2))
    End Sub

    ' Nightly observations seen at one cycle per day share one phase, so the second of two
    ' phase windows is empty and AoV bins by rank instead: five points each, with means 12.1 and
    ' 12.5, give F = (0.4 / 1) / (0.08 / 8) = 40.
    <Fact>
    Public Sub AovBinsByRankWhenTheLastWindowIsEmpty()
        Dim days() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8, 14}
        Dim mags() As Double = {12.0, 12.2, 12.0, 12.2, 12.1, 12.4, 12.6, 12.4, 12.6, 12.5}
        Dim p As New Period_AoV With {.BigN = 9, .Nb = 2, .Nc = 1, .TrNb = 2, .TrNc = 1}
        p.ParentPerWin = New PerWindow With {.a = Enumerable.Range(0, 10).Select(Function(i) New PerWindow.pObservation With {.jd = 2459000.0 + days(i), .mag = mags(i)}).ToArray()}
        p.ConditionalOverride(0, 0, 0)
        Assert.Equal(40.0, p.Component1(1.0), 6)
    End Sub

    ' The faint points lie in the first half of the cycle and the bright ones, the brightest
    ' scaling to exactly 1, in the second: the phase fixes the magnitude bin, so no entropy is left.
    <Fact>
    Public Sub ConditionalEntropyIsZeroWhenThePhaseFixesTheMagnitude()
        Dim p As New Period_ConditionalEntropy With {.BigN = 3}
        p.ParentPerWin = New PerWindow With {.Nb = 2, .Nc = 2,
            .a = {New PerWindow.pObservation With {.jd = 2459000.1, .mag = 12.0},
                  New PerWindow.pObservation With {.jd = 2459000.2, .mag = 12.0},
                  New PerWindow.pObservation With {.jd = 2459000.6, .mag = 13.0},
                  New PerWindow.pObservation With {.jd = 2459000.7, .mag = 13.0}}}
        Assert.Equal(0.0, p.Component1(1.0), 10)
    End Sub

    <Fact>
    Public Sub CleanestFindsThePeriod()
        AssertBest(Run(New Period_CLEANest, Base.PMethod.cCleanestAnalysis, LightCurve()))
    End Sub

    ' One harmonic: with two, half the frequency fits as well.
    <Fact>
    Public Sub FalcFindsThePeriod()
        AssertBest(Run(New Period_FALC, Base.PMethod.cFALCAnalysis, LightCurve(), nh:=1, dm:=0.01))
    End Sub

    ' A 0.5 mag box over a tenth of the period.
    <Fact>
    Public Sub EeblsFindsATransitPeriod()
        AssertBest(Run(New Period_EEBLS, Base.PMethod.cEEBLSAnalysis, LightCurve(True), nb:=100, dm:=0.01, maxFrac:=0.2))
    End Sub

    ' The depth is the size of the in-box mean less the out-of-box mean: the 0.5 mag box.
    <Fact>
    Public Sub EeblsGivesTheTransitDepth()
        Dim pw As PerWindow = Run(New Period_EEBLS, Base.PMethod.cEEBLSAnalysis, LightCurve(True), nb:=100, dm:=0.01, maxFrac:=0.2)
        Assert.InRange(pw.depth, 0.45, 0.55)
    End Sub

    ' With no marker placed in the maxima table, the Info box shows the map's maximum.
    <Fact>
    Public Sub WwzInfoShowsTheMapMaximumWithoutAMarker()
        Dim pw As PerWindow = Run(New Period_WWZ, Base.PMethod.cWWZAnalysis, LightCurve(), nh:=5, dm:=0.001, steps:=100)
        Dim best = pw.WWZStatisticList.OrderByDescending(Function(w) w.WWZ).First()
        Dim info As New PerWinInfoForm
        info.InitWWZPerInfo(pw.WWZPerWinForm)
        info.UpdateWindow()
        Dim Value = Function(name As String) CDbl(info.Controls.Find(name, True).Single.Text)
        Assert.Equal(best.Time, Value("WWZTime_TB"), 4)
        Assert.Equal(best.Freq, Value("WWZFrequency_TB"), 4)
        Assert.Equal(best.WWZ, Value("WWZValue_TB"), 3)
    End Sub

    ' WWZ keeps no peak list: its largest Z over all time shifts lies at the true frequency.
    <Fact>
    Public Sub WwzPeaksAtThePeriod()
        Dim pw As PerWindow = Run(New Period_WWZ, Base.PMethod.cWWZAnalysis, LightCurve(), nh:=5, dm:=0.001)
        Assert.Equal(6 * 1002, pw.WWZStatisticList.Count)
        Dim best = pw.WWZStatisticList.OrderByDescending(Function(w) w.WWZ).First()
        Assert.InRange(best.Freq, 1 / TruePeriod - 0.005, 1 / TruePeriod + 0.005)
        Assert.InRange(best.SemiAmpl, 0.25, 0.35)
        Assert.InRange(best.MeanMag, 11.95, 12.05)
    End Sub

    ' A local minimum is stored one frequency step back, and the slots stay ascending by theta.
    <Fact>
    Public Sub MinimaAreKeptAscendingAtThePreviousFrequency()
        Dim p As New Period_Base
        For i As Integer = 1 To 10
            p.mintheta(i).Th = 9.99E+101
        Next
        Dim thetas() As Double = {1.0, 0.5, 0.6, 0.7, 0.2, 0.9, 0.4, 0.4, 0.8}
        p.previoustheta = 1.0
        For i As Integer = 0 To thetas.Length - 1
            p.AddMinThetas(i * 0.1, thetas(i), 0.1)
            p.previoustheta = thetas(i)
        Next
        Assert.Equal({0.2, 0.4, 0.5}, {p.mintheta(1).Th, p.mintheta(2).Th, p.mintheta(3).Th})
        Assert.Equal(0.4, p.mintheta(1).Freq, 10)
        Assert.Equal(0.6, p.mintheta(2).Freq, 10)
        Assert.Equal(0.1, p.mintheta(3).Freq, 10)
        Assert.Equal(9.99E+101, p.mintheta(4).Th)
    End Sub

    ' Time offsets, magnitude statistics and the Dworetsky divider of the comments' example.
    <Fact>
    Public Sub StatisticsAreComputedBeforeTheScan()
        Dim p As New Period_Dworetsky
        p.ParentPerWin = New PerWindow With {.PeriodAnalysisMethod = Base.PMethod.cDworetskyAnalysis}
        p.ParentPerWin.a = {New PerWindow.pObservation With {.jd = 2459000.3, .mag = 12.0},
                            New PerWindow.pObservation With {.jd = 2459060.0, .mag = 12.4},
                            New PerWindow.pObservation With {.jd = 2459121.0, .mag = 12.2}}
        p.BigN = 2
        p.PreCalcStatistics()
        Assert.Equal(12.2, p.mean_mag, 10)
        Assert.Equal(0.08 / 3, p.variance_mag, 10)
        Assert.Equal(10.0, p.DtCorr, 10)
        Assert.Equal(100.0, p.DtScale, 10)
        Assert.Equal(Math.Round((10.3 + 70.0 + 131.0) / 3, 1), p.DtZero, 10)
        Assert.Equal(3 * Math.Sqrt(0.08 / 3), p.divider, 10)
        Assert.Equal(2459060.65, p.Epoch, 6)
    End Sub

    ' The ten best peaks, best first, for maxima (ascending) and minima (descending) statistics.
    <Fact>
    Public Sub PeaksAreKeptBestFirstForEitherOrder()
        Dim pw As New PerWindow
        For i As Integer = 1 To 15
            pw.FindPeakEnd(i, (i * 7) Mod 15, PerWindow.SortOrder.SortAscending)
        Next
        Assert.Equal(10, pw.NumberOfSignificantPeriods)
        Assert.Equal(Enumerable.Range(5, 10).Reverse().Select(Function(x) CDbl(x)), Enumerable.Range(1, 10).Select(Function(i) pw.PeakMatrix(i).power))
        Assert.Equal(2.0, pw.PeakMatrix(1).Freq)
        pw.FindPeakEnd(1, 3.0, PerWindow.SortOrder.SortDescending)
        pw.FindPeakEnd(2, 1.0, PerWindow.SortOrder.SortDescending)
        pw.FindPeakEnd(3, 2.0, PerWindow.SortOrder.SortDescending)
        pw.FindPeakEnd(4, 1.0, PerWindow.SortOrder.SortDescending)
        Assert.Equal({2.0, 4.0, 3.0, 1.0}, Enumerable.Range(1, 4).Select(Function(i) pw.PeakMatrix(i).Freq))
        Assert.Equal(0.0, pw.PeakMatrix(5).Freq)
    End Sub

    ' Pre-whitening at the strongest frequency opens a new window in which the second signal
    ' (1.3 d) is the best peak and the first is gone. Its dialog shows that peak as a period, and
    ' keeps the period shown when an entry is not a number.
    <Fact>
    Public Sub PreWhiteningRemovesTheFrequency()
        Dim form As ObsWindowForm = LightCurve(second:=0.15)
        Dim pw As PerWindow = Run(New Period_DCDFT, Base.PMethod.cDCDFTAnalysis, form)
        AssertBest(pw)
        Using dialog As New PreWhiteningForm
            dialog.LinkPreWhiteningForm(pw.PerWinForm)
            Dim Box = dialog.Controls.Find("WhiteningFreq_TB", True).Single
            Dim Shown As String = Box.Text
            Box.Text = "x"
            FileFormatTests.Run(dialog, "WhiteningFreq_TB_LostFocus", dialog, EventArgs.Empty)
            Assert.Equal(Shown, Box.Text)
            Assert.InRange(CDbl(Box.Text), 0.69, 0.71)
        End Using
        Dim count As Integer = form.ParentObsWin.PerWins.Count
        pw.RunAnalysisFromPerWin(pw.GetActiveFreq(), 0.5, 2.0, 1000, False)
        Assert.Equal(count + 1, form.ParentObsWin.PerWins.Count)
        Dim white As PerWindow = form.ParentObsWin.PerWins.Last
        Assert.True(white.PerWinForm.IsPreWhitened)
        AssertBest(white, period:=1.3)
        Assert.True(white.Thetas(white.GetCursorFrequencyIndex(1 / TruePeriod)) < white.PeakMatrix(1).power / 2)
    End Sub

    ' The prominent-periods table of a periodogram without peaks is empty, and the program is no
    ' longer busy once it is filled.
    <Fact>
    Public Sub ProminentPeriodsTableWithoutPeaksLeavesTheProgramIdle()
        Dim pw As PerWindow = Run(New Period_DCDFT, Base.PMethod.cDCDFTAnalysis, LightCurve(), steps:=300)
        ReDim pw.PeakMatrix(0)
        Using table As New ProminentPeriodsForm
            table.ProminentPeriodsForm_Init(pw.PerWinForm)
            Assert.Equal(0, CType(table.Controls.Find("DGV", True).Single, Windows.Forms.DataGridView).RowCount)
            Assert.False(Windows.Forms.Application.UseWaitCursor)
        End Using
    End Sub

    ' Shift+Left and Shift+Right (large steps) move the frequency cursor's period by a hundredth
    ' of the shown range each way, so one of each comes back to the start.
    <Fact>
    Public Sub LargeCursorStepsAreEqualBothWays()
        Dim pw As PerWindow = Run(New Period_DCDFT, Base.PMethod.cDCDFTAnalysis, LightCurve(), steps:=300)
        Dim form As PerWindowForm = pw.PerWinForm
        Dim range As Double = pw.XAxisMaxOvershootValue - pw.XAxisMinOvershootValue
        form.FrequencyIndicatorFreq = 1.0
        form.MoveFrequencyCursor(True, False)
        Assert.Equal(1.0 - range / 100, 1 / form.FrequencyIndicatorFreq, 10)
        form.MoveFrequencyCursor(False, False)
        Assert.Equal(1.0, 1 / form.FrequencyIndicatorFreq, 10)
    End Sub

    ' A click with the frequency-cursor button down places the cursor at the period clicked.
    <Fact>
    Public Sub ClickPlacesTheFrequencyCursorAtThePeriodClicked()
        Dim form As PerWindowForm = Run(New Period_DCDFT, Base.PMethod.cDCDFTAnalysis, LightCurve(), steps:=300).PerWinForm
        form.FrequencyIndicatorVisible = False
        CType(form.GetType().GetProperty("SetUnsetFrequencyCursorToolStripButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Windows.Forms.ToolStripButton).Checked = True
        FileFormatTests.Run(form, "PerWindowForm_Load", form, EventArgs.Empty) ' as the window's first showing does
        FileFormatTests.Run(form, "UpdatedAxis") ' as painting the chart does
        Dim click As New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, CInt(FileFormatTests.Run(form, "FindPlotAreasValueOfX", 1.2)), 100, 0)
        FileFormatTests.Run(form, "Chart1_MouseDown", form.Chart1, click)
        FileFormatTests.Run(form, "Chart1_MouseUp", form.Chart1, click)
        Assert.True(form.FrequencyIndicatorVisible)
        Assert.InRange(1 / form.FrequencyIndicatorFreq, 1.19, 1.21)
    End Sub

    ' The dialog under the Hours base and the Frequency unit shows the range from the lower
    ' frequency to the higher, as its range boxes read it back.
    <Fact>
    Public Sub DialogInHoursAndFrequencyKeepsTheRange()
        Dim form As ObsWindowForm = LightCurve()
        Dim stored = FileFormatTests.MainForm().PM.PeriodMethodForm
        stored.BaseSelectorRB = BaseDaysStr : stored.UnitSelectorRB = UnitTimeStr
        stored.RangeStart_DaysTime = 0.5 : stored.RangeEnd_DaysTime = 2.0
        stored.RangeStartTB = "0.5" : stored.RangeEndTB = "2" : stored.RangeResolutionTB = "300"
        Using dialog As New PeriodMethodForm
            dialog.StartPeriodAnalysis(form, Base.PMethod.cDCDFTAnalysis)
            Dim Box = Function(name As String) dialog.Controls.Find(name, True).Single
            CType(Box("BaseHours_RB"), Windows.Forms.RadioButton).Checked = True
            CType(Box("UnitFreq_RB"), Windows.Forms.RadioButton).Checked = True
            Assert.InRange(CDbl(Box("RangeStart_TB").Text), 0.0208, 0.0209)
            Assert.InRange(CDbl(Box("RangeEnd_TB").Text), 0.0833, 0.0834)
            FileFormatTests.Run(dialog, "RangeStart_TB_LostFocus", dialog, EventArgs.Empty)
            Assert.InRange(stored.RangeStart_DaysTime, 0.499, 0.501)
        End Using
    End Sub

    ' The complex square root keeps the sign of the imaginary part, so it squares back to its input.
    <Fact>
    Public Sub ComplexSquareRootSquaresBackToItsInput()
        For Each z In {cComplex.Complex(3, 4), cComplex.Complex(3, -4), cComplex.Complex(-4, 0)}
            Dim root = cComplex.ComplexSquareRoot(z)
            Dim square = cComplex.ComplexMult(root, root)
            Assert.Equal(z.Real, square.Real, 9)
            Assert.Equal(z.Imag, square.Imag, 9)
        Next
    End Sub

    ' Shuffled magnitudes never reach the peak of a clear signal: both false-alarm shares are 0.
    ' The window's own periodogram is restored afterwards.
    <Fact>
    Public Sub SignificanceCountsNoBetterShuffles()
        Dim pw As PerWindow = Run(New Period_DCDFT, Base.PMethod.cDCDFTAnalysis, LightCurve(), steps:=300)
        Dim thetas() As Double = CType(pw.Thetas.Clone(), Double())
        Dim sig As New PeriodSignificanceForm
        pw.PerWinForm.PeriodSignificanceForm = sig
        sig.Init(pw.PerWinForm)
        Dim bar As New Windows.Forms.ProgressBar
        pw.CalculateSignificance("5", bar)
        Assert.True(pw.FAPcalculated)
        Assert.Equal(0.0, pw.FAP1)
        Assert.Equal(0.0, pw.FAP2)
        Assert.Equal(5, bar.Value)
        Assert.Equal(thetas, pw.Thetas)
    End Sub

End Class
