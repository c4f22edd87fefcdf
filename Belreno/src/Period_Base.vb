' Runs a periodogram scan over a light curve. PeriodLomb copies the analysis settings into a new
' PerWindow, loads the observations sorted by Julian date, precomputes magnitude and time
' statistics, and builds the result form. It then steps through evenly spaced frequencies in
' Conditional. Derived classes supply the per-frequency statistic through Component1 and can hook
' in before the scan (ConditionalOverride) and after it (Overriden). Conditional stores every
' frequency and theta in ParentPerWin and passes each step to AddMinThetas, which keeps the ten
' lowest local minima in mintheta. When SetSourcePerWin flags a significance run, the source
' window is reused as ParentPerWin, and the steps that create the window, form, data and progress
' bar all return early.
Option Compare Text
Public Class Period_Base
    Public ParentPerWin As PerWindow
    Public ParentObsWinForm As ObsWindowForm
    Public ParentPerWinForm As PerWindowForm
    ''' <summary>
    ''' Set only by SetSourcePerWin. It sends GetDataAndSort down the prewhitening path and adds the
    ''' prewhitened suffix to the form title.
    ''' </summary>
    Public SourceIsPerWin As Boolean = False
    Public SourcePerWin As PerWindow
    Public SourcePerWinPreWhiteningFreq As Double
    Public ProgressBarForm As PeriodAnalysisProgressForm
    Public FreqCounter As Integer
    Public previoustheta As Double
    ''' <summary>
    ''' Index of the last observation, so the observation count is BigN + 1. Every loop over
    ''' ParentPerWin.a runs from 0 to BigN inclusive.
    ''' </summary>
    Public BigN As Long
    Public mean_mag As Double
    Public variance_mag As Double
    Public sumsquare As Double
    Public divider As Double
    Public Epoch As Double
    Public minv As Double
    Public maxv As Double
    Public timespan As Double
    ''' <summary>
    ''' Eleven slots, of which only indices 1 to 10 are used. AddMinThetas keeps them ordered by
    ''' ascending Th.
    ''' </summary>
    Public mintheta(10) As Minth
    Public StartVal As Double
    Public EndVal As Double
    ''' <summary>
    ''' True when the previous scan step lowered theta, so the next rise marks the previous point as
    ''' a local minimum.
    ''' </summary>
    Public tomin As Boolean
    Public Structure Minth
        Dim Freq As Double
        Dim Th As Double
    End Structure
    Public Nh As Integer
    Public Nb As Integer
    Public Nc As Integer
    Public Theta0 As Double
    Public epsilon As Double
    Public dm As Double
    Public MinFrac As Double
    Public MaxFrac As Double
    Public TrNb As Integer
    Public TrNc As Integer
    Public DecayConstant As Double
    Public TimeDivisions As Integer
    Public DtCorr As Double
    Public mean_time As Double
    Public variance_time As Double
    Public DtScale As Double
    Public DtZero As Double
    Public BatchMode As Boolean
    Public Harmonic As Integer
    Public ThetaError As Boolean = False
    Public SignificanceCalcOngoing As Boolean = False
    Public Sub SetParentObsWinForm(mParentObsWinForm As ObsWindowForm)
        ParentObsWinForm = mParentObsWinForm
        ThetaError = False
    End Sub
    ''' <summary>
    ''' Sets the prewhitening path. With mSignCalcOngoing set, the source window becomes
    ''' ParentPerWin and its BigN is reused, because CreateNewPerWindow and GetDataAndSort skip
    ''' their work during a significance run and would otherwise leave both unset.
    ''' </summary>
    Public Sub SetSourcePerWin(ByRef mSourcePerWin As PerWindow, mSourcePerWinFreq As Double, mSignCalcOngoing As Boolean)
        SourceIsPerWin = True
        SourcePerWin = mSourcePerWin
        SourcePerWinPreWhiteningFreq = mSourcePerWinFreq
        SignificanceCalcOngoing = mSignCalcOngoing
        If SignificanceCalcOngoing Then
            ParentPerWin = SourcePerWin
            BigN = ParentPerWin.BigN
        End If
    End Sub
    ''' <summary>
    ''' The fields must be filled before CreateNewPerWindow, because that call and the ParentPerWin
    ''' assignments below read them. GetDataAndSort must run before PreCalcStatistics, which reads
    ''' the sorted array. Any exception restores the cursor and is logged.
    ''' </summary>
    Public Overridable Sub PeriodLomb(ByVal AnalysisMethod As Base.PMethod, ByVal mStartVal As Double, ByVal mEndVal As Double, ByVal mResolution As Integer, ByVal Base As String, ByVal Unit As String, ByVal NbrHarmonics As Integer, ByVal mNb As Integer, ByVal mNc As Integer, Optional ByVal mDm As Double = 0.01, Optional ByVal mMaxFrac As Double = 0.05)
        Try
            Global.Belreno.Base.set_wait_cursor(True)
            If Not SignificanceCalcOngoing Then Global.Belreno.Base.set_wait_cursor(True)
            StartVal = mStartVal
            EndVal = mEndVal
            ' Swapping guarantees StartVal <= EndVal, so 1/EndVal is the lower scan frequency.
            If StartVal > EndVal Then Global.Belreno.Base.Swap(StartVal, EndVal)
            Nh = NbrHarmonics
            Nb = mNb
            Nc = mNc
            dm = mDm
            MinFrac = mDm
            MaxFrac = mMaxFrac
            TrNb = mNb
            TrNc = mNc
            DecayConstant = mDm
            TimeDivisions = NbrHarmonics
            Harmonic = CInt(dm)
            ' Option Compare Text makes both string tests case-insensitive.
            CreateNewPerWindow(Base = StringTable.BaseDays, Unit = StringTable.UnitTime, AnalysisMethod)
            ParentPerWin.Nh = Nh
            ParentPerWin.Nb = Nb
            ParentPerWin.Nc = Nc
            ParentPerWin.dm = dm
            ParentPerWin.MinFrac = MinFrac
            ParentPerWin.MaxFrac = MaxFrac
            ParentPerWin.TrNb = TrNb
            ParentPerWin.TrNc = TrNc
            ParentPerWin.DecayConstant = DecayConstant
            ParentPerWin.TimeDivisions = TimeDivisions
            ParentPerWin.RayleighHarmonic = Harmonic
            GetDataAndSort()
            PreCalcStatistics()
            CreateNewPerwinForm(Global.Belreno.Base.GetPeriodMethodName(ParentPerWin.PeriodAnalysisMethod))
            ' Stores the display range in the window's own unit. In hours, periods are multiplied
            ' by 24. For frequency units, the reciprocals swap ends: StartVal 0.5 and EndVal 2
            ' days give a range from 0.5 to 2 per day.
            If ParentPerWin.UnitIsTime Then
                If ParentPerWin.BaseIsDays Then
                    ParentPerWin.RangeStart = StartVal
                    ParentPerWin.RangeEnd = EndVal
                    ParentPerWin.RangeSteps = mResolution
                Else
                    ParentPerWin.RangeStart = StartVal * 24.0
                    ParentPerWin.RangeEnd = EndVal * 24.0
                    ParentPerWin.RangeSteps = mResolution
                End If
            Else
                If ParentPerWin.BaseIsDays Then
                    ParentPerWin.RangeStart = 1.0 / EndVal
                    ParentPerWin.RangeEnd = 1.0 / StartVal
                    ParentPerWin.RangeSteps = mResolution
                Else
                    ParentPerWin.RangeStart = 1.0 / (EndVal * 24.0)
                    ParentPerWin.RangeEnd = 1.0 / (StartVal * 24.0)
                    ParentPerWin.RangeSteps = mResolution
                End If
            End If
            ' A frequency axis is sorted descending and a time axis ascending.
            If ParentPerWin.UnitIsFreq() Then
                ParentPerWin.SortPeriodDescending(PerWindow.SortOrder.SortDescending)
            Else
                ParentPerWin.SortPeriodDescending(PerWindow.SortOrder.SortAscending)
            End If
            Global.Belreno.Base.set_wait_cursor(True)
            ProgressBarForm = CreateNewProgressBarForm(mResolution)
            ' The scan always runs in frequency, from 1/EndVal to 1/StartVal, whatever the display
            ' unit. The override hook runs first, with the same arguments.
            ConditionalOverride(1.0 / EndVal, 1.0 / StartVal, mResolution)
            Conditional(1.0 / EndVal, 1.0 / StartVal, mResolution)
            ParentPerWin.PerWinForm.FrequencyIndicatorFreq = ParentPerWin.GetActiveFreq()
            ParentPerWin.PerWinForm.FrequencyIndicatorVisible = True
            ParentPerWin.PerWinForm.DrawFrequencyIndicator()
            ' Runs after the indicator is drawn at the active frequency, so subclasses see
            ' finished results.
            Overriden()
            Global.Belreno.Base.set_wait_cursor(False)
        Catch ex As Exception
            Global.Belreno.Base.set_wait_cursor(False)
            Global.Belreno.Base.LogException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Evaluates Component1 at resolution + 2 evenly spaced frequencies. Each frequency and theta
    ''' is stored from index 1 upward, and the loop stops early on cancellation or when ThetaError
    ''' is raised.
    ''' </summary>
    Public Overridable Sub Conditional(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal resolution As Double)
        Try
            Dim Theta, freq As Double
            Dim freqdelta As Double
            freq = firstfreq
            Theta = 1.0
            FreqCounter = 0
            Dim bitread As Long = 1
            ' Example: firstfreq 0.5, finalfreq 2, resolution 150 give freqdelta 0.01 and bitread
            ' 152. The last frequency scanned is therefore 2.01, one step past finalfreq.
            freqdelta = (finalfreq - firstfreq) / resolution
            bitread = CLng((finalfreq - firstfreq) / freqdelta + 1.0 + 1.0)
            ' The upper bound is bitread, so the arrays hold bitread + 1 elements. Index 0 stays
            ' unused because FreqCounter is incremented before each store.
            ReDim ParentPerWin.Frequencies(CInt(bitread))
            ReDim ParentPerWin.Thetas(CInt(bitread))
            Do While FreqCounter < bitread AndAlso ParentPerWin.PeriodAnalysisCanceled = False
                previoustheta = Theta
                ' previoustheta keeps the value from the last step. This value reaches
                ' AddMinThetas before the next step replaces it; on the first step it is the 1.0
                ' set above.
                Theta = Component1(freq)
                ' A subclass sets ThetaError to abort. The scan then ends without
                ' PerformEndOfThings, leaving the arrays partly filled.
                If ThetaError Then
                    If ProgressBarForm IsNot Nothing Then ProgressBarForm.CloseProgressBarForm()
                    Exit Sub
                End If
                AddMinThetas(freq, Theta, freqdelta)
                FreqCounter += 1
                ParentPerWin.Frequencies(FreqCounter) = freq
                ParentPerWin.Thetas(FreqCounter) = Theta
                If BatchMode = False Then
                    ' During a significance run CreateNewProgressBarForm returns Nothing, so this
                    ' branch runs on every step. Progress is then reported through the
                    ' significance form.
                    If IsFormClosed(ProgressBarForm) Then
                        ParentPerWinForm = ParentPerWin.PerWinForm
                        ProgressBarForm = CreateNewProgressBarForm(CInt(resolution))
                    End If
                    If SignificanceCalcOngoing Then
                        ParentPerWinForm.PeriodSignificanceForm.ShowStatusSignificanceCalculations(FreqCounter, CInt(bitread))
                    Else
                        ProgressBarForm.UpdateProgressBar(FreqCounter, True)
                    End If
                End If
                freq += freqdelta
            Loop
            ' A cancelled scan skips the final display, and so does batch mode.
            If ParentPerWin.PeriodAnalysisCanceled = False Then
                If BatchMode = False Then PerformEndOfThings()
            End If
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Treats a missing or disposed form as closed, and any exception while checking also counts as
    ''' closed.
    ''' </summary>
    Public Function IsFormClosed(ByVal PBF As PeriodAnalysisProgressForm) As Boolean
        Try
            If IsNothing(PBF) Then
                Return True
            Else
                If PBF.IsDisposed Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Empty hook, called by PeriodLomb just before Conditional with the same frequency bounds.
    ''' </summary>
    Public Overridable Sub ConditionalOverride(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal resolution As Double)
    End Sub
    ''' <summary>
    ''' Base version: Nothing converts to 0.0 for a Double. Derived classes return theta for
    ''' frequency f.
    ''' </summary>
    Public Overridable Function Component1(ByRef f As Double) As Double
        Return Nothing
    End Function
    Public Overridable Sub Overriden()
    End Sub
    ''' <summary>
    ''' Requires ParentPerWin.a sorted by jd, with a(0) earliest and a(BigN) latest. Computes
    ''' population mean and variance of magnitudes and shifted times, the range extremes, the
    ''' method-specific constants and the time scaling.
    ''' </summary>
    Public Sub PreCalcStatistics()
        Try
            Dim timespan0 As Double
            Dim potenz, factor As Double
            Dim exponent As Integer
            ' CLng rounds to the nearest whole day, and spans under one day are raised to 1 so the
            ' logarithm stays nonnegative.
            timespan0 = ParentPerWin.a(CInt(BigN)).jd - CLng(ParentPerWin.a(0).jd)
            If timespan0 < 1.0 Then timespan0 = 1.0
            timespan0 = Math.Log(timespan0) * 0.434294481
            ' Multiplying by 0.434294481 turns the natural log into log10. Example: a span of 350
            ' days gives log10 2.544 and Int(2.044) = 2, so potenz is 100.
            timespan0 = Int(timespan0 - 0.5)
            potenz = 10.0 ^ timespan0
            factor = CLng(ParentPerWin.a(0).jd)
            factor = factor / potenz
            factor = CLng(factor) - 1L
            factor = factor * potenz
            ' Continuing the example: a first jd of 2450123 becomes 24501.23, rounds to 24501,
            ' minus 1 gives 24500, times 100 gives 2450000. DtCorr is therefore 123, and times
            ' below are measured from 2450000.
            DtCorr = CLng(ParentPerWin.a(0).jd) - factor
            Dim sum_mag, sum_time, backup, minsortjd, maxsortjd As Double
            sum_mag = 0.0
            sumsquare = 0.0
            mean_time = 0.0
            variance_time = 0.0
            minv = ParentPerWin.a(0).mag
            maxv = minv
            minsortjd = 9.99E+101
            maxsortjd = -minsortjd
            For i As Long = 0 To BigN
                sumsquare = sumsquare + (ParentPerWin.a(CInt(i)).mag * ParentPerWin.a(CInt(i)).mag)
                sum_mag = sum_mag + (ParentPerWin.a(CInt(i)).mag)
                minv = Base.Maximum(minv, ParentPerWin.a(CInt(i)).mag)
                maxv = Base.Minimum(maxv, ParentPerWin.a(CInt(i)).mag)
                minsortjd = Base.Minimum(minsortjd, ParentPerWin.a(CInt(i)).jd)
                maxsortjd = Base.Maximum(maxsortjd, ParentPerWin.a(CInt(i)).jd)
                ' Equals jd minus the rounded base from the example above. sum_time is reused each
                ' pass as the shifted time of observation i, not as a running sum.
                sum_time = (ParentPerWin.a(CInt(i)).jd - CLng(ParentPerWin.a(0).jd)) + DtCorr
                mean_time += sum_time
                variance_time += (sum_time ^ 2)
            Next
            ' Divides by BigN + 1, the count, giving population statistics of the form E[x²] −
            ' mean².
            mean_mag = sum_mag / (BigN + 1)
            variance_mag = (sumsquare / (BigN + 1)) - (mean_mag ^ 2)
            mean_time /= (BigN + 1)
            variance_time = (variance_time / (BigN + 1)) - (mean_time ^ 2)
            ' Default divider. The Dworetsky and Renson branches below replace it along with
            ' epsilon and Theta0.
            divider = ((BigN - Nb) * Nc) * variance_mag
            Epoch = ParentPerWin.GetCenterOfObservations()
            If ParentPerWin.PeriodAnalysisMethod = Base.PMethod.cDworetskyAnalysis Then
                epsilon = 4.0 * Base.Absolute(minv - maxv)
                divider = (BigN + 1) * Base.SquareRoot(variance_mag)
                Theta0 = 2.8 * (minv - maxv)
            End If
            If ParentPerWin.PeriodAnalysisMethod = Base.PMethod.cRensonAnalysis Then
                epsilon = 2.0 * (minv - maxv) / dm
                divider = (BigN + 1) * variance_mag
                Theta0 = ((2.0 * Base.Absolute(minv - maxv)) / (1.0 + (epsilon / 2.0)))
            End If
            timespan = maxsortjd - minsortjd
            ' The exponent is log10 of the span rounded to the nearest integer. With timespan 350,
            ' exponent is 3, DtScale is 1000, and DtZero is mean_time rounded to a multiple of 1.
            ' A zero span makes Log return negative infinity, and the CInt conversion then throws
            ' into the Catch.
            backup = Math.Log(timespan) * 0.434294481
            exponent = CInt(Int(backup + 0.5))
            DtScale = 10.0 ^ exponent
            backup = 10.0 ^ (exponent - 3)
            DtZero = mean_time / backup
            DtZero = backup * Int(DtZero + 0.5)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Skipped entirely during significance runs. Otherwise it closes the progress form, finishes
    ''' the window's derived results, and shows and registers the form. Exceptions are discarded
    ''' silently.
    ''' </summary>
    Public Overridable Sub PerformEndOfThings()
        Try
            If SignificanceCalcOngoing Then Exit Sub
            ProgressBarForm.CloseProgressBarForm()
            ParentPerWin.DetermineExtremeFreqs()
            ParentPerWin.CalculateWpopAndVictor()
            ParentPerWinForm.Show()
            ParentPerWin.AddPeriodWindowToBrowserControl()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns early during significance runs, where SetSourcePerWin has already supplied
    ''' ParentPerWin. The new window is stamped with the current Julian date and the sorted range.
    ''' </summary>
    Public Sub CreateNewPerWindow(BaseIsDays As Boolean, UnitIsTime As Boolean, AnalysisMethod As Base.PMethod)
        Try
            If SignificanceCalcOngoing Then Exit Sub
            ParentPerWin = ParentObsWinForm.ParentObsWin.PerWinCreateNew(False)
            ParentPerWin.CreationDateJD = Base.GetJulianDateNow()
            ParentPerWin.SetPeriodParameters(StartVal, EndVal, BaseIsDays, UnitIsTime, AnalysisMethod)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Titles the form from the method name and copies the observation window's title. The x-axis
    ''' label prefix is "d" or "h" for time units, or the matching frequency unit string.
    ''' </summary>
    Public Sub CreateNewPerwinForm(PeriodMethod As String)
        Try
            If SignificanceCalcOngoing Then Exit Sub
            ParentPerWinForm = ParentObsWinForm.ParentObsWin.PerWindowFormCreateNew(ParentPerWin, False)
            ParentPerWinForm.ParentObsWin = ParentObsWinForm.ParentObsWin
            ParentPerWinForm.Text = ParentPerWinForm.ProposePerWinCloneName(PeriodMethod)
            If SourceIsPerWin Then
                ParentPerWinForm.Text &= StringTable.PreWhitenedSuffix
                ParentPerWinForm.IsPreWhitened = True
            End If
            ParentPerWinForm.Left = 0
            If ParentPerWin.BaseIsDays Then
                If ParentPerWin.UnitIsTime Then
                    ParentPerWinForm.XAxisTitleLabelPrefix = "d"
                Else
                    ParentPerWinForm.XAxisTitleLabelPrefix = StringTable.FrequencyUnitDays
                End If
                ParentPerWinForm.XAxisTitleLabel.Visible = True
            Else
                If ParentPerWin.UnitIsTime Then
                    ParentPerWinForm.XAxisTitleLabelPrefix = "h"
                Else
                    ParentPerWinForm.XAxisTitleLabelPrefix = StringTable.FrequencyUnitHours
                End If
            End If
            ParentPerWinForm.TitleLabel.Text = ParentObsWinForm.TitleLabel.Text
            ParentPerWinForm.YAxisTitleLabel.Visible = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing during significance runs or on any exception, and Conditional copes with
    ''' both. The new form is stored on ParentPerWinForm as well as returned.
    ''' </summary>
    Public Overridable Function CreateNewProgressBarForm(ByVal Resolution As Integer) As PeriodAnalysisProgressForm
        Try
            If SignificanceCalcOngoing Then Return Nothing
            ParentPerWinForm.PeriodAnalysisProgressForm = New PeriodAnalysisProgressForm
            ParentPerWinForm.PeriodAnalysisProgressForm.Setpbrfrm(ParentPerWinForm, Resolution)
            ParentPerWinForm.PeriodAnalysisProgressForm.Show()
            Return ParentPerWinForm.PeriodAnalysisProgressForm
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Fills ParentPerWin.a and BigN from one of two sources. The prewhitening path copies the
    ''' source window's points, runs a Period_PDM helper at the prewhitening frequency on them, and
    ''' hands the helper to the window. The other path reads the observation window's list.
    ''' </summary>
    Public Overridable Sub GetDataAndSort()
        Try
            If SignificanceCalcOngoing Then Exit Sub
            If SourceIsPerWin Then
                BigN = SourcePerWin.a.Count - 1
                ParentPerWin.BigN = BigN
                ReDim ParentPerWin.a(CInt(BigN))
                For i As Long = 0 To BigN
                    ParentPerWin.a(CInt(i)) = SourcePerWin.a(CInt(i))
                Next
                ' The helper shares ParentPerWin, so its PreCalcStatistics and calculations act on
                ' the array just copied.
                Dim t As New Period_PDM
                t.ParentPerWin = ParentPerWin
                t.BigN = BigN
                t.PreCalcStatistics()
                t.DoCalculationsPDM(SourcePerWinPreWhiteningFreq)
                ParentPerWin.UsePerWinAsInputSource(t)
            Else
                Base.set_wait_cursor(True)
                Dim obl As List(Of ObsSet.Observation) = ParentObsWinForm.ParentObsWin.GetObservationList(True)
                ' Sorting by jd is what lets PreCalcStatistics take a(0) and a(BigN) as the first
                ' and last times.
                obl.Sort(Function(x, y) (x.jd.CompareTo(y.jd)))
                BigN = obl.Count - 1
                ParentPerWin.BigN = BigN
                ReDim ParentPerWin.a(CInt(BigN))
                For i As Long = 0 To BigN
                    ParentPerWin.a(CInt(i)).jd = obl(CInt(i)).jd
                    ParentPerWin.a(CInt(i)).mag = obl(CInt(i)).mag
                    ParentPerWin.a(CInt(i)).mag_error = obl(CInt(i)).mag_error
                    ' A failed color lookup falls back to black rather than stopping the load.
                    ParentPerWin.a(CInt(i)).obscolor = GetObsColor(ParentPerWin.a(CInt(i)).jd, ParentPerWin.a(CInt(i)).mag)
                Next
                Base.set_wait_cursor(False)
            End If
        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub
    Private Function GetObsColor(a As Double, b As Double) As Color
        Dim ret As Color
        Try
            ret = ParentObsWinForm.ParentObsWin.GetVisiblePointsColor(a, b)
        Catch ex As Exception
            ret = Color.Black
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Called once per scan step with the current point. When theta rises after a fall, the
    ''' previous point, at f − deltafreq, is a local minimum, and it is inserted into mintheta if it
    ''' is among the ten lowest.
    ''' </summary>
    Public Sub AddMinThetas(ByVal f As Double, ByVal Theta As Double, ByVal deltafreq As Double)
        Try
            Dim counter, counter2 As Integer
            If tomin Then
                If previoustheta <= Theta Then
                    counter = 1
                    ' Finds the first slot whose Th exceeds previoustheta. Example: with Th values
                    ' 0.2, 0.5 and 0.8 in slots 1 to 3, a minimum of 0.4 stops at counter 2.
                    Dim larger As Boolean = previoustheta >= mintheta(counter).Th
                    Do While counter <= 10 And larger
                        larger = previoustheta >= mintheta(counter).Th
                        If larger Then
                            counter = counter + 1
                        End If
                    Loop
                    If counter <= 10 Then
                        ' Shifts slots counter to 9 down by one, so the old slot 10 is dropped and
                        ' the new minimum is placed at counter.
                        For counter2 = 9 To counter Step -1
                            mintheta(counter2 + 1) = mintheta(counter2)
                        Next counter2
                        mintheta(counter).Th = previoustheta
                        mintheta(counter).Freq = f - deltafreq
                        counter2 = counter
                    End If
                End If
            End If
            ' Updated on every call, so the next call knows whether this step descended.
            If previoustheta <= Theta Then
                tomin = False
            Else
                tomin = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the fraction of cycles elapsed since Epoch, mapped into [0, 1). If Base.Frac gives
    ''' −0.3 for a point before Epoch, the result is 0.7.
    ''' </summary>
    Public Function CalculatePhase(ByVal jddate As Double, Freq As Double) As Double
        Dim help As Double
        help = Base.Frac((jddate - Epoch) * Freq)
        If help < 0.0 Then
            Return help + 1.0
        Else
            Return help
        End If
    End Function
    ''' <summary>
    ''' Sorts ParentPerWin.a between L and r by ascending phi. It partitions around the phi of the
    ''' middle element, swapping pairs from both ends, and then recurses on each side.
    ''' </summary>
    Public Sub HeapSort(ByVal L As Long, ByVal r As Long)
        Try
            Dim novstep, largstep As Long
            Dim medstep As Double
            Dim z As PerWindow.pObservation
            novstep = L
            largstep = r
            ' "/" divides as a floating-point number and CInt rounds half to even, so L 0 and r 5
            ' give index 2.
            medstep = ParentPerWin.a(CInt((L + r) / 2)).phi
            Do
                Do While ParentPerWin.a(CInt(novstep)).phi < medstep
                    novstep = novstep + 1
                Loop
                Do While medstep < ParentPerWin.a(CInt(largstep)).phi
                    largstep = largstep - 1
                Loop
                If novstep <= largstep Then
                    z = ParentPerWin.a(CInt(novstep))
                    ParentPerWin.a(CInt(novstep)) = ParentPerWin.a(CInt(largstep))
                    ParentPerWin.a(CInt(largstep)) = z
                    novstep = novstep + 1
                    largstep = largstep - 1
                End If
            Loop Until novstep > largstep
            ' After partitioning, largstep < novstep. Only ranges with more than one element
            ' recurse.
            If L < largstep Then HeapSort(L, largstep)
            If novstep < r Then HeapSort(novstep, r)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads the observations of the parent window into ParentPerWin and computes their statistics.
    ''' </summary>
    Public Sub PrepareObservations()
        ' Order matters: the statistics read the array and BigN that GetDataAndSort fills.
        GetDataAndSort()
        PreCalcStatistics()
    End Sub
    Public Shared Function FloorToLong(ByVal x As Double) As Long
        ' Floors first, so 2.7 gives 2 and −1.2 gives −2, whereas CLng alone would round to 3 and
        ' −1.
        Return CLng(Math.Floor(x))
    End Function
    Public Shared Function FloorToInt(ByVal x As Double) As Integer
        Return CInt(Math.Floor(x))
    End Function
    ''' <summary>
    ''' x modulo m, in [0, m) also for negative x.
    ''' </summary>
    Public Shared Function FloatMod(ByVal x As Double, ByVal m As Double) As Double
        ' Example: x −1 and m 3 give −1 − 3 × Floor(−0.333) = −1 + 3 = 2.
        Return x - m * Math.Floor(x / m)
    End Function
    Public Shared Function ArcTan2(ByVal y As Double, ByVal x As Double) As Double
        ' The result is in radians between −π and π, with the quadrant chosen by the signs of y
        ' and x.
        Return Math.Atan2(y, x)
    End Function
End Class
